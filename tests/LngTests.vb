''' <summary>
''' Checks that LngString looks up a key's text and fills its placeholders from the given items, and
''' that an unknown key comes back unchanged.
''' </summary>
Public Class LngTests
    <Fact>
    Sub AKeyGivesItsTextWithPlaceholdersAndSystemTagsReplacedAndAnUnknownKeyGivesTheKey()
        ' These items fill the processed, skipped, error and notmail placeholders in the summary,
        ' which the expected text shows on separate lines.
        Dim counts As New List(Of LanguageItem) From {
            New LanguageItem("<processed>", "2"), New LanguageItem("<skipped>", "1"),
            New LanguageItem("<error>", "0"), New LanguageItem("<notmail>", "0")}
        Assert.Equal("Cleaning finished." & vbCrLf & "Processed: 2" & vbCrLf & "Skipped (newer): 1" & vbCrLf & "Errors: 0" & vbCrLf & "Not e-mails: 0",
                     Lng.LngString("CleanMailbox.CompleteInfo", counts))
        Assert.Equal("Refreshing folders: 10", Lng.LngString("FolderCache.Refreshing", New LanguageItem("<count>", "10")))
        Assert.Equal("No.Such.Key", Lng.LngString("No.Such.Key"))
    End Sub
End Class
