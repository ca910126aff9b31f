''' <summary>
''' Checks the Help, About and Other Titles menu items on a freshly started form, reading message
''' box texts from the harness's Messages list and the private trial flag by reflection.
''' </summary>
Public Class HelpTests

    <Fact>
    Public Sub HelpShowsTheHelpListAndItsCloseButtonHidesIt()
        NewFolder()
        Dim form As frmMain = Start()
        form.MenuItem10.PerformClick()
        Assert.True(form.fraHelpDisplay.Visible)
        ' Child index 0 in the form's Controls is the front of the z-order, so the help frame is
        ' drawn above every other frame.
        Assert.Equal(0, form.Controls.GetChildIndex(form.fraHelpDisplay))
        Assert.Equal("Billable Buddy Help", form.lstHelp.Items(0))
        Click(form.picHelpClose)
        Assert.False(form.fraHelpDisplay.Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub AboutAndOtherTitlesAnswerWithTheirMessages()
        NewFolder()
        Dim form As frmMain = Start()
        form.MenuItem9.PerformClick()
        Assert.StartsWith("Billable Buddy V4.05", Messages.Last())
        form.mnuOtherTitles.PerformClick()
        Assert.EndsWith("and many more ..." & vbLf & vbCr, Messages.Last())
        form.Close()
    End Sub

    <Fact>
    Public Sub TheFullVersionReadsRegistered()
        NewFolder()
        Dim form As frmMain = Start()
        Assert.Equal("Registered", form.MenuItem14.Text)
        Assert.False(form.MenuItem14.Enabled)
        Assert.False(CBool(Field(form, "flgDisableBBAsTrialExpired")))
        form.Close()
    End Sub

End Class
