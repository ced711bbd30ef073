' Stand-in for Outlook's main window and the mails selected in it; the host sets the selection.
Namespace Microsoft.Office.Interop.Outlook
    Public Class Explorer
        Public Property Selection As New Selection
    End Class

    Public Class Selection
        Inherits List(Of Object)
    End Class

    ''' <summary>An Outlook item window; named by the ribbon designer, never opened by the host.</summary>
    Public Class Inspector
    End Class
End Namespace
