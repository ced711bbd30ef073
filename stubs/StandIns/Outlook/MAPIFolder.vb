' Stand-in for an Outlook mail folder; a store is a folder without a parent. As in Outlook,
' MAPIFolder is an interface; Folder implements it.
Namespace Microsoft.Office.Interop.Outlook
    Public Interface MAPIFolder
        ReadOnly Property Name As String
        ReadOnly Property Parent As MAPIFolder
        ReadOnly Property Folders As Folders
        ReadOnly Property Items As Items
        ReadOnly Property FullFolderPath As String
        ReadOnly Property EntryID As String
        ReadOnly Property StoreID As String
    End Interface

    Friend Class Folder
        Implements MAPIFolder

        Public Sub New(name As String, parent As MAPIFolder)
            Me.Name = name
            Me.Parent = parent
        End Sub

        Public ReadOnly Property Name As String Implements MAPIFolder.Name
        Public ReadOnly Property Parent As MAPIFolder Implements MAPIFolder.Parent
        Public ReadOnly Property Folders As New Folders Implements MAPIFolder.Folders
        Public ReadOnly Property Items As New Items Implements MAPIFolder.Items

        ''' <summary>Outlook's form of the path, for example "\\Store\Inbox\Sub".</summary>
        Public ReadOnly Property FullFolderPath As String Implements MAPIFolder.FullFolderPath
            Get
                If Parent Is Nothing Then Return "\\" & Name
                Return Parent.FullFolderPath & "\" & Name
            End Get
        End Property

        ''' <summary>Made from the folder's path, so it stays the same from one start to the next.</summary>
        Public ReadOnly Property EntryID As String Implements MAPIFolder.EntryID
            Get
                Return ToHex(FullFolderPath)
            End Get
        End Property

        Public ReadOnly Property StoreID As String Implements MAPIFolder.StoreID
            Get
                If Parent Is Nothing Then Return ToHex(Name)
                Return Parent.StoreID
            End Get
        End Property

        Private Shared Function ToHex(value As String) As String
            Return BitConverter.ToString(Text.Encoding.UTF8.GetBytes(value)).Replace("-", "")
        End Function

        ''' <summary>
        ''' Reads a folder from disk: its subfolders by name and its mail files in the order they
        ''' arrived, by last-write time.
        ''' </summary>
        Friend Shared Function Load(dir As String, parent As MAPIFolder) As MAPIFolder
            Dim fld As New Folder(IO.Path.GetFileName(dir), parent)
            For Each subDir In IO.Directory.GetDirectories(dir).OrderBy(Function(d) d, StringComparer.Ordinal)
                fld.Folders.Add(Load(subDir, fld))
            Next
            For Each file In New IO.DirectoryInfo(dir).GetFiles().OrderBy(Function(f) f.LastWriteTime).ThenBy(Function(f) f.Name, StringComparer.Ordinal)
                Dim lines = IO.File.ReadAllLines(file.FullName)
                Dim mail As New MailItem(If(lines.Length > 0, lines(0), ""), String.Join(vbCrLf, lines.Skip(1)), file.LastWriteTime)
                fld.Items.Add(mail)
                mail.Parent = fld
            Next
            Return fld
        End Function
    End Class

    Public Class Folders
        Inherits List(Of MAPIFolder)
    End Class

    ''' <summary>A folder's items in the order they arrived; Item is 1-based, as in Outlook.</summary>
    Public Class Items
        Implements IEnumerable

        Private ReadOnly list As New List(Of Object)

        Public ReadOnly Property Count As Integer
            Get
                SyncLock list
                    Return list.Count
                End SyncLock
            End Get
        End Property

        Public Function Item(index As Object) As Object
            SyncLock list
                Return list(CInt(index) - 1)
            End SyncLock
        End Function

        Friend Sub Add(entry As Object)
            SyncLock list
                list.Add(entry)
            End SyncLock
        End Sub

        Friend Sub Remove(entry As Object)
            SyncLock list
                list.Remove(entry)
            End SyncLock
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            SyncLock list
                Return list.ToArray().GetEnumerator()
            End SyncLock
        End Function
    End Class
End Namespace
