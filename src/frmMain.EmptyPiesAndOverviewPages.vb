Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    'declare form globals here
#Region "Form Globals"

#Region "Control Globals"


#End Region


#Region "Module Globals"

#End Region

#Region "Overview Period Dates"
    REM these are used by the Period2 buttons :: drawn as Extended Stats page 2

    REM these are used by the Period3 buttons :: drawn as Extended Stats page 2
#End Region


#Region "Used to draw the Pie Chart"
    REM ### Region contains areas that are used to draw the Pie Chart ###

#End Region

#Region "Declarations from Module 01 Globals"
    REM declarations from module 1 globals

#End Region

#Region "Display Surfaces"
#End Region


#End Region
#End Region


#Region "Methods"
#Region "ExtendedStats Pie Charting"

#Region "Draw_Pie_NothingToDisplay"
    ''' <summary>
    ''' Fills the whole ellipse centred at iPCX, iPCY with radii iPRX, iPRY in light grey on the
    ''' first chart surface. It sweeps 0 to 360 in whole degrees using the shared chart fields, so
    ''' the ellipse values, ChartSlicePoints and the surface must be set first.
    ''' </summary>
    Private Sub Draw_Pie_NothingToDisplay()
        REM to avoid these unpopulated cases

        Dim TotalAmmount1 As Double = 100

        ' The previous rim point starts at the centre, so the first triangle collapses to a line;
        ' from the second pass on it holds the rim point computed at the end of the pass before.
        PreviousChartX2 = iPCX
        PreviousChartY2 = iPCY

        For dblTemp = 0 To 360  ' Stage where we do the processing

            ChartRadAngle = RADConv * dblTemp
            ChartSinResult = Math.Sin(ChartRadAngle)
            ChartCosResult = Math.Cos(ChartRadAngle)

            ThisChartX1 = iPCX
            ThisChartY1 = iPCY
            ' The rim point leads the angle by 0.03 rad while the previous point trails by one
            ' degree, so each triangle overlaps its neighbours and no unfilled hairlines show
            ' between the one-degree wedges.
            ThisChartX2 = CInt(iPCX + (iPRX + 0.19) * Math.Cos(ChartRadAngle + 0.03))
            ThisChartY2 = CInt(iPCY + (iPRY + 0.19) * Math.Sin(ChartRadAngle + 0.03))

            ChartSlicePoints(0) = New Point(ThisChartX1, ThisChartY1)
            ChartSlicePoints(1) = New Point(ThisChartX2, ThisChartY2)
            ChartSlicePoints(2) = New Point(PreviousChartX2, PreviousChartY2)

            ' VariableBrush is shared, so when this routine returns its colour is left at the last
            ' shadow shade.
            VariableBrush.Color = Color.FromArgb(230, 230, 230)                     'this will get the brush color to the right setting.

            objDisplay_ChartObject.FillPolygon(VariableBrush, ChartSlicePoints)
            REM try to remove the bad border at the top

            PreviousChartX2 = CInt(iPCX + (iPRX + 0.19) * ChartCosResult)
            PreviousChartY2 = CInt(iPCY + (iPRY + 0.19) * ChartSinResult)

            REM draw internal shadows between each sector
            If dblTemp >= 2 And dblTemp <= 178 Then

                REM Set RGB values to actual display values so we can mangle them
                RGB_R = 230
                RGB_G = 230
                RGB_B = 230

                REM loop for each line
                For intCounterA = 0 To 2
                    REM avoid going below zero during loop
                    If RGB_R >= 8 Then RGB_R = RGB_R - 8
                    ' Starting from 230, the three passes give 222, 214 and 206, so the zero guard
                    ' never takes effect with these starting values.
                    If RGB_G >= 8 Then RGB_G = RGB_G - 8
                    If RGB_B >= 8 Then RGB_B = RGB_B - 8

                    VariableBrush.Color = Color.FromArgb(RGB_R, RGB_G, RGB_B)               'this will get the brush color to the right setting.
                    ' Each shadow is 2 px wide and centred on the rim point by the -1; the three
                    ' passes step 1 px lower and 8 shades darker.
                    objDisplay_ChartObject.FillRectangle(VariableBrush, CInt(iPCX + (iPRX * ChartCosResult)) - 1, CInt(iPCY + (iPRY * ChartSinResult) + intCounterA), 2, 16)

                Next intCounterA
            End If
        Next
        ' A full 100 percent share at 3.6 degrees per percent adds 360 to dPSF; this routine never
        ' resets it.
        dPSF = dPSF + (TotalAmmount1 * 3.6)

    End Sub
#End Region
#Region "Draw_Pie_NothingToDisplay2"
    ''' <summary>
    ''' Same as Draw_Pie_NothingToDisplay but draws on the second chart surface; keep all three
    ''' copies in step.
    ''' </summary>
    Private Sub Draw_Pie_NothingToDisplay2()
        REM to avoid these unpopulated cases

        Dim TotalAmmount1 As Double = 100

        PreviousChartX2 = iPCX
        PreviousChartY2 = iPCY

        For dblTemp = 0 To 360  ' Stage where we do the processing

            ChartRadAngle = RADConv * dblTemp
            ChartSinResult = Math.Sin(ChartRadAngle)
            ChartCosResult = Math.Cos(ChartRadAngle)

            ThisChartX1 = iPCX
            ThisChartY1 = iPCY
            ThisChartX2 = CInt(iPCX + (iPRX + 0.19) * Math.Cos(ChartRadAngle + 0.03))
            ThisChartY2 = CInt(iPCY + (iPRY + 0.19) * Math.Sin(ChartRadAngle + 0.03))

            ChartSlicePoints(0) = New Point(ThisChartX1, ThisChartY1)
            ChartSlicePoints(1) = New Point(ThisChartX2, ThisChartY2)
            ChartSlicePoints(2) = New Point(PreviousChartX2, PreviousChartY2)

            VariableBrush.Color = Color.FromArgb(230, 230, 230)                     'this will get the brush color to the right setting.

            objDisplay_Chart2Object.FillPolygon(VariableBrush, ChartSlicePoints)
            REM try to remove the bad border at the top

            PreviousChartX2 = CInt(iPCX + (iPRX + 0.19) * ChartCosResult)
            PreviousChartY2 = CInt(iPCY + (iPRY + 0.19) * ChartSinResult)

            REM draw internal shadows between each sector
            If dblTemp >= 2 And dblTemp <= 178 Then

                REM Set RGB values to actual display values so we can mangle them
                RGB_R = 230
                RGB_G = 230
                RGB_B = 230

                REM loop for each line
                For intCounterA = 0 To 2
                    REM avoid going below zero during loop
                    If RGB_R >= 8 Then RGB_R = RGB_R - 8
                    If RGB_G >= 8 Then RGB_G = RGB_G - 8
                    If RGB_B >= 8 Then RGB_B = RGB_B - 8

                    VariableBrush.Color = Color.FromArgb(RGB_R, RGB_G, RGB_B)               'this will get the brush color to the right setting.
                    objDisplay_Chart2Object.FillRectangle(VariableBrush, CInt(iPCX + (iPRX * ChartCosResult)) - 1, CInt(iPCY + (iPRY * ChartSinResult) + intCounterA), 2, 16)

                Next intCounterA
            End If
        Next
        dPSF = dPSF + (TotalAmmount1 * 3.6)

    End Sub
#End Region
#Region "Draw_Pie_NothingToDisplay3"
    ''' <summary>
    ''' Same as Draw_Pie_NothingToDisplay but draws on the third chart surface; keep all three
    ''' copies in step.
    ''' </summary>
    Private Sub Draw_Pie_NothingToDisplay3()
        REM to avoid these unpopulated cases

        Dim TotalAmmount1 As Double = 100

        PreviousChartX2 = iPCX
        PreviousChartY2 = iPCY

        For dblTemp = 0 To 360  ' Stage where we do the processing

            ChartRadAngle = RADConv * dblTemp
            ChartSinResult = Math.Sin(ChartRadAngle)
            ChartCosResult = Math.Cos(ChartRadAngle)

            ThisChartX1 = iPCX
            ThisChartY1 = iPCY
            ThisChartX2 = CInt(iPCX + (iPRX + 0.19) * Math.Cos(ChartRadAngle + 0.03))
            ThisChartY2 = CInt(iPCY + (iPRY + 0.19) * Math.Sin(ChartRadAngle + 0.03))

            ChartSlicePoints(0) = New Point(ThisChartX1, ThisChartY1)
            ChartSlicePoints(1) = New Point(ThisChartX2, ThisChartY2)
            ChartSlicePoints(2) = New Point(PreviousChartX2, PreviousChartY2)

            VariableBrush.Color = Color.FromArgb(230, 230, 230)                     'this will get the brush color to the right setting.

            objDisplay_Chart3Object.FillPolygon(VariableBrush, ChartSlicePoints)
            REM try to remove the bad border at the top

            PreviousChartX2 = CInt(iPCX + (iPRX + 0.19) * ChartCosResult)
            PreviousChartY2 = CInt(iPCY + (iPRY + 0.19) * ChartSinResult)

            REM draw internal shadows between each sector
            If dblTemp >= 2 And dblTemp <= 178 Then

                REM Set RGB values to actual display values so we can mangle them
                RGB_R = 230
                RGB_G = 230
                RGB_B = 230

                REM loop for each line
                For intCounterA = 0 To 2
                    REM avoid going below zero during loop
                    If RGB_R >= 8 Then RGB_R = RGB_R - 8
                    If RGB_G >= 8 Then RGB_G = RGB_G - 8
                    If RGB_B >= 8 Then RGB_B = RGB_B - 8

                    VariableBrush.Color = Color.FromArgb(RGB_R, RGB_G, RGB_B)               'this will get the brush color to the right setting.
                    objDisplay_Chart3Object.FillRectangle(VariableBrush, CInt(iPCX + (iPRX * ChartCosResult)) - 1, CInt(iPCY + (iPRY * ChartSinResult) + intCounterA), 2, 16)

                Next intCounterA
            End If
        Next
        dPSF = dPSF + (TotalAmmount1 * 3.6)

    End Sub
#End Region
#End Region

#Region "Highlight the Button Pressed"
    ''' <summary>
    ''' The parameter hides the intBut field inside this method. Buttons sit in two rows of four, 57
    ''' px apart across and 69 px apart down.
    ''' </summary>
    Private Sub HighlightButtonPressed(ByVal intBut As Integer)
        REM process call to the extended data informatory sub
        REM Change the X/Y Values to our nominated values

        Dim iChartButTL_X, iChartButTL_Y As Integer

        Select Case intBut
            Case 1
                iChartButTL_X = 7
                iChartButTL_Y = 89
            Case 2
                iChartButTL_X = 64
                iChartButTL_Y = 89
            Case 3
                iChartButTL_X = 121
                iChartButTL_Y = 89
            Case 4
                iChartButTL_X = 178
                iChartButTL_Y = 89
            Case 5
                iChartButTL_X = 7
                iChartButTL_Y = 158
            Case 6
                iChartButTL_X = 64
                iChartButTL_Y = 158
            Case 7
                iChartButTL_X = 121
                iChartButTL_Y = 158
            Case 8
                iChartButTL_X = 178
                iChartButTL_Y = 158
            ' Any other value leaves both corners at 0, so the outline is drawn at the surface
            ' origin.
            Case Else
        End Select

        REM Draw box round the selected button
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X, iChartButTL_Y + 1, iChartButTL_X, iChartButTL_Y + 45)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X, iChartButTL_Y + 1, iChartButTL_X + 1, iChartButTL_Y + 1)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 1, iChartButTL_Y, iChartButTL_X + 34, iChartButTL_Y)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 34, iChartButTL_Y + 1, iChartButTL_X + 35, iChartButTL_Y + 1)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 35, iChartButTL_Y + 1, iChartButTL_X + 35, iChartButTL_Y + 14)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 36, iChartButTL_Y + 14, iChartButTL_X + 36, iChartButTL_Y + 16)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 37, iChartButTL_Y + 16, iChartButTL_X + 37, iChartButTL_Y + 17)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 37, iChartButTL_Y + 17, iChartButTL_X + 39, iChartButTL_Y + 17)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 39, iChartButTL_Y + 18, iChartButTL_X + 52, iChartButTL_Y + 18)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 52, iChartButTL_Y + 19, iChartButTL_X + 53, iChartButTL_Y + 19)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 53, iChartButTL_Y + 19, iChartButTL_X + 53, iChartButTL_Y + 45)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 52, iChartButTL_Y + 45, iChartButTL_X + 52, iChartButTL_Y + 46)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 1, iChartButTL_Y + 46, iChartButTL_X + 52, iChartButTL_Y + 46)
        objDisplay_MainObject.DrawLine(YellowPen, iChartButTL_X + 1, iChartButTL_Y + 45, iChartButTL_X, iChartButTL_Y + 45)
        REM redraw main screen
        Display_Main()
        ' Refresh makes picMain repaint now rather than waiting for the next paint message.
        picMain.Refresh()

    End Sub
#End Region

#Region "Create_Overview2"

    Private Sub Create_Overview2()
        REM This routine sets up the overview screeen
        REM this is the second class screen
        REM graph startdate will be today
        REM graph enddate will be tomorrow 

        REM following code executes if this routine is called NOT via radio button.


        If Not flgOverideOverviewDate Then
            REM this code executes if this routine is NOT called from
            REM a radio button click.  If this is the case then variables are
            REM no longer 'reset' but remember what time period to load
            REM overview 2 for.  Eg. the 
            REM datStartToday and datStartTomorrow variables will remain initialised with
            REM today and tomorrows date until the user selects a new period.

            datStartToday = DateValue(Now)
            ' DateValue drops the time of day, so at 3:45 PM the range runs from midnight today to
            ' midnight tomorrow.
            datStartTomorrow = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, datStartToday)
        End If
        ' The refresh timer is paused so a tick cannot draw while the page is half rebuilt. No
        ' Try/Finally surrounds these calls, so an exception leaves the timer off.
        Timer1.Enabled = False
        picOver2_CLS()  'blank out picture
        ' This also fills the period text boxes through GetValuesForPeriod2, so it must follow the
        ' clear.
        SetupOverviewLabels2()  'redraw all labels,textboxes and textbox labels to picture in graphics form.
        DrawOverviewBoxes2()
        Display_Over2()     'display the screen data
        Timer1.Enabled = True

    End Sub
#End Region

#Region "Create_Overview3"

    Private Sub Create_Overview3()
        REM This routine sets up the overview screen
        REM this could be the third class screen
        REM graph startdate will be the start of this month
        REM graph enddate will be the start of next month

        REM following code executes if this routine is called NOT via radio button.

        If Not flgOverideOverviewDate Then
            REM this code executes if this routine is NOT called from
            REM a radio button click.  If this is the case then variables are
            REM no longer 'reset' but remember what time period to load
            REM overview 3 for.  Eg. if This Month is selected by the user then the 
            REM datStartThisMonth and datStartNextMonth variables will remain initialised with
            REM this months Starting Date and then next months Starting Date.
            REM This routine will continue to utilise these two variables for EVERY month until
            REM the user selects a different Time Period, since one of the Radio button click events
            REM will reset variables.


            datStartThisMonth = DateValue(FormatDateTime(DateSerial(Year(Now), Month(Now), 1), DateFormat.ShortDate))
            ' DateSerial with day 1 gives the first of the current month, and DateAdd carries
            ' December into January of the following year.
            datStartNextMonth = DateAdd(Microsoft.VisualBasic.DateInterval.Month, 1, datStartThisMonth)

        End If
        ' Paused for the same reason as on page 2. An exception here also leaves the timer off.
        Timer1.Enabled = False
        picOver3_CLS()  'blank out picture
        SetupOverviewLabels3()  'redraw all labels,textboxes and textbox labels to picture in graphics form.
        DrawOverviewBoxes3()
        Display_Over3()     'display the screen data
        Timer1.Enabled = True


    End Sub
#End Region

#Region "Setup Labels on Various Overview Pages"
    ''' <summary>
    ''' Each of the eight code fields is drawn twice, once in a list and once in a legend, and only
    ''' when its text box is not blank after RTrim. A box holding only spaces counts as blank.
    ''' </summary>
    Private Sub SetupOverviewLabels2()

        REM for overview page 2

        REM Let's see if we have a textbox value...if we do we can set a label to read
        REM the contents of the same as contained in the Field Captions 

        REM CodeField 1
        strTemp2 = ButtonName(1)
        If RTrim(txt1.Text) <> "" Then
            ' List rows fall at y = 34 + 14 per field, so field 8 sits at 132. Legend rows fall at
            ' y = 147 + 12 per field within a column.
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 34)
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 147)
        End If

        REM Codefield 2
        strTemp2 = ButtonName(2)
        If RTrim(txt2.Text) <> "" Then
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 48)
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 159)
        End If


        REM Codefield 3
        strTemp2 = ButtonName(3)
        If RTrim(txt3.Text) <> "" Then
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 62)
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 171)
        End If

        REM CodeField 4
        strTemp2 = ButtonName(4)
        If RTrim(txt4.Text) <> "" Then
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 76)
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 183)
        End If


        REM CodeField 5
        strTemp2 = ButtonName(5)
        If RTrim(txt5.Text) <> "" Then
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 90)
            ' Fields 5 to 8 form the second legend column at x = 124, on the same rows as fields 1
            ' to 4.
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 124, 147)
        End If

        REM CodeField 6
        strTemp2 = ButtonName(6)
        If RTrim(txt6.Text) <> "" Then
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 104)
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 124, 159)
        End If

        REM CodeField 7
        strTemp2 = ButtonName(7)
        If RTrim(txt7.Text) <> "" Then
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 118)
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 124, 171)
        End If

        REM CodeField 8
        strTemp2 = ButtonName(8)
        If RTrim(txt8.Text) <> "" Then
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 132)
            objDisplay_Over2Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 124, 183)
        End If

        REM overview page 2
        REM this proc calls the routine to populate the page 2 period text boxes
        REM this is a concious decision to put this here because if we need
        REM to display anything else on the overview 2 panel, we add it here.
        REM since this place is used by BOTH the Create routine and the other
        REM display routines, it makes sense to do it this way
        GetValuesForPeriod2()

    End Sub

    ''' <summary>
    ''' Page 3 draws only the two-column legend, at the same positions as the second copy on page 2.
    ''' </summary>
    Private Sub SetupOverviewLabels3()

        REM for overview page 3

        REM Let's see if we have a textbox value...if we do we can set a label to read
        REM the contents of the same as contained in the Field Captions 

        REM CodeField 1
        strTemp2 = ButtonName(1)
        If RTrim(txt1.Text) <> "" Then
            objDisplay_Over3Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 147)
        End If

        REM Codefield 2
        strTemp2 = ButtonName(2)
        If RTrim(txt2.Text) <> "" Then
            objDisplay_Over3Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 159)
        End If


        REM Codefield 3
        strTemp2 = ButtonName(3)
        If RTrim(txt3.Text) <> "" Then
            objDisplay_Over3Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 171)
        End If

        REM CodeField 4
        strTemp2 = ButtonName(4)
        If RTrim(txt4.Text) <> "" Then
            objDisplay_Over3Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 11, 183)
        End If


        REM CodeField 5
        strTemp2 = ButtonName(5)
        If RTrim(txt5.Text) <> "" Then
            objDisplay_Over3Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 124, 147)
        End If

        REM CodeField 6
        strTemp2 = ButtonName(6)
        If RTrim(txt6.Text) <> "" Then
            objDisplay_Over3Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 124, 159)
        End If

        REM CodeField 7
        strTemp2 = ButtonName(7)
        If RTrim(txt7.Text) <> "" Then
            objDisplay_Over3Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 124, 171)
        End If

        REM CodeField 8
        strTemp2 = ButtonName(8)
        If RTrim(txt8.Text) <> "" Then
            objDisplay_Over3Object.DrawString(strTemp2, GeneralFont7, (BlackBrush), 124, 183)
        End If

        REM overview page 3
        REM this proc calls the routine to populate the page 3 month text boxes
        REM this is a concious decision to put this here because if we need
        REM to display anything else on the overview 3 panel, we add it here.
        REM since this place is used by BOTH the Create routine and the other
        REM display routines, it makes sense to do it this way
        GetValuesForPeriod3()

    End Sub

#End Region
#End Region

End Class
