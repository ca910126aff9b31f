''' <summary>
''' Drives the add, edit and delete task flows of frmMain through its menu items and tapped picture
''' boxes, then checks both the form and the stored rows in MainTasks, SubTasks, SubStartStop and
''' MiscBB. Each test begins from NewFolder, whose data, as the first asserts show, holds one task
''' named "Acme Corp." that is also the last viewed task. Rejected input shows up as the last entry
''' in Messages and as tables left unchanged. Confirmations are answered ahead of time through
''' Answer.
''' </summary>
Public Class TaskTests

    <Fact>
    Public Sub AddingATaskStoresItWithItsEightSubTasksAndShowsIt()
        NewFolder()
        Dim form As frmMain = Start()
        form.MenuItem11.PerformClick()          ' NEW
        Assert.True(form.fraAddNew.Visible)
        form.txtNameAdd.Text = "Cancelled"
        ' The add panel's Add and Cancel share one picture box: a tap at x 200 cancels, while the
        ' taps at x 100 below add.
        Tap(form.piccmdADDTASKCANCEL, 200, 9)   ' Cancel
        Assert.False(form.fraAddNew.Visible)
        ' Cancelling stores nothing, so the fresh folder's single task is still the only row.
        Assert.Single(Query("SELECT * FROM MainTasks", "ID"))

        form.MenuItem2.PerformClick()           ' File > Add New Task
        Assert.True(form.fraAddNew.Visible)
        ' The cancelled name is not carried into the reopened panel.
        Assert.Equal("", form.txtNameAdd.Text)
        form.txtNameAdd.Text = "   "
        ' A name made only of spaces counts as no name.
        Tap(form.piccmdADDTASKCANCEL, 100, 9)
        Assert.Equal("The task must have a name.", Messages.Last())
        ' This name clashes with the task the fresh folder already holds.
        form.txtNameAdd.Text = "Acme Corp."
        Tap(form.piccmdADDTASKCANCEL, 100, 9)
        Assert.Equal("This task name already exists. Please select a different name.", Messages.Last())
        Assert.Single(Query("SELECT * FROM MainTasks", "ID"))

        form.txtNameAdd.Text = "Beta"
        form.txtHoursInDayAdd.Text = ""
        form.txtAddRate3.Text = "x"
        Tap(form.piccmdADDTASKCANCEL, 100, 9)   ' no hours and a rate that is no number: nothing is stored
        ' Even though the bad rate stops the add, the empty day length has already been put back
        ' to 8.00, and the rate message is the last one shown.
        Assert.Equal("8.00", form.txtHoursInDayAdd.Text)
        Assert.Equal("Each rate must be a number.", Messages.Last())
        ' The failed add leaves the progress panel hidden and the last viewed task unchanged.
        Assert.False(form.fraProgressBar.Visible)
        Assert.Single(Query("SELECT * FROM MainTasks", "ID"))
        Assert.Equal("Acme Corp.", Query("SELECT * FROM MiscBB", "LastViewed").Single()(0))

        form.txtAddRate3.Text = "0.00"
        form.txtDescAdd.Text = "Second task"
        ' Half an hour is below one, so the add still goes through, but with 8 hours in the day
        ' and a message saying so.
        form.txtHoursInDayAdd.Text = "0.5"
        form.txtSubTextAdd1.Text = "Design"
        form.txtSubTextAdd2.Text = "Build"
        form.txtAddRate2.Text = "40.00"
        form.chkAdd2.Checked = True
        Tap(form.piccmdADDTASKCANCEL, 100, 9)   ' Add
        Assert.Equal("The number of hours in the day cannot be less than one. This has been changed to 8.", Messages.Last())
        Assert.False(form.fraAddNew.Visible)

        ' Query returns each row's values in the order the column names are given, so task(0) is
        ' the ID, task(1) the description and task(2) the hours.
        Dim task = Query("SELECT * FROM MainTasks WHERE Name = 'Beta'", "ID", "Description", "HoursInDay").Single()
        Assert.Equal("Second task", task(1))
        Assert.Equal(8.0F, task(2))
        ' Ordering by ButtonNo puts the eight sub-tasks in button order; the six left blank are
        ' still stored, with empty names.
        Dim subTasks = Query("SELECT * FROM SubTasks WHERE MainID = " & CInt(task(0)) & " ORDER BY ButtonNo", "Name", "Billable", "BillRate", "DispType")
        Assert.Equal({"Design", "Build", "", "", "", "", "", ""}, subTasks.Select(Function(row) CStr(row(0))))
        ' The checked second sub-task is stored as billable with its 40.00 rate, and every new
        ' sub-task starts with display type 1.
        Assert.NotEqual(0, subTasks(1)(1))
        Assert.Equal(40.0F, subTasks(1)(2))
        Assert.All(subTasks, Sub(row) Assert.Equal(1, row(3)))

        ' The new task becomes the selected one on the form, the stored last viewed task and an
        ' entry in the task list.
        Assert.Equal("Beta", form.lblSelectedTask.Text)
        Assert.Equal("Build", form.txt2.Text)
        Assert.Equal("Beta", Query("SELECT * FROM MiscBB", "LastViewed").Single()(0))
        Assert.True(form.cmbTask.Items.Contains("Beta"))
        form.Close()
    End Sub

    <Fact>
    Public Sub TheKeypadPutsItsValueIntoTheRateTapped()
        NewFolder()
        Dim form As frmMain = Start()
        form.MenuItem11.PerformClick()
        ' Clicking the rate's display box opens the keypad; keys are told apart by where on the
        ' keypad picture the tap lands.
        Click(form.picDisp_txtAddRate1)
        Assert.True(form.fraCalculatorInput.Visible)
        Tap(form.picCalc, 35, 77)               ' 2
        Tap(form.picCalc, 35, 56)               ' 5
        Assert.Equal("25", form.txtPayment.Text)
        ' Clear empties the keypad entry, so the next digits start afresh.
        Tap(form.picCalc, 56, 119)              ' clear
        Assert.Equal("", form.txtPayment.Text)
        Tap(form.picCalc, 35, 77)               ' 2
        Tap(form.picCalc, 35, 56)               ' 5
        ' OK closes the keypad and writes the entry to the rate with two decimals, so 25 becomes
        ' 25.00.
        Tap(form.picCalc, 77, 119)              ' OK
        Assert.False(form.fraCalculatorInput.Visible)
        Assert.Equal("25.00", form.txtAddRate1.Text)

        Click(form.picDisp_txtAddRate1)
        ' An entry of a lone point still gives 0.00.
        Tap(form.picCalc, 56, 98)               ' the point alone
        Tap(form.picCalc, 77, 119)              ' OK
        Assert.Equal("0.00", form.txtAddRate1.Text)

        ' The keypad's point follows the current culture's decimal separator, so under de-DE it
        ' enters a comma, which +/- leaves as it is. The old culture is restored in Finally so
        ' that later tests run under it.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Click(form.picDisp_txtAddRate1)
            Tap(form.picCalc, 56, 98)           ' the point key gives a comma here
            Tap(form.picCalc, 35, 98)           ' +/-
            Assert.Equal(",", form.txtPayment.Text)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        form.Close()
    End Sub

    <Fact>
    Public Sub EditingTheTaskStoresItsNewValues()
        NewFolder()
        ' The form is started and closed before AddTime, then started again so it loads the added
        ' 61 seconds on button 5.
        Start().Close()
        AddTime(ACME, 5, Now.AddHours(-1), 61)
        Execute("UPDATE SubTasks SET DispType = 8 WHERE ButtonNo = 5")     ' Clients shows days
        Dim form As frmMain = Start()
        form.MenuItem13.PerformClick()          ' File > Edit Task
        Assert.True(form.fraSetup.Visible)
        Assert.Equal("Acme Corp.", form.txtTaskName.Text)
        Assert.Equal("Clients", form.txt5.Text)
        Assert.Equal("8.00", form.txtHoursInDay.Text)
        Assert.True(form.chk5.Checked)
        Assert.False(form.chk1.Checked)
        ' With a day length of 0 typed, the tick still shows the 61 seconds as one started day.
        form.txtHoursInDay.Text = "0"           ' while a new day length is typed, a day stays 8 hours
        Tick(form.Timer1)
        Assert.Equal("1 Days", Field(form, "lblB05Time"))
        form.txtTaskName.Text = "Acme Ltd"
        form.txt1.Text = "Food"
        form.chk1.Checked = True
        form.txtRate3.Text = ""
        ' A rejected save keeps the setup panel open and leaves the stored name unchanged.
        Tap(form.piccmdOK, 100, 9)              ' a rate that is no number: nothing is stored
        Assert.Equal("Each rate must be a number.", Messages.Last())
        Assert.True(form.fraSetup.Visible)
        Assert.Equal("Acme Corp.", Query("SELECT * FROM MainTasks", "Name").Single()(0))
        form.txtRate3.Text = "0.00"
        ' A successful save writes the new task name, the renamed and now billable first sub-task,
        ' and the new last viewed name.
        Tap(form.piccmdOK, 100, 9)
        Assert.False(form.fraSetup.Visible)
        Assert.Equal("Acme Ltd", Query("SELECT * FROM MainTasks", "Name").Single()(0))
        Assert.Equal({"Food", 1}, Query("SELECT * FROM SubTasks WHERE ButtonNo = 1", "Name", "Billable").Single())
        Assert.Equal("Acme Ltd", form.lblSelectedTask.Text)
        Assert.Equal("Acme Ltd", Query("SELECT * FROM MiscBB", "LastViewed").Single()(0))
        form.Close()
    End Sub

    <Fact>
    Public Sub DeletingTheTaskNeedsAnotherAndRemovesItsRows()
        NewFolder()
        Dim form As frmMain = Start()
        ' Deleting is refused while only one task exists.
        form.MenuItem12.PerformClick()          ' File > Delete Task, with one task
        Assert.StartsWith("You must have at least one task", Messages.Last())
        form.Close()
        ' Beta, with ID 50, and Acme each get 90 seconds of time, so the test can check that the
        ' delete removes only Beta's rows.
        AddTask("Beta", 50)
        AddTime(50, 2, Now.AddHours(-2), 90)
        AddTime(ACME, 5, Now.AddHours(-2), 90)

        form = Start()
        form.cmbTask.SelectedItem = "Beta"
        ' Answering No leaves both tasks in place.
        Answer = "No"
        form.MenuItem12.PerformClick()
        Assert.Equal(2, Query("SELECT * FROM MainTasks", "ID").Count)
        Answer = "Yes"
        form.MenuItem12.PerformClick()
        Assert.Equal("Are you sure that you want to delete the currently displayed task ?", Messages.Last())
        ' Only Beta's rows are removed from MainTasks, SubTasks and SubStartStop; Acme's time row
        ' stays.
        Assert.Equal({ACME}, Query("SELECT * FROM MainTasks", "ID").Select(Function(row) CInt(row(0))))
        Assert.Empty(Query("SELECT * FROM SubTasks WHERE MainID = 50", "ID"))
        Assert.Equal({ACME}, Query("SELECT * FROM SubStartStop", "MainID").Select(Function(row) CInt(row(0))))
        ' Acme is then shown again, with its 90 seconds reloaded for button 5.
        Assert.Equal("Acme Corp.", form.lblSelectedTask.Text)
        Assert.Equal(90, CType(Field(form, "dblSubSeconds"), Double())(5))
        form.Close()
    End Sub

End Class
