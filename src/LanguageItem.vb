''' <summary>
''' A name and content pair, used by Lng both as a translation entry and as a placeholder with its
''' replacement text.
''' </summary>
Public Class LanguageItem
    Sub New()

    End Sub
    Sub New(name As String, content As String)
        ItemName = name
        ItemContent = content
    End Sub
    Public Property ItemName As String
    Public Property ItemContent As String
End Class
