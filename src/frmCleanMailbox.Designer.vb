<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCleanMailbox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCleanMailbox))
        Me.btnClean = New System.Windows.Forms.Button()
        Me.gpbAction = New System.Windows.Forms.GroupBox()
        Me.btnSelectFolder = New System.Windows.Forms.Button()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.rbJustDelete = New System.Windows.Forms.RadioButton()
        Me.rbExportAndDelete = New System.Windows.Forms.RadioButton()
        Me.gpbEmails = New System.Windows.Forms.GroupBox()
        Me.dtpOlderThan = New System.Windows.Forms.DateTimePicker()
        Me.rbOlderThan = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.gpbMailboxFolder = New System.Windows.Forms.GroupBox()
        Me.cmbMailboxFolder = New System.Windows.Forms.ComboBox()
        Me.rbSelectedMailboxFolder = New System.Windows.Forms.RadioButton()
        Me.rbAllFolders = New System.Windows.Forms.RadioButton()
        Me.rbAllEmails = New System.Windows.Forms.RadioButton()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.btnFilterFolders = New System.Windows.Forms.Button()
        Me.gpbAction.SuspendLayout()
        Me.gpbEmails.SuspendLayout()
        Me.gpbMailboxFolder.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClean
        '
        Me.btnClean.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClean.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClean.Location = New System.Drawing.Point(821, 459)
        Me.btnClean.Name = "btnClean"
        Me.btnClean.Size = New System.Drawing.Size(270, 48)
        Me.btnClean.TabIndex = 0
        Me.btnClean.Text = "Clean mailbox"
        Me.btnClean.UseVisualStyleBackColor = True
        '
        'gpbAction
        '
        Me.gpbAction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpbAction.Controls.Add(Me.btnSelectFolder)
        Me.gpbAction.Controls.Add(Me.txtPath)
        Me.gpbAction.Controls.Add(Me.rbJustDelete)
        Me.gpbAction.Controls.Add(Me.rbExportAndDelete)
        Me.gpbAction.Location = New System.Drawing.Point(12, 12)
        Me.gpbAction.Name = "gpbAction"
        Me.gpbAction.Size = New System.Drawing.Size(1079, 137)
        Me.gpbAction.TabIndex = 1
        Me.gpbAction.TabStop = False
        Me.gpbAction.Text = "Action"
        '
        'btnSelectFolder
        '
        Me.btnSelectFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectFolder.Location = New System.Drawing.Point(926, 63)
        Me.btnSelectFolder.Name = "btnSelectFolder"
        Me.btnSelectFolder.Size = New System.Drawing.Size(147, 31)
        Me.btnSelectFolder.TabIndex = 5
        Me.btnSelectFolder.Text = "Select folder"
        Me.btnSelectFolder.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.Location = New System.Drawing.Point(15, 65)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(896, 26)
        Me.txtPath.TabIndex = 4
        '
        'rbJustDelete
        '
        Me.rbJustDelete.AutoSize = True
        Me.rbJustDelete.Location = New System.Drawing.Point(16, 103)
        Me.rbJustDelete.Name = "rbJustDelete"
        Me.rbJustDelete.Size = New System.Drawing.Size(259, 24)
        Me.rbJustDelete.TabIndex = 3
        Me.rbJustDelete.Text = "Just delete e-mails from mailbox"
        Me.rbJustDelete.UseVisualStyleBackColor = True
        '
        'rbExportAndDelete
        '
        Me.rbExportAndDelete.AutoSize = True
        Me.rbExportAndDelete.Checked = True
        Me.rbExportAndDelete.Location = New System.Drawing.Point(16, 35)
        Me.rbExportAndDelete.Name = "rbExportAndDelete"
        Me.rbExportAndDelete.Size = New System.Drawing.Size(368, 24)
        Me.rbExportAndDelete.TabIndex = 2
        Me.rbExportAndDelete.TabStop = True
        Me.rbExportAndDelete.Text = "Export e-mails to folder and delete from mailbox"
        Me.rbExportAndDelete.UseVisualStyleBackColor = True
        '
        'gpbEmails
        '
        Me.gpbEmails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpbEmails.Controls.Add(Me.rbAllEmails)
        Me.gpbEmails.Controls.Add(Me.dtpOlderThan)
        Me.gpbEmails.Controls.Add(Me.rbOlderThan)
        Me.gpbEmails.Location = New System.Drawing.Point(12, 155)
        Me.gpbEmails.Name = "gpbEmails"
        Me.gpbEmails.Size = New System.Drawing.Size(1079, 143)
        Me.gpbEmails.TabIndex = 4
        Me.gpbEmails.TabStop = False
        Me.gpbEmails.Text = "E-mails selection"
        '
        'dtpOlderThan
        '
        Me.dtpOlderThan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpOlderThan.CustomFormat = "dd.MM. yyyy   HH:mm"
        Me.dtpOlderThan.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpOlderThan.Location = New System.Drawing.Point(16, 73)
        Me.dtpOlderThan.Name = "dtpOlderThan"
        Me.dtpOlderThan.Size = New System.Drawing.Size(1057, 26)
        Me.dtpOlderThan.TabIndex = 4
        '
        'rbOlderThan
        '
        Me.rbOlderThan.AutoSize = True
        Me.rbOlderThan.Checked = True
        Me.rbOlderThan.Location = New System.Drawing.Point(16, 38)
        Me.rbOlderThan.Name = "rbOlderThan"
        Me.rbOlderThan.Size = New System.Drawing.Size(199, 24)
        Me.rbOlderThan.TabIndex = 3
        Me.rbOlderThan.Text = "E-mails received before"
        Me.rbOlderThan.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(545, 459)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(270, 48)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'gpbMailboxFolder
        '
        Me.gpbMailboxFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpbMailboxFolder.Controls.Add(Me.btnFilterFolders)
        Me.gpbMailboxFolder.Controls.Add(Me.cmbMailboxFolder)
        Me.gpbMailboxFolder.Controls.Add(Me.rbSelectedMailboxFolder)
        Me.gpbMailboxFolder.Controls.Add(Me.rbAllFolders)
        Me.gpbMailboxFolder.Location = New System.Drawing.Point(12, 304)
        Me.gpbMailboxFolder.Name = "gpbMailboxFolder"
        Me.gpbMailboxFolder.Size = New System.Drawing.Size(1079, 143)
        Me.gpbMailboxFolder.TabIndex = 6
        Me.gpbMailboxFolder.TabStop = False
        Me.gpbMailboxFolder.Text = "Folder selection"
        '
        'cmbMailboxFolder
        '
        Me.cmbMailboxFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbMailboxFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMailboxFolder.FormattingEnabled = True
        Me.cmbMailboxFolder.Location = New System.Drawing.Point(15, 90)
        Me.cmbMailboxFolder.Name = "cmbMailboxFolder"
        Me.cmbMailboxFolder.Size = New System.Drawing.Size(896, 28)
        Me.cmbMailboxFolder.TabIndex = 5
        '
        'rbSelectedMailboxFolder
        '
        Me.rbSelectedMailboxFolder.AutoSize = True
        Me.rbSelectedMailboxFolder.Location = New System.Drawing.Point(15, 60)
        Me.rbSelectedMailboxFolder.Name = "rbSelectedMailboxFolder"
        Me.rbSelectedMailboxFolder.Size = New System.Drawing.Size(198, 24)
        Me.rbSelectedMailboxFolder.TabIndex = 4
        Me.rbSelectedMailboxFolder.Text = "Selected mailbox folder"
        Me.rbSelectedMailboxFolder.UseVisualStyleBackColor = True
        '
        'rbAllFolders
        '
        Me.rbAllFolders.AutoSize = True
        Me.rbAllFolders.Checked = True
        Me.rbAllFolders.Location = New System.Drawing.Point(15, 30)
        Me.rbAllFolders.Name = "rbAllFolders"
        Me.rbAllFolders.Size = New System.Drawing.Size(160, 24)
        Me.rbAllFolders.TabIndex = 3
        Me.rbAllFolders.TabStop = True
        Me.rbAllFolders.Text = "All mailbox folders"
        Me.rbAllFolders.UseVisualStyleBackColor = True
        '
        'rbAllEmails
        '
        Me.rbAllEmails.AutoSize = True
        Me.rbAllEmails.Location = New System.Drawing.Point(15, 105)
        Me.rbAllEmails.Name = "rbAllEmails"
        Me.rbAllEmails.Size = New System.Drawing.Size(105, 24)
        Me.rbAllEmails.TabIndex = 5
        Me.rbAllEmails.Text = "All e-mails"
        Me.rbAllEmails.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(23, 462)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(515, 42)
        Me.lblProgress.TabIndex = 7
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnFilterFolders
        '
        Me.btnFilterFolders.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFilterFolders.Location = New System.Drawing.Point(926, 90)
        Me.btnFilterFolders.Name = "btnFilterFolders"
        Me.btnFilterFolders.Size = New System.Drawing.Size(147, 34)
        Me.btnFilterFolders.TabIndex = 6
        Me.btnFilterFolders.Text = "Filter list"
        Me.btnFilterFolders.UseVisualStyleBackColor = True
        '
        'frmCleanMailbox
        '
        Me.AcceptButton = Me.btnClean
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(1103, 519)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.gpbMailboxFolder)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.gpbEmails)
        Me.Controls.Add(Me.gpbAction)
        Me.Controls.Add(Me.btnClean)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCleanMailbox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCleanMailbox"
        Me.gpbAction.ResumeLayout(False)
        Me.gpbAction.PerformLayout()
        Me.gpbEmails.ResumeLayout(False)
        Me.gpbEmails.PerformLayout()
        Me.gpbMailboxFolder.ResumeLayout(False)
        Me.gpbMailboxFolder.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnClean As Button
    Friend WithEvents gpbAction As GroupBox
    Friend WithEvents rbJustDelete As RadioButton
    Friend WithEvents rbExportAndDelete As RadioButton
    Friend WithEvents gpbEmails As GroupBox
    Friend WithEvents dtpOlderThan As DateTimePicker
    Friend WithEvents rbOlderThan As RadioButton
    Friend WithEvents btnCancel As Button
    Friend WithEvents gpbMailboxFolder As GroupBox
    Friend WithEvents rbSelectedMailboxFolder As RadioButton
    Friend WithEvents rbAllFolders As RadioButton
    Friend WithEvents btnSelectFolder As Button
    Friend WithEvents txtPath As TextBox
    Friend WithEvents cmbMailboxFolder As ComboBox
    Friend WithEvents rbAllEmails As RadioButton
    Friend WithEvents lblProgress As Label
    Friend WithEvents btnFilterFolders As Button
End Class
