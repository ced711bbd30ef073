' Stand-in for Outlook's MAPI namespace: the stores of the mailbox loaded by Application.LoadMailbox.
Namespace Microsoft.Office.Interop.Outlook
    Public Class [NameSpace]
        Public ReadOnly Property Folders As New Folders

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return Me
            End Get
        End Property

        ''' <summary>The mailbox is open from the moment it is loaded, so there is no profile to log on to.</summary>
        Public Sub Logon()
        End Sub

        Public Function GetFolderFromID(id As String) As MAPIFolder
            Dim found = AllFolders(Folders).FirstOrDefault(Function(f) f.EntryID = id)
            If found Is Nothing Then Throw New ArgumentException("The folder " & id & " could not be found.")
            Return found
        End Function

        Public Function GetItemFromID(id As String) As Object
            For Each fld In AllFolders(Folders)
                For Each item As MailItem In fld.Items
                    If item.EntryID = id Then Return item
                Next
            Next
            Throw New ArgumentException("The item " & id & " could not be found.")
        End Function

        ''' <summary>The first store's Deleted Items folder, made if the store has none.</summary>
        Public Function GetDefaultFolder(folderType As OlDefaultFolders) As MAPIFolder
            Dim store As MAPIFolder = Folders(0)
            SyncLock store.Folders
                Dim deleted = store.Folders.FirstOrDefault(Function(f) f.Name = "Deleted Items")
                If deleted Is Nothing Then
                    deleted = New Folder("Deleted Items", store)
                    store.Folders.Add(deleted)
                End If
                Return deleted
            End SyncLock
        End Function

        Private Iterator Function AllFolders(list As Folders) As IEnumerable(Of MAPIFolder)
            For Each fld In list.ToArray()
                Yield fld
                For Each child In AllFolders(fld.Folders)
                    Yield child
                Next
            Next
        End Function
    End Class

    Public Enum OlDefaultFolders
        olFolderDeletedItems = 3
    End Enum
End Namespace
