' Handles the trial/registration check, the register screen and toolbar clicks, a 3D pie-slice
' painter and a bar-and-line graph drawn onto off-screen graphics objects, all through form-level
' fields shared between calls. Graph drawing runs in order: Initialise_Graph_Variables resets
' state and sets the min/max sentinels, Calculate_Graph_Y turns dMinV2P/dMaxV2P into a zero-line
' pixel (iY0I), pixels-per-unit (dVM) and largest magnitude (dBV), and Calculate_And_Draw_Scale
' uses dBV and dVM to pick a power-of-ten unit and draw ticks. Bar spacing and label frequency
' come from iNOM, and Draw_Bar links each bar to the previous one through iLBX/iLBY and
' flgFirstBar. AllOffButRememberWhichOneOnIfAny and IfAnyWasOnThenTurnBackOn form a pair sharing
' intButtonWasOn.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Data.SqlServerCe
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	
	'Chart variables
	
	'Variables
	
	Private Sub HideAllFrames()
		System.GC.Collect()
		' Every chart, graph and bookkeeping frame and the edit-mode bar are hidden together so a
		' caller can then show exactly one screen.
		fraChart.Visible = False
		fraChart2.Visible = False
		fraChart3.Visible = False
		fraGraph.Visible = False
		
		'New Bookkeeping Screens
		fraOverview.Visible = False
		fraReport.Visible = False
		fraEdit.Visible = False
		
		picEditModeDisplayBar.Visible = False
	End Sub
    Private Sub picToolbar5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picToolbar5.MouseDown
		' Only the horizontal position is passed on, so both toolbar images share the same X-based
		' handling and the Y of the click is ignored.
		Toolbar_Clicked(e.X)
	End Sub
    Private Sub picToolbar6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picToolbar6.MouseDown
		Toolbar_Clicked(e.X)
	End Sub
    Private Sub picRegisterScreen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picRegisterScreen.MouseDown
		'If mouse is pressed and the screen is visible...
		If e.X > 82 And e.X < 158 And e.Y > 249 And e.Y < 265 Then
			' Only clicks strictly inside X 83..157, Y 250..264 count; e.g. (100, 255) plays the
			' click and calls RegisterOK, while (100, 270) does nothing.
			PlaySound.ClickItem()
			RegisterOK()
		End If
	End Sub
    Private Sub txtRegistrationCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRegistrationCode.GotFocus
		'If user clicks in textbox and text is default then remove text
		If RTrim(txtRegistrationCode.Text) = "< Please enter Registration code here >" Then
			' RTrim lets the placeholder prompt match even with trailing spaces, so it is cleared
			' on focus while real user input is left alone.
			txtRegistrationCode.Text = ""
		End If
	End Sub

	''' <summary>
	''' Fills one slice starting at the running angle dPSF; dPiePerc is a percentage, so times 3.6
	''' gives degrees (25 gives 90 degrees, stepped one degree at a time). Each step fills a
	''' triangle from the centre to the previous and current rim points, with radius +0.19 and angle
	''' +0.03 rad widening it slightly.
	''' </summary>
	Public Sub Draw_Pie_Slice3(ByVal dPiePerc As Double)
		' The previous rim point starts at the centre, so the first triangle of each slice is
		' degenerate.
		PreviousChartX2 = iPCX
		PreviousChartY2 = iPCY
		'Draws in a slice of pie chart

		For dblTemp = dPSF To dPSF + (dPiePerc * 3.6) Step 1
			ChartRadAngle = RADConv * dblTemp

			ChartSinResult = Math.Sin(ChartRadAngle)
			ChartCosResult = Math.Cos(ChartRadAngle)

			ThisChartX1 = iPCX
			ThisChartY1 = iPCY
			ThisChartX2 = iPCX + (iPRX + 0.19) * Math.Cos(ChartRadAngle + 0.03)
			ThisChartY2 = iPCY + (iPRY + 0.19) * Math.Sin(ChartRadAngle + 0.03)

			ChartSlicePoints(0) = New Point(ThisChartX1, ThisChartY1)
			ChartSlicePoints(1) = New Point(ThisChartX2, ThisChartY2)
			ChartSlicePoints(2) = New Point(PreviousChartX2, PreviousChartY2)

			VariableBrush.Color = colM
			objDisplay_Chart3Object.FillPolygon(VariableBrush, ChartSlicePoints)

			PreviousChartX2 = iPCX + (iPRX + 0.19) * ChartCosResult
			PreviousChartY2 = iPCY + (iPRY + 0.19) * ChartSinResult

			' For angles 2..178, where sine is positive and the rim lies on the lower half, three
			' 2x16 rectangles are drawn under the rim, each darker by 11 per channel; e.g. red 200
			' gives 189, 178, 167. A channel below 11 stops darkening, so none goes negative. The
			' test uses the absolute angle, so slices past 360 degrees get no edge.
			If dblTemp >= 2 And dblTemp <= 178 Then
				RGB_R = RGB_RED
				RGB_G = RGB_GREEN
				RGB_B = RGB_BLUE
				For intCounterA = 0 To 2 Step 1
					If RGB_R >= 11 Then RGB_R = RGB_R - 11
					If RGB_G >= 11 Then RGB_G = RGB_G - 11
					If RGB_B >= 11 Then RGB_B = RGB_B - 11
					VariableBrush.Color = Color.FromArgb(RGB_R, RGB_G, RGB_B)
					objDisplay_Chart3Object.FillRectangle(VariableBrush, CInt(iPCX + iPRX * ChartCosResult) - 1, CInt(iPCY + iPRY * ChartSinResult + intCounterA), 2, 16)
				Next intCounterA
			End If
		Next dblTemp
		' Advancing dPSF makes the next call start where this slice ended; it must be reset before
		' a new chart.
		dPSF = dPSF + (dPiePerc * 3.6)
	End Sub
	
	Private Sub Is_Registered()
		' Every row of owner is read, so if there are several the last row's values win.
		cmd = New SqlCeCommand("SELECT * FROM owner", cn)

		dtr = cmd.ExecuteReader()

		While (dtr.Read())
			strDateInstalled = dtr.Item("DateInstalled")
			strIsRegistered = dtr.Item("IsRegistered")
			strSerialNo = dtr.Item("SerialNo")

		End While

		dtr.Close()

		cmd.Dispose()

		' Registration is a string comparison against "True", or the full-version flag bypasses it
		' entirely.
		If strIsRegistered = "True" Or flgFULL_VERSION_NO_REG_REQUIRED = True Then
			flgBBIsRegistered = True
			MenuItem14.Text = "Registered"
			MenuItem14.Enabled = False
		Else
			'Work out No of days before expiry
			sTemp = DateToSerialization(DateValue(Now))
			' The serialized dates are subtracted and divided by 86400, i.e. treated as seconds
			' and turned into whole days elapsed since install.
			DaysUnreg = ((CDbl(sTemp) - CDbl(strDateInstalled)) / 86400)
			If DaysUnreg > 7 Then DaysUnreg = 7
			' Elapsed days are clamped so over 7 becomes 7, and a negative value (install date in
			' the future) also becomes 7, counting as expired. E.g. 3 days elapsed shows "Register
			' (3/7 days left)" with menus enabled.
			If DaysUnreg < 0 Then DaysUnreg = 7
			If DaysUnreg = 7 Then
				flgDisableBBAsTrialExpired = True
				MenuItem11.Enabled = False
				MenuItem1.Enabled = False
				MenuItem3.Enabled = False
			End If

			MenuItem14.Text = "Register (" & DaysUnreg & "/7 days left)"
		End If
	End Sub
	
	Private Sub AllOffButRememberWhichOneOnIfAny()
		'Temporarily turns button off in case changes are made that impact on the button
		'accross other screens for example payments
		
		'Retrieve information
		intButtonWasOn = 0
		' All eight flags are cleared; if several were on, the highest-numbered one is remembered.
		For i = 1 To 8
			If intButton_On_Flag(i) = 1 Then
				intButton_On_Flag(i) = 0
				intButtonWasOn = i
			End If
		Next
		' With nothing on, Timer1 is left untouched.
		If intButtonWasOn = 0 Then Exit Sub
		' Timer1 is stopped around the record update and then enabled again, even if it was
		' disabled before the call.
		Timer1.Enabled = False
		If intLastButtonPressed <> intButtonWasOn Then
			TurnOffLastButtonPressed()
		End If
		UpdateRecord_TurnButtonOff(intButtonWasOn)
		
		intLastButtonPressed = intButtonWasOn
		
		Timer1.Enabled = True
	End Sub
	
	Private Sub IfAnyWasOnThenTurnBackOn()
		' Depends on intButtonWasOn set by AllOffButRememberWhichOneOnIfAny; calling this again
		' without that call re-enables the same button again.
		If intButtonWasOn > 0 Then
			Timer1.Enabled = False
			
			intButton_On_Flag(intButtonWasOn) = 1
			UpdateRecord_TurnButtonOn(intButtonWasOn)
			intLastButtonPressed = intButtonWasOn
			
			Timer1.Enabled = True
		End If
	End Sub

