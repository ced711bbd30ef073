' Stand-in for the licensing library TreeksLicensingLibrary2, which no registry serves. Its licence
' server can't be reached from here and always refuses: no licence is ever granted.
Namespace TreeksLicensingLibrary2.EasyIntegration
    Public Class TLLInterface
        Private Const ServerRefusal As String = "The licence server refused the request."

        Public Sub New(initData As Byte(), key As String, flag As Boolean)
        End Sub

        ''' <summary>Always Nothing: the licence server grants no licence.</summary>
        Public ReadOnly Property MyLicense As License
        Public ReadOnly Property HWID As New HardwareID
        ''' <summary>The registration form's texts, in the order the add-in adds them.</summary>
        Public ReadOnly Property RegistrationFormTranslations As New List(Of String)

        Public Function ActivateHWID() As String
            Return ServerRefusal
        End Function

        ''' <summary>The calls below would reach the licence server; there is none, so they grant nothing.</summary>
        Public Sub ActivateTrial(text As String)
        End Sub

        Public Sub AsyncSilentReactivation()
        End Sub

        Public Sub OnlineRevocationCheck()
        End Sub

        Public Sub AsyncSendUsageInfo(name As String)
        End Sub

        ''' <summary>
        ''' A plain registration dialog. Register asks the licence server, which refuses, so the
        ''' dialog never ends registered and the result is Cancel.
        ''' </summary>
        Public Function ShowRegistrationForm(owner As IWin32Window, title As String, url As String, other As Object, flag As Boolean) As DialogResult
            Dim texts = RegistrationFormTranslations
            Using frm As New Form With {.Text = title, .Width = 520, .Height = 260, .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen}
                Dim lblHwid As New Label With {.Text = texts(1) & HWID.ActualHardwareID, .Left = 12, .Top = 12, .Width = 480}
                Dim lblEmail As New Label With {.Text = texts(13), .Left = 12, .Top = 48, .Width = 80}
                Dim txtEmail As New TextBox With {.Left = 100, .Top = 45, .Width = 390}
                Dim lblSerial As New Label With {.Text = texts(14), .Left = 12, .Top = 84, .Width = 80}
                Dim txtSerial As New TextBox With {.Left = 100, .Top = 81, .Width = 390}
                Dim lblStatus As New Label With {.Left = 12, .Top = 120, .Width = 480, .Height = 40}
                Dim btnRegister As New Button With {.Text = texts(16), .Left = 280, .Top = 170, .Width = 100}
                Dim btnCancel As New Button With {.Text = texts(15), .Left = 390, .Top = 170, .Width = 100, .DialogResult = DialogResult.Cancel}
                AddHandler btnRegister.Click, Sub() lblStatus.Text = texts(9)
                frm.Controls.AddRange(New Control() {lblHwid, lblEmail, txtEmail, lblSerial, txtSerial, lblStatus, btnRegister, btnCancel})
                frm.CancelButton = btnCancel
                frm.ShowDialog(owner)
            End Using
            Return DialogResult.Cancel
        End Function
    End Class

    Public Class License
        Public ReadOnly Property IsDemo As Boolean
        Public ReadOnly Property OwnerName As String
    End Class

    Public Class HardwareID
        ''' <summary>A hash of this machine's name and the user, the same on every call.</summary>
        Public ReadOnly Property ActualHardwareID As String
            Get
                Return Hashes.StringHash("sha256", Environment.MachineName & "\" & Environment.UserName, "").Substring(0, 20)
            End Get
        End Property
    End Class
End Namespace
