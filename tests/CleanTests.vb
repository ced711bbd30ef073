''' <summary>
''' Exercises the mailbox-cleaning dialog against five mails of different ages in three folders,
''' with the cut-off date set ten days back. The private helpers set the export folder, answer the
''' filter prompt and run a clean through its confirmation and summary boxes. Each helper starts its
''' box watcher before the click that opens the box. The tests then check the summary counts, the
''' exported files and what is left in each folder.
''' </summary>
Public Class CleanTests
    Private Shared Function OpenCleanDialog() As frmCleanMailbox
        ' Three mails (30, 40 and 50 days old) fall before the ten-day cut-off and two (1 and 2
        ' days old) after it, which gives the Processed 3 and Skipped 2 counts expected below.
        StartAddIn(MakeMailbox("Inbox|Old one|30", "Inbox|New one|1", "Archive|Old two|40", "Archive|New two|2", "Deleted Items|Old spam|50"))
        Dim dialog As New frmCleanMailbox
        dialog.Show()
        ' Show does not block, so the message loop is pumped until the dialog is visible before
        ' its controls are set.
        PumpUntil(Function() dialog.Visible)
        dialog.dtpOlderThan.Value = Now.AddDays(-10)
        Return dialog
    End Function

    ''' <summary>Picks a new, empty export folder, ending in a backslash as "Select folder" gives it.</summary>
    Private Shared Function ExportTo(dialog As frmCleanMailbox) As String
        Dim exportDir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        dialog.txtPath.Text = exportDir & "\"
        Return exportDir
    End Function

    ''' <summary>Clicks "Filter list" and answers its prompt with the text.</summary>
    Private Shared Sub FilterFolders(dialog As frmCleanMailbox, text As String)
        Dim filter = AnswerInputBox(text)
        dialog.btnFilterFolders.PerformClick()
        Await(filter)
    End Sub

    ''' <summary>Clicks Clean, confirms it and returns the summary shown at the end.</summary>
    Private Shared Function Clean(dialog As frmCleanMailbox) As String
        ' Both watchers start before the click, since the boxes appear while the click or the
        ' cleaning runs; each watcher picks its box by the button it has to press.
        Dim confirm = AnswerMessageBox("Yes")
        Dim summary = AnswerMessageBox("OK")
        dialog.btnClean.PerformClick()
        Assert.Equal("The chosen e-mails will be removed from the mailbox. Do you want to go on?", Await(confirm))
        Dim text = Await(summary)
        ' Waiting for Clean to be enabled again makes sure the run has ended before the caller
        ' looks at the mailbox or closes the dialog.
        PumpUntil(Function() dialog.btnClean.Enabled)
        Return text
    End Function

    <Fact>
    Sub ExportAndDeleteSavesEachMailReceivedBeforeTheDateAndRemovesItFromTheMailbox()
        Dim dialog = OpenCleanDialog()
        Dim exportDir = ExportTo(dialog)

        Assert.Equal("Cleaning finished." & vbCrLf & "Processed: 3" & vbCrLf & "Skipped (newer): 2" & vbCrLf & "Errors: 0" & vbCrLf & "Not e-mails: 0", Clean(dialog))

        ' Each export name is a running number and the subject, and the numbering expects the
        ' Archive mail first, then Deleted Items, then Inbox.
        Assert.Equal({"1_Old two.msg", "2_Old spam.msg", "3_Old one.msg"}, Directory.GetFiles(exportDir).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n).ToArray())
        ' The mailbox files begin with the subject line, so the exported content is expected to
        ' begin with it too.
        Assert.StartsWith("Old two", File.ReadAllText(Path.Combine(exportDir, "1_Old two.msg")))
        Assert.Equal({"New one"}, MailsIn("Inbox").Select(Function(m) m.Subject).ToArray())
        Assert.Equal({"New two"}, MailsIn("Archive").Select(Function(m) m.Subject).ToArray())
        Assert.Empty(MailsIn("Deleted Items"))
        dialog.Close()
    End Sub

    <Fact>
    Sub JustDeleteRemovesAllMailsOfTheFolderPickedFromTheFilteredList()
        Dim dialog = OpenCleanDialog()
        ' Just delete together with all e-mails ignores the date, so both Archive mails count as
        ' processed and none as skipped.
        dialog.rbJustDelete.Checked = True
        dialog.rbAllEmails.Checked = True
        dialog.rbSelectedMailboxFolder.Checked = True
        ' The filter "Arch" leaves only Archive in the folder list, and that is the folder the
        ' clean then empties.
        FilterFolders(dialog, "Arch")
        Assert.Equal(1, dialog.cmbMailboxFolder.Items.Count)

        Assert.StartsWith("Cleaning finished." & vbCrLf & "Processed: 2" & vbCrLf & "Skipped (newer): 0", Clean(dialog))
        Assert.Empty(MailsIn("Archive"))
        Assert.Equal(2, MailsIn("Inbox").Count)
        dialog.Close()
    End Sub

    <Fact>
    Sub WithoutAnExportFolderOrAMatchingFolderItWarnsAndStaysUsable()
        Dim dialog = OpenCleanDialog()
        ' With no export path set, the run is expected to stop at this warning and leave the
        ' action group usable.
        Assert.Equal("Select an existing folder to export the e-mails to.", Clean(dialog))
        Assert.True(dialog.gpbAction.Enabled)

        dialog.rbJustDelete.Checked = True
        dialog.rbSelectedMailboxFolder.Checked = True
        ' A filter that matches nothing leaves no folder to pick, so the second warning is
        ' expected and both Inbox mails stay.
        FilterFolders(dialog, "no such folder")
        Assert.Equal("Select the mailbox folder to clean.", Clean(dialog))
        Assert.True(dialog.gpbMailboxFolder.Enabled)
        Assert.Equal(2, MailsIn("Inbox").Count)
        dialog.Close()
    End Sub

    <Fact>
    Sub ClosingWhileCleaningRunsAsksWhetherToStop()
        Dim dialog = OpenCleanDialog()
        Dim exportDir = ExportTo(dialog)
        ' The first export waits on a pipe until the test reads it, so the cleaning is still running.
        Dim pipe = Path.Combine(exportDir, "1_Old two.msg")
        ' The pipe is created and the process waited for before the click, so the pipe already
        ' exists when the export opens that name.
        Diagnostics.Process.Start("mkfifo", """" & pipe & """").WaitForExit()
        Dim confirm = AnswerMessageBox("Yes")
        dialog.btnClean.PerformClick()
        Await(confirm)
        ' This progress text shows the run has reached the first mail, the one held on the pipe.
        PumpUntil(Function() dialog.lblProgress.Text = "Removing e-mail 1 of 3")

        ' The text start keeps this watcher from taking any other box; answering No is expected to
        ' keep the form open.
        Dim askToStop = AnswerMessageBox("No", "Cleaning is still running")
        dialog.Close()
        Assert.Equal("Cleaning is still running. Do you want to stop it?", Await(askToStop))
        Assert.False(dialog.IsDisposed)

        Dim summary = AnswerMessageBox("OK")
        ' Reading the pipe on a pool thread frees the held export, so the run can finish and show
        ' its summary.
        Task.Run(Function() File.ReadAllText(pipe))
        Assert.StartsWith("Cleaning finished.", Await(summary))
        PumpUntil(Function() dialog.btnClean.Enabled)
        ' Once the run has ended, Close is expected to ask nothing and dispose the form.
        dialog.Close()
        Assert.True(dialog.IsDisposed)
    End Sub
End Class
