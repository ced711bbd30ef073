Partial Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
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

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ribbon1))
        Me.Tab1 = Me.Factory.CreateRibbonTab
        Me.grpMainOA = Me.Factory.CreateRibbonGroup
        Me.Button1 = Me.Factory.CreateRibbonButton
        Me.Button2 = Me.Factory.CreateRibbonButton
        Me.Button3 = Me.Factory.CreateRibbonButton
        Me.gpbFavorites = Me.Factory.CreateRibbonGroup
        Me.Button4 = Me.Factory.CreateRibbonButton
        Me.Button5 = Me.Factory.CreateRibbonButton
        Me.Button6 = Me.Factory.CreateRibbonButton
        Me.gpbClean = Me.Factory.CreateRibbonGroup
        Me.Button7 = Me.Factory.CreateRibbonButton
        Me.Tab1.SuspendLayout()
        Me.grpMainOA.SuspendLayout()
        Me.gpbFavorites.SuspendLayout()
        Me.gpbClean.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab1
        '
        Me.Tab1.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.Tab1.ControlId.OfficeId = "TabMail"
        Me.Tab1.Groups.Add(Me.grpMainOA)
        Me.Tab1.Groups.Add(Me.gpbFavorites)
        Me.Tab1.Groups.Add(Me.gpbClean)
        Me.Tab1.Label = "TabMail"
        Me.Tab1.Name = "Tab1"
        '
        'grpMainOA
        '
        Me.grpMainOA.Items.Add(Me.Button1)
        Me.grpMainOA.Items.Add(Me.Button2)
        Me.grpMainOA.Items.Add(Me.Button3)
        Me.grpMainOA.Label = "Zatřídit hledáním"
        Me.grpMainOA.Name = "grpMainOA"
        '
        'Button1
        '
        Me.Button1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button1.Image = My.Resources.Resources.open
        Me.Button1.Label = "Zatřídit zprávu"
        Me.Button1.Name = "Button1"
        Me.Button1.ScreenTip = "Otevře dialog s vyhledáváním složek"
        Me.Button1.ShowImage = True
        '
        'Button2
        '
        Me.Button2.Label = "Koupit licenci"
        Me.Button2.Name = "Button2"
        Me.Button2.ScreenTip = "Umožňuje zakoupit licenci k doplňku"
        '
        'Button3
        '
        Me.Button3.Label = "Vložit licenci"
        Me.Button3.Name = "Button3"
        Me.Button3.ScreenTip = "Umožňuje vložit zakoupenou licenci k doplňku"
        '
        'gpbFavorites
        '
        Me.gpbFavorites.Items.Add(Me.Button4)
        Me.gpbFavorites.Items.Add(Me.Button5)
        Me.gpbFavorites.Items.Add(Me.Button6)
        Me.gpbFavorites.Label = "Poslední hledání"
        Me.gpbFavorites.Name = "gpbFavorites"
        '
        'Button4
        '
        Me.Button4.Label = "Button4"
        Me.Button4.Name = "Button4"
        '
        'Button5
        '
        Me.Button5.Label = "Button5"
        Me.Button5.Name = "Button5"
        '
        'Button6
        '
        Me.Button6.Label = "Button6"
        Me.Button6.Name = "Button6"
        '
        'gpbClean
        '
        Me.gpbClean.Items.Add(Me.Button7)
        Me.gpbClean.Label = "Vyčistit složku"
        Me.gpbClean.Name = "gpbClean"
        '
        'Button7
        '
        Me.Button7.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button7.Image = My.Resources.Resources.folder_delete
        Me.Button7.Label = "Odstranit staré e-maily"
        Me.Button7.Name = "Button7"
        Me.Button7.ScreenTip = "Otevře dialog s vyhledáváním složek"
        Me.Button7.ShowImage = True
        '
        'Ribbon1
        '
        Me.Name = "Ribbon1"
        Me.RibbonType = resources.GetString("$this.RibbonType")
        Me.Tabs.Add(Me.Tab1)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.grpMainOA.ResumeLayout(False)
        Me.grpMainOA.PerformLayout()
        Me.gpbFavorites.ResumeLayout(False)
        Me.gpbFavorites.PerformLayout()
        Me.gpbClean.ResumeLayout(False)
        Me.gpbClean.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents grpMainOA As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button3 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents gpbFavorites As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button4 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button5 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button6 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents gpbClean As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button7 As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class

<System.Diagnostics.DebuggerNonUserCode(), _
 System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "15.0.0.0")> _
Partial Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property Ribbon1() As Ribbon1
        Get
            Return Me.GetRibbon(Of Ribbon1)()
        End Get
    End Property

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub

    Default Friend ReadOnly Property Item(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As ThisRibbonCollection
        Get
            Return Me.GetRibbonContextCollection(Of ThisRibbonCollection)(inspector)
        End Get
    End Property

    Default Friend ReadOnly Property Item(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As ThisRibbonCollection
        Get
            Return Me.GetRibbonContextCollection(Of ThisRibbonCollection)(explorer)
        End Get
    End Property
End Class
