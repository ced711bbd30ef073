''' <summary>
''' Starts the add-in on a mailbox with nested folders and checks the folder cache paths, the ribbon
''' labels and how the ribbon shows the search history. Each LoadLastSearches call is expected to
''' put the newest term on Button4, fill at most three buttons and leave unused ones hidden.
''' </summary>
Public Class StartTests
    <Fact>
    Sub StartingBuildsTheFolderCacheAndTheRibbonShowsTheLastSearchesNewestFirst()
        Dim root = MakeMailbox("Inbox|Hello|1", "Inbox/Projects/Alpha", "Archive")
        SearchHistory.ClearHistory()
        Dim ribbon = StartAddIn(root)
        Dim store = StoreName(root)

        ' Paths begin with two backslashes and the store name and come sorted; Projects is listed
        ' even though it was only made as part of a longer path.
        Assert.Equal({"\\" & store & "\Archive", "\\" & store & "\Inbox", "\\" & store & "\Inbox\Projects", "\\" & store & "\Inbox\Projects\Alpha"},
                     FolderCache.FolderList.Select(Function(f) f.FolderPath).ToArray())
        Assert.Same(ribbon, ThisAddIn.mainribbon)
        Assert.Equal("Assign message", ribbon.Button1.Label)
        Assert.Equal("Last searches", ribbon.gpbFavorites.Label)
        Assert.False(ribbon.gpbFavorites.Visible)

        SearchHistory.AddItem("first")
        ribbon.LoadLastSearches()
        Assert.Equal({"first"}, {ribbon.Button4.Label})
        Assert.False(ribbon.Button5.Visible)

        SearchHistory.AddItem("second")
        ribbon.LoadLastSearches()
        Assert.Equal({"second", "first"}, {ribbon.Button4.Label, ribbon.Button5.Label})
        Assert.False(ribbon.Button6.Visible)

        SearchHistory.AddItem("third")
        SearchHistory.AddItem("fourth")
        ' With four terms only the three newest are shown, so "first" drops off.
        ribbon.LoadLastSearches()
        Assert.True(ribbon.gpbFavorites.Visible)
        Assert.Equal({"fourth", "third", "second"}, {ribbon.Button4.Label, ribbon.Button5.Label, ribbon.Button6.Label})
        Assert.True(ribbon.Button6.Visible)
    End Sub
End Class
