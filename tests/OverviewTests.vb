''' <summary>
''' Drives the week, day and month overviews by tapping fixed points on their picture boxes, then
''' checks the form's private dates and totals through reflection. StartOnTheWeekView starts and
''' closes the form once so the database exists, adds one Clients hour this Monday and reopens on
''' the week view. Edits to a recorded bar are checked against the stored start and stop seconds.
''' </summary>
Public Class OverviewTests

    ''' <summary>
    ''' Weekday counts from Sunday as 1, so (Weekday + 5) Mod 7 is the number of days back to
    ''' Monday: Monday gives 7 Mod 7 = 0, Sunday gives 6, Saturday gives 12 Mod 7 = 5.
    ''' </summary>
    Private Shared ReadOnly datMonday As Date = Today.AddDays(-((Weekday(Today) + 5) Mod 7))

    ''' <summary>Clients has an hour from 10:00 on this week's Monday; the week view opens on it.</summary>
    Private Shared Function StartOnTheWeekView() As frmMain
        NewFolder()
        ' The first start creates the database and the example task, so AddTime has tables to
        ' insert into.
        Start().Close()
        AddTime(ACME, 5, datMonday.AddHours(10), 3600)
        Dim form As frmMain = Start()
        Tap(form.picToolbar, 60, 10)
        Return form
    End Function

    <Fact>
    Public Sub TheOverviewsShowTheWeekDayAndMonthAndStepThroughThem()
        Dim form As frmMain = StartOnTheWeekView()
        Assert.True(form.fraOverview.Visible)
        Assert.True(form.picOver1.Visible)
        Assert.Equal(datMonday, Field(form, "datMonday"))
        ' Index 5 is button 5, Clients, which holds the single hour of 3600 seconds.
        Assert.Equal(3600, CType(Field(form, "dblSeconds"), Double())(5))
        Assert.Equal("Clients: " & FormatCurrency(5, 2, -1, 0, 0), CType(Field(form, "strOverViewOutputLines"), String(,))(5, 1))

        Tap(form.picOver1, 10, 220)             ' previous week
        Assert.Equal(datMonday.AddDays(-7), Field(form, "datMonday"))
        Assert.Equal(0, CType(Field(form, "dblSeconds"), Double())(5))
        Tap(form.picOver1, 150, 220)            ' next week
        Assert.Equal(datMonday, Field(form, "datMonday"))

        Tap(form.picOver1, 180, 220)            ' day view
        Assert.True(form.picOver2.Visible)
        Assert.Equal(Today, Field(form, "datStartToday"))
        Tap(form.picOver2, 10, 220)
        Assert.Equal(Today.AddDays(-1), Field(form, "datStartToday"))
        Tap(form.picOver2, 150, 220)
        Assert.Equal(Today, Field(form, "datStartToday"))

        Tap(form.picOver2, 225, 220)            ' month view
        Assert.True(form.picOver3.Visible)
        Dim datFirst As New Date(Today.Year, Today.Month, 1)
        Assert.Equal(datFirst, Field(form, "datStartThisMonth"))
        Tap(form.picOver3, 10, 220)
        Assert.Equal(datFirst.AddMonths(-1), Field(form, "datStartThisMonth"))
        Tap(form.picOver3, 150, 220)
        Assert.Equal(datFirst, Field(form, "datStartThisMonth"))
        Assert.Empty(Messages)
        form.Close()

        ' A task with no recorded time shows its own zero lines, not the last task's.
        AddTask("Beta", 50)
        form = Start()
        ' The week view is filled for Acme first, so the later check proves that the lines are
        ' rebuilt for Beta instead of kept.
        Tap(form.picToolbar, 60, 10)
        Tap(form.picToolbar, 20, 10)            ' back to the main screen
        form.cmbTask.SelectedItem = "Beta"
        Tap(form.picToolbar, 60, 10)
        Assert.Equal("Beta5: " & FormatCurrency(0, 2, -1, 0, 0), CType(Field(form, "strOverViewOutputLines"), String(,))(5, 1))
        form.Close()
    End Sub

    <Fact>
    Public Sub TappingARecordedBarEditsItsStartAndSpan()
        Dim form As frmMain = StartOnTheWeekView()
        Dim dblStart As Double = Query("SELECT * FROM SubStartStop", "SubStart").Single()(0)
        Tap(form.picOver1, 74, 95)              ' the Clients bar, Monday 10:00 to 11:00
        Assert.True(form.fraEdit.Visible)
        Tap(form.picEditMode, 190, 55)          ' Cancel
        Assert.False(form.fraEdit.Visible)
        ' Cancel leaves the stored start unchanged.
        Assert.Equal(dblStart, Query("SELECT * FROM SubStartStop", "SubStart").Single()(0))

        Tap(form.picOver1, 74, 95)
        Tap(form.picEditMode, 148, 29)          ' start unit: seconds to minutes
        Tap(form.picEditMode, 131, 29)          ' start a minute earlier
        Tap(form.picEditMode, 148, 55)          ' span unit: seconds to minutes
        Tap(form.picEditMode, 131, 55)          ' span a minute shorter
        Tap(form.picEditMode, 170, 55)          ' Save
        Assert.False(form.fraEdit.Visible)
        Dim row = Query("SELECT * FROM SubStartStop", "SubStart", "SubStop").Single()
        ' The start moved back 60 seconds and the span shrank from 3600 to 3540, so the stop is
        ' (start − 60) + 3540 = start + 3600 − 120.
        Assert.Equal(dblStart - 60, row(0))
        Assert.Equal(dblStart + 3600 - 120, row(1))
        ' The Clients sub-task total now matches the shortened span of 3540 seconds.
        Assert.Equal(3540, CType(Field(form, "dblSubSeconds"), Double())(5))
        form.Close()
    End Sub

    <Fact>
    Public Sub ARunningSubTaskCannotBeEdited()
        NewFolder()
        Dim form As frmMain = Start()
        Tap(form.picMain, 90, 180)              ' Phone runs
        Tap(form.picToolbar, 60, 10)
        Tap(form.picOver1, 74, 109)             ' its row on the week view
        ' Phone is still running from the tap on picMain, so the edit is refused with this message
        ' and the edit frame stays hidden.
        Assert.Equal("Please turn a subtask off before attempting to edit it.", Messages.Last())
        Assert.False(form.fraEdit.Visible)
        form.Close()
    End Sub

End Class
