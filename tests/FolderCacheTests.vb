Imports System.Reflection
Imports Microsoft.Office.Interop.Outlook

Public Class FolderCacheTests
    <Fact>
    Sub ABuiltCacheIsLoadedAgainFromItsFileUnderTheSameProfile()
        Dim root = MakeMailbox("Inbox/Alpha", "Clients/Acme")
        StartAddIn(root)
        ' Each folder is joined into one string of its four fields, so the lists can be compared
        ' item by item after the reload.
        Dim built = FolderCache.FolderList.Select(Function(f) f.EntryID & f.FolderName & f.FolderPath & f.ParentFolderName).ToArray()

        ' Emptying the list and the view items and then calling the private LoadCacheFile through
        ' reflection makes the data come from the file written at startup, not from memory.
        FolderCache.FolderList = New List(Of FolderCacheItem)
        FolderCache.ListViewItems.Clear()
        GetType(FolderCache).GetMethod("LoadCacheFile", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)

        Assert.Equal(built, FolderCache.FolderList.Select(Function(f) f.EntryID & f.FolderName & f.FolderPath & f.ParentFolderName).ToArray())
        ' Four entries: Inbox, Alpha, Clients and Acme.
        Assert.Equal(4, FolderCache.ListViewItems.Count)
        ' The lowercase "acme" finding "Acme" shows the filter is expected to ignore case.
        Assert.Equal("Acme", FolderCache.GetFilteredFolderList("acme").Single().FolderName)
    End Sub

    <Fact>
    Sub ARefreshSkipsAFolderThatCannotBeReadAndKeepsTheFoldersBesideIt()
        StartAddIn(MakeMailbox("Inbox/Alpha", "Clients/Acme"))
        Dim store = New Application().GetNamespace("mapi").Folders(0)
        ' Inserting at position zero puts the unreadable folder first among the top-level folders,
        ' so the refresh meets it before the readable ones.
        store.Folders.Insert(0, New UnreadableFolder)
        Dim done = False
        ' The event is shared, so the handler is removed after the wait; later refreshes then
        ' cannot set this flag.
        Dim complete As FolderCache.CacheUpdateCompleteEventHandler = Sub() done = True
        AddHandler FolderCache.CacheUpdateComplete, complete

        FolderCache.AsyncUpdateFolderCache()
        PumpUntil(Function() done)
        RemoveHandler FolderCache.CacheUpdateComplete, complete

        ' Each parent comes before its children, Clients comes before Inbox, and the unreadable
        ' folder has no entry.
        Assert.Equal({"Clients", "Acme", "Inbox", "Alpha"}, FolderCache.FolderList.Select(Function(f) f.FolderName).ToArray())
    End Sub

    ''' <summary>A folder whose properties can't be read, as happens for some accounts.</summary>
    Private Class UnreadableFolder
        Implements MAPIFolder

        ''' <summary>
        ''' Reading EntryID throws, which is the failure the refresh has to get past; the other
        ''' members are auto-properties left at their defaults.
        ''' </summary>
        Public ReadOnly Property EntryID As String Implements MAPIFolder.EntryID
            Get
                Throw New InvalidOperationException("The folder can't be read.")
            End Get
        End Property
        Public ReadOnly Property Name As String Implements MAPIFolder.Name
        Public ReadOnly Property Parent As MAPIFolder Implements MAPIFolder.Parent
        Public ReadOnly Property Folders As New Folders Implements MAPIFolder.Folders
        Public ReadOnly Property Items As New Items Implements MAPIFolder.Items
        Public ReadOnly Property FullFolderPath As String Implements MAPIFolder.FullFolderPath
        Public ReadOnly Property StoreID As String Implements MAPIFolder.StoreID
    End Class
End Class
