Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Math

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The screen is set up only the first time it is opened. The flag is set before the setup
    ''' call, so setup runs at most once in the life of the form.
    ''' </summary>
    Private Sub AddNewTask()

        'Hook controls up with events when we first access this screen (to make code quicker)
        If flgCONTROL_ADDTASK_SCREEN_INITIALISED = False Then
            'Hook up controls to events 
            flgCONTROL_ADDTASK_SCREEN_INITIALISED = True
            'Set up the add Task screen
            SETUP_ADDTASK_SCREEN_CONTROLS()
        End If

        'Show the add task frame
        fraAddNew.Visible = True
        ' The frames overlap on the form, so showing this one is not enough; it also has to be
        ' brought in front of the others.
        fraAddNew.BringToFront()

        'Reset the add new type Options
        Reset_AddNew_Types()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        'Add New task selected
        AddNewTask()
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        'Delete Task Screen Selected
        Delete_Task()
    End Sub

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        'Reset Task Selected
        ResetTask()
    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        'Edit task details

        'Hook controls up with events when we first access this screen (to make code quicker)
        If flgCONTROL_EDITTASK_SCREEN_INITIALISED = False Then
            'Hook up controls to events 
            flgCONTROL_EDITTASK_SCREEN_INITIALISED = True
            'Setup the controls for the edit task screen
            SETUP_EDITTASK_SCREEN_CONTROLS()
        End If
        'Get the details for this task
        Get_Edit_Task_Details()
        'Show edit task frame
        EditTask()

    End Sub

    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '***************************************************
        'Export CSV Selected
        '***************************************************
        If fraOverview.Visible = False Then
            CSV_Overview()
        Else
            Export_CSV()
        End If
    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If fraOverview.Visible Then
            'Print Overview Selected

            Get_CurrentID()
            ' Parsing "01/03/2001" gives day 1 only when the device locale reads dates day first,
            ' so this test picks the order of day and month in the file name to match the user's
            ' locale.
            If DateAndTime.Day(CDate("01/03/2001")) = 1 Then
                ' The name has the form BBuddy_day_month_year_iCID (or month_day_year on the other
                ' branch), so two saves on the same day with the same iCID write to the same file.
                strPrint = "BBuddy_" & DateAndTime.Day(Now).ToString() & _
                    "_" & DateAndTime.Month(Now).ToString() & _
                    "_" & DateAndTime.Year(Now).ToString() & _
                    "_" & iCID.ToString()
            Else
                strPrint = "BBuddy_" & DateAndTime.Month(Now).ToString() & _
                    "_" & DateAndTime.Day(Now).ToString() & _
                    "_" & DateAndTime.Year(Now).ToString() & _
                    "_" & iCID.ToString()
            End If

            'Print out current readouts
            PrintReport("Print", "/My Documents/" & strPrint & ".txt")

            'Show confirmation
            MsgBox("The current readouts for Billable Buddy has been saved as " & _
                   strPrint & " in folder My Documents. Copy to desktop if necessary.", _
                   MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Print.")

        Else
            'Print overview selected
            Print_Overview()

            'Show confirmation
            MsgBox("This current overview for Billable Buddy has been saved as " & _
                   strPrint & " in folder My Documents. Copy to desktop if necessary.", _
                   MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Print.")

        End If

    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        '*****************************************************
        'Register Billable Buddy
        '*****************************************************
        If flgBBIsRegistered Then
            'Show confirmation
            MsgBox("Already registered !", MsgBoxStyle.Exclamation, "Register")
            'Exit the procedure 
            Exit Sub
        End If

        'Get the serial number for this machine from the owner table
        cmd = New SqlCeCommand("SELECT * FROM owner", cn)
        dtr = cmd.ExecuteReader()
        ' Only the first row of the owner table is used. If the table is empty, lblSerial keeps
        ' whatever text it had before.
        Do While dtr.Read()
            'Get the serial No for this device
            lblSerial.Text = CStr(dtr.Item("SerialNo"))
            Exit Do     'done we dont need to go through any thing else
        Loop


        'Hook controls up with events when we first access this screen (to make code quicker)
        If flgCONTROL_REGISTER_SCREEN_INITIALISED = False Then
            'Hook up controls to events 
            flgCONTROL_REGISTER_SCREEN_INITIALISED = True
            'Call the Setup of the Controls
            SETUP_REGISTER_SCREEN_CONTROLS()
        End If

        'Show register Billable Buddy frame
        fraRegister.Visible = True
        fraRegister.BringToFront()

    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        '************************************************************
        'Withdraw the CLS and redraw certain screen items when 
        'timer object expires. The Timer object can be found in the 
        'FORM designer menu item in VS.NET
        'To change period of interval, change Interval property
        '1000 = 1 second
        '************************************************************
        Dim intButtonNo As Integer

        ' The display is cleared first and Display_Main is called last, so everything drawn in
        ' between shows up together on one frame.
        picMain_CLS()

        'Get the time now
        datTimeNow = DateAndTime.Now()

        'Get the difference in seconds
        dblSecondsDifference = DateAndTime.DateDiff(DateInterval.Second, datTimeBefore, datTimeNow)
        ' The billable and non-billable totals are rebuilt from zero on every tick from the
        ' running per-task totals. Changing a task's billable flag therefore moves all of its
        ' time, not just the time after the change.
        dblBillableSeconds = 0
        dblNonBillableSeconds = 0

        'Add the difference to the main total
        For i = 1 To 8
            'If the button is on then increment the total. Off buttons don't take any time
            If intButton_On_Flag(i) = 1 Then
                ' This adds the real time since the previous tick, not the timer interval, so a
                ' late tick still counts the full time. This only works because datTimeBefore moves
                ' on by the whole seconds counted here at the end of this routine.
                dblSubSeconds(i) = dblSubSeconds(i) + dblSecondsDifference
            End If

            ' Stopped tasks are still sorted into billable or non-billable here, so their earlier
            ' time stays in the totals.
            If intButtonBillable(i) = 1 Then

                dblBillableSeconds = dblBillableSeconds + dblSubSeconds(i)
            Else
                dblNonBillableSeconds = dblNonBillableSeconds + dblSubSeconds(i)
            End If
        Next

        'Add the total time spent on all sub tasks so that the 
        'Total and the parts are the same
        dblTotalSeconds = dblSubSeconds(1) + dblSubSeconds(2) + dblSubSeconds(3) + dblSubSeconds(4) + dblSubSeconds(5) + dblSubSeconds(6) + dblSubSeconds(7) + dblSubSeconds(8)

        'Calculate the amounts for all three screens
        CalculateAmounts()
        ' The amounts and percentages read dblTotalSeconds and the billable and non-billable sums,
        ' so these calls must come after the totals above.
        CalculatePercentages()

        'Display the total seconds routine SECTION 1 
        Display_Total_Seconds()
        Display_Billable_Seconds()
        Display_NonBillable_Seconds()

        'Update the time on all the main buttons (button 1 - button 8)
        UpdateLabelTime(1, dblSubSeconds(1), intButUnit(1))
        UpdateLabelTime(2, dblSubSeconds(2), intButUnit(2))
        UpdateLabelTime(3, dblSubSeconds(3), intButUnit(3))
        UpdateLabelTime(4, dblSubSeconds(4), intButUnit(4))

        UpdateLabelTime(5, dblSubSeconds(5), intButUnit(5))
        UpdateLabelTime(6, dblSubSeconds(6), intButUnit(6))
        UpdateLabelTime(7, dblSubSeconds(7), intButUnit(7))
        UpdateLabelTime(8, dblSubSeconds(8), intButUnit(8))

        'Display all the main buttons (which ones are on and which ones are off)
        Draw_The_Buttons()

        'If button is on update the RM value for that button
        For intButtonNo = 1 To 8
            If intButton_On_Flag(intButtonNo) = 1 Then
                Select Case intButtonNo
                    Case 1
                        ' Button positions form a grid. Buttons 1 to 4 are on the top row at y 89
                        ' and buttons 5 to 8 on the row at y 158, with columns at x 45, 102, 159
                        ' and 216, 57 pixels apart. D_Red below uses the same positions.
                        D_Green(45, 89)
                    Case 2
                        D_Green(102, 89)
                    Case 3
                        D_Green(159, 89)
                    Case 4
                        D_Green(216, 89)
                    Case 5
                        D_Green(45, 158)
                    Case 6
                        D_Green(102, 158)
                    Case 7
                        D_Green(159, 158)
                    Case 8
                        D_Green(216, 158)
                End Select
                ' The loop runs from 1 to 8, so this ends up as the highest-numbered running
                ' button, not the one most recently pressed.
                intLastButtonPressed = intButtonNo
            Else

                Select Case intButtonNo
                    Case 1
                        D_Red(45, 89)
                    Case 2
                        D_Red(102, 89)
                    Case 3
                        D_Red(159, 89)
                    Case 4
                        D_Red(216, 89)
                    Case 5
                        D_Red(45, 158)
                    Case 6
                        D_Red(102, 158)
                    Case 7
                        D_Red(159, 158)
                    Case 8
                        D_Red(216, 158)
                End Select

            End If

        Next

        'Display the Main Screen
        Display_Main()

        'Set the Old Date
        datTimeBefore = DateAndTime.DateAdd(DateInterval.Second, dblSecondsDifference, datTimeBefore)


    End Sub

    Private Sub Display_TotalSeconds(ByVal strString As String)
        objDisplay_MainObject.DrawString(strString, GeneralFontBold11, BlackBrush, 78, 51)

    End Sub

    Private Sub Display_PercentBillable(ByVal strString As String)
        objDisplay_MainObject.DrawString(strString, GeneralFont7, BlackBrush, 18, 40)
    End Sub

    Private Sub Display_BillableSeconds(ByVal strString As String)
        ' The text is stored as well as drawn, so the last value shown can be read again later.
        lblBillableSeconds = strString

        objDisplay_MainObject.DrawString(strString, GeneralFont7, BlackBrush, 9, 68)
    End Sub

    Private Sub Display_PercentNONBillable(ByVal strString As String)
        objDisplay_MainObject.DrawString(strString, GeneralFont7, BlackBrush, 191, 40)
    End Sub

    Private Sub Display_NONBillableSeconds(ByVal strString As String)
        objDisplay_MainObject.DrawString(strString, GeneralFont7, BlackBrush, 184, 68)
    End Sub

    Private Sub Display_Earned(ByVal strString As String)
        lblEarned = strString

        objDisplay_MainObject.DrawString(strString, GeneralFont7, BlackBrush, 108, 68)
    End Sub

    Private Sub SetupOverviewLabels()

        'Overview label for 1st button 
        'Shows three bits of information
        'The Buttons Name
        'The time spent on this button in TODAY / WEEK / MONTH
        'The amount earned button in TODAY / WEEK MONTH
        strTemp2 = ButtonName(1)
        ' A task's line is drawn only when its name box is not blank. Each name is drawn twice:
        ' once in the single column at y 34 to 132 (14 pixels apart), and once in the two-column
        ' block below, tasks 1 to 4 at x 11 and tasks 5 to 8 at x 124.
        If RTrim(Me.txt1.Text) <> "" Then
            'Only display if not empty
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 34)
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 147)
        End If

        strTemp2 = ButtonName(2)
        If RTrim(Me.txt2.Text) <> "" Then
            'Only display if not empty
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 48)
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 159)
        End If

        strTemp2 = ButtonName(3)
        If RTrim(Me.txt3.Text) <> "" Then
            'Only display if not empty
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 62)
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 171)
        End If

        strTemp2 = ButtonName(4)
        If RTrim(Me.txt4.Text) <> "" Then
            'Only display if not empty
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 76)
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 183)
        End If

        strTemp2 = ButtonName(5)
        If RTrim(Me.txt5.Text) <> "" Then
            'Only display if not empty
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 90)
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 124, 147)
        End If

        strTemp2 = ButtonName(6)
        If RTrim(Me.txt6.Text) <> "" Then
            'Only display if not empty
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 104)
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 124, 159)
        End If

        strTemp2 = ButtonName(7)
        If RTrim(Me.txt7.Text) <> "" Then
            'Only display if not empty
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 118)
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 124, 171)
        End If

        strTemp2 = ButtonName(8)
        If RTrim(Me.txt8.Text) <> "" Then
            'Only display if not empty
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 11, 132)
            objDisplay_Over1Object.DrawString(strTemp2, GeneralFont7, BlackBrush, 124, 183)
        End If

        ' This is called after the labels are drawn, so the values for the period are added to the
        ' same drawing surface.
        GetValuesForPeriod()

    End Sub

    Private Sub picToolbar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picToolbar.MouseDown
        ' All the toolbar strips share one handler, and only the X position is passed, so the
        ' button is picked by horizontal position alone.
        Toolbar_Clicked(e.X)
    End Sub
    Private Sub picToolbar2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picToolbar2.MouseDown
        Toolbar_Clicked(e.X)
    End Sub

    Private Sub timToolbar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timToolbar.Tick
        ' This timer fires only once. It restores the normal toolbar image and then turns itself
        ' off.
        Toolbar_cls()
        Display_Toolbar()
        'Reset the tool bar brighter
        Me.timToolbar.Enabled = False
    End Sub

    Private Sub picToolbar3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picToolbar3.MouseDown
        Toolbar_Clicked(e.X)
    End Sub

    Private Sub Chart_CLS()
        ' Drawing the stored background bitmap over the chart clears it before a new chart is
        ' drawn.
        objDisplay_ChartObject.DrawImage(PERSISTENT_BITMAP_Chart, 0, 0)
    End Sub

    Private Sub Display_Chart()
        picChart.Image = objDisplayBitmap_ChartObject
    End Sub
    Private Sub Chart2_CLS()
        objDisplay_Chart2Object.DrawImage(PERSISTENT_BITMAP_Chart2, 0, 0)
    End Sub

    Private Sub Display_Chart2()
        picChart2.Image = objDisplayBitmap_Chart2Object
    End Sub
    Private Sub Chart3_CLS()
        objDisplay_Chart3Object.DrawImage(PERSISTENT_BITMAP_Chart3, 0, 0)
    End Sub

    Private Sub Display_Chart3()
        picChart3.Image = objDisplayBitmap_Chart3Object
    End Sub

    ''' <summary>
    ''' Draw_Pie_Chart and Draw_Pie_Chart2 share PiePV, dPSF, dblOTotal and the colour fields. Each
    ''' one resets them before use, so they must not run at the same time.
    ''' </summary>
    Public Sub Draw_Pie_Chart()
        '*****************************************************
        'Pie Chart
        '*****************************************************

        'Initialise pie chart    
        'Pie Chart Y Pos
        iPCY = 71
        iPCY2 = iPCY + 10

        'Pie Chart X Radius
        iPRY = 50
        'Pie Chart X Pos
        iPCX = 120
        'Pie Chart  Radius
        iPRX = 115


        intPieX = iPCX
        intPieY = iPCY


        'Pie Starting Angle
        dPSF = 0

        'Just get rid of the last drawing
        Chart_CLS()

        dPT = 0
        dblThisCatTotal = 0
        i9 = 0
        intB = 0
        dblOTotal = 0

        'Pass the values
        PiePV(0, 0) = Me.txt1.Text
        PiePV(0, 1) = dblSubSeconds(1).ToString()
        PiePV(1, 0) = Me.txt2.Text
        PiePV(1, 1) = dblSubSeconds(2).ToString()
        PiePV(2, 0) = Me.txt3.Text
        PiePV(2, 1) = dblSubSeconds(3).ToString()
        PiePV(3, 0) = Me.txt4.Text
        PiePV(3, 1) = dblSubSeconds(4).ToString()
        PiePV(4, 0) = Me.txt5.Text
        PiePV(4, 1) = dblSubSeconds(5).ToString()
        PiePV(5, 0) = Me.txt6.Text
        PiePV(5, 1) = dblSubSeconds(6).ToString()
        PiePV(6, 0) = Me.txt7.Text
        PiePV(6, 1) = dblSubSeconds(7).ToString()
        PiePV(7, 0) = Me.txt8.Text
        PiePV(7, 1) = dblSubSeconds(8).ToString()
        Dim nDataTotal As Boolean = True
        'Add up the total
        For intD = 0 To 7
            ' Only positive times count toward the total. If all eight are zero, nDataTotal stays
            ' True and the empty-chart message is drawn over the slices.
            If CDbl(PiePV(intD, 1)) > 0 Then
                dblOTotal = dblOTotal + CDbl(PiePV(intD, 1))
                nDataTotal = False
            End If
        Next intD


        For intD = 0 To 7
            If CDbl(PiePV(intD, 1)) >= 0 Then
                If dblOTotal = 0 Then
                    PiePV(intD, 2) = CStr(0)
                Else
                    ' Percentages are cut off, not rounded, to two decimals. For example, 1 second
                    ' out of 3 gives Int(3333.33) / 100 = 33.33. The slices can therefore add up
                    ' to slightly less than 100 percent, leaving a thin gap before 360 degrees.
                    PiePV(intD, 2) = (Int(CDbl(PiePV(intD, 1)) * 10000 / dblOTotal) / 100).ToString()
                End If

            Else
                'Just display the text from above
                PiePV(intD, 2) = PiePV(intD, 1)
            End If
        Next intD
        i4 = 1

        iPRP = 1

        For intD = 0 To 7

            ' Get_Pie_Slice_Color sets colM and the RGB_RED, RGB_GREEN and RGB_BLUE fields.
            ' Draw_Pie_Slice reads those fields to shade the rim, so the colour must be chosen
            ' before each slice is drawn.
            Get_Pie_Slice_Color(i4)
            VariableBrush.Color = colM
            Draw_Sub_PercentageExpense(PiePV(intD, 0), intD)
            ' All eight tasks are passed in, including ones with no time, and each slice starts at
            ' the angle where the previous one ended.
            Draw_Pie_Slice(CDbl(PiePV(intD, 2)))
            i4 = i4 + 1
        Next
        If nDataTotal Then
            Draw_Pie_NothingToDisplay()
        End If

        Display_Chart()
    End Sub

    ''' <summary>
    ''' Slices 23 to 30 repeat the colours of 1 to 8. For any other number, colM and the RGB fields
    ''' keep their values from the last call.
    ''' </summary>
    Public Sub Get_Pie_Slice_Color(ByVal intSlice As Int32)
        '*********************************************************
        'Get the pie slice color
        'Input   = A slice number
        'Output  = A Color
        '*********************************************************

        Select Case intSlice
            'First 8 Primary Colors
            Case 1, 23 : RGB_RED = 255 : RGB_GREEN = 0 : RGB_BLUE = 0 : colM = System.Drawing.Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 2, 24 : RGB_RED = 255 : RGB_GREEN = 130 : RGB_BLUE = 0 : colM = System.Drawing.Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 3, 25 : RGB_RED = 255 : RGB_GREEN = 255 : RGB_BLUE = 0 : colM = System.Drawing.Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 4, 26 : RGB_RED = 0 : RGB_GREEN = 227 : RGB_BLUE = 0 : colM = System.Drawing.Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 5, 27 : RGB_RED = 0 : RGB_GREEN = 162 : RGB_BLUE = 0 : colM = System.Drawing.Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 6, 28 : RGB_RED = 173 : RGB_GREEN = 166 : RGB_BLUE = 0 : colM = System.Drawing.Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 7, 29 : RGB_RED = 231 : RGB_GREEN = 227 : RGB_BLUE = 148 : colM = System.Drawing.Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)
            Case 8, 30 : RGB_RED = 82 : RGB_GREEN = 105 : RGB_BLUE = 148 : colM = System.Drawing.Color.FromArgb(RGB_RED, RGB_GREEN, RGB_BLUE)

        End Select
    End Sub

    Public Sub Draw_Pie_Slice(ByVal dPiePerc As Double)
        '***************************************************************
        'Draw a slice of the pie chart
        'Inputs   = A Percentage, starting slice angle
        '           System variables for color
        '           System variables for pie slice position
        'Outputs  = None
        '***************************************************************

        PreviousChartX2 = iPCX
        ' Starting from the centre makes the first triangle of a slice flat. Each later triangle
        ' reaches back to the edge point from the previous step.
        PreviousChartY2 = iPCY


        ' The angle is in degrees, and each percent is 3.6 degrees: 25 percent covers 0 to 90. The
        ' loop steps one degree at a time. When the start and end are equal, the loop still runs
        ' once.
        For dblTemp = dPSF To dPSF + (dPiePerc * 3.6) Step 1
            'Repeat for all points until END of slice angle
            'Convert the angle to radians from the angle in degrees
            ChartRadAngle = RADConv * dblTemp

            'Get the SIN and the COS of this angle
            ChartSinResult = Sin(ChartRadAngle)
            ChartCosResult = Cos(ChartRadAngle)
            ThisChartX1 = iPCX : ThisChartY1 = iPCY
            ' The edge is an ellipse, 115 wide (iPRX, with Cos) and 50 high (iPRY, with Sin),
            ' which gives the flattened 3D look. The extra 0.03 radians (about 1.7 degrees) and
            ' the 0.19 on the radius make each one-degree triangle overlap the next, so no gaps
            ' appear between steps.
            ThisChartX2 = CInt(iPCX + ((iPRX + 0.19) * Cos(ChartRadAngle + 0.03)))
            ThisChartY2 = CInt(iPCY + ((iPRY + 0.19) * Sin(ChartRadAngle + 0.03)))

            'Fill in the Polygon with the lines from the previous X and Y to the NEXT
            'X and Y points (until ALL points used)
            ChartSlicePoints(0) = New Point(ThisChartX1, ThisChartY1)
            ChartSlicePoints(1) = New Point(ThisChartX2, ThisChartY2)
            ChartSlicePoints(2) = New Point(PreviousChartX2, PreviousChartY2)
            VariableBrush.Color = colM
            objDisplay_ChartObject.FillPolygon(VariableBrush, ChartSlicePoints)


            'Store the previous values for the end of the slice
            PreviousChartX2 = CInt(iPCX + ((iPRX + 0.19) * ChartCosResult))
            PreviousChartY2 = CInt(iPCY + ((iPRY + 0.19) * ChartSinResult))

            'Put the side bit of the pie chart in (Double depth)
            If dblTemp >= 2 And dblTemp <= 178 Then
                ' Sin is positive from 0 to 180 degrees, which is the lower, front half of the
                ' ellipse on screen. Only that half gets the 16-pixel-deep side, and the ends from
                ' 0 to 2 and 178 to 180 degrees are left out.
                RGB_R = RGB_RED
                RGB_G = RGB_GREEN
                RGB_B = RGB_BLUE

                For intCounterA = 0 To 2

                    ' Each of the three passes makes the colour 11 darker per channel and moves
                    ' the strip down one pixel. For example, red goes 255, 244, 233, 222. Channels
                    ' below 11 are left as they are.
                    If RGB_R >= 11 Then RGB_R = RGB_R - 11
                    If RGB_G >= 11 Then RGB_G = RGB_G - 11
                    If RGB_B >= 11 Then RGB_B = RGB_B - 11


                    VariableBrush.Color = Color.FromArgb(RGB_R, RGB_G, RGB_B)

                    objDisplay_ChartObject.FillRectangle(VariableBrush, CInt(iPCX + (iPRX * ChartCosResult)) - 1, CInt(iPCY + (iPRY * ChartSinResult) + intCounterA), 2, 16)
                Next intCounterA

            End If
        Next dblTemp

        'Change the starting angle for the next slice
        dPSF = dPSF + (dPiePerc * 3.6)

    End Sub
    Private Sub picToolbar4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picToolbar4.MouseDown
        Toolbar_Clicked(e.X)
    End Sub

    Private Sub Draw_Pie_Chart2()
        '*****************************************************
        'Pie Chart2 for billable versus nonbillable
        '*****************************************************

        'Initialise pie chart    
        'Pie Chart Y Pos
        iPCY = 71
        iPCY2 = iPCY + 10

        'Pie Chart X Radius
        iPRY = 50
        'Pie Chart X Pos
        iPCX = 120
        'Pie Chart  Radius
        iPRX = 115


        intPieX = iPCX
        intPieY = iPCY


        'Pie Starting Angle
        dPSF = 0

        'Just get rid of the last drawing
        Chart2_CLS()

        dPT = 0
        dblThisCatTotal = 0
        i9 = 0
        intB = 0
        dblOTotal = 0

        'Pass the values
        PiePV(0, 0) = "Billable Time"
        PiePV(0, 1) = dblBillableSeconds.ToString()

        PiePV(1, 0) = "Non Billable Time"
        PiePV(1, 1) = dblNonBillableSeconds.ToString()


        Dim nDataTotal As Boolean = True
        'Add up the total
        For intD = 0 To 1
            If CDbl(PiePV(intD, 1)) > 0 Then
                dblOTotal = dblOTotal + CDbl(PiePV(intD, 1))
                nDataTotal = False
            End If
        Next intD


        For intD = 0 To 1
            If CDbl(PiePV(intD, 1)) >= 0 Then
                If dblOTotal = 0 Then
                    PiePV(intD, 2) = CStr(0)
                Else
                    PiePV(intD, 2) = (Int(CDbl(PiePV(intD, 1)) * 10000 / dblOTotal) / 100).ToString()
                End If

            Else
                'Just display the text from above
                PiePV(intD, 2) = PiePV(intD, 1)
            End If
        Next intD
        i4 = 1

        iPRP = 1
        ' Unlike Draw_Pie_Chart, an empty slice is skipped here. Billable time always uses colour
        ' 4 (green) and non-billable time colour 1 (red).
        If CDbl(PiePV(0, 2)) > 0 Then
            Get_Pie_Slice_Color(4)
            VariableBrush.Color = colM
            Draw_Sub_PercentageExpense2(PiePV(0, 0), 0, 0)
            Draw_Pie_Slice2(CDbl(PiePV(0, 2)))
            i4 = i4 + 1
        End If
        If CDbl(PiePV(1, 2)) > 0 Then
            Get_Pie_Slice_Color(1)
            VariableBrush.Color = colM
            Draw_Sub_PercentageExpense2(PiePV(1, 0), 1, 1)
            Draw_Pie_Slice2(CDbl(PiePV(1, 2)))
            i4 = i4 + 1
        End If


        If nDataTotal Then
            Draw_Pie_NothingToDisplay2()
        End If

        Display_Chart2()

    End Sub

    ''' <summary>
    ''' This repeats the geometry of Draw_Pie_Slice but draws on the second chart, so any change to
    ''' the slice shape has to be made in both places.
    ''' </summary>
    Public Sub Draw_Pie_Slice2(ByVal dPiePerc As Double)
        '***************************************************************
        'Draw a slice of the pie chart
        'Inputs   = A Percentage, starting slice angle
        '           System variables for color
        '           System variables for pie slice position
        'Outputs  = None
        '***************************************************************

        PreviousChartX2 = iPCX
        PreviousChartY2 = iPCY


        For dblTemp = dPSF To dPSF + (dPiePerc * 3.6) Step 1
            'Repeat for all points until END of slice angle
            'Convert the angle to radians from the angle in degrees
            ChartRadAngle = RADConv * dblTemp

            'Get the SIN and the COS of this angle
            ChartSinResult = Sin(ChartRadAngle)
            ChartCosResult = Cos(ChartRadAngle)
            ThisChartX1 = iPCX : ThisChartY1 = iPCY
            ThisChartX2 = CInt(iPCX + ((iPRX + 0.19) * Cos(ChartRadAngle + 0.03)))
            ThisChartY2 = CInt(iPCY + ((iPRY + 0.19) * Sin(ChartRadAngle + 0.03)))

            'Fill in the Polygon with the lines from the previous X and Y to the NEXT
            'X and Y points (until ALL points used)
            ChartSlicePoints(0) = New Point(ThisChartX1, ThisChartY1)
            ChartSlicePoints(1) = New Point(ThisChartX2, ThisChartY2)
            ChartSlicePoints(2) = New Point(PreviousChartX2, PreviousChartY2)
            VariableBrush.Color = colM
            objDisplay_Chart2Object.FillPolygon(VariableBrush, ChartSlicePoints)


            'Store the previous values for the end of the slice
            PreviousChartX2 = CInt(iPCX + ((iPRX + 0.19) * ChartCosResult))
            PreviousChartY2 = CInt(iPCY + ((iPRY + 0.19) * ChartSinResult))

            'Put the side bit of the pie chart in (Double depth)
            If dblTemp >= 2 And dblTemp <= 178 Then
                RGB_R = RGB_RED
                RGB_G = RGB_GREEN
                RGB_B = RGB_BLUE

                For intCounterA = 0 To 2

                    If RGB_R >= 11 Then RGB_R = RGB_R - 11
                    If RGB_G >= 11 Then RGB_G = RGB_G - 11
                    If RGB_B >= 11 Then RGB_B = RGB_B - 11


                    VariableBrush.Color = Color.FromArgb(RGB_R, RGB_G, RGB_B)

                    objDisplay_Chart2Object.FillRectangle(VariableBrush, CInt(iPCX + (iPRX * ChartCosResult)) - 1, CInt(iPCY + (iPRY * ChartSinResult) + intCounterA), 2, 16)
                Next intCounterA

            End If
        Next dblTemp

        'Change the starting angle for the next slice
        dPSF = dPSF + (dPiePerc * 3.6)

    End Sub

End Class
