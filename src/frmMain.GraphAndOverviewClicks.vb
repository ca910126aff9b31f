' Draws the weekly bar graph and the three overview grids (weekly, daily, monthly) for the main
' task in intLastViewedMainID, reading SubStartStop and SubTasks rows through the shared
' connection cn and the shared cmd/dtr/SQL1 fields. Mouse clicks on the overview pictures either
' move the shown period, switch to another overview, or start an edit of the subtask box under the
' cursor. Each navigation turns Timer1 off, remembers and stops any running subtask, clears and
' redraws labels then boxes, then restores that subtask and Timer1. The week, day and month being
' shown are held in form fields such as datMonday, datStartToday and datStartThisMonth, which the
' redraw routines read.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Builds one bar per week, from the week holding the earliest recorded SubStart up to the week
    ''' that starts more than seven days after now, and stores each week's Monday and total in PV
    ''' before the shared drawing steps scale and paint them.
    ''' </summary>
    Private Sub Draw_Graph()
        flgFirstBar = True
        Graph_CLS()
        Initialise_Graph_Variables()        'set all values =0
        Dim DefaultDate1 As Date            'Holds the default date
        Dim DefaultDate2 As Date            'Holds the next default date
        Dim DatePassed As Boolean = False   'We only want to perform the following routine once
        ' This first pass only checks whether the main task has any SubStartStop row at all; with
        ' none, the method returns before anything is plotted.
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader
        Try
            Do While dtr.Read = True
                DatePassed = True
                Exit Do
            Loop
        Catch excep As SqlCeException
            MsgBox("Database failure occured: " & excep.Message & " is invalid:" & SQL1)
        Catch excep As Exception
            MsgBox("The following Error occured: " & excep.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

        'So now, it returns False only if there are no records at all
        If DatePassed = False Then Exit Sub
        ' Starts one year ahead so that any real SubStart is earlier; if no row has a numeric
        ' SubStart, datMonday begins a year out, the weekly loop below never runs and iNOM ends as
        ' 0.
        DefaultDate2 = DateValue(DateAdd(DateInterval.Year, 1, Now))
        DefaultDate1 = Now

        Dim sDate As Date               'Holds the start date of the next subtask
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader
        Try
            Do While dtr.Read = True
                If IsNumeric(dtr("SubStart")) = True Then
                    ' Only the date part is kept, so the earliest start is compared as a whole
                    ' day.
                    sDate = DateValue(SerializationToDate(CDbl(dtr("SubStart"))))
                    If sDate < DefaultDate2 Then
                        DefaultDate2 = sDate
                    End If
                End If
            Loop
        Catch excep As SqlCeException
            MsgBox("Database failure occured: " & excep.Message & " is invalid:" & SQL1)
        Catch excep As Exception
            MsgBox("The following Error occured: " & excep.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        ' Steps back one day at a time until Monday; Weekday uses Sunday as day 1, so Monday gives
        ' 2, which equals FirstDayOfWeek.Monday. A Wednesday start, for example, moves back two
        ' days.
        datMonday = DefaultDate2        'Set datMonday as the first datexm value
        'this code ensures that the users first day ie monday is set correctly
        Do While Weekday(Me.datMonday) <> FirstDayOfWeek.Monday
            datMonday = DateAdd("d", -1, datMonday)
        Loop
        datNextMonday = DateAdd("d", 7, datMonday)
        intPlot = 0
        ' Each pass stores the week's Monday in column 0 and its total in column 1 of PV, indexed
        ' by intPlot, then advances seven days.
        Do Until datMonday > DateAdd(DateInterval.Day, 7, Now)
            PV(intPlot, 0) = datMonday
            ' datMonday and datNextMonday are set to the current week just before this call, and
            ' its result is read back from dblTotalForSpan.
            Call GetValuesForGraph()
            PV(intPlot, 1) = dblTotalForSpan

            'Track the smallest and largest values to plot
            dPT = dblTotalForSpan           'dPT is simply a dummy variable
            ' dMinV2P and dMaxV2P are reset by Initialise_Graph_Variables at the start, so they
            ' hold the range of all weekly totals for scaling.
            If dPT < dMinV2P Then dMinV2P = dPT
            If dPT > dMaxV2P Then dMaxV2P = dPT
            datMonday = DateAdd("d", 7, datMonday)
            'this code ensures that the users first day ie monday is set correctly
            Do While Weekday(Me.datMonday) <> FirstDayOfWeek.Monday
                datMonday = DateAdd("d", -1, datMonday)
            Loop
            datNextMonday = DateAdd("d", 7, datMonday)
            intPlot = intPlot + 1
        Loop
        ' The count of weeks stored in PV; the bar loop below stops when iBC reaches it.
        iNOM = intPlot                  'Set the number of plots
        Calculate_Graph_Y()
        intGraphYModCounter = 0
        Draw_Axes_Frame()
        Calculate_And_Draw_Scale()
        Get_Gap_Between_Bars()
        Get_Modulus_For_Graph()
        Draw_YAxis(iY0I)
        GetGraphPens()
        ' Bar height is the total times -dVM, negative because screen Y grows downward from the
        ' baseline iY0I; each bar sits iG pixels to the right of the previous one, starting at
        ' iSG.
        Do Until iBC = iNOM
            Draw_Bar(iY0I, CInt(PV(iBC, 1) * -dVM), iSG + (iG * iBC), PV(iBC, 0))
            iBC = iBC + 1
        Loop
        Display_Graph()
    End Sub
    ''' <summary>
    ''' Splits the seconds in dblResult into 365-day years, days, hours, minutes and seconds, using
    ''' dblResult up as it goes; for example 90061 seconds gives 0, 1, 1, 1 and 1.
    ''' </summary>
    Private Sub GetYDHMS()
        intY = Fix(dblResult / 31536000)
        dblResult = dblResult - (intY * 31536000)
        intD = Fix(dblResult / 86400)
        dblResult = dblResult - (intD * 86400)
        intH = Fix(dblResult / 3600)
        dblResult = dblResult - (intH * 3600)
        intM = Fix(dblResult / 60)
        dblResult = dblResult - (intM * 60)
        intS = Fix(dblResult)
        ' Days, hours, minutes and seconds are padded to two digits, so the example shows 01 in
        ' each; the year count is not padded.
        If intD < 10 Then dispD = "0" & intD Else dispD = intD
        If intH < 10 Then dispH = "0" & intH Else dispH = intH
        If intM < 10 Then dispM = "0" & intM Else dispM = intM
        If intS < 10 Then dispS = "0" & intS Else dispS = intS
    End Sub
    ''' <summary>
    ''' Paints one shaded box per SubStartStop row of the current main task on the weekly overview,
    ''' at one pixel per hour after datMonday and one 14-pixel row per ButtonNo.
    ''' </summary>
    Private Sub DrawOverviewBoxes()
        Dim RecordFound As Boolean = False
        DisplayOverviewDateNavigation(1)        'supply the type of overview(1=week 2=day 3=month)
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader
        Try
            Do While dtr.Read = True
                RecordFound = True
                Exit Do
            Loop
        Catch excep As SqlCeException
            MsgBox("Database failure occured: " & excep.Message & " is invalid:" & SQL1)
        Catch excep As Exception
            MsgBox("The following Error occured: " & excep.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        ' With no rows, Timer1 is turned back on and the grid is not redrawn.
        If RecordFound = False Then
            Timer1.Enabled = True
            Exit Sub
        End If
        Dim boxTopX As Integer  'An X position
        Dim boxBotX As Integer  'A second X position
        Dim boxTopY As Integer  'A Y coordinate
        Dim boxBotY As Integer  'The second Y coordinate
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader
        Try
            Do While dtr.Read = True
                intBut = CInt(dtr("ButtonNo"))
                ' A row without a numeric SubStop is still running, so its box is drawn up to the
                ' present moment.
                If IsNumeric(dtr("SubStop")) = False Then      'this record has not finished yet
                    datStart = SerializationToDate(CLng(dtr("SubStart")))
                    datEnd = Now
                Else
                    datStart = SerializationToDate(CLng(dtr("SubStart")))
                    datEnd = SerializationToDate(CLng(dtr("SubStop")))
                End If
                ' Row ButtonNo takes pixels ButtonNo*14 to ButtonNo*14+13; after the 18-pixel
                ' offset, ButtonNo 1 covers Y 32 to 45, the same band the click handler maps to
                ' subtask 1.
                boxTopY = intBut * 14
                boxBotY = ((intBut + 1) * 14) - 1
                ' Hours since datMonday; the Double quotient is rounded to the nearest Integer on
                ' assignment. A row from Tuesday 06:00 to 08:00 gives 30 and 32.
                boxTopX = DateDiff("s", datMonday, datStart, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 3600
                boxBotX = DateDiff("s", datMonday, datEnd, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 3600
                ' Rows that both start and end before datMonday are skipped; a row that began
                ' earlier is clipped to start at 0.
                If boxTopX < 0 And boxBotX < 0 Then    'this record starts and ends prior to datMonday
                Else
                    If boxTopX < 0 Then boxTopX = 0        'this record starts the previous week (and might end this week)
                    If boxBotX < 0 Then boxBotX = 0        'this record started and ended the previous week
                    ' Drawn at 63 pixels right and 18 down from the picture corner; width is end
                    ' minus start plus one, so the example box is at X 93 and three pixels wide,
                    ' and every box is 13 pixels high.
                    Draw3DShadedBar(1, 63 + boxTopX, 18 + boxTopY, (63 + boxBotX + 1) - (63 + boxTopX), (18 + boxBotY) - (18 + boxTopY))
                End If
            Loop
        Catch excep As SqlCeException
            MsgBox("Database failure occured: " & excep.Message & " is invalid:" & SQL1)
        Catch excep As Exception
            MsgBox("The following Error occured: " & excep.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        ' The grid is painted after the boxes so its lines stay visible over them.
        RedrawGrid()
    End Sub
    ''' <summary>
    ''' Both toolbar pictures pass only the click's X position, so toolbar buttons are chosen by
    ''' horizontal position alone.
    ''' </summary>
    Private Sub picToolbar7_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        Toolbar_Clicked(eventArgs.X)
    End Sub
    Private Sub picToolbar8_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        Toolbar_Clicked(eventArgs.X)
    End Sub
    ''' <summary>
    ''' Hit-tests the weekly overview: the bottom strip holds previous and next arrows and three
    ''' view buttons (daily 169-189, weekly 193-213, monthly 217-237), and the grid area starts an
    ''' edit. The regions do not overlap, so at most one block acts per click.
    ''' </summary>
    Private Sub picOver1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picOver1.MouseDown
        'Overview 1 mouse down
        Dim Xpos As Integer = eventArgs.X
        Dim Ypos As Integer = eventArgs.Y

        ' Previous-week arrow; the following steps run in this order so the period moves before
        ' labels and boxes are redrawn for it.
        If Xpos >= 1 And Xpos <= 23 And Ypos >= 216 And Ypos <= 230 Then
            PlaySound.ClickItem()
            InitPB()
            ' Timer1 stays off, and any running subtask is stopped and remembered, while the
            ' picture is cleared and redrawn; both are restored at the end. IPB and CloPB drive
            ' the progress display between steps.
            Timer1.Enabled = False
            AllOffButRememberWhichOneOnIfAny()
            IPB(3)
            picOver1_CLS()
            IPB(6)
            ' Both week bounds move together, keeping datNextMonday seven days after datMonday.
            datMonday = DateAdd("d", -7, datMonday)
            datNextMonday = DateAdd("d", -7, datNextMonday)
            IPB(9)
            SetupOverviewLabels()
            IPB(12)
            DrawOverviewBoxes()
            IPB(15)
            Display_Over1()
            IPB(18)
            IfAnyWasOnThenTurnBackOn()
            IPB(21)
            Timer1.Enabled = True
            CloPB()
            HideEditStuffIfNavigating()
        End If
        If Xpos >= 142 And Xpos <= 164 And Ypos >= 216 And Ypos <= 230 Then
            InitPB()
            PlaySound.ClickItem()
            Timer1.Enabled = False
            AllOffButRememberWhichOneOnIfAny()
            IPB(3)
            picOver1_CLS()
            IPB(6)
            datMonday = DateAdd("d", 7, datMonday)
            datNextMonday = DateAdd("d", 7, datNextMonday)
            IPB(9)
            SetupOverviewLabels()
            IPB(12)
            DrawOverviewBoxes()
            IPB(15)
            Display_Over1()
            IPB(18)
            IfAnyWasOnThenTurnBackOn()
            IPB(21)
            Timer1.Enabled = True
            CloPB()
            HideEditStuffIfNavigating()
        End If
        ' Switches to the daily overview by hiding the other pictures and rebuilding it with
        ' Create_Overview2.
        If Xpos >= 169 And Xpos <= 189 And Ypos >= 215 And Ypos <= 231 Then
            PlaySound.MenuPop()
            picOver1.Visible = False
            picOver3.Visible = False
            picOver2.Visible = True
            fraOverview.Left = 0
            fraOverview.Top = 0
            HideAllFrames()
            fraOverview.Visible = True
            fraOverview.BringToFront()
            InitPB()
            IPB(7)
            AllOffButRememberWhichOneOnIfAny()
            IPB(14)
            Create_Overview2()
            IPB(21)
            IfAnyWasOnThenTurnBackOn()
            CloPB()
        End If
        If Xpos >= 193 And Xpos <= 213 And Ypos >= 215 And Ypos <= 231 Then
            'This overview is already showing
        End If
        If Xpos >= 217 And Xpos <= 237 And Ypos >= 215 And Ypos <= 231 Then
            PlaySound.MenuPop()

            picOver1.Visible = False
            picOver2.Visible = False
            picOver3.Visible = True
            fraOverview.Left = 0
            fraOverview.Top = 0
            HideAllFrames()
            fraOverview.Visible = True
            fraOverview.BringToFront()
            InitPB()
            IPB(7)
            AllOffButRememberWhichOneOnIfAny()
            IPB(14)
            Create_Overview3()
            IPB(21)
            IfAnyWasOnThenTurnBackOn()
            CloPB()
        End If
        If Xpos > 62 And Xpos < 230 _
        And Ypos > 31 And Ypos < 143 Then
            'This is where we handle GUI based edits.
            If flgProcessingExistingOverviewClick = True Then Exit Sub
            ' The flag blocks a second edit click while one is being handled;
            ' ClickedToEditWeeklyOverview clears it on every path that finds nothing to edit, and
            ' leaves it set when the edit panel opens.
            flgProcessingExistingOverviewClick = True
            ClickedToEditWeeklyOverview(Xpos, Ypos)
        End If
    End Sub
    ''' <summary>
    ''' Same layout as the weekly handler, but the arrows move one day and the grid click edits the
    ''' daily overview.
    ''' </summary>
    Private Sub picOver2_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picOver2.MouseDown
        Dim Xpos As Integer = eventArgs.X
        Dim Ypos As Integer = eventArgs.Y
        If Xpos >= 1 And Xpos <= 23 And Ypos >= 216 And Ypos <= 230 Then
            PlaySound.ClickItem()
            InitPB()
            Timer1.Enabled = False
            AllOffButRememberWhichOneOnIfAny()
            IPB(3)
            picOver2_CLS()
            IPB(6)
            ' datStartTomorrow is always recomputed from the new datStartToday, so the pair stays
            ' one day apart.
            datStartToday = DateAdd("d", -1, datStartToday)
            datStartTomorrow = DateAdd("d", 1, datStartToday)
            IPB(9)
            SetupOverviewLabels2()
            IPB(12)
            DrawOverviewBoxes2()
            IPB(15)
            Display_Over2()
            IPB(18)
            IfAnyWasOnThenTurnBackOn()
            IPB(21)
            Timer1.Enabled = True
            CloPB()
            HideEditStuffIfNavigating()
        End If
        If Xpos >= 142 And Xpos <= 164 And Ypos >= 216 And Ypos <= 230 Then
            InitPB()
            PlaySound.ClickItem()
            Timer1.Enabled = False
            AllOffButRememberWhichOneOnIfAny()
            IPB(3)
            picOver2_CLS()
            IPB(6)
            datStartToday = DateAdd("d", 1, datStartToday)
            datStartTomorrow = DateAdd("d", 1, datStartToday)
            IPB(9)
            SetupOverviewLabels2()
            IPB(12)
            DrawOverviewBoxes2()
            IPB(15)
            Display_Over2()
            IPB(18)
            IfAnyWasOnThenTurnBackOn()
            IPB(21)
            Timer1.Enabled = True
            CloPB()
            HideEditStuffIfNavigating()
        End If
        If Xpos >= 169 And Xpos <= 189 And Ypos >= 215 And Ypos <= 231 Then
            'This overview is already showing
        End If
        If Xpos >= 193 And Xpos <= 213 And Ypos >= 215 And Ypos <= 231 Then
            PlaySound.MenuPop()
            picOver2.Visible = False
            picOver3.Visible = False
            picOver1.Visible = True
            fraOverview.Left = 0
            fraOverview.Top = 0
            HideAllFrames()
            fraOverview.Visible = True
            fraOverview.BringToFront()
            InitPB()
            IPB(7)
            AllOffButRememberWhichOneOnIfAny()
            IPB(14)
            Create_Overview1()
            IPB(21)
            IfAnyWasOnThenTurnBackOn()
            CloPB()
        End If
        If Xpos >= 217 And Xpos <= 237 And Ypos >= 215 And Ypos <= 231 Then
            PlaySound.MenuPop()
            fraOverview.Left = 0
            fraOverview.Top = 0
            picOver1.Visible = False
            picOver2.Visible = False
            picOver3.Visible = True
            HideAllFrames()
            fraOverview.Visible = True
            fraOverview.BringToFront()

            InitPB()
            IPB(7)
            AllOffButRememberWhichOneOnIfAny()
            IPB(14)
            Create_Overview3()
            IPB(21)
            IfAnyWasOnThenTurnBackOn()
            CloPB()
        End If
        If Xpos > 62 And Xpos < 230 _
       And Ypos > 31 And Ypos < 143 Then
            ' Same re-entry guard as the weekly grid.
            If flgProcessingExistingOverviewClick = True Then Exit Sub
            flgProcessingExistingOverviewClick = True
            ClickedToEditDailyOverview(Xpos, Ypos)
        End If
    End Sub
    ''' <summary>
    ''' Same layout again for the monthly overview; arrows move one calendar month at a time.
    ''' </summary>
    Private Sub picOver3_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picOver3.MouseDown
        Dim Xpos As Integer = eventArgs.X
        Dim Ypos As Integer = eventArgs.Y
        If Xpos >= 1 And Xpos <= 23 And Ypos >= 216 And Ypos <= 230 Then
            PlaySound.ClickItem()
            InitPB()
            Timer1.Enabled = False
            AllOffButRememberWhichOneOnIfAny()
            IPB(3)
            picOver3_CLS()
            IPB(6)
            ' datStartNextMonth is recomputed from the moved month, so month lengths such as 28 or
            ' 31 days follow from DateAdd.
            datStartThisMonth = DateAdd("m", -1, datStartThisMonth)
            datStartNextMonth = DateAdd("m", 1, datStartThisMonth)
            IPB(9)
            SetupOverviewLabels3()
            IPB(12)
            DrawOverviewBoxes3()
            IPB(15)
            Display_Over3()
            IPB(18)
            IfAnyWasOnThenTurnBackOn()
            IPB(21)
            Timer1.Enabled = True
            CloPB()
            HideEditStuffIfNavigating()
        End If
        If Xpos >= 142 And Xpos <= 164 And Ypos >= 216 And Ypos <= 230 Then
            InitPB()
            PlaySound.ClickItem()
            Timer1.Enabled = False
            AllOffButRememberWhichOneOnIfAny()
            IPB(3)
            picOver3_CLS()
            IPB(6)
            datStartThisMonth = DateAdd("m", 1, datStartThisMonth)
            datStartNextMonth = DateAdd("m", 1, datStartThisMonth)
            IPB(9)
            SetupOverviewLabels3()
            IPB(12)
            DrawOverviewBoxes3()
            IPB(15)
            Display_Over3()
            IPB(18)
            IfAnyWasOnThenTurnBackOn()
            IPB(21)
            Timer1.Enabled = True
            CloPB()
            HideEditStuffIfNavigating()
        End If
        If Xpos >= 169 And Xpos <= 189 And Ypos >= 215 And Ypos <= 231 Then
            PlaySound.MenuPop()
            fraOverview.Left = 0
            fraOverview.Top = 0
            picOver1.Visible = False
            picOver3.Visible = False
            picOver2.Visible = True
            HideAllFrames()
            fraOverview.Visible = True
            fraOverview.BringToFront()
            InitPB()
            IPB(7)
            AllOffButRememberWhichOneOnIfAny()
            IPB(14)
            Create_Overview2()
            IPB(21)
            IfAnyWasOnThenTurnBackOn()
            CloPB()
        End If
        If Xpos >= 193 And Xpos <= 213 And Ypos >= 215 And Ypos <= 231 Then
            PlaySound.MenuPop()
            fraOverview.Left = 0
            fraOverview.Top = 0
            picOver2.Visible = False
            picOver3.Visible = False
            picOver1.Visible = True
            HideAllFrames()
            fraOverview.Visible = True
            fraOverview.BringToFront()
            InitPB()
            IPB(7)
            AllOffButRememberWhichOneOnIfAny()
            IPB(14)
            Create_Overview1()
            IPB(21)
            IfAnyWasOnThenTurnBackOn()
            CloPB()
        End If
        If Xpos >= 217 And Xpos <= 237 And Ypos >= 215 And Ypos <= 231 Then
            'This overview is already showing
        End If
        ' Unlike the weekly and daily handlers, the monthly grid area starts at X 8 rather than
        ' 63.
        If Xpos > 7 And Xpos < 230 _
        And Ypos > 31 And Ypos < 143 Then
            If flgProcessingExistingOverviewClick = True Then Exit Sub
            flgProcessingExistingOverviewClick = True
            ClickedToEditMonthlyOverview(Xpos, Ypos)
        End If
    End Sub
    ''' <summary>
    ''' Turns a click on the weekly grid into a subtask number and an estimated moment, finds a
    ''' finished SubStartStop row of that subtask near that moment, and opens the edit panel with
    ''' its ID, start, end, name and bill rate.
    ''' </summary>
    Private Sub ClickedToEditWeeklyOverview(ByVal iPosX As Integer, ByVal iPosY As Integer)
        'we know what date and which subtask edited, so now we can set values appropriately
        intSubtaskClicked = 0
        ' Eight 14-pixel bands from Y 32 to 143 map to subtasks 1 to 8; for example Y 50 falls in
        ' 46-59 and gives subtask 2.
        If iPosY > 31 And iPosY <= 45 Then intSubtaskClicked = 1
        If iPosY > 45 And iPosY <= 59 Then intSubtaskClicked = 2
        If iPosY > 59 And iPosY <= 73 Then intSubtaskClicked = 3
        If iPosY > 73 And iPosY <= 87 Then intSubtaskClicked = 4
        If iPosY > 87 And iPosY <= 101 Then intSubtaskClicked = 5
        If iPosY > 101 And iPosY <= 115 Then intSubtaskClicked = 6
        If iPosY > 115 And iPosY <= 129 Then intSubtaskClicked = 7
        If iPosY > 129 And iPosY <= 143 Then intSubtaskClicked = 8
        ' A Y outside all bands leaves 0, so the click is ignored and the guard flag is released.
        If intSubtaskClicked = 0 Then
            flgProcessingExistingOverviewClick = False
            Exit Sub
        End If

        'Cant edit an active subtask
        Dim blnActiveSubtaskClicked As Boolean = False
        Dim intActiveTask As Integer = intLastViewedMainID
        '1. We have to establish the start datexm valued by the clicked spot
        Dim dblCalcStart As Double      'The imagined start time of the clicked subtask
        Dim dblCalcTime As Double       'This is a dummy var used to calc the start time only
        ' Maps X across 166 pixels after X 63 onto one week of 604800 seconds added to datMonday's
        ' serialized value; X 146 is halfway, giving Thursday at noon.
        dblCalcTime = DateToSerialization(datMonday)
        dblCalcStart = dblCalcTime + ((iPosX - 63) / 166) * 604800
        '2. Find out if there is a record around this datexm that matches the subtask clicked.
        '  This records the ID for amendment, dblStart, dblEnd, the bill rate for the current subtask
        SQL1 = "SELECT * FROM SubTasks WHERE MainID = " & intActiveTask & " AND ButtonNo = " & intSubtaskClicked
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader
        Try
            Do While dtr.Read = True
                If dtr("OnOrOff") = 1 Then blnActiveSubtaskClicked = True
                strEditModeSubtaskName = CStr(dtr("Name"))
                dblEditBillRate = CDbl(dtr("BillRate"))
            Loop
        Catch excep As SqlCeException
            MsgBox("Database failure occured: " & excep.Message & " is invalid:" & SQL1)
        Catch excep As Exception
            MsgBox("The following Error occured: " & excep.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        ' A running subtask has no stop time yet, so editing is refused and the guard flag
        ' released.
        If blnActiveSubtaskClicked = True Then
            MsgBox("Please turn a subtask off before attempting to edit it.", MsgBoxStyle.Information, "Edit mode.")
            flgProcessingExistingOverviewClick = False
            Exit Sub
        End If
        ' Cleared before the search so that a miss cannot leave values from an earlier click.
        dblStartOfSelectedSubTask = 0
        dblEndOfSelectedSubTask = 0
        flgRecordToEditExists = False
        intEditRecordToChangeID = 0
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intActiveTask & " AND ButtonNo = " & intSubtaskClicked
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader
        Try
            'Set the folowing variables
            'intEditRecordToChangeID  = The S_ID number of the record
            'dblStartOfSelectedSubTask= the exact start datetime
            'dblEndOfSelectedSubTask  = the exact end datetime
            Do While dtr.Read = True
                ' Only finished rows are candidates; a row matches if it starts before the click
                ' plus intOver1Accuracy_Weekly and ends after the click minus it, and a later
                ' matching row replaces an earlier one.
                If IsNumeric(dtr("SubStop")) = True And IsNumeric(dtr("SubStart")) = True Then
                    'within the weekly accuracy of the clicked time
                    If CDbl(dtr("SubStart")) < (dblCalcStart + intOver1Accuracy_Weekly) And CDbl(dtr("SubStop")) > (dblCalcStart - intOver1Accuracy_Weekly) Then
                        intEditRecordToChangeID = CInt(dtr("S_ID"))
                        dblStartOfSelectedSubTask = CDbl(dtr("SubStart"))
                        dblEndOfSelectedSubTask = CDbl(dtr("SubStop"))
                        flgRecordToEditExists = True
                    End If
                End If
            Loop
        Catch excep As SqlCeException
            MsgBox("Database failure occured: " & excep.Message & " is invalid:" & SQL1)
        Catch excep As Exception
            MsgBox("The following Error occured: " & excep.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        ' No row near the click means there is nothing to edit, so the flag is released.
        If flgRecordToEditExists = False Then
            flgProcessingExistingOverviewClick = False
            Exit Sub
        End If
        ' The guard flag stays set once the panel is shown.
        fraEdit.Visible = True
        UpdateEditModeDisplay()
    End Sub
End Class
