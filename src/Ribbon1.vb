' Drives the add-in's ribbon in Outlook. On load it registers itself in a shared field, then takes
' one of two licensing paths. It then fills in localized labels and turns the stored search
' history into up to three quick-assign buttons. The main assign button and the history buttons
' all go through AssignMails, which gathers the selected mails and opens the folder-assignment
' form. The history buttons pass their own label as a search prefilter. Other buttons open the buy
' dialog, the registration form, or the mailbox cleanup form, which is allowed only for non-demo
' licenses.
Imports Microsoft.Office.Tools.Ribbon
Imports System.Drawing
Imports System.Threading

Public Class Ribbon1

    Private Sub Ribbon1_Load(sender As Object, e As RibbonUIEventArgs) Handles MyBase.Load
        ' Stores this instance in a shared field so other code can reach the ribbon.
        ThisAddIn.mainribbon = Me


        ' A licensed copy hides the buy and register buttons and starts reactivation and
        ' revocation checks asynchronously. An unlicensed copy runs the demo routines on a
        ' background thread. Either way, the labels load right after without waiting for those
        ' results.
        If TLLIntegration.IsLicensed() Then
            Button2.Visible = False
            Button3.Visible = False
            TLLIntegration.tlli.AsyncSilentReactivation()
            TLLIntegration.AsyncRevocationCheck()
        Else
            AsyncRunDemoRoutines()
        End If

        LoadLanguage()
        LoadLastSearches()
        TLLIntegration.LoadTranslation()
    End Sub

#Region "Demo Templates"
    Private Sub AsyncRunDemoRoutines()
        ' Activation runs on its own thread so the Load handler is not held up by it.
        Dim tRunDemoRoutines As New Thread(AddressOf RunDemoRoutines)
        tRunDemoRoutines.Start()
    End Sub
    Private Sub RunDemoRoutines()
        Dim tActivationResult = TLLIntegration.tlli.ActivateHWID
        ' Only the exact string "OK" counts as activated; any other result starts a trial with an
        ' empty argument.
        If tActivationResult = "OK" Then
            'key activated
            HideUnlicensedButtons()
        Else
            TLLIntegration.tlli.ActivateTrial("")
        End If
    End Sub
    Private Sub HideUnlicensedButtons()
        Button2.Visible = False
        Button3.Visible = False
    End Sub


