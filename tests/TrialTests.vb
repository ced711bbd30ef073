''' <summary>
''' Checks the trial message count: after a reset it starts at fifty, and SaveRemainingMessages
''' takes the given number off it. An edited file, a deleted registry value or a count above fifty
''' leaves zero.
''' </summary>
Public Class TrialTests
    <Fact>
    Sub AFirstRunHasFiftyMessagesAndEachTakenMessageCountsDown()
        ResetTrial()
        Assert.Equal(50, TLLIntegration.RemainingTrialMessages())
        TLLIntegration.SaveRemainingMessages(3)
        Assert.Equal(47, TLLIntegration.RemainingTrialMessages())
        Assert.False(TLLIntegration.IsOverTrialLimit())
    End Sub

    <Fact>
    Sub AnEditedOrDeletedStoreOrACountOverFiftyLeavesNone()
        ResetTrial()
        TLLIntegration.SaveRemainingMessages(3)
        ' Overwriting the validation file after the save is expected to make the stores disagree,
        ' so no messages are left.
        IO.File.WriteAllText(Paths.TLLValidationFilePath, "edited")
        Assert.Equal(0, TLLIntegration.RemainingTrialMessages())

        ResetTrial()
        TLLIntegration.SaveRemainingMessages(3)
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\AppW").DeleteValue("RDMC")
        Assert.Equal(0, TLLIntegration.RemainingTrialMessages())

        ResetTrial()
        ' Taking off -10 gives 50 - (-10) = 60, which is above fifty, so the count is treated as
        ' none and the trial is over.
        TLLIntegration.SaveRemainingMessages(-10)
        Assert.Equal(0, TLLIntegration.RemainingTrialMessages())
        Assert.True(TLLIntegration.IsOverTrialLimit())
        ' Checking the limit leaves the count unchanged at zero.
        Assert.Equal(0, TLLIntegration.RemainingTrialMessages())
    End Sub
End Class
