''' <summary>
''' Builds "index_subject.msg" names, cutting the subject to 50 characters and turning each invalid
''' file-name character into a hyphen.
''' </summary>
Public Class FileNameUtils
    Public Shared Function GetEmailFileName(subject As String, index As Integer) As String
        ' Setup filepath/name
        If subject.Length > 50 Then subject = subject.Substring(0, 50)
        Dim sSafeSubject As String = String.Join("-", subject.Split(System.IO.Path.GetInvalidFileNameChars))
        Return index & "_" & sSafeSubject & ".msg"
    End Function
End Class