#End Region
    ''' <summary>
    ''' Every caption and tooltip is looked up by a fixed key, so the ribbon text follows the
    ''' language loaded by Lng.
    ''' </summary>
    Private Sub LoadLanguage()
        Button1.Label = Lng.LngString("Ribbon.AssignMessage")
        grpMainOA.Label = Lng.LngString("Ribbon.MainGroupLabel")
        Button2.Label = Lng.LngString("Ribbon.Buy")
        Button3.Label = Lng.LngString("Ribbon.Register")
        Button1.ScreenTip = Lng.LngString("Ribbon.AssignScreenTip")
        Button2.ScreenTip = Lng.LngString("Ribbon.BuyScreenTip")
        Button3.ScreenTip = Lng.LngString("Ribbon.RegisterScreenTip")

        Button7.Label = Lng.LngString("Ribbon.CleanOldMails")
        Button7.ScreenTip = Lng.LngString("Ribbon.CleanOldMailsScreenTip")
        gpbClean.Label = Lng.LngString("Ribbon.CleanOldMailGroupLabel")
        gpbFavorites.Label = Lng.LngString("Ribbon.LastSearches")
    End Sub

    Private Sub Button1_Click(sender As Object, e As RibbonControlEventArgs) Handles Button1.Click
        AssignMails()

    End Sub
    Private Sub AssignMails(Optional Prefilter As String = "")
        Dim tApp As New Microsoft.Office.Interop.Outlook.Application
        ' With no mail selected, only a warning is shown and no form opens. Selected items that
        ' are not mails, such as meeting requests, are left out.
        If tApp.ActiveExplorer.Selection.OfType(Of Microsoft.Office.Interop.Outlook.MailItem).Any Then
            Dim tSelectedMails As New List(Of Microsoft.Office.Interop.Outlook.MailItem)
            ' Collects the selected mails into a list that is handed to the form.
            For Each tMail As Microsoft.Office.Interop.Outlook.MailItem In tApp.ActiveExplorer.Selection.OfType(Of Microsoft.Office.Interop.Outlook.MailItem)
                tSelectedMails.Add(tMail)
            Next
            TLLIntegration.tlli.AsyncSendUsageInfo("Ribbon.AssignMessage")

            Dim tAssignForm As New frmFolderAssign
            tAssignForm.SelectedMails = tSelectedMails
            ' Prefilter is empty from Button1, or the clicked history entry from Button4 to
            ' Button6, and pre-fills the form's search box.
            tAssignForm.cmbSearch.Text = Prefilter
            tAssignForm.Show()
            ' Show does not wait for the form to close, so this refresh runs as soon as the form
            ' opens.
            LoadLastSearches()
        Else
            MsgBox(Lng.LngString("Ribbon.SelectMails"), MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As RibbonControlEventArgs) Handles Button2.Click
        TLLIntegration.tlli.AsyncSendUsageInfo("Ribbon.BuyLicense")
        Dim tBuyForm As New frmBuy
        tBuyForm.ShowDialog()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RibbonControlEventArgs) Handles Button3.Click
        TLLIntegration.tlli.AsyncSendUsageInfo("Ribbon.EnterLicense")

        Dim tResult = TLLIntegration.tlli.ShowRegistrationForm(Nothing, Lng.LngString("Licensing.Title"), "https://www.addin-vendor.example/products/outlook-addin/", Nothing, True)
        ' Only an OK result hides the buy and register buttons; cancelling leaves them visible.
        If tResult = System.Windows.Forms.DialogResult.OK Then
            HideUnlicensedButtons()
        End If
    End Sub

    ''' <summary>
    ''' The newest entries sit at the end of SearchList and fill Button4, Button5 and Button6 in
    ''' that order. For example, with five entries a to e, Button4 shows e, Button5 shows d and
    ''' Button6 shows c. With two entries a and b, Button4 shows b and Button5 shows a. With an
    ''' empty list the whole group is hidden.
    ''' </summary>
    Sub LoadLastSearches()
        If SearchHistory.SearchList.Count > 0 Then
            gpbFavorites.Visible = True
            Select Case SearchHistory.SearchList.Count
                Case 1
                    Button4.Label = SearchHistory.SearchList(0)
                    Button4.Visible = True
                    Button5.Visible = False
                    Button6.Visible = False
                Case 2
                    Button4.Label = SearchHistory.SearchList(1)
                    Button5.Label = SearchHistory.SearchList(0)
                    Button4.Visible = True
                    Button5.Visible = True
                    Button6.Visible = False
                Case Else
                    Button4.Label = SearchHistory.SearchList(SearchHistory.SearchList.Count - 1)
                    Button5.Label = SearchHistory.SearchList(SearchHistory.SearchList.Count - 2)
                    Button6.Label = SearchHistory.SearchList(SearchHistory.SearchList.Count - 3)
                    Button4.Visible = True
                    Button5.Visible = True
                    Button6.Visible = True
            End Select

        Else
            gpbFavorites.Visible = False
        End If

    End Sub

    Private Sub Button4_Click(sender As Object, e As RibbonControlEventArgs) Handles Button4.Click
        TLLIntegration.tlli.AsyncSendUsageInfo("Ribbon.QuickAssign")
        ' The button's caption is reused as the search prefilter, so it must stay equal to the
        ' history entry.
        AssignMails(Button4.Label)
    End Sub

    Private Sub Button5_Click(sender As Object, e As RibbonControlEventArgs) Handles Button5.Click
        TLLIntegration.tlli.AsyncSendUsageInfo("Ribbon.QuickAssign")
        AssignMails(Button5.Label)
    End Sub

    Private Sub Button6_Click(sender As Object, e As RibbonControlEventArgs) Handles Button6.Click
        TLLIntegration.tlli.AsyncSendUsageInfo("Ribbon.QuickAssign")
        AssignMails(Button6.Label)
    End Sub

    Private Sub Button7_Click(sender As Object, e As RibbonControlEventArgs) Handles Button7.Click
        TLLIntegration.tlli.AsyncSendUsageInfo("Ribbon.Clean")
        ' Cleanup needs a license object that exists and is not a demo; a missing license gets the
        ' same message as a demo.
        If Not TLLIntegration.tlli.MyLicense Is Nothing AndAlso Not TLLIntegration.tlli.MyLicense.IsDemo Then
            ' While the folder cache is still being built, only a wait message is shown and no
            ' cleanup form opens.
            If FolderCache.BuildInProgress Then
                MsgBox(Lng.LngString("Ribbon.CacheBuildingInProgressPleaseWait"), MsgBoxStyle.Exclamation, "OBTANEX Outlook Addin")
            Else
                Dim tFrm As New frmCleanMailbox
                tFrm.Show()
            End If
        Else
            MsgBox(Lng.LngString("Ribbon.FeatureLicensedOnly"), MsgBoxStyle.Exclamation, "OBTANEX Outlook Addin")
        End If


    End Sub
End Class
