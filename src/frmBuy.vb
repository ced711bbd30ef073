''' <summary>
''' Purchase dialog: on load it fills its texts from language strings, putting the remaining trial
''' message count into the &lt;count&gt; placeholder; clicking the shop link starts the link's own
''' text as a process.
''' </summary>
Public Class frmBuy
    Private Sub frmBuy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadLanguage()
    End Sub

    Private Sub LoadLanguage()
        Me.Text = Lng.LngString("FormBuy.Title")
        Dim liRemaining As New LanguageItem("<count>", TLLIntegration.RemainingTrialMessages)
        lblRemaining.Text = Lng.LngString("FormBuy.RemainingMessages", liRemaining)
        lblHowToBuy.Text = Lng.LngString("FormBuy.HowToBuy")
        btnClose.Text = Lng.LngString("FormBuy.CloseButton")
    End Sub

    Private Sub lnkShop_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkShop.LinkClicked
        Process.Start(lnkShop.Text)
    End Sub
End Class
