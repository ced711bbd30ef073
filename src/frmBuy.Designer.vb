<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuy
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblRemaining = New System.Windows.Forms.Label()
        Me.lblHowToBuy = New System.Windows.Forms.Label()
        Me.lnkShop = New System.Windows.Forms.LinkLabel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblRemaining
        '
        Me.lblRemaining.AutoSize = True
        Me.lblRemaining.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblRemaining.Location = New System.Drawing.Point(12, 15)
        Me.lblRemaining.Name = "lblRemaining"
        Me.lblRemaining.Size = New System.Drawing.Size(200, 25)
        Me.lblRemaining.TabIndex = 0
        Me.lblRemaining.Text = "Zbývá zkušebních zpráv: 0"
        '
        'lblHowToBuy
        '
        Me.lblHowToBuy.Location = New System.Drawing.Point(12, 50)
        Me.lblHowToBuy.Name = "lblHowToBuy"
        Me.lblHowToBuy.Size = New System.Drawing.Size(560, 75)
        Me.lblHowToBuy.TabIndex = 1
        Me.lblHowToBuy.Text = "Licenci zakoupíte v našem obchodě."
        '
        'lnkShop
        '
        Me.lnkShop.AutoSize = True
        Me.lnkShop.Location = New System.Drawing.Point(12, 130)
        Me.lnkShop.Name = "lnkShop"
        Me.lnkShop.Size = New System.Drawing.Size(400, 25)
        Me.lnkShop.TabIndex = 2
        Me.lnkShop.TabStop = True
        Me.lnkShop.Text = "https://www.addin-vendor.example/products/outlook-addin/"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(425, 162)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(147, 45)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Zavřít"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmBuy
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(584, 219)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lnkShop)
        Me.Controls.Add(Me.lblHowToBuy)
        Me.Controls.Add(Me.lblRemaining)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBuy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Koupit licenci"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblRemaining As Label
    Friend WithEvents lblHowToBuy As Label
    Friend WithEvents lnkShop As LinkLabel
    Friend WithEvents btnClose As Button
End Class
