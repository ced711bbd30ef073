' Picks a translation resource from the current UI culture or the OverrideLng setting, parses its
' name=value lines into a shared list the first time Lng is used, and looks up strings by name. A
' found string is passed first through any caller-supplied replacement pairs, then through
' built-in tags: newline, equals sign, current time, product name and version. A name with no
' entry comes back unchanged. LoadLanguage appends to the shared list, so calling it again adds a
' second copy of every entry, and lookups return the earlier copy.
Imports System.Threading

Friend Class Lng
    ''' <summary>
    ''' Filled by the shared constructor before the first member of Lng runs, and scanned in order
    ''' by LngString.
    ''' </summary>
    Private Shared ActualTranslation As New List(Of LanguageItem)
    Shared Sub New()
        LoadLanguage()
    End Sub
    Private Shared Function GetActualLanguage() As String
        Dim strLanguage As String
        strLanguage = Thread.CurrentThread.CurrentUICulture.EnglishName.ToLower()
        ' A non-empty override replaces the culture name without being lowercased, and Contains is
        ' case-sensitive, so an override of "Czech" does not match and falls through to English.
        If My.Settings.OverrideLng <> "" Then strLanguage = My.Settings.OverrideLng
        ' Matching is by substring, so the lowered culture name "czech (czech republic)" selects
        ' the Czech resource.
        If strLanguage.Contains("english") Then
            Return My.Resources.english
        ElseIf strLanguage.Contains("czech") Then
            Return My.Resources.czech
        ElseIf strLanguage.Contains("slovak") Then
            Return My.Resources.slovak
        Else
            Return My.Resources.english
        End If
    End Function
    Private Shared Function LoadLanguageData(translation As String) As List(Of LanguageItem)
        Dim myList As New List(Of LanguageItem)
        Dim lines As String()
        lines = translation.Split(vbCrLf)
        For Each row As String In lines
            ' Trimming each piece removes surrounding spaces and any line-feed left from splitting
            ' the text.
            row = row.Trim
            If Not row.StartsWith("#") Then
                If row.Contains("=") Then
                    Dim lingItem As String()
                    ' Only the first two parts are used, so a value must write a literal equals
                    ' sign as <eq>. The name is not trimmed: "Title = Hello" stores the name
                    ' "Title " and the value "Hello", and a lookup of "Title" does not find it.
                    lingItem = row.Split("=")
                    Dim lItem As New LanguageItem
                    lItem.ItemName = lingItem(0)
                    lItem.ItemContent = lingItem(1).Trim
                    myList.Add(lItem)
                End If
            End If
        Next
        Return myList
    End Function
    Private Shared Function ReplaceSystemLanguageTags(strSource As String) As String
        Dim Result As String
        Result = strSource
        Result = Result.Replace("<newline>", vbCrLf)
        Result = Result.Replace("<eq>", "=")
        Result = Result.Replace("<now>", Now.ToString)
        Result = Result.Replace("<appname>", My.Application.Info.ProductName)
        Result = Result.Replace("<version>", My.Application.Info.Version.ToString)
        Return Result
    End Function
    Public Shared Sub LoadLanguage()
        Dim translation As String
        translation = GetActualLanguage()
        ' Adds to the existing entries without clearing them.
        ActualTranslation.AddRange(LoadLanguageData(translation))
    End Sub
    Public Shared Function LngString(itemname As String) As String
        Return LngString(itemname, Nothing, Nothing)
    End Function
    Public Shared Function LngString(itemname As String, replacetag As LanguageItem) As String
        Dim myList As New List(Of LanguageItem)
        myList.Add(replacetag)
        Return LngString(itemname, Nothing, myList)
    End Function

    Public Shared Function LngString(itemname As String, lstReplaceTags As List(Of LanguageItem)) As String
        Return LngString(itemname, Nothing, lstReplaceTags)
    End Function
    ''' <summary>
    ''' When lstItems is given it is searched instead of the loaded translation. A name that is not
    ''' found is returned as its own value, so LngString("Missing") gives "Missing".
    ''' </summary>
    Public Shared Function LngString(itemname As String, Optional lstItems As List(Of LanguageItem) = Nothing, Optional lstReplaceTags As List(Of LanguageItem) = Nothing) As String
        Dim LngList As List(Of LanguageItem)
        If lstItems IsNot Nothing Then
            LngList = lstItems
        Else
            LngList = ActualTranslation
        End If
        For Each item As LanguageItem In LngList
            If item.ItemName = itemname Then
                Return ReplaceDataLanguageTags(item.ItemContent, lstReplaceTags)
            End If
        Next
        Return itemname
    End Function
    Private Shared Function ReplaceDataLanguageTags(strSource As String, lstTags As List(Of LanguageItem)) As String
        Dim Result As String
        Result = strSource
        If lstTags IsNot Nothing Then
            For Each t As LanguageItem In lstTags
                ' Plain text replacement in list order, so ItemName must hold the whole
                ' placeholder exactly as it appears in the content. The system tags are expanded
                ' afterwards, so a replacement value that contains <now> is expanded too.
                Result = Result.Replace(t.ItemName, t.ItemContent)
            Next
        End If
        Result = ReplaceSystemLanguageTags(Result)
        Return Result
    End Function


End Class
