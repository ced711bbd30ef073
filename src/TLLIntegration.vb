Imports TreeksLicensingLibrary2

Class TLLIntegration


    Public Const MaxTrialMessages As Integer = 50

    Private Const CheckValSalt = "HZFN3UL4*1F~£0Q£jb4U@slLRV_xeT?l"


    Private Shared bytInitChunk As Byte() = New Byte() {} ' placeholder: licensing initialization data

    ''' <summary>
    ''' This single shared instance backs every license, hardware ID and translation call in this
    ''' class.
    ''' </summary>
    Public Shared tlli As EasyIntegration.TLLInterface = New EasyIntegration.TLLInterface(bytInitChunk, "YOUR-LICENSING-KEY", False)

    ''' <summary>
    ''' A demo license counts as not licensed, the same as having no license.
    ''' </summary>
    Public Shared Function IsLicensed()
        If tlli.MyLicense Is Nothing Then Return False
        If tlli.MyLicense.IsDemo Then Return False
        Return True
    End Function

    Public Shared Function IsOverTrialLimit()
        ' A count of zero or less counts as over the limit.
        If Not GetRemainingMessages() > 0 Then Return True
        Return False
    End Function

    Public Shared Function RemainingTrialMessages() As Integer
        Return GetRemainingMessages()
    End Function

    Public Shared Sub AsyncCalculateHWID()
        ' The thread is not joined, so this returns before the hardware ID is ready.
        Dim tdaStarter As New System.Threading.Thread(AddressOf CalculateHWID)
        tdaStarter.Start()
    End Sub

    Public Shared Sub AsyncRevocationCheck()
        ' The check runs on a thread that is not joined, and its outcome is not observed here.
        Dim tdaStarter As New System.Threading.Thread(AddressOf RevocationCheck)
        tdaStarter.Start()
    End Sub

    Private Shared Sub CalculateHWID()
        Dim hwid As String
        ' The result is discarded. The read only makes the getter run on this background thread.
        hwid = tlli.HWID.ActualHardwareID
    End Sub

    Private Shared Sub RevocationCheck()
        tlli.OnlineRevocationCheck()
    End Sub

    Private Shared Function GetRemainingMessages() As Integer
        Dim rijndael = New Rijndael()

        Dim remainingMsgs As String = CType(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DalveRo software\MailToFolderBySearchAssigner", "RMSG", ""), String)

        Dim remainingMsgsCheck As String = CType(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\AppW\", "RDMC", ""), String)

        Dim remainingMsgsCheck2 As String = ""

        If IO.File.Exists(Paths.TLLValidationFilePath) Then
            remainingMsgsCheck2 = IO.File.ReadAllText(Paths.TLLValidationFilePath)
        End If

        ' A first run is assumed only when all three stores are empty. If only some of them are
        ' cleared, the check below fails.
        If remainingMsgs = "" And remainingMsgsCheck = "" And remainingMsgsCheck2 = "" Then Return MaxTrialMessages 'first run

        ' Each value starts as MaxTrialMessages. A store whose decryption throws keeps this
        ' default and is compared as "50".
        Dim remainingMsgsNo As String = CType(MaxTrialMessages, String)
        Dim remainingMsgsNo2 As String = CType(MaxTrialMessages, String)
        Dim remainingMsgsNo3 As String = CType(MaxTrialMessages, String)


        Try
            remainingMsgsNo = rijndael.DecryptString(remainingMsgs, tlli.HWID.ActualHardwareID)
        Catch ex As Exception

        End Try

        Try
            ' Each store uses a different key, so one ciphertext cannot be copied over another.
            remainingMsgsNo2 = rijndael.DecryptString(remainingMsgsCheck, tlli.HWID.ActualHardwareID + CheckValSalt)
        Catch ex As Exception

        End Try
        Try
            remainingMsgsNo3 = rijndael.DecryptString(remainingMsgsCheck2, tlli.HWID.ActualHardwareID + CheckValSalt.Substring(10))
        Catch ex As Exception

        End Try


        ' All three stores must decrypt to the same text, or the trial is treated as used up.
        ' Deleting or editing one store without the others therefore leaves zero messages.
        If remainingMsgsNo = remainingMsgsNo2 AndAlso remainingMsgsNo = remainingMsgsNo3 Then
            ' A matching count above 50 is taken as tampering. All stores are rewritten to zero
            ' through the 9999 sentinel.
            If remainingMsgsNo > 50 Then
                SaveRemainingMessages(9999)
                Return 0
            Else
                Return CType(remainingMsgsNo, Integer)
            End If
        Else
            Return 0
        End If

    End Function


    Public Shared Sub SaveRemainingMessages(reduceno As Integer)
        ' The new count is the current count minus reduceno. For example, 47 remaining and
        ' reduceno 3 gives 44, and anything below zero is clamped to 0. The sentinel skips the read,
        ' since reading a count over 50 saves the sentinel again.
        Dim remaining As Integer = If(reduceno = 9999, 0, GetRemainingMessages() - reduceno)
        ' The value 9999 is a sentinel meaning "force zero" whatever the current count is.
        If reduceno = 9999 Then remaining = 0 'corrupted license file/registry - prevents deleting these entries to get more trials
        If remaining < 0 Then remaining = 0

        Dim rijndael = New Rijndael()

        ' The same number is encrypted under three keys: the hardware ID, the hardware ID plus the
        ' salt, and the hardware ID plus the salt from its eleventh character on. A changed
        ' hardware ID makes the stored counts unreadable.
        Dim newRemainingMsgs As String = rijndael.EncryptString(CType(remaining, String), tlli.HWID.ActualHardwareID)
        Dim newRemainingMsgsCheck As String = rijndael.EncryptString(CType(remaining, String), tlli.HWID.ActualHardwareID + CheckValSalt)
        Dim newRemainingMsgsCheck2 As String = rijndael.EncryptString(CType(remaining, String), tlli.HWID.ActualHardwareID + CheckValSalt.Substring(10))

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\DalveRo software\MailToFolderBySearchAssigner", "RMSG", newRemainingMsgs)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\AppW\", "RDMC", newRemainingMsgsCheck)

        ' The file is the third store and is overwritten completely each time.
        System.IO.File.WriteAllText(Paths.TLLValidationFilePath, newRemainingMsgsCheck2)
    End Sub


    Public Shared Sub LoadTranslation()
        ' Texts are added without keys, so only their order identifies them. Keep this order when
        ' adding or removing entries.
        With tlli.RegistrationFormTranslations
            ' Clearing first keeps repeated calls from appending duplicate texts.
            .Clear()
            .Add(Lng.LngString("Licensing.AlreadyActivated") 'Already Activated! You are just lucky to have product key and already activated.
            )
            ' The trailing space is kept after the label text.
            .Add(Lng.LngString("Licensing.YourHWID") + " " 'Your Hardware ID is:
            )
            .Add(Lng.LngString("Licensing.CopyHWID") 'Copy Hardware ID to clipboard
            )
            .Add(Lng.LngString("Licensing.AutoActivateProgress") 'Attempting automatic Activation. Please wait...
            )
            .Add(Lng.LngString("Licensing.AutoActivated") 'Software successfully activated. Hurray! | You may need to restart the software.
            )
            .Add(Lng.LngString("Licensing.Close") 'Close
            )
            .Add(Lng.LngString("Licensing.EnterSerial") 'Please enter valid serial number and email before trying to activate.
            )
            .Add(Lng.LngString("Licensing.VerifyingSerial") 'Verifying serial... Please wait...
            )
            .Add(Lng.LngString("Licensing.ActivationSuccess") 'Activation Success! | You may need to restart the software.
            )
            .Add(Lng.LngString("Licensing.TryOffline") 'Activation failed. Try Offline Activation   
            )
            .Add(Lng.LngString("Licensing.NeedEmail") 'You need to provide your email.
            )
            .Add(Lng.LngString("Licensing.FileFilter") 'Treeks Software Registration File (*.tri)|*.tri|All files (*.*)|*.*
            )
            .Add(Lng.LngString("Licensing.VerifyingOffline") 'Verifying file...
            )
            .Add(Lng.LngString("Licensing.EmailLabel") 'Email:
            )
            .Add(Lng.LngString("Licensing.SerialLabel") 'Serial:
            )
            .Add(Lng.LngString("Licensing.CancelButton") 'Cancel
            )
            .Add(Lng.LngString("Licensing.RegisterButton") 'Register
            )
            .Add(Lng.LngString("Licensing.BuyNowButton") 'Buy Now
            )
            .Add(Lng.LngString("Licensing.LoadFromFile") 'Load from File
            )
            .Add(Lng.LngString("Licensing.LicenseData") 'License Data
            )
            .Add(Lng.LngString("Licensing.ShowMore") 'Show More
            )
            .Add(Lng.LngString("Licensing.Migrate") 'Migration
            )
            .Add(Lng.LngString("Licensing.OfflineActivation") 'Offline Activation
            )
            .Add(Lng.LngString("Licensing.AutoActivation") 'Auto Activation
            )
            .Add(Lng.LngString("Licensing.DeleteLocalLicense") 'Delete Local License
            )
            .Add(Lng.LngString("Licensing.CopyHWIDButton") 'Copy Hardware ID (HWID)
            )
            .Add(Lng.LngString("Licensing.SuccessDeactivate") 'License was successfully deactivated.
            )
            .Add(Lng.LngString("Licensing.CacheCleared") 'The license cache was successfully cleared along with any license related files.
            )
            .Add(Lng.LngString("Licensing.HWIDCopied") 'Hardware ID has been copied to your Windows Clipboard.
            )
            .Add(Lng.LngString("Licensing.GetOfflineLicense") 'It is recommended that you receive your license online, as your software will be automatically updated with the license, and if any changes are needed, it can be more easily processed online.
            )
            .Add(Lng.LngString("Licensing.LicenseActivatedOwner") 'This license key is already activated for the entered e-mail address and hardware ID.
            )
            .Add(Lng.LngString("Licensing.HowToOffilne") 'To obtain a license offline, go to the URL at the bottom of this window and apply the proper license key to your hardware ID. This will give you a license file that can be obtained from the key owner's private vault. Then, copy that file into the following directory and restart the application: $InstallDir$ You can do this any time, in order to upgrade your licensed state.
            )
            .Add(Lng.LngString("Licensing.NoteHWID") 'Note that this hardware ID value is exclusive to your current license key. If you change anything on your computer that will result in a new hardware ID, the above license key will no longer work. If you need to update it, please contact us. Please backup your licence file for future reinstalls.
            )
            .Add(Lng.LngString("Licensing.NoteASURL") 'Before you restart your application, you sould visit the following URL to see where to find the license file you just created to paste into its special folder. Please note that you will need to re-activate this software if you change anything about your PC. This includes Reinstall and Hardware changes.
            )
            .Add(Lng.LngString("Licensing.VisitASURL") 'Visit the following URL for activation:
            )
            .Add(Lng.LngString("Licensing.CopyFileFromASURL") 'Copy the registration file to this path to activate the program.
            )
        End With
    End Sub

End Class
