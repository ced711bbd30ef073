''' <summary>
''' Třída pro cesty
''' </summary>
Friend Class Paths

    ''' <summary>
    ''' Cesta ke složce dat aplikací
    ''' </summary>
    ''' <returns>Cesta ke složce</returns>
    Public Shared ReadOnly Property AppDataPath As String
        Get
            Dim strSpecial As String
            strSpecial = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            ' The trailing backslash lets callers append a folder name directly, as
            ' PluginCacheDirectory does.
            If Not strSpecial.EndsWith("\") Then strSpecial = strSpecial & "\"
            Return strSpecial
        End Get
    End Property

    ''' <summary>Vrací systémový disk</summary>
    ''' <returns>Systémový disk</returns>
    Public Shared ReadOnly Property SystemDrive As String
        Get
            Dim strSpecial As String
            strSpecial = Environment.GetEnvironmentVariable("windir")
            ' Takes the first three characters of windir, so "C:\Windows" gives "C:\". A value
            ' shorter than three characters makes Substring throw.
            Return strSpecial.Substring(0, 3)
        End Get
    End Property

    ''' <summary>
    ''' Vrací adresář program files podle OS
    ''' </summary>
    ''' <returns>Cesta k adresáři program files</returns>
    Public Shared ReadOnly Property ProgramFilesX86Path As String
        Get
            ' A 64-bit process has 8-byte pointers, and a 32-bit process on 64-bit Windows has
            ' PROCESSOR_ARCHITEW6432 set. Either case reads the x86 folder, and otherwise
            ' ProgramFiles is used.
            If 8 = IntPtr.Size OrElse (Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("PROCESSOR_ARCHITEW6432"))) Then
                Dim strSpecial As String
                strSpecial = Environment.GetEnvironmentVariable("ProgramFiles(x86)")
                If Not strSpecial.EndsWith("\") Then strSpecial = strSpecial & "\"
                Return strSpecial
            Else
                Dim strSpecial As String
                strSpecial = Environment.GetEnvironmentVariable("ProgramFiles")
                If Not strSpecial.EndsWith("\") Then strSpecial = strSpecial & "\"
                Return strSpecial
            End If
        End Get
    End Property

    ''' <summary>
    ''' Vrací cestu k ověřovacímu souboru
    ''' </summary>
    Public Shared ReadOnly Property TLLValidationFilePath As String
        Get
            Dim strPath As String = Paths.AppDataPath & "joa\"
            ' The folder is created on each read if it is missing, so callers can write the file
            ' at once. The file itself is not created here.
            If Not IO.Directory.Exists(strPath) Then
                IO.Directory.CreateDirectory(strPath)
            End If
            Dim strFile As String = strPath & "c.dat"
            Return strFile

        End Get
    End Property

    Public Shared ReadOnly Property PluginCacheDirectory As String
        Get
            Dim strPath As String = Paths.AppDataPath & "ElteTra\"
            ' The cache folder is likewise created on read, which makes the returned path usable
            ' for writing straight away.
            If Not IO.Directory.Exists(strPath) Then
                IO.Directory.CreateDirectory(strPath)
            End If
            Return strPath
        End Get
    End Property
    Public Shared ReadOnly Property ProfileCacheFilePath As String
        Get
            ' The file name is the profile identifier plus ".dat". Reading this property also
            ' creates the cache folder.
            Dim strFile As String = PluginCacheDirectory & FolderCache.GetProfileIdentifier() & ".dat"
            Return strFile
        End Get
    End Property

End Class
