''' <summary>
''' Times the sub-task buttons of frmMain by tapping picMain and letting Run pass time. It then
''' checks the SubStartStop rows, the OnOrOff flags, and the form's private totals, labels and unit
''' settings read through Field. Tests that need stored time start and close the form once, add
''' rows, and start it again so that the new rows are loaded.
''' </summary>
Public Class TimingTests

    ''' <summary>
    ''' Returns the form's per-button seconds, indexed by button number, so index 5 is button 5.
    ''' </summary>
    Private Shared Function Seconds(ByVal form As frmMain) As Double()
        Return CType(Field(form, "dblSubSeconds"), Double())
    End Function

    <Fact>
    Public Sub TappingAButtonTimesItAndStopsTheOneBefore()
        NewFolder()
        Dim form As frmMain = Start()
        Tap(form.picMain, 30, 180)      ' button 5, Clients: billable at 5.00 an hour
        Run(3200)
        Tap(form.picMain, 90, 180)      ' button 6, Phone: not billable
        Run(2200)

        ' Tapping button 6 closed button 5's row with a stop time and opened a row for button 6
        ' whose stop is still null; the ranges allow for timer steps.
        Dim rows = Query("SELECT * FROM SubStartStop ORDER BY S_ID", "ButtonNo", "SubStart", "SubStop")
        Assert.Equal({5, 6}, rows.Select(Function(row) CInt(row(0))))
        Assert.InRange(CDbl(rows(0)(2)) - CDbl(rows(0)(1)), 2, 5)
        Assert.Equal(DBNull.Value, rows(1)(2))
        ' OnOrOff lists the eight sub-tasks by ButtonNo from position 0. intButton_On_Flag is
        ' indexed by button number with position 0 unused, so button 6 sits at position 5 in the
        ' first list and 6 in the second.
        Assert.Equal({0, 0, 0, 0, 0, 1, 0, 0}, Query("SELECT * FROM SubTasks ORDER BY ButtonNo", "OnOrOff").Select(Function(row) CInt(row(0))))
        Assert.Equal({0, 0, 0, 0, 0, 0, 1, 0, 0}, CType(Field(form, "intButton_On_Flag"), Integer()))

        Assert.InRange(Seconds(form)(5), 3, 5)
        Assert.InRange(Seconds(form)(6), 1, 3)
        ' Button 5 is billable and button 6 is not, so each alone makes up its own total, and
        ' together they give the overall total.
        Assert.Equal(Seconds(form)(5), CDbl(Field(form, "dblBillableSeconds")))
        Assert.Equal(Seconds(form)(6), CDbl(Field(form, "dblNonBillableSeconds")))
        Assert.Equal(Seconds(form)(5) + Seconds(form)(6), CDbl(Field(form, "dblTotalSeconds")))
        Assert.True(CType(Field(form, "dblButtonAmount"), Double())(5) > 0)
        Assert.NotEqual("00:00:00:00", Field(form, "lblB05Time"))
        form.Close()

        ' A new form reloads the stored time, so at least the seconds already run are back.
        Dim again As frmMain = Start()
        Assert.True(Seconds(again)(5) >= 3)
        Assert.True(Seconds(again)(6) >= 1)
        again.Close()
    End Sub

    <Fact>
    Public Sub TappingAUnitStripCyclesTheUnitAndStoresIt()
        NewFolder()
        Dim form As frmMain = Start()
        ' The first tap moves button 1 from display type 1 to 2, minutes, which shows 0 Min when
        ' there is no time.
        Tap(form.picMain, 30, 140)      ' the strip under button 1
        Run(700)
        Assert.Equal(2, Query("SELECT * FROM SubTasks WHERE ButtonNo = 1", "DispType").Single()(0))
        Assert.Equal("0 Min", Field(form, "lblB01Time"))
        ' Seven more taps, eight in all, wrap the display type back to 1, both in the stored row
        ' and in intButUnit.
        For intTap As Integer = 2 To 8
            Tap(form.picMain, 30, 140)
        Next
        Assert.Equal(1, Query("SELECT * FROM SubTasks WHERE ButtonNo = 1", "DispType").Single()(0))
        Assert.Equal(1, CType(Field(form, "intButUnit"), Integer())(1))
        form.Close()
    End Sub

    <Fact>
    Public Sub EachUnitShowsAndChargesEveryStartedUnit()
        NewFolder()
        Start().Close()
        AddTime(ACME, 5, Now.AddHours(-1), 61)  ' Clients, 5.00 an hour, 8 hours a day
        AddTime(ACME, 8, Now.AddHours(-4), 7200) ' Misc, 8.00 an hour: two hours, whole units up to a quarter day
        Dim form As frmMain = Start()
        ' Each row gives, for display types 1 to 8, the label and amount for button 5 (61 seconds
        ' at 5.00) and for button 8 (7200 seconds at 8.00). Every started unit is charged whole
        ' except in type 1. For example, 61 seconds in minutes is 2 Min at 2 × 5 / 60. A half day
        ' is 4 of the 8 hours, so 7200 seconds shows 1 × 1/2 D and charges 4 × 8 = 32.
        Dim expected = {({"00:00:01:01", 61 / 3600 * 5, "00:02:00:00", 16.0}), ({"2 Min", 2 * 5 / 60, "120 Min", 16.0}),
                        ({"1 x 1/4 hr", 1.25, "8 x 1/4 hr", 16.0}), ({"1 x 1/2 hr", 2.5, "4 x 1/2 hr", 16.0}), ({"1 x hr", 5.0, "2 x hr", 16.0}),
                        ({"1 x 1/4 D", 10.0, "1 x 1/4 D", 16.0}), ({"1 x 1/2 D", 20.0, "1 x 1/2 D", 32.0}), ({"1 Days", 40.0, "1 Days", 64.0})}
        For Each unit In expected
            ' Run gives the form time to redraw the labels before they are read.
            Run(600)
            Assert.Equal(unit(0), Field(form, "lblB05Time"))
            Assert.Equal(CDbl(unit(1)), CType(Field(form, "dblButtonAmount"), Double())(5), 6)
            Assert.Equal(unit(2), Field(form, "lblB08Time"))
            Assert.Equal(CDbl(unit(3)), CType(Field(form, "dblButtonAmount"), Double())(8), 6)
            Tap(form.picMain, 30, 210)          ' the strip under button 5: next unit
            Tap(form.picMain, 200, 210)         ' and under button 8
        Next
        form.Close()
    End Sub

    <Fact>
    Public Sub PickingATaskStoresItAndLoadsItsButtons()
        NewFolder()
        Start().Close()
        AddTask("Beta", 50)
        AddTime(50, 2, Now.AddHours(-2), 90)

        Dim form As frmMain = Start()
        ' Choosing Beta in the list stores it as last viewed and loads its buttons: its 90 seconds
        ' on button 2, and none of Acme's time on button 5.
        form.cmbTask.SelectedItem = "Beta"
        Assert.Equal("Beta", Query("SELECT * FROM MiscBB", "LastViewed").Single()(0))
        Assert.Equal("Beta", form.lblSelectedTask.Text)
        Assert.Equal("Beta2", form.txt2.Text)
        Assert.Equal(90, Seconds(form)(2))
        Assert.Equal(0, Seconds(form)(5))
        form.Close()
    End Sub

    <Fact>
    Public Sub ResetTaskTimesAsksFirstThenClearsTheTimes()
        NewFolder()
        Dim form As frmMain = Start()
        ' The second tap on button 5 stops it, leaving one closed time row.
        Tap(form.picMain, 30, 180)
        Run(2200)
        Tap(form.picMain, 30, 180)
        ' Declining keeps the times and the row. Accepting clears every button's seconds and all
        ' rows, with one message per menu click.
        Answer = "No"
        form.MenuItem15.PerformClick()
        Assert.True(Seconds(form)(5) >= 1)
        Assert.Single(Query("SELECT * FROM SubStartStop", "S_ID"))

        Answer = "Yes"
        form.MenuItem15.PerformClick()
        Assert.All(Seconds(form), Sub(dblSeconds) Assert.Equal(0, dblSeconds))
        Assert.Empty(Query("SELECT * FROM SubStartStop", "S_ID"))
        Assert.Equal(2, Messages.Count)
        form.Close()
    End Sub

End Class
