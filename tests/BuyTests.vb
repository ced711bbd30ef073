''' <summary>
''' Drives the ribbon's Buy and Register buttons on a freshly started add-in and checks what their
''' dialogs show and which buttons stay visible afterwards. Each test sets up its dialog answer
''' through WhenShown before it clicks. The click may not return until the dialog closes, so that
''' answer runs on the dialog's own thread while Await pumps this thread's messages.
''' </summary>
Public Class BuyTests
    <Fact>
    Sub TheBuyDialogOpenedUnlicensedOnAFirstRunShowsFiftyRemainingMessages()
        ' Clearing the stored trial counts makes this a first run, which is why the label expects
        ' fifty; a count saved by an earlier test would otherwise change the text.
        ResetTrial()
        Dim ribbon = StartAddIn(MakeMailbox("Inbox"))
        Assert.True(ribbon.Button2.Visible)
        ' The answer reads the label and closes the form on the form's own thread, so the click
        ' below can return and Await gets the label text.
        Dim shown = WhenShown(Function(f) TypeOf f Is frmBuy,
                              Function(f)
                                  Dim text = CType(f, frmBuy).lblRemaining.Text
                                  f.Close()
                                  Return text
                              End Function)
        ribbon.Button2.PerformClick()
        Assert.Equal("Trial messages remaining: 50", Await(shown))
    End Sub
End Class

Public Class RegisterTests
    <Fact>
    Sub RegisteringIsRefusedSoTheBuyAndRegisterButtonsStay()
        Dim ribbon = StartAddIn(MakeMailbox("Inbox"))
        Dim shown = WhenShown(Function(f) f.Text = "Licence registration",
                              Function(f)
                                  ' Register is clicked before the labels are read, so the joined
                                  ' text already holds the failure message the click adds; the
                                  ' labels are joined with a bar in control order, which the
                                  ' StartsWith and EndsWith checks rely on.
                                  f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Register").PerformClick()
                                  Dim texts = String.Join("|", f.Controls.OfType(Of Label)().Select(Function(l) l.Text))
                                  f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick()
                                  Return texts
                              End Function)
        ribbon.Button3.PerformClick()
        Dim labels = Await(shown)
        Assert.StartsWith("Your Hardware ID is: ", labels)
        Assert.EndsWith("|Activation failed. Try Offline Activation", labels)
        Assert.True(ribbon.Button2.Visible)
        Assert.True(ribbon.Button3.Visible)
    End Sub

    <Fact>
    Sub CleaningThroughTheRibbonIsForLicensedUsersOnly()
        Dim ribbon = StartAddIn(MakeMailbox("Inbox"))
        ' The refusal box is watched for before the click, because the click cannot finish until
        ' the box is answered; afterwards no clean dialog may be open.
        Dim refused = AnswerMessageBox("OK")
        ribbon.Button7.PerformClick()
        Assert.Equal("This feature is available with a licence only.", Await(refused))
        Assert.Empty(System.Windows.Forms.Application.OpenForms.OfType(Of frmCleanMailbox)())
    End Sub
End Class
