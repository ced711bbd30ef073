' Keeps a shared list of Outlook folders (entry ID, name, path, parent name) and matching
' list-view rows, saved to and loaded from a JSON cache file. AsyncInitializeCache loads the file
' on a new thread. If that yields no folders, it walks every store synchronously on that same
' thread. Otherwise it starts a background refresh. The refresh gathers folders into the tmp
' lists, raising progress every tenth folder, then swaps them into the shared lists under
' BuildInProgress, saves, and raises CacheUpdateComplete.
Imports Microsoft.Office.Interop.Outlook
Imports TreeksLicensingLibrary2

Friend Class FolderCache
    ''' <summary>
    ''' LoadCacheFile replaces this with a new list object, while builds and updates clear and
    ''' refill it in place.
    ''' </summary>
    Shared Property FolderList As New List(Of FolderCacheItem)
    ''' <summary>
    ''' Row i holds FolderList(i)'s name, parent name and path, in that column order.
    ''' </summary>
    Shared Property ListViewItems As New List(Of ListViewItem)
    ''' <summary>
    ''' Only BuildFolderCache counts into this; the update path uses tmpFolderCount instead.
    ''' </summary>
    Shared Property TotalFolders As Integer = 0
    ''' <summary>
    ''' Set during a full build and also during the swap at the end of an update.
    ''' </summary>
    Shared Property BuildInProgress As Boolean = False
    Shared Property UpdateInProgress As Boolean = False
    ''' <summary>
    ''' Created unstarted, so IsAlive is False until AsyncUpdateFolderCache first starts it.
    ''' </summary>
    Shared thUpdate As New Threading.Thread(AddressOf UpdateFolderCache)

    Public Shared Event CacheUpdateComplete()
    Public Shared Event CacheUpdateProgress(progress As String)

    Private Shared Sub InitializeCache()
        ' Load cache file (if it exists)
        LoadCacheFile()

        ' If there is no cache, then build it
        If FolderList.Count <= 0 Then
            BuildFolderCache()
        Else
            ' Otherwise update it in the background
            AsyncUpdateFolderCache()
        End If
    End Sub

    Public Shared Sub AsyncInitializeCache()
        Dim th As New Threading.Thread(AddressOf InitializeCache)
        th.Start()
    End Sub

    Public Shared Sub AsyncUpdateFolderCache()
        ' A finished Thread cannot be restarted, so a new object is made whenever the previous one
        ' is not running.
        If thUpdate.IsAlive = False Then
            thUpdate = New Threading.Thread(AddressOf UpdateFolderCache)
            thUpdate.Start()
        End If
    End Sub

    Private Shared Sub BuildFolderCache()
        Try
            BuildInProgress = True
            TotalFolders = 0
            FolderList.Clear()
            ListViewItems.Clear()

            Dim ol As Application = New Application
            Dim onspace As [NameSpace] = ol.GetNamespace("mapi")
            onspace.Logon()

            ' The top-level store folders themselves are not added, only their descendants.
            For Each fld As MAPIFolder In onspace.Session.Folders
                RecursiveBuildFolderList(fld)
            Next

            ' Rows are built after the whole walk, so their order matches FolderList.
            GenerateListViewItemsCache()

            ' SaveCacheFile swallows its own errors, so a failed write never reaches the message
            ' box below.
            SaveCacheFile()

            BuildInProgress = False

        Catch ex As Exception
            BuildInProgress = False
            MsgBox("BuildFolderCache: " & ex.Message, MsgBoxStyle.OkOnly Or vbCritical, My.Application.Info.ProductName)
        End Try
    End Sub

    ''' <summary>
    ''' Concatenates EntryID and StoreID of each top-level store folder, skipping any that throw. If
    ''' Outlook cannot be reached, the exception message is hashed instead.
    ''' </summary>
    Public Shared Function GetProfileIdentifier() As String
        ' Get list of existing folder IDs
        Dim ids As String = ""
        Try
            Dim ol As Application = New Application
            Dim onspace As [NameSpace] = ol.GetNamespace("mapi")
            onspace.Logon()

            For Each fld As MAPIFolder In onspace.Session.Folders
                Try
                    ' Some emails throw an exception where the email address has a 
                    ' '.' as the last character of the user ID portion of the email address.
                    ids &= fld.EntryID & fld.StoreID
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
            ids = ex.Message
        End Try

        ' The algorithm name "sha256" and an empty third argument are passed to the library.
        Return Hashes.StringHash("sha256", ids, "")
    End Function

    Private Shared Sub SaveCacheFile()
        Try
            Dim json As String = JsonHelper.JsonSerialize(FolderList)
            System.IO.File.WriteAllText(Paths.ProfileCacheFilePath, json)

        Catch ex As Exception

        End Try
    End Sub

    Private Shared Sub LoadCacheFile()
        ' A missing file leaves FolderList as it is, so InitializeCache then does a full build.
        If System.IO.File.Exists(Paths.ProfileCacheFilePath) = False Then Exit Sub

        Try
            Dim json As String = System.IO.File.ReadAllText(Paths.ProfileCacheFilePath)
            Dim loadedFolderList As List(Of FolderCacheItem) = JsonHelper.JsonDeserialize(Of List(Of FolderCacheItem))(json)
            ' A null result keeps the current list, but its rows are still regenerated.
            If loadedFolderList IsNot Nothing Then
                FolderList = loadedFolderList
            End If

            ListViewItems.Clear()

            GenerateListViewItemsCache()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Depth-first pre-order: each folder is added before its children. A folder whose properties
    ''' throw is skipped, but its children are still visited. An error enumerating children ends
    ''' that level.
    ''' </summary>
    Private Shared Sub RecursiveBuildFolderList(StartFolder As MAPIFolder)
        Try
            For Each fld As MAPIFolder In StartFolder.Folders
                Try
                    Dim NewCacheItem As New FolderCacheItem
                    NewCacheItem.EntryID = fld.EntryID
                    NewCacheItem.FolderName = fld.Name
                    NewCacheItem.FolderPath = fld.FullFolderPath
                    NewCacheItem.ParentFolderName = fld.Parent.Name
                    FolderList.Add(NewCacheItem)
                    TotalFolders += 1
                Catch ex As Exception

                End Try

                RecursiveBuildFolderList(fld)
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Shared Sub GenerateListViewItemsCache()
        If ListViewItems.Count > 0 Then ListViewItems.Clear()

        For i As Integer = 0 To FolderList.Count - 1
            Dim item As New ListViewItem(FolderList.Item(i).FolderName)
            item.SubItems.Add(FolderList.Item(i).ParentFolderName)
            item.SubItems.Add(FolderList.Item(i).FolderPath)
            ListViewItems.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' The walk fills only the tmp lists, so GetFilteredFolderList keeps seeing the old folders
    ''' until the swap.
    ''' </summary>
    Private Shared Sub UpdateFolderCache()
        Try
            UpdateInProgress = True

            ' Resetting the count makes progress events count from the start of each refresh.
            tmpFolderCount = 0

            Dim ol As Application = New Application
            Dim onspace As [NameSpace] = ol.GetNamespace("mapi")
            onspace.Logon()

            ' Loop through all folders in the default profile
            For Each fld As MAPIFolder In onspace.Session.Folders
                Try
                    RecursiveUpdateFolderList(fld)
                Catch ex As Exception

                End Try
            Next

            ' The shared lists are briefly empty during the swap, so the flag marks that window.
            BuildInProgress = True

            ' Rows are built from tmpFolderList before the swap, so the live lists are replaced
            ' together.
            GenerateListViewItemList()
            FolderList.Clear()
            ListViewItems.Clear()
            FolderList.AddRange(tmpFolderList)
            ListViewItems.AddRange(tmpListViewItems)
            ' AddRange has already copied the elements, so clearing the tmp lists leaves the live
            ' lists intact.
            tmpFolderList.Clear()
            tmpListViewItems.Clear()

            ' Save the refreshed list to the cache file
            SaveCacheFile()

            BuildInProgress = False
            UpdateInProgress = False

        Catch ex As Exception
            BuildInProgress = False
            UpdateInProgress = False
            MsgBox("UpdateFolderCache: " & ex.Message, MsgBoxStyle.OkOnly Or vbCritical, My.Application.Info.ProductName)
        End Try

        ' Raised after both success and failure, so listeners cannot tell from this event alone
        ' whether the refresh worked.
        RaiseEvent CacheUpdateComplete()
    End Sub

    Shared tmpFolderList As New List(Of FolderCacheItem)
    Shared tmpListViewItems As New List(Of ListViewItem)
    Shared tmpFolderCount As Integer = 0

    ''' <summary>
    ''' Unlike RecursiveBuildFolderList, each child recursion has its own Try, so one failing
    ''' subtree does not stop its siblings.
    ''' </summary>
    Private Shared Sub RecursiveUpdateFolderList(folder As MAPIFolder)
        For Each fld As MAPIFolder In folder.Folders
            Try
                Dim NewCacheItem As New FolderCacheItem
                NewCacheItem.EntryID = fld.EntryID
                NewCacheItem.FolderName = fld.Name
                NewCacheItem.FolderPath = fld.FullFolderPath
                NewCacheItem.ParentFolderName = fld.Parent.Name
                tmpFolderList.Add(NewCacheItem)
                tmpFolderCount += 1

                ' E.g. the 10th, 20th and 30th folders raise progress, passing "<count>" paired
                ' with "10", "20" or "30".
                If tmpFolderCount Mod 10 = 0 Then
                    Dim langFolderCount As New LanguageItem("<count>", CStr(tmpFolderCount))
                    RaiseEvent CacheUpdateProgress(Lng.LngString("FolderCache.Refreshing", langFolderCount))
                End If
            Catch ex As Exception

            End Try

            Try
                RecursiveUpdateFolderList(fld)
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Shared Sub GenerateListViewItemList()
        For i As Integer = 0 To tmpFolderList.Count - 1
            Dim item As New ListViewItem(tmpFolderList.Item(i).FolderName)
            item.SubItems.Add(tmpFolderList.Item(i).ParentFolderName)
            item.SubItems.Add(tmpFolderList.Item(i).FolderPath)
            tmpListViewItems.Add(item)
        Next
    End Sub

    Private Shared Function FolderListContains(fld As MAPIFolder) As Boolean
        For Each f As MAPIFolder In FolderList
            If f.FullFolderPath = fld.FullFolderPath Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Shared Function GetFilteredFolderList(search As String) As List(Of FolderCacheItem)
        ' Both the path and the search text are lowered, so the match ignores case.
        Dim query = From lvitem As FolderCacheItem In FolderList Where lvitem.FolderPath.ToLower.Contains(search.ToLower)
        ' Returns a new list, so callers can change it without touching FolderList.
        Return query.ToList
    End Function

End Class
