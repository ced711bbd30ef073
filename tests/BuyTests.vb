Public Class BuyTests
    <Fact>
    Sub TheBuyDialogOpenedUnlicensedOnAFirstRunShowsFiftyRemainingMessages()
        ResetTrial()
        Dim ribbon = StartAddIn(MakeMailbox("Inbox"))
        Assert.True(ribbon.Button2.Visible)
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
