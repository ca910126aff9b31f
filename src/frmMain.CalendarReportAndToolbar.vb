Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Data.SqlServerCe
Imports System.Xml.Serialization

Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub DrawNumericDaysOfMonthMatrix(ByVal iDate As Date)
        'Draws the days of the month.

        mmonth = Month(iDate)

        ' Calculate the first day of the month 
        tmpDate = DateAdd("m", 1, DateSerial(Year(iDate), Month(iDate), 1))

        ' Get the number of days in the month 
        nMonthDays = Day(DateAdd("d", -1, tmpDate))

        ' Weekday with FirstDayOfWeek.System returns 1 to 7, so cell 0 is always blank and the 1st
        ' sits in cell 1 to 7.
        nFirstDay = Weekday(DateSerial(Year(iDate), Month(iDate), 1), FirstDayOfWeek.System)
        ' store each of the dates into the array that we can use later
        ' when calculating what date of the month the user selected

        'manage for first week
        For ii = 0 To nFirstDay - 1
            aDateArray(ii) = ""
        Next
        'Manage for last week
        For ii = (nFirstDay + nMonthDays) To UBound(aDateArray)
            aDateArray(ii) = ""
        Next

        ' ii is reused as the day number, 1 to nMonthDays. aDayWidth is indexed by that day, not
        ' by cell.
        ii = 1
        ' Day d lands in cell nFirstDay + d - 1, so cells 1 to 7 form the first row. With the 1st
        ' on weekday 4, day 1 is cell 4 and day 10 is cell 13, drawn in column (13 - 1) Mod 7 = 5
        ' and row (13 - 1) \ 7 = 1.
        For nArrayElCnt = nFirstDay To (nFirstDay + nMonthDays - 1)

            aDateArray(nArrayElCnt) = ii

            objDisplay_Calendar.DrawString(aDateArray(nArrayElCnt), GeneralFont7, BlackBrush, ((nArrayElCnt - 1) Mod 7) * 17 + aDayWidth(ii), 37 + ((nArrayElCnt - 1) \ 7) * 13)

            ii = ii + 1
        Next

        ' When the month was redrawn by navigation rather than a tap, the day of iDate is
        ' highlighted in its cell.
        If flgUserClickedNewDate = False Then
            nArrayElCnt = nFirstDay + Microsoft.VisualBasic.DateAndTime.Day(iDate) - 1
            HighlightCurrentOrSelectedDate(nArrayElCnt Mod 7, (nArrayElCnt \ 7) + 1, prevX, prevY, nArrayElCnt)
        End If

    End Sub

    Private Sub DisplayCalendarDaysBarSunToSat()
        'Draws the days of the week
        Dim strDayName As String

        For ii = 1 To 7
            ' WeekdayName with FirstDayOfWeek.System starts at the same weekday as the Weekday
            ' call that places day 1, so the headers line up with the grid columns, which are also
            ' 17 pixels apart.
            strDayName = WeekdayName(ii, True, FirstDayOfWeek.System)
            ' 3 chars to 1 char
            strDayName = Mid(strDayName, 1, 1)

            objDisplay_Calendar.DrawString(strDayName, GeneralFontBold7, BlackBrush, (ii - 1) * 17 + 11, 23)
        Next

    End Sub

    Sub drawmonthname(ByVal iDate As Date)
        strMonthName = MonthName(Month(iDate), True) & " " & Year(iDate)
        objDisplay_Calendar.DrawString(strMonthName, GeneralFont7, BlackBrush, 38, 7)

    End Sub


    Private Sub Calendar_AddYear()

        Calendar_CLS()

        DisplayCalendarDaysBarSunToSat()

        ' This is cleared before drawing so that DrawNumericDaysOfMonthMatrix highlights the day
        ' of stDate in the new view.
        flgUserClickedNewDate = False

        ' DateAdd clamps to the month's end, so 29 February 2024 plus one year is 28 February
        ' 2025.
        stDate = DateAdd("yyyy", 1, stDate)
        drawmonthname(stDate)

        DrawNumericDaysOfMonthMatrix(stDate)

        Display_Calendar()

        txtCalendarDate.Text = CStr(stDate)

    End Sub

    Private Sub Calendar_SubtractYear()

        Calendar_CLS()

        flgUserClickedNewDate = False

        DisplayCalendarDaysBarSunToSat()

        stDate = DateAdd("yyyy", -1, stDate)
        drawmonthname(stDate)

        DrawNumericDaysOfMonthMatrix(stDate)

        Display_Calendar()

        txtCalendarDate.Text = CStr(stDate)

    End Sub

    Private Sub Calendar_SubtractMonth()
        'Called when a user wants to scroll back months on the calendar
        Calendar_CLS()

        flgUserClickedNewDate = False

        DisplayCalendarDaysBarSunToSat()

        ' The same clamp applies here: 31 March minus one month gives the last day of February.
        stDate = DateAdd("m", -1, stDate)
        drawmonthname(stDate)

        DrawNumericDaysOfMonthMatrix(stDate)

        Display_Calendar()

        txtCalendarDate.Text = CStr(stDate)

    End Sub

    Private Sub Calendar_AddMonth()
        'Called when a user wants to scroll forward months on the calendar
        Calendar_CLS()

        flgUserClickedNewDate = False

        DisplayCalendarDaysBarSunToSat()

        stDate = DateAdd("m", 1, stDate)
        drawmonthname(stDate)

        DrawNumericDaysOfMonthMatrix(stDate)

        Display_Calendar()

        txtCalendarDate.Text = CStr(stDate)

    End Sub

    Private Sub Display_Calendar()
        picCal.Image = objDisplayBitmap_Calendar
        ' After this the bitmap is referenced only by picCal.Image, and the field stays Nothing
        ' until a new one is made.
        objDisplayBitmap_Calendar = Nothing

    End Sub

    Private Sub Ready_The_Calendar_Display()

        If flgCONTROL_CALENDAR_SCREEN_INITIALISED = False Then
            'This boolean prevents this portion of the program from being run more than once.
            flgCONTROL_CALENDAR_SCREEN_INITIALISED = True

            'This Sub initialises the code and variables needed for this portion of the program to run
            SETUP_CALENDAR_SCREEN_CONTROLS()
        End If

        Sip.Hide()

        stDate = Now
        ' One month forward and then back redraws the whole calendar and leaves the current month
        ' on screen.
        Calendar_AddMonth()
        Calendar_SubtractMonth()

        ' block frmMain so must be at end
        fraSelectDate.Visible = True
        fraSelectDate.BringToFront()

    End Sub

    Private Sub Report_cls()
        ' Draw_Dates draws through objDisplay_ReportObject, so this must run before it.
        objDisplay_ReportObject = System.Drawing.Graphics.FromImage(objDisplayBitmap_ReportObject)
        objDisplay_ReportObject.DrawImage(PERSISTENT_BITMAP_Report, 0, 0)
        picReport.Image = objDisplayBitmap_ReportObject
    End Sub

    Private Sub picCal_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCal.MouseUp
        ' The handheld's timer took an Interval of 0, which .NET refuses; 1 stands for it here.
        If TimerYear.Interval > 1 Then
            TimerYear.Interval = 1
            DrawNumericDaysOfMonthMatrix(stDate)
        End If

    End Sub

    Private Sub Draw_Dates()

        ' This prints the from and to interval lines in the periodic reports

        GeneralStringWidth = objDisplay_ReportObject.MeasureString(lblFrom.Text, GeneralFont7)
        ' Each date is centred in a 50-pixel column, and the To column starts 2 pixels after the
        ' first. A label 30 pixels wide is drawn at x 13 for From and at x 65 for To.
        objDisplay_ReportObject.DrawString(lblFrom.Text, GeneralFont7, BlackBrush, 50 / 2 - GeneralStringWidth.Width / 2 + 3, 218)
        GeneralStringWidth = objDisplay_ReportObject.MeasureString(lblTo.Text, GeneralFont7)
        objDisplay_ReportObject.DrawString(lblTo.Text, GeneralFont7, BlackBrush, 50 + 2 + (50 / 2 - GeneralStringWidth.Width / 2) + 3, 218)

    End Sub

    Public Sub Set_FromTo()

        ' Only an empty label stops the redraw. The placeholder texts "From" and "To" are not
        ' empty, so they get drawn.
        If lblFrom.Text = "" Or lblTo.Text = "" Then
            Exit Sub
        Else
            ' user has selected both dates, go create report
            Report_cls()
            Draw_Dates()
            Display_Report()
        End If

    End Sub

    Private Sub Create_Custom_Report()
        'Creates a report for a user defined period (custom)

        If lblFrom.Text = "From" Then
            MsgBox("Please select a start date for the Custom Task Report by clicking the FROM button.", MsgBoxStyle.Exclamation, "Custom Report.")
            Exit Sub
        End If

        If lblTo.Text = "To" Then
            MsgBox("Please select an end date for the Custom Task Report by clicking the TO button.", MsgBoxStyle.Exclamation, "Custom Report.")
            Exit Sub
        End If

        ' Equal dates pass and give a one-day report.
        If CDate(lblFrom.Text) > CDate(lblTo.Text) Then
            MsgBox("Please select a finish date after the start date for this Custom Task Report.", MsgBoxStyle.Exclamation, "Custom Report.")
            Exit Sub
        End If

        ' Initialise clean set of bitmap, graphics and a date string
        objDisplayBitmap_ReportResults = New Bitmap(220, 200)
        objDisplay_ReportResults = System.Drawing.Graphics.FromImage(objDisplayBitmap_ReportResults)
        objDisplay_ReportResults.Clear(Color.White)

        InitPB()


        ' Task name displayed.
        intReportPosition = 0
        ' Rows are 14 pixels apart (intReportPosition * 14) and centred on a width of 211 inside
        ' the 220-pixel bitmap.
        GeneralStringWidth = objDisplay_ReportResults.MeasureString(lblSelectedTask.Text, GeneralFontBold7)
        objDisplay_ReportResults.DrawString(lblSelectedTask.Text, GeneralFontBold7, BlueBrush, (((211) - GeneralStringWidth.Width) / 2), (intReportPosition * 14))
        ' PrintReport writes strLine(0) to strLine(12), so these two lines plus whatever
        ' Get_Values_For_Custom_Report_Period stores make up the saved file.
        strLine(0) = lblSelectedTask.Text
        intReportPosition = intReportPosition + 1

        ' FROM / TO dates displayed.
        GeneralStringWidth = objDisplay_ReportResults.MeasureString("Custom Report " & lblFrom.Text & " to " & lblTo.Text, GeneralFont7)
        objDisplay_ReportResults.DrawString("Custom Report " & lblFrom.Text & " to " & lblTo.Text, GeneralFont7, BlueBrush, (((211) - GeneralStringWidth.Width) / 2), (intReportPosition * 14))
        strLine(1) = "Custom Report " & lblFrom.Text & " to " & lblTo.Text
        intReportPosition = intReportPosition + 1

        Get_Values_For_Custom_Report_Period()

        CloPB()

        'Display all of the information
        picReportResults.Image = objDisplayBitmap_ReportResults
        objDisplayBitmap_ReportResults = Nothing

    End Sub

    ''' <summary>
    ''' File.CreateText overwrites any existing file of that name and writes UTF-8.
    ''' </summary>
    Private Sub PrintReport(ByVal strType As String, ByVal strFileName As String)
        ' Create a file to write to.
        Dim sw As StreamWriter = File.CreateText(strFileName)

        ' strType is reused as a line suffix: a single trailing comma for CSV and nothing for
        ' text. A CSV row is therefore the line text followed by one empty field.
        If strType = "CSV" Then
            strType = ","
        Else
            strType = ""
        End If

        sw.WriteLine("Date/Time of printout: " & CStr(Now) & strType)


        sw.WriteLine(strLine(0) & strType)  ' Selected task name
        sw.WriteLine(strLine(1) & strType)
        sw.WriteLine(strLine(2) & strType)
        sw.WriteLine(strLine(3) & strType)
        sw.WriteLine(strLine(4) & strType)
        sw.WriteLine(strLine(5) & strType)
        sw.WriteLine(strLine(6) & strType)
        sw.WriteLine(strLine(7) & strType)
        sw.WriteLine(strLine(8) & strType)
        sw.WriteLine(strLine(9) & strType)
        sw.WriteLine(strLine(10) & strType)
        sw.WriteLine(strLine(11) & strType)
        sw.WriteLine(strLine(12) & strType)


        sw.Close()

    End Sub


    ''' <summary>
    ''' Turns a European amount into point-decimal form and drops the grouping. C and F are
    ''' placeholders so that the two swaps do not undo each other: "1.234,56" becomes "1234.56". Any
    ''' C or F already in the text is rewritten too, so the input should hold only digits and
    ''' separators.
    ''' </summary>
    Private Function EuropeanAmountFormat(ByVal strAmount As String)
        strAmount = Replace(strAmount, ",", "C")
        strAmount = Replace(strAmount, ".", "F")
        strAmount = Replace(strAmount, "C", ".")
        strAmount = Replace(strAmount, "F", "")
        EuropeanAmountFormat = strAmount

    End Function

    ''' <summary>
    ''' Swaps comma and point both ways and keeps the grouping: "1,234.56" becomes "1.234,56".
    ''' </summary>
    Private Function BackEuropeanAmountFormat(ByVal strAmount As String)
        strAmount = Replace(strAmount, ",", "C")
        strAmount = Replace(strAmount, ".", "F")
        strAmount = Replace(strAmount, "C", ".")
        strAmount = Replace(strAmount, "F", ",")
        BackEuropeanAmountFormat = strAmount

    End Function


    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        MsgBox("Billable Buddy V4.05" & Chr(10) & Chr(13) & "(C) 2006" & Chr(10) & Chr(13) & "Northwind Pocket Tools" & Chr(10) & Chr(13) & "http://www.pocketapps.example", MsgBoxStyle.Information, "About")
    End Sub

    Private Sub picCal_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCal.MouseDown
        Dim Cancel As Boolean

        ' up/down arrows
        If e.Y > 1 And e.Y < 17 And e.X > 1 And e.X < 18 Then
            PlaySound.ClickItem()
            Calendar_SubtractMonth()
            Exit Sub
        End If

        If e.Y > 1 And e.Y < 17 And e.X > 106 And e.X < 123 Then
            PlaySound.ClickItem()
            Calendar_AddMonth()
            Exit Sub
        End If


        ' year plus/sub
        If e.Y > 0 And e.Y < 9 And e.X > 93 And e.X < 105 Then
            PlaySound.ClickItem()
            Calendar_AddYear()
            Exit Sub
        End If

        If e.Y > 10 And e.Y < 20 And e.X > 93 And e.X < 105 Then
            PlaySound.ClickItem()
            Calendar_SubtractYear()
            Exit Sub
        End If

        ' Any other tap clears and redraws the header, but the bitmap reaches picCal only when a
        ' day was picked.
        Calendar_CLS()

        DisplayCalendarDaysBarSunToSat()

        ' Only taps below y 39 fall in the day grid.
        If e.Y > 39 Then
            ' User has selected the date on the calendar
            If Not prevX = 0 And Not prevY = 0 Then
                iDay = (prevY - 1) * 7 + prevX
            End If

            ' These invert the drawing layout, with 17-pixel columns and 13-pixel rows starting at
            ' y 37, to give the 1-based cell index used by aDateArray. A tap at (40, 52) gives
            ' column 3, row 2, so iDay is 10.
            xCell = ((e.X - 1) \ 17) + 1

            yCell = Fix((e.Y - 37) \ 13) + 1

            iDay = (yCell - 1) * 7 + xCell  'number of days into the month - aDateArray's index

            Try

                ' A tap on a blank leading or trailing cell finds "" and selects nothing. A tap
                ' whose iDay passes UBound(aDateArray) raises and falls into the Catch, which also
                ' leaves Cancel False.
                If aDateArray(iDay) <> "" Then
                    PlaySound.ClickItem()

                    flgUserClickedNewDate = True

                    HighlightCurrentOrSelectedDate(xCell, yCell, prevX, prevY, iDay)

                    txtCalendarDate.Text = CStr(stDate)

                    ' The picked day is joined to the year and month of stDate, which itself does
                    ' not change, and written as a short date (format 2).
                    txtCalendarDate.Text = FormatDateTime(DateSerial(Year(stDate), Month(stDate), aDateArray(iDay)), 2)

                    ' Cancel True here means a real day was picked. Only then is the picker closed
                    ' and the date sent to the From or To label.
                    Cancel = True
                Else
                    flgUserClickedNewDate = False
                End If

            Catch ex As SqlCeException
                Cancel = False
            Catch ex As Exception
                Cancel = False
            End Try

            If Cancel Then
                HighlightCurrentOrSelectedDate(xCell, yCell, prevX, prevY, iDay)

                ' In case of crossing months
                DrawNumericDaysOfMonthMatrix(stDate)

                drawmonthname(stDate)

                ' whether called from tasks, reports or seperate screen.
                Select Case strCalling_Type
                    ' Any other strCalling_Type leaves both labels and the report untouched, and
                    ' only the text box holds the picked date.
                    Case "From"
                        lblFrom.Text = txtCalendarDate.Text
                        Set_FromTo()
                    Case "To"
                        lblTo.Text = txtCalendarDate.Text
                        Set_FromTo()
                End Select

                fraSelectDate.Visible = False
                fraSelectDate.SendToBack()

                Display_Calendar()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Percentages and amounts are updated before the eight labels. The arrays are read at 1 to 8,
    ''' and index 0 is not used here.
    ''' </summary>
    Private Sub UpdateTimes()
        'Updates the times
        CalculatePercentages()
        CalculateAmounts()
        UpdateLabelTime(1, dblSubSeconds(1), intButUnit(1))
        UpdateLabelTime(2, dblSubSeconds(2), intButUnit(2))
        UpdateLabelTime(3, dblSubSeconds(3), intButUnit(3))
        UpdateLabelTime(4, dblSubSeconds(4), intButUnit(4))
        UpdateLabelTime(5, dblSubSeconds(5), intButUnit(5))
        UpdateLabelTime(6, dblSubSeconds(6), intButUnit(6))
        UpdateLabelTime(7, dblSubSeconds(7), intButUnit(7))
        UpdateLabelTime(8, dblSubSeconds(8), intButUnit(8))
    End Sub

    ''' <summary>
    ''' The shares are of billable plus non-billable seconds: 3600 and 1200 give 75.00% billable and
    ''' 25.00% non-billable. FormatNumber keeps two decimals, a leading zero and a minus sign for
    ''' negatives, with no digit grouping.
    ''' </summary>
    Private Sub CalculatePercentages()
        'An internal routine which calculates the Billable and Non Billable Percentage of a task
        If dblTotalSeconds > 0 Then
            'Estimates that something billable took place, displays this to the user
            Display_PercentNONBillable(FormatNumber((dblNonBillableSeconds / (dblBillableSeconds + dblNonBillableSeconds) * 100), 2, TriState.True, TriState.False, TriState.False) & "%")
            Display_PercentBillable(FormatNumber((dblBillableSeconds / (dblBillableSeconds + dblNonBillableSeconds) * 100), 2, TriState.True, TriState.False, TriState.False) & "%")
        Else
            Display_PercentNONBillable("0.00%")
            Display_PercentBillable("0.00%")
        End If
    End Sub

    ' on MOBILE TOOLBAR
    Private Sub Toolbar_Clicked(ByVal x As Integer)

        ' Bands about 40 pixels wide split the toolbar. The bands 0-38, 39-78, 79-118, 119-159 and
        ' 160-199 open screens, and 200-240 exits. Any x outside 0 to 240 does nothing.
        If x >= 0 And x < 39 Then
            ' This ensures each toolbar item is only active for its valid screen range. It is set against complete screen widths of toolbars on widest screen = 256

            If flgDisableBBAsTrialExpired Then
                ' The first five bands are all blocked once the trial has expired. The exit band
                ' is not, so the program can always be closed.
                MsgBox("Trial period has finished. Please register to continue using Billable Buddy. Thank you.", 48, "Trial.")

                ' The register screen is set up on first use only, whichever band opened it. Exit
                ' Sub then keeps the requested screen from opening.
                If flgCONTROL_REGISTER_SCREEN_INITIALISED = False Then
                    'This boolean prevents this portion of the program from being run more than once.
                    flgCONTROL_REGISTER_SCREEN_INITIALISED = True

                    'This Sub initialises the code and variables needed for this portion of the program to run
                    SETUP_REGISTER_SCREEN_CONTROLS()
                End If

                fraRegister.Visible = True
                fraRegister.BringToFront()
                Exit Sub

            Else
                DrawJoin(1)

                PlaySound.MenuPop()

                ' Turn of current Soft Key highlight
                HideAllFrames()

            End If

        End If

        If x >= 39 And x < 79 Then

            If flgDisableBBAsTrialExpired Then
                MsgBox("Trial period has finished. Please register to continue using Billable Buddy. Thank you.", 48, "Trial.")

                If flgCONTROL_REGISTER_SCREEN_INITIALISED = False Then
                    'This boolean prevents this portion of the program from being run more than once.
                    flgCONTROL_REGISTER_SCREEN_INITIALISED = True

                    'This Sub initialises the code and variables needed for this portion of the program to run
                    SETUP_REGISTER_SCREEN_CONTROLS()
                End If

                fraRegister.Visible = True
                fraRegister.BringToFront()
                Exit Sub

            Else
                DrawJoin(2)

                PlaySound.MenuPop()

                If flgCONTROL_OVERVIEWS_SCREEN_INITIALISED = False Then
                    'This boolean prevents this portion of the program from being run more than once.
                    flgCONTROL_OVERVIEWS_SCREEN_INITIALISED = True

                    'This Sub initialises the code and variables needed for this portion of the program to run
                    SETUP_OVERVIEWS_SCREEN_CONTROLS()
                End If

                fraOverview.Left = 0
                fraOverview.Top = 0

                ' Also as this picture has same dimensions with no transparency set, can't overlay it, so become visible seperately.
                picOver2.Visible = False
                picOver3.Visible = False
                picOver1.Visible = True

                ' Turn of current Soft Key highlight
                HideAllFrames()


                fraOverview.Visible = True
                fraOverview.BringToFront()

                InitPB()

                IPB(7)

                ' Create_Overview1 must stay between AllOffButRememberWhichOneOnIfAny and
                ' IfAnyWasOnThenTurnBackOn. Keep the pair around the drawing and in this order.
                AllOffButRememberWhichOneOnIfAny()

                IPB(14)

                Create_Overview1()

                IPB(21)

                IfAnyWasOnThenTurnBackOn()

                CloPB()

            End If
        End If

        If x >= 79 And x < 119 Then

            If flgDisableBBAsTrialExpired Then
                MsgBox("Trial period has finished. Please register to continue using Billable Buddy. Thank you.", 48, "Trial.")

                If flgCONTROL_REGISTER_SCREEN_INITIALISED = False Then
                    'This boolean prevents this portion of the program from being run more than once.
                    flgCONTROL_REGISTER_SCREEN_INITIALISED = True

                    'This Sub initialises the code and variables needed for this portion of the program to run
                    SETUP_REGISTER_SCREEN_CONTROLS()
                End If
                fraRegister.Visible = True
                fraRegister.BringToFront()
                Exit Sub

            Else
                DrawJoin(3)

                PlaySound.MenuPop()

                ' Turn of current Soft Key highlight
                HideAllFrames()


                If flgCONTROL_REPORTS_SCREEN_INITIALISED = False Then
                    'This boolean prevents this portion of the program from being run more than once.
                    flgCONTROL_REPORTS_SCREEN_INITIALISED = True

                    'This Sub initialises the code and variables needed for this portion of the program to run
                    SETUP_REPORTS_SCREEN_CONTROLS()
                End If

                ' Report_cls must come before Draw_Dates, which draws on the Graphics that
                ' Report_cls creates.
                Report_cls()
                fraReport.Visible = True
                fraReport.BringToFront()

                InitPB()
                CloPB()

                Draw_Dates()
                Display_Report()
            End If

        End If

        If x >= 119 And x < 160 Then

            If flgDisableBBAsTrialExpired Then
                MsgBox("Trial period has finished. Please register to continue using Billable Buddy. Thank you.", 48, "Trial.")
                If flgCONTROL_REGISTER_SCREEN_INITIALISED = False Then
                    'This boolean prevents this portion of the program from being run more than once.
                    flgCONTROL_REGISTER_SCREEN_INITIALISED = True

                    'This Sub initialises the code and variables needed for this portion of the program to run
                    SETUP_REGISTER_SCREEN_CONTROLS()
                End If
                fraRegister.Visible = True
                fraRegister.BringToFront()
                Exit Sub

            Else
                DrawJoin(4)

                PlaySound.MenuPop()

                ' Turn of current Soft Key highlight
                HideAllFrames()


                If flgCONTROL_GRAPHS_SCREEN_INITIALISED = False Then
                    'This boolean prevents this portion of the program from being run more than once.
                    flgCONTROL_GRAPHS_SCREEN_INITIALISED = True

                    'This Sub initialises the code and variables needed for this portion of the program to run
                    SETUP_GRAPHS_SCREEN_CONTROLS()
                End If

                fraGraph.Visible = True
                fraGraph.BringToFront()


                InitPB()

                IPB(7)

                ' Draw_Graph is bracketed by the same pair as the overview, in the same order.
                AllOffButRememberWhichOneOnIfAny()

                IPB(14)

                Draw_Graph()

                IPB(21)

                IfAnyWasOnThenTurnBackOn()

                CloPB()

            End If
        End If

        If x >= 160 And x < 200 Then

            If flgDisableBBAsTrialExpired Then
                MsgBox("Trial period has finished. Please register to continue using Billable Buddy. Thank you.", 48, "Trial.")

                If flgCONTROL_REGISTER_SCREEN_INITIALISED = False Then
                    'This boolean prevents this portion of the program from being run more than once.
                    flgCONTROL_REGISTER_SCREEN_INITIALISED = True

                    'This Sub initialises the code and variables needed for this portion of the program to run
                    SETUP_REGISTER_SCREEN_CONTROLS()
                End If
                fraRegister.Visible = True
                fraRegister.BringToFront()
                Exit Sub

            Else
                DrawJoin(5)

                PlaySound.MenuPop()

                ' Turn of current Soft Key highlight
                HideAllFrames()


                If flgCONTROL_CHARTS_SCREEN_INITIALISED = False Then
                    'This boolean prevents this portion of the program from being run more than once.
                    flgCONTROL_CHARTS_SCREEN_INITIALISED = True

                    'This Sub initialises the code and variables needed for this portion of the program to run
                    SETUP_CHARTS_SCREEN_CONTROLS()
                End If

                fraChart3.Visible = True
                fraChart3.BringToFront()

                InitPB()

                Draw_Pie_Chart3()

                CloPB()

            End If
        End If


        ' The exit band does not check the trial flag. Any exception skips the remaining close
        ' steps, but Application.Exit after the Try still runs.
        If x >= 200 And x < 241 Then

            DrawJoin(6)

            PlaySound.MenuPop()

            InitPB()

            Try
                ' Catches any unforseen or possible future location or disk related errors

                IPB(1)
                IPB(2)
                cn.Close()
                IPB(3)
                cn.Dispose()
                cn = Nothing
                IPB(4)
                cmd.Dispose()
                cmd = Nothing
                IPB(5)
                IPB(6)
                dtr.Close()
                IPB(7)
                IPB(8)
                IPB(9)
                IPB(10)
                IPB(11)
                IPB(12)

                System.GC.Collect()

                IPB(13)

                IPB(14)

                IPB(15)
                IPB(16)
                IPB(17)
                IPB(18)
                IPB(19)
                IPB(20)


            Catch ex As SqlCeException
                ' Ignore file not found error.
            Catch ex As Exception
                ' Ignore file not found error.
            End Try

            CloPB()
            System.Windows.Forms.Application.Exit()

        End If
    End Sub

    Private Sub SETUP_OVERVIEWS_SCREEN_CONTROLS()
        ' Resource names are the default namespace plus the file name. GetManifestResourceStream
        ' returns Nothing for a name that does not match, and New Bitmap then throws.
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Over1.gif")
        PERSISTENT_BITMAP_Over1 = New Bitmap(STREAM_GENERAL)
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Over2.gif")
        PERSISTENT_BITMAP_Over2 = New Bitmap(STREAM_GENERAL)
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Over3.gif")
        PERSISTENT_BITMAP_Over3 = New Bitmap(STREAM_GENERAL)

        ' Each background is copied onto its own 238 x 232 bitmap, whose Graphics is kept in a
        ' field.
        objDisplayBitmap_Over1Object = New Bitmap(238, 232)
        objDisplay_Over1Object = Graphics.FromImage(objDisplayBitmap_Over1Object)
        objDisplay_Over1Object.DrawImage(PERSISTENT_BITMAP_Over1, 0, 0)

        objDisplayBitmap_Over2Object = New Bitmap(238, 232)
        objDisplay_Over2Object = Graphics.FromImage(objDisplayBitmap_Over2Object)
        objDisplay_Over2Object.DrawImage(PERSISTENT_BITMAP_Over2, 0, 0)

        objDisplayBitmap_Over3Object = New Bitmap(238, 232)
        objDisplay_Over3Object = Graphics.FromImage(objDisplayBitmap_Over3Object)
        objDisplay_Over3Object.DrawImage(PERSISTENT_BITMAP_Over3, 0, 0)

    End Sub

End Class
