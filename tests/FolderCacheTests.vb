Imports System.Reflection

Public Class FolderCacheTests
    <Fact>
    Sub ABuiltCacheIsLoadedAgainFromItsFileUnderTheSameProfile()
        Dim root = MakeMailbox("Inbox/Alpha", "Clients/Acme")
        StartAddIn(root)
        Dim built = FolderCache.FolderList.Select(Function(f) f.EntryID & f.FolderName & f.FolderPath & f.ParentFolderName).ToArray()

        FolderCache.FolderList = New List(Of FolderCacheItem)
        FolderCache.ListViewItems.Clear()
        GetType(FolderCache).GetMethod("LoadCacheFile", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)

        Assert.Equal(built, FolderCache.FolderList.Select(Function(f) f.EntryID & f.FolderName & f.FolderPath & f.ParentFolderName).ToArray())
        Assert.Equal(4, FolderCache.ListViewItems.Count)
        Assert.Equal("Acme", FolderCache.GetFilteredFolderList("acme").Single().FolderName)
    End Sub
End Class
