''' <summary>
''' Checks that the search history ignores empty terms and moves a repeated term to the end instead
''' of adding it twice. It also checks that the list saved in the settings comes back after the
''' settings are reloaded.
''' </summary>
Public Class SearchHistoryTests
    <Fact>
    Sub EmptyTermsAreIgnoredARepeatMovesToTheEndAndTheListSurvivesSaveAndLoad()
        SearchHistory.ClearHistory()
        SearchHistory.AddItem("alpha")
        SearchHistory.AddItem("")
        SearchHistory.AddItem("beta")
        SearchHistory.AddItem("alpha")
        Assert.Equal({"beta", "alpha"}, SearchHistory.SearchList)

        SearchHistory.SearchList = New List(Of String)
        OutlookFolderSearch.My.Settings.Reload()
        SearchHistory.Load()
        Assert.Equal({"beta", "alpha"}, SearchHistory.SearchList)
    End Sub
End Class
