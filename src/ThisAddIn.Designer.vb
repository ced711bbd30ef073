Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.Outlook.OutlookAddInBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal factory As Microsoft.Office.Tools.Outlook.Factory)
        MyBase.New()
        Globals.Factory = factory
    End Sub

End Class

Partial Friend NotInheritable Class Globals

    Friend Shared Property Factory As Microsoft.Office.Tools.Outlook.Factory

End Class
