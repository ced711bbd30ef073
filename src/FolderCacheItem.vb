''' <summary>
''' One Outlook folder as the folder cache keeps it and saves it to the cache file.
''' </summary>
Public Class FolderCacheItem
    Public Property EntryID As String
    Public Property FolderName As String
    Public Property FolderPath As String
    Public Property ParentFolderName As String
End Class
