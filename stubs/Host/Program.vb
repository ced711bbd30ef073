' The host: a small program that plays Outlook's part, since Outlook can't run here. It loads the
' mailbox given as its argument into the Outlook stand-in, loads the add-in as Outlook would and
' shows one window with the add-in's ribbon and the mailbox's mails.
Imports Outlook = Microsoft.Office.Interop.Outlook

Module Program
    <STAThread>
    Sub Main(args As String())
        Outlook.Application.LoadMailbox(args(0))
        Dim addIn As New OutlookFolderSearch.ThisAddIn(New Microsoft.Office.Tools.Outlook.Factory())
        addIn.OnStartup()
        Application.Run(New HostWindow(New OutlookFolderSearch.Ribbon1()))
    End Sub
End Module