#Region "Graph Code"

	Private Sub Graph_CLS()
		' Copying the persistent background bitmap over the drawing surface wipes the previous
		' graph.
		objDisplay_GraphObject.DrawImage(PERSISTENT_BITMAP_Graph, 0, 0)
	End Sub

	Private Sub Display_Graph()
		'Frees picture box of any assigned image and
		'reassigns to it the bitmap handle from the autoredraw object
		picGraph.Image = objDisplayBitmap_GraphObject
	End Sub

	Private Sub Initialise_Graph_Variables()
		iY0I = 0
		strMoneyScale = ""
		iMS = 0
		dBV = 0
		dVM = 0
		dblYRange = 0
		dPT = 0
		dblProg = 0
		iG = 0
		iSC = 0
		intScaleY = 0
		iBC = 0
		iNOM = 0
		intPlot = 0
		intBarMonths = 0
		sEOSM = ""
		sMS = ""
		sME = ""
		dDB4MS = ""
		' Opposite extreme sentinels make the first plotted value replace both min and max.
		dMinV2P = 100000000
		dMaxV2P = -100000000
		strLastLine = ""
	End Sub
	Private Sub Calculate_Graph_Y()

		' The plot area is 132 px tall between y 20 and y 152. E.g. min -50, max 150: range 200,
		' iY0I = 132 - 50/200*132 + 20 = 119, dVM 0.66, dBV 150. Both zero puts the zero line
		' mid-area at 86 with dVM 0, which later suppresses graduations. If the sentinels were
		' never replaced, no branch matches and the reset zeros remain.
		If dMinV2P = 0 And dMaxV2P = 0 Then
			iY0I = 86
			dVM = 0
		End If

		If dMinV2P <= 0 And dMaxV2P > 0 Then
			'If negative min but positive max then scale from min to max
			dblYRange = dMaxV2P - dMinV2P
			iY0I = 132 - (0 - dMinV2P) / dblYRange * 132 + 20
			dVM = 132 / dblYRange
			If ((0 - dMinV2P) > dMaxV2P) Then
				dBV = 0 - dMinV2P
			Else
				dBV = dMaxV2P
			End If
		ElseIf dMinV2P >= 0 And dMaxV2P > 0 Then
			'If positive min and positive max then scale from 0 to max
			dblYRange = dMaxV2P
			' All values non-negative, so zero sits at the bottom (152).
			iY0I = 152
			dVM = 132 / dMaxV2P
			If dMinV2P > dMaxV2P Then
				dBV = dMinV2P
			Else
				dBV = dMaxV2P
			End If
		ElseIf dMinV2P < 0 And dMaxV2P <= 0 Then
			'If negative min and negative or zero max then scale from 0 down to min
			dblYRange = dMinV2P
			' All values non-positive, so zero sits at the top (20) and bars extend downward.
			iY0I = 20
			dVM = 132 / (0 - dMinV2P)
			If dMinV2P < dMaxV2P Then
				dBV = 0 - dMinV2P
			Else
				dBV = 0 - dMaxV2P
			End If
		End If
	End Sub
	
	Private Sub Draw_Axes_Frame()
		
		'Draw in left axes
		'Draw shadow to the axes line to give 3D effect
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 14, 152, 19, 147)
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 14, 22, 19, 17)
		'Draw 3D
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 19, 148, 231, 148)
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 19, 18, 231, 18)
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 18, 18, 18, 148)
		objDisplay_GraphObject.DrawLine(BlackPen, 14, 22, 14, 152)
	End Sub
	
	Private Sub Calculate_And_Draw_Scale()
		If dBV > 0 Then
			' The cascade ends on the largest power of ten strictly below dBV: 150 gives 100,
			' exactly 100 gives 10; dBV of zero or less leaves the scale text empty and iMS 0.
			strMoneyScale = "Scale: " & FormatCurrency("1", 0, TriState.True, TriState.True, TriState.False) & "'s"
			iMS = 1
		End If
		If dBV > 10 Then
			strMoneyScale = "Scale: " & FormatCurrency("10", 0, TriState.True, TriState.True, TriState.False) & "'s"
			iMS = 10
		End If
		If dBV > 100 Then
			strMoneyScale = "Scale: " & FormatCurrency("100", 0, TriState.True, TriState.True, TriState.False) & "'s"
			iMS = 100
		End If
		If dBV > 1000 Then
			strMoneyScale = "Scale: " & FormatCurrency("1000", 0, TriState.True, TriState.True, TriState.False) & "'s"
			iMS = 1000
		End If
		If dBV > 10000 Then
			strMoneyScale = "Scale: " & FormatCurrency("10000", 0, TriState.True, TriState.True, TriState.False) & "'s"
			iMS = 10000
		End If
		If dBV > 100000 Then
			strMoneyScale = "Scale: " & FormatCurrency("100000", 0, TriState.True, TriState.True, TriState.False) & "'s"
			iMS = 100000
		End If
		If dBV > 1000000 Then
			strMoneyScale = "Scale: " & FormatCurrency("1000000", 0, TriState.True, TriState.True, TriState.False) & "'s"
			iMS = 1000000
		End If
		If dBV > 10000000 Then
			strMoneyScale = "Scale: " & FormatCurrency("10000000", 0, TriState.True, TriState.True, TriState.False) & "'s"
			iMS = 10000000
		End If
		If dBV > 100000000 Then
			strMoneyScale = "Scale: " & FormatCurrency("100000000", 0, TriState.True, TriState.True, TriState.False) & "'s"
			iMS = 100000000
		End If
		If Not strMoneyScale = "" Then objDisplay_GraphObject.DrawString(strMoneyScale, GeneralFont7, BlackBrush, 4, 4)
		
		'Sort out the scale graduations next
		
		'Draw in graduations
		If dVM = 0 Then Exit Sub
		For iSC = -10 To 10 Step 1
			If iSC <> 0 Then
				'X scale always from 19 to 231
				intScaleY = iY0I + iSC * iMS * -dVM - 2
				If intScaleY > 17 And intScaleY < 149 Then
					'Draw shadow to the axes line
					objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 19, intScaleY, 231, intScaleY)
					'Draw 3D Tic
					objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 18, intScaleY, 14, intScaleY + 4)
					'Draw line
					objDisplay_GraphObject.DrawLine(BlackPen, 14, intScaleY + 3, 10, intScaleY + 3)
					'Put in labels
					If iSC < 0 Then
						' Negative ticks are labelled in red without a minus sign.
						objDisplay_GraphObject.DrawString(CStr(iSC * -1), GeneralFont7, RedBrush, 4, intScaleY - 1)
					Else
						objDisplay_GraphObject.DrawString(CStr(iSC), GeneralFont7, BlackBrush, 4, intScaleY - 1)
					End If
				End If
			End If
		Next
	End Sub
	
	Private Sub Get_Gap_Between_Bars()
		' Bar positions are spread over 185 px and centred in a 220 px span from x 10; e.g. iNOM 6
		' gives iG 37 and iSG 10 + 35/2.
		iG = 185 / (iNOM - 1)
		iSG = 10 + (220 - iG * (iNOM - 1)) / 2
	End Sub
	
	Public Sub Get_Modulus_For_Graph()
		' Decides that every Nth bar gets a date label, e.g. iNOM 12 labels every 3rd bar; iNOM of
		' 0 or less leaves the previous value.
		If iNOM > 0 And iNOM <= 6 Then intMod4Graph = 1
		If iNOM > 6 And iNOM <= 11 Then intMod4Graph = 2
		If iNOM > 11 And iNOM <= 16 Then intMod4Graph = 3
		If iNOM > 16 And iNOM <= 21 Then intMod4Graph = 4
		If iNOM > 21 And iNOM <= 29 Then intMod4Graph = 6
		If iNOM > 29 Then intMod4Graph = 12
	End Sub

	Public Sub Draw_YAxis(ByVal iY As Integer)
		' Four offset grey lines give the zero line the same 3D depth as the frame, plus a short
		' black tick and a "0" label.
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 15, iY, 228, iY)
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 16, iY - 1, 229, iY - 1)
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 17, iY - 2, 230, iY - 2)
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, 18, iY - 3, 231, iY - 3)
		objDisplay_GraphObject.DrawLine(BlackPen, 11, iY, 15, iY)
		objDisplay_GraphObject.DrawString("0", GeneralFont7, BlackBrush, 4, iY - 4)
	End Sub
	
	Private Sub GetGraphPens()
		GraphPenDark.Color = Color.FromArgb(0, 175, 0)
		GraphBrushDark.Color = Color.FromArgb(0, 175, 0)

		GraphPenMedium.Color = Color.FromArgb(0, 215, 0)
		GraphBrushMedium.Color = Color.FromArgb(0, 215, 0)

		GraphPenLight.Color = Color.FromArgb(0, 255, 0)
		GraphBrushLight.Color = Color.FromArgb(0, 255, 0)
	End Sub
	Private Sub Draw_Bar(ByVal iY As Integer, ByVal iYH As Integer, ByVal iXS As Integer, ByVal strLabel As String)
		
		' The bar is 7 px wide at iXS, with a dark right side and light top offset 3 px to look
		' 3D; its data point is at y iY + iYH - 1.
		objDisplay_GraphObject.DrawLine(GraphPenDark, iXS + 6, iY - 1, iXS + 6, iY + iYH - 1)
		objDisplay_GraphObject.DrawLine(GraphPenDark, iXS + 7, iY - 2, iXS + 7, iY + iYH - 2)
		objDisplay_GraphObject.DrawLine(GraphPenDark, iXS + 8, iY - 3, iXS + 8, iY + iYH - 3)
		objDisplay_GraphObject.DrawLine(GraphPenLight, iXS + 1, iY - 1, iXS + 6, iY - 1)
		objDisplay_GraphObject.DrawLine(GraphPenLight, iXS + 2, iY - 2, iXS + 7, iY - 2)
		objDisplay_GraphObject.DrawLine(GraphPenLight, iXS + 3, iY - 3, iXS + 8, iY - 3)
		
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, iXS + 9, iY - 3, iXS + 10, iY - 3)
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, iXS + 8, iY - 2, iXS + 10, iY - 2)
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, iXS + 7, iY - 1, iXS + 10, iY - 1)
		objDisplay_GraphObject.DrawLine(GraphPenDarkGray, iXS + 6, iY, iXS + 10, iY)
		
		objDisplay_GraphObject.FillRectangle(GraphBrushMedium, iXS, iY, 7, iYH)
		
		' Setting flgFirstBar before the first bar skips the connecting line, because there is no previous
		' bar yet.
		If flgFirstBar = True Then
			' The first bar after flgFirstBar is set has no connecting line, since no previous
			' point exists.
			flgFirstBar = False
		Else
			'draw in line and red mark
			objDisplay_GraphObject.DrawLine(BlackPen, iLBX, iLBY, iXS + 3, iY + iYH - 1)
			objDisplay_GraphObject.DrawRectangle(LightGrayPen, iLBX - 3, iLBY - 3, 6, 4)
			objDisplay_GraphObject.DrawRectangle(BlackPen, iLBX - 2, iLBY - 2, 5, 5)
			objDisplay_GraphObject.FillRectangle(RedBrush, iLBX - 2, iLBY - 2, 5, 5)
			
			objDisplay_GraphObject.DrawLine(BlackPen, iLBX - 1, iLBY - 1, iLBX, iLBY)
			objDisplay_GraphObject.DrawLine(RedPen, iLBX - 1, iLBY - 1, iLBX - 1, iLBY)
		End If
		
		'Draw in label Rectangle
		objDisplay_GraphObject.DrawRectangle(LightGrayPen, iXS, iY + iYH - 2, 6, 4)
		
		objDisplay_GraphObject.DrawRectangle(BlackPen, iXS + 1, iY + iYH - 3, 5, 5)
		
		objDisplay_GraphObject.FillRectangle(RedBrush, iXS + 1, iY + iYH - 3, 5, 5)
		
		' intGraphYModCounter counts every bar, labelled or not, so labels fall on every
		' intMod4Graph-th bar; intMod4Graph must be non-zero here.
		If intGraphYModCounter Mod intMod4Graph = 0 Then
			If Not strLabel = "" Then
				'convert label date
				objDisplay_GraphObject.DrawString(ConvertStatementDateToEightChars(strLabel), GeneralFont7, BlackBrush, iXS - 12, 157)
				objDisplay_GraphObject.DrawLine(GraphPenGray, iXS + 3, 154, iXS + 3, 157)
			End If
		End If
		intGraphYModCounter = intGraphYModCounter + 1
		' The marker point is remembered so the next bar can draw its connecting line from it.
		iLBX = iXS + 3
		iLBY = iY + iYH - 1
		
		objDisplay_GraphObject.DrawLine(BlackPen, iLBX - 1, iLBY - 1, iLBX, iLBY)
		objDisplay_GraphObject.DrawLine(RedPen, iLBX - 1, iLBY - 1, iLBX - 1, iLBY)
	End Sub
#End Region
    Public Function ConvertStatementDateToEightChars(ByVal strD As String)

        ' Day and month are zero-padded and the year cut to its last two digits; e.g. day 5, month
        ' 3, year ending 07 gives "05/03/07" when sDS is "UK", otherwise "03/05/07". CDate parses
        ' strD using the current culture.
        If Day(CDate(strD)) < 10 Then
            sD = "0" & Day(CDate(strD))
        Else
            sD = Day(CDate(strD))
        End If
        If Month(CDate(strD)) < 10 Then
            sM = "0" & Month(CDate(strD))
        Else
            sM = Month(CDate(strD))
        End If

        sY = Mid(Year(CDate(strD)), 3, 2)

        If sDS = "UK" Then
            ConvertStatementDateToEightChars = sD & "/" & sM & "/" & sY
        Else
            ConvertStatementDateToEightChars = sM & "/" & sD & "/" & sY
        End If

    End Function
	
End Class
