' Stand-in for the VSTO Outlook add-in runtime (Microsoft.Office.Tools.Outlook), which can't be had
' here: the host hands the add-in its factory and raises Startup, as Outlook does when it loads it.
Namespace Microsoft.Office.Tools.Outlook
    Public Class Factory
        Private ReadOnly ribbonFactory As New Microsoft.Office.Tools.Ribbon.RibbonFactory

        Public Function GetRibbonFactory() As Microsoft.Office.Tools.Ribbon.RibbonFactory
            Return ribbonFactory
        End Function
    End Class

    Public MustInherit Class OutlookAddInBase
        Public Event Startup As EventHandler

        ''' <summary>Raised by the host once the add-in is loaded.</summary>
        Public Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace
