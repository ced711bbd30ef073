''' <summary>
''' Keeps a list of distinct, non-empty search strings, most recent last, and saves it as JSON to
''' the SearchHistory setting whenever AddItem or ClearHistory changes it. Adding an existing string
''' moves it to the end. Load replaces the list from the setting, and AsyncLoad runs Load on a new
''' thread without waiting for it. Errors while saving or parsing are swallowed.
''' </summary>
Public Class SearchHistory
    Public Shared SearchList As New List(Of String)
    Public Shared Sub AddItem(strItem As String)
        Try
            If (Not SearchList.Contains(strItem) And strItem <> "") Then
                SearchList.Add(strItem)
                Save()
            ElseIf strItem <> "" Then
                SearchList.Remove(strItem)
                SearchList.Add(strItem)
                Save()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub Save()
        Try
            Dim strSavedText As String = JsonHelper.JsonSerialize(Of List(Of String))(SearchList)
            My.Settings.SearchHistory = strSavedText
            My.Settings.Save()
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub ClearHistory()
        SearchList.Clear()
        Save()
    End Sub

    Public Shared Sub Load()
        If My.Settings.SearchHistory <> "" Then
            Try
                SearchList = JsonHelper.JsonDeserialize(Of List(Of String))(My.Settings.SearchHistory)
            Catch ex As Exception

            End Try
        End If
    End Sub
    Public Shared Sub AsyncLoad()
        Dim thread1 As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf Load))
        thread1.Start()
    End Sub
End Class
