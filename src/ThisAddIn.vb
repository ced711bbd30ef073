''' <summary>
''' On startup, loads the search history, the folder cache and the hardware ID.
''' </summary>
Public Class ThisAddIn

    Public Shared mainribbon As Ribbon1

    Private Sub ThisAddIn_Startup() Handles Me.Startup
        SearchHistory.AsyncLoad()
        FolderCache.AsyncInitializeCache()
        TLLIntegration.AsyncCalculateHWID()
    End Sub

End Class
