' Stand-in for Outlook's Application object: Outlook can't run here and there is no COM.
' Every New Application shares the one mailbox and explorer of this process, as Outlook's single
' process does.
Namespace Microsoft.Office.Interop.Outlook
    Public Class Application
        Private Shared ReadOnly mapi As New [NameSpace]()
        Private Shared ReadOnly explorer As New Explorer()

        ''' <summary>
        ''' Loads the mailbox from a folder tree on disk: each top-level folder is a store, each
        ''' folder below it a mail folder and each file a mail. Changes stay in memory.
        ''' </summary>
        Public Shared Sub LoadMailbox(root As String)
            mapi.Folders.Clear()
            For Each storeDir In IO.Directory.GetDirectories(root).OrderBy(Function(d) d, StringComparer.Ordinal)
                mapi.Folders.Add(Folder.Load(storeDir, Nothing))
            Next
        End Sub

        Public Function GetNamespace(type As String) As [NameSpace]
            Return mapi
        End Function

        Public Function ActiveExplorer() As Explorer
            Return explorer
        End Function
    End Class
End Namespace
