''' <summary>
''' Drives the folder-assign dialog as a user would: each test builds a mailbox, starts the add-in
''' on it, selects mails and clicks a ribbon button, then pumps the message loop until the dialog
''' reaches the awaited state before asserting. Message boxes are answered by arming
''' AnswerMessageBox before the click that raises them and awaiting its text afterwards. The search
''' history, settings and trial count persist between tests, so tests that assert on them reset them
''' first.
''' </summary>
Public Class AssignTests
    ''' <summary>
    ''' The dialog lists six folders for it: Inbox, Projects, Alpha, Beta, Archive and Projects old,
    ''' with three mails in Inbox.
    ''' </summary>
    Private Shared Function Mailbox() As String
        Return MakeMailbox("Inbox|Invoice|1", "Inbox|Lunch|1", "Inbox|Other|1", "Inbox/Projects/Alpha", "Inbox/Projects/Beta", "Archive/Projects old")
    End Function

    ''' <summary>
    ''' The list fills while the message loop runs, so tests go on only once the assign button is
    ''' enabled and a folder is shown.
    ''' </summary>
    Private Shared Function OpenAssignDialog(ribbon As Ribbon1, button As Microsoft.Office.Tools.Ribbon.RibbonButton) As frmFolderAssign
        Dim dialog = OpenedBy(Of frmFolderAssign)(AddressOf button.PerformClick)
        PumpUntil(Function() dialog.Button1.Enabled AndAlso dialog.lv1.Items.Count > 0)
        Return dialog
    End Function

    ''' <summary>
    ''' Filtering follows the text, so this waits until the list holds exactly the expected number
    ''' of folders.
    ''' </summary>
    Private Shared Sub Search(dialog As frmFolderAssign, text As String, expectedFolders As Integer)
        dialog.cmbSearch.Text = text
        PumpUntil(Function() dialog.lv1.Items.Count = expectedFolders)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Sub MoveOrCopyFilesEverySelectedMailIntoTheChosenFolderAndRemembersTheSearch(copy As Boolean)
        ' Trial and history start known: assigning the two mails below leaves 48 trial messages
        ' and a history holding only this search.
        ResetTrial()
        SearchHistory.ClearHistory()
        Dim ribbon = StartAddIn(Mailbox())
        SelectMails(MailsIn("Inbox").Take(2))
        Dim dialog = OpenAssignDialog(ribbon, ribbon.Button1)
        Assert.Equal("Assign 2 messages to folder", dialog.Text)
        Assert.Equal("Assign messages", dialog.Button1.Text)

        Search(dialog, "alpha", 1)
        ' RadioButton2 copies and RadioButton1 moves; the choice is saved to My.Settings.Copy.
        If copy Then dialog.RadioButton2.Checked = True Else dialog.RadioButton1.Checked = True
        dialog.Button1.PerformClick()
        PumpUntil(Function() dialog.IsDisposed)

        Assert.Equal({"Invoice", "Lunch"}, MailsIn("Alpha").Select(Function(m) m.Subject).ToArray())
        ' Moving leaves 3 - 2 = 1 mail in Inbox; copying leaves all three there.
        Assert.Equal(If(copy, 3, 1), MailsIn("Inbox").Count)
        Assert.Equal(copy, OutlookFolderSearch.My.Settings.Copy)
        Assert.Equal({"alpha"}, SearchHistory.SearchList)
        ' The saved search becomes the label of Button4 and shows the favourites group.
        Assert.Equal("alpha", ribbon.Button4.Label)
        Assert.True(ribbon.gpbFavorites.Visible)
        Assert.Equal(48, TLLIntegration.RemainingTrialMessages())
    End Sub

    <Fact>
    Sub WithNoMailSelectedTheRibbonWarnsAndOpensNoDialogAndLeavesOtherItemsOut()
        Dim ribbon = StartAddIn(Mailbox())
        Dim selection = New Microsoft.Office.Interop.Outlook.Application().ActiveExplorer.Selection
        ' Stands for an item that is not a mail, such as a meeting request.
        Dim meetingRequest As New Object
        SelectMails({})
        ' An item that is not a mail does not count, so this selection still holds no mail.
        selection.Add(meetingRequest)
        Dim warning = AnswerMessageBox("OK")
        ribbon.Button1.PerformClick()
        Assert.Equal("Select at least one e-mail first.", Await(warning))
        Assert.Empty(System.Windows.Forms.Application.OpenForms.OfType(Of frmFolderAssign)())

        SelectMails(MailsIn("Inbox").Take(1))
        selection.Add(meetingRequest)
        Dim dialog = OpenAssignDialog(ribbon, ribbon.Button1)
        ' With one mail besides the non-mail item, the title names that mail rather than giving a
        ' count.
        Assert.Equal("Assign message ""Invoice"" to folder", dialog.Text)
        dialog.Close()
    End Sub

    <Fact>
    Sub TypingFiltersByNameAndAlsoByPathWhileSearchInPathIsTicked()
        Dim ribbon = StartAddIn(Mailbox())
        SelectMails(MailsIn("Inbox").Take(1))
        Dim dialog = OpenAssignDialog(ribbon, ribbon.Button1)
        Assert.Equal("Assign message ""Invoice"" to folder", dialog.Text)
        ' With path search off, "PROJ" matches folder names regardless of case, giving only the
        ' two Projects folders.
        dialog.CheckBox1.Checked = False
        Search(dialog, "PROJ", 2)
        Assert.Equal({"Projects old", "Projects"}, dialog.lv1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Assert.Equal("Found 2 of 6 folders", dialog.Label3.Text)

        ' Ticking it adds Alpha and Beta, whose paths run through Projects: 2 + 2 = 4, and the
        ' setting is saved.
        dialog.CheckBox1.Checked = True
        PumpUntil(Function() dialog.lv1.Items.Count = 4)
        Assert.True(OutlookFolderSearch.My.Settings.SearchInPath)
        dialog.Close()
    End Sub

    <Fact>
    Sub ALastSearchButtonOpensTheDialogWithItsTextFiltering()
        SearchHistory.ClearHistory()
        SearchHistory.AddItem("beta")
        Dim ribbon = StartAddIn(Mailbox())
        SelectMails(MailsIn("Inbox").Take(1))
        Dim first = OpenAssignDialog(ribbon, ribbon.Button1)
        ' A second dialog from the last-search button starts with its text and filters to Beta,
        ' while the first dialog keeps all six folders.
        Dim dialog = OpenAssignDialog(ribbon, ribbon.Button4)
        Assert.Equal("beta", dialog.cmbSearch.Text)
        PumpUntil(Function() dialog.lv1.Items.Count = 1)
        Assert.Equal("Beta", dialog.lv1.Items(0).Text)
        Assert.Equal(6, first.lv1.Items.Count)
        dialog.Close()
        first.Close()
    End Sub

    <Fact>
    Sub WithTheTrialUsedUpNothingMoves()
        ResetTrial()
        ' With 50 saved here, the next assignment is refused because the trial has run out.
        TLLIntegration.SaveRemainingMessages(50)
        Dim ribbon = StartAddIn(Mailbox())
        SelectMails(MailsIn("Inbox").Take(1))
        Dim dialog = OpenAssignDialog(ribbon, ribbon.Button1)
        Search(dialog, "alpha", 1)
        Dim expired = AnswerMessageBox("OK")
        dialog.Button1.PerformClick()
        Assert.Equal("The trial has run out. Please buy a licence to go on assigning messages.", Await(expired))
        PumpUntil(Function() dialog.Button1.Enabled)
        Assert.Empty(MailsIn("Alpha"))
        Assert.Equal(3, MailsIn("Inbox").Count)
        dialog.Close()
    End Sub

    <Fact>
    Sub DeleteSearchHistoryEmptiesTheHistoryOnYes()
        SearchHistory.ClearHistory()
        SearchHistory.AddItem("alpha")
        Dim ribbon = StartAddIn(Mailbox())
        SelectMails(MailsIn("Inbox").Take(1))
        Dim dialog = OpenAssignDialog(ribbon, ribbon.Button1)
        Assert.Equal(1, dialog.cmbSearch.Items.Count)
        Dim confirm = AnswerMessageBox("Yes")
        ' Label2 acts as the delete-history link; answering Yes empties both the stored history
        ' and the search box's items.
        ClickOn(dialog.Label2)
        Assert.Equal("Do you really want to delete the search history?", Await(confirm))
        Assert.Empty(SearchHistory.SearchList)
        Assert.Equal(0, dialog.cmbSearch.Items.Count)
        dialog.Close()
    End Sub

    <Fact>
    Sub RefreshDirectoriesRebuildsTheCacheReportingEveryTenFoldersAndReloadsTheList()
        ' Inbox plus A1 to A10 gives the 11 folders listed first.
        Dim root = MakeMailbox("Inbox|Mail|1", "A1", "A2", "A3", "A4", "A5", "A6", "A7", "A8", "A9", "A10")
        Dim ribbon = StartAddIn(root)
        SelectMails(MailsIn("Inbox"))
        Dim dialog = OpenAssignDialog(ribbon, ribbon.Button1)
        Assert.Equal(11, dialog.lv1.Items.Count)
        ' A twelfth folder is added on disk and the mailbox reloaded; the refresh below must bring
        ' it into the list.
        Directory.CreateDirectory(Path.Combine(root, StoreName(root), "A11"))
        Microsoft.Office.Interop.Outlook.Application.LoadMailbox(root)
        Dim progress As New List(Of String)
        Dim record As FolderCache.CacheUpdateProgressEventHandler = Sub(text) progress.Add(text)
        AddHandler FolderCache.CacheUpdateProgress, record

        ClickOn(dialog.Label4)
        PumpUntil(Function() dialog.lv1.Items.Count = 12 AndAlso dialog.Label4.Enabled AndAlso dialog.Label4.Text = "Refresh folder list")
        RemoveHandler FolderCache.CacheUpdateProgress, record

        ' With 12 folders, progress is reported at every tenth folder, so only once, at 10.
        Assert.Equal({"Refreshing folders: 10"}, progress)
        Assert.Equal("Total folders: 12", dialog.Label3.Text)
        dialog.Close()
    End Sub
End Class
