Option Explicit On 
Imports System.Data.Common
Imports System.Data.SqlServerCE
Imports System.Drawing.Drawing2D


Partial Public Class frmMain
	Inherits System.Windows.Forms.Form


#Region "---Declarations---"


#End Region

#Region "---Focus---"


#End Region

#Region "---Display---"

	Sub Draw_The_Buttons()
		'Draw labels on the eight buttons

		strTemp2 = ButtonName(1)
		' A button with a blank or all-space caption gets no label drawn.
		If RTrim(txt1.Text) <> "" Then
			GeneralStringWidth = objDisplay_MainObject.MeasureString(strTemp2, GeneralFontBold8)
			' Centres the text in a 48 pixel wide button; buttons start at x 10, 67, 124 and 181,
			' 57 apart. A 30 pixel label lands at 10 + (48 - 30) / 2 = 19.
			objDisplay_MainObject.DrawString(strTemp2, GeneralFontBold8, WhiteBrush, 10 + (48 - GeneralStringWidth.Width) / 2, 115)
		End If

		strTemp2 = ButtonName(2)
		If RTrim(txt2.Text) <> "" Then
			GeneralStringWidth = objDisplay_MainObject.MeasureString(strTemp2, GeneralFontBold8)
			objDisplay_MainObject.DrawString(strTemp2, GeneralFontBold8, WhiteBrush, 67 + (48 - GeneralStringWidth.Width) / 2, 115)
		End If

		strTemp2 = ButtonName(3)
		If RTrim(txt3.Text) <> "" Then
			GeneralStringWidth = objDisplay_MainObject.MeasureString(strTemp2, GeneralFontBold8)
			objDisplay_MainObject.DrawString(strTemp2, GeneralFontBold8, WhiteBrush, 124 + (48 - GeneralStringWidth.Width) / 2, 115)
		End If

		strTemp2 = ButtonName(4)
		If RTrim(txt4.Text) <> "" Then
			GeneralStringWidth = objDisplay_MainObject.MeasureString(strTemp2, GeneralFontBold8)
			objDisplay_MainObject.DrawString(strTemp2, GeneralFontBold8, WhiteBrush, 181 + (48 - GeneralStringWidth.Width) / 2, 115)
		End If

		'row 2
		strTemp2 = ButtonName(5)
		If RTrim(txt5.Text) <> "" Then
			GeneralStringWidth = objDisplay_MainObject.MeasureString(strTemp2, GeneralFontBold8)
			objDisplay_MainObject.DrawString(strTemp2, GeneralFontBold8, WhiteBrush, 10 + (48 - GeneralStringWidth.Width) / 2, 185)
		End If

		strTemp2 = ButtonName(6)
		If RTrim(txt6.Text) <> "" Then
			GeneralStringWidth = objDisplay_MainObject.MeasureString(strTemp2, GeneralFontBold8)
			objDisplay_MainObject.DrawString(strTemp2, GeneralFontBold8, WhiteBrush, 67 + (48 - GeneralStringWidth.Width) / 2, 185)
		End If

		strTemp2 = ButtonName(7)
		If RTrim(txt7.Text) <> "" Then
			GeneralStringWidth = objDisplay_MainObject.MeasureString(strTemp2, GeneralFontBold8)
			objDisplay_MainObject.DrawString(strTemp2, GeneralFontBold8, WhiteBrush, 124 + (48 - GeneralStringWidth.Width) / 2, 185)
		End If

		strTemp2 = ButtonName(8)
		If RTrim(txt8.Text) <> "" Then
			GeneralStringWidth = objDisplay_MainObject.MeasureString(strTemp2, GeneralFontBold8)
			objDisplay_MainObject.DrawString(strTemp2, GeneralFontBold8, WhiteBrush, 181 + (48 - GeneralStringWidth.Width) / 2, 185)
		End If
	End Sub


	''' <summary>
	''' The dblSeconds parameter hides the dblSeconds() field inside this method.
	''' </summary>
	Private Sub UpdateLabelTime(ByVal intButton As Integer, ByVal dblSeconds As Double, ByVal intType As Integer)
		Dim lblTB1 As String

		' The conversions below read the shared dblResult, not the parameter, and this also
		' overwrites any amount left there by GET_dblRESULT.
		dblResult = dblSeconds

		' A day length that is not a number or under one hour falls back to 8 hours, as OK stores it;
		' it only affects the day-based cases 6 to 8.
		If IsNumeric(txtHoursInDay.Text) AndAlso CDbl(txtHoursInDay.Text) >= 1 Then
			dblHoursInDay = CDbl(txtHoursInDay.Text)
		Else
			dblHoursInDay = 8
		End If
		'Get seconds in correct units for the intType

		Select Case intType

			Case 1 'display seconds as ... d:h:m:s

				GetYDHMS()
				lblTB1 = dispD & ":" & dispH & ":" & dispM & ":" & dispS

			Case 2 'display secconds as rounded up to 1 min
				If dblResult > 0 Then
					' Any part of a started minute counts as a whole one, e.g. 61 seconds gives
					' Ceiling(1.02) = 2 Min, 60 seconds 1 Min and 1 second 1 Min; zero or less shows 0.
					intM = Math.Ceiling(dblResult / 60)
				Else
					intM = 0
				End If
				lblTB1 = CStr(intM) & " Min"
			Case 3 'display seconds as rounded up to 15 mins
				If dblResult > 0 Then
					intM = Math.Ceiling(((dblResult / 60) / 15))
				Else
					intM = 0
				End If
				lblTB1 = CStr(intM) & " x 1/4 hr"
			Case 4 'display seconds as rounded up to 30 mins
				If dblResult > 0 Then
					intM = Math.Ceiling(((dblResult / 60) / 30))
				Else
					intM = 0
				End If
				lblTB1 = CStr(intM) & " x 1/2 hr"
			Case 5 'display seconds as rounded up to 60 mins
				If dblResult > 0 Then
					intM = Math.Ceiling(((dblResult / 60) / 60))
				Else
					intM = 0
				End If
				lblTB1 = CStr(intM) & " x hr"

			Case 6 'display as days * 1/4 days, where a day = hours in day (default 8)
				If dblResult > 0 Then
					' With an 8 hour day a quarter day is 2 hours, so 3 hours gives Ceiling(1.5) =
					' 2 x 1/4 D.
					intD = Math.Ceiling(((dblResult / 60) / 60) / (dblHoursInDay / 4))
				Else
					intD = 0
				End If

				lblTB1 = CStr(intD) & " x 1/4 D"
			Case 7
				If dblResult > 0 Then
					intD = Math.Ceiling(((dblResult / 60) / 60) / (dblHoursInDay / 2))
				Else
					intD = 0
				End If

				lblTB1 = CStr(intD) & " x 1/2 D"
			Case 8
				If dblResult > 0 Then
					intD = Math.Ceiling(((dblResult / 60) / 60) / dblHoursInDay)
				Else
					intD = 0
				End If

				lblTB1 = CStr(intD) & " Days"
		End Select



		' An intButton outside 1 to 8 draws nothing and keeps no label text.
		Select Case intButton
			Case 1
				objDisplay_MainObject.DrawString(lblTB1, GeneralFont7, BlackBrush, 9, 136)
				lblB01Time = lblTB1
			Case 2
				objDisplay_MainObject.DrawString(lblTB1, GeneralFont7, BlackBrush, 66, 136)
				lblB02Time = lblTB1
			Case 3
				objDisplay_MainObject.DrawString(lblTB1, GeneralFont7, BlackBrush, 123, 136)
				lblB03Time = lblTB1
			Case 4
				objDisplay_MainObject.DrawString(lblTB1, GeneralFont7, BlackBrush, 180, 136)
				lblB04Time = lblTB1
			Case 5
				objDisplay_MainObject.DrawString(lblTB1, GeneralFont7, BlackBrush, 9, 206)
				lblB05Time = lblTB1
			Case 6
				objDisplay_MainObject.DrawString(lblTB1, GeneralFont7, BlackBrush, 66, 206)
				lblB06Time = lblTB1
			Case 7
				objDisplay_MainObject.DrawString(lblTB1, GeneralFont7, BlackBrush, 123, 206)
				lblB07Time = lblTB1
			Case 8
				objDisplay_MainObject.DrawString(lblTB1, GeneralFont7, BlackBrush, 180, 206)
				lblB08Time = lblTB1
		End Select
	End Sub
	Private Sub CalculateAmounts()
		'Update totals

		dblTotalBilled = 0

		' Only categories flagged 1 are billed and added to the total; any other flag shows and
		' stores zero.
		If intButtonBillable(1) = 1 Then
			' The amount is read from dblResult after this call, so GET_dblRESULT must leave it
			' there.
			GET_dblRESULT(1)
			' Two decimals with a leading zero, a minus sign instead of parentheses for negatives,
			' and no digit grouping; every amount in this method uses the same format.
			lblBut01Dollars = FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
			dblTotalBilled = dblTotalBilled + dblResult
			dblButtonAmount(1) = dblResult
		Else
			lblBut01Dollars = FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(1) = 0
		End If
		objDisplay_MainObject.DrawString(lblBut01Dollars, GeneralFont7, BlackBrush, 9, 146)

		If intButtonBillable(2) = 1 Then
			GET_dblRESULT(2)
			dblTotalBilled = dblTotalBilled + dblResult
			lblBut02Dollars = FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(2) = dblResult
		Else
			lblBut02Dollars = FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(2) = 0
		End If
		objDisplay_MainObject.DrawString(lblBut02Dollars, GeneralFont7, BlackBrush, 66, 146)

		If intButtonBillable(3) = 1 Then
			GET_dblRESULT(3)
			dblTotalBilled = dblTotalBilled + dblResult
			lblBut03Dollars = FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(3) = dblResult
		Else
			lblBut03Dollars = FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(3) = 0
		End If
		objDisplay_MainObject.DrawString(lblBut03Dollars, GeneralFont7, BlackBrush, 123, 146)

		If intButtonBillable(4) = 1 Then
			GET_dblRESULT(4)
			dblTotalBilled = dblTotalBilled + dblResult
			lblBut04Dollars = FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(4) = dblResult
		Else
			lblBut04Dollars = FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(4) = 0
		End If
		objDisplay_MainObject.DrawString(lblBut04Dollars, GeneralFont7, BlackBrush, 180, 146)

		'Draw the second row of buttons
		If intButtonBillable(5) = 1 Then
			GET_dblRESULT(5)
			dblTotalBilled = dblTotalBilled + dblResult
			lblBut05Dollars = FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(5) = dblResult
		Else
			lblBut05Dollars = FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(5) = 0
		End If
		objDisplay_MainObject.DrawString(lblBut05Dollars, GeneralFont7, BlackBrush, 9, 216)

		If intButtonBillable(6) = 1 Then
			GET_dblRESULT(6)
			dblTotalBilled = dblTotalBilled + dblResult
			lblBut06Dollars = FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(6) = dblResult
		Else
			lblBut06Dollars = FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(6) = 0
		End If
		objDisplay_MainObject.DrawString(lblBut06Dollars, GeneralFont7, BlackBrush, 66, 216)

		If intButtonBillable(7) = 1 Then
			GET_dblRESULT(7)
			dblTotalBilled = dblTotalBilled + dblResult
			lblBut07Dollars = FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(7) = dblResult
		Else
			lblBut07Dollars = FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(7) = 0
		End If
		objDisplay_MainObject.DrawString(lblBut07Dollars, GeneralFont7, BlackBrush, 123, 216)

		If intButtonBillable(8) = 1 Then
			GET_dblRESULT(8)
			dblTotalBilled = dblTotalBilled + dblResult
			lblBut08Dollars = FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(8) = dblResult
		Else
			lblBut08Dollars = FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
			dblButtonAmount(8) = 0
		End If
		objDisplay_MainObject.DrawString(lblBut08Dollars, GeneralFont7, BlackBrush, 180, 216)

		'Display Total Billed Amout
		Display_Earned(FormatCurrency(dblTotalBilled, 2, TriState.True, TriState.False, TriState.False))

	End Sub
	Public Sub Draw_Pie_Chart3()
		iPCY = 71 'y position for circular pie
		iPCY2 = iPCY + 10 'y position for distorted pie (to give the pie 3D effect)
		iPRY = 50 'radius of Y axis - top and bottom of pie
		iPCX = 120 'x position of pie
		iPRX = 115 'radius of x axis for pie

		'INITIALIZE PRECENTAGES
		intPieX = iPCX
		intPieY = iPCY
		dPSF = 0
		Chart3_CLS()

		dPT = 0
		dblThisCatTotal = 0
		i9 = 0 'Number of categories to visually display on the pie - not counting "Nothing To Display" element
		intB = 0
		dblOTotal = 0

		'Put each amount and label into a new array called PiePV
		'PiePV(x, 0) = Category Name
		'PiePV(x, 1) = Category Amount
		'PiePV(x, 2) = Category Portion of Pie ( 1.00 to 100.00 for percent to display, or 0.00 to Infinity for dollars to display

		PiePV(0, 0) = txt1.Text
		' All eight amounts are fetched here whatever intButtonBillable says, so the pie can
		' include categories that CalculateAmounts shows as zero.
		GET_dblRESULT(1)
		' PiePV holds text, so each amount is stored as a string and read back with CDbl below.
		PiePV(0, 1) = dblResult
		PiePV(1, 0) = txt2.Text
		GET_dblRESULT(2)
		PiePV(1, 1) = dblResult
		PiePV(2, 0) = txt3.Text
		GET_dblRESULT(3)
		PiePV(2, 1) = dblResult
		PiePV(3, 0) = txt4.Text
		GET_dblRESULT(4)
		PiePV(3, 1) = dblResult
		PiePV(4, 0) = txt5.Text
		GET_dblRESULT(5)
		PiePV(4, 1) = dblResult
		PiePV(5, 0) = txt6.Text
		GET_dblRESULT(6)
		PiePV(5, 1) = dblResult
		PiePV(6, 0) = txt7.Text
		GET_dblRESULT(7)
		PiePV(6, 1) = dblResult
		PiePV(7, 0) = txt8.Text
		GET_dblRESULT(8)
		PiePV(7, 1) = dblResult

		Dim blnNothingToDisplay As Boolean

		' This stays True unless at least one amount is above zero, so an all-zero or all-negative
		' set draws the placeholder.
		blnNothingToDisplay = True

		' intD is a class field shared with UpdateLabelTime, so nothing called inside these loops
		' may change it.
		For intD = 0 To 7
			If CDbl(PiePV(intD, 1)) > 0 Then
				dblOTotal = dblOTotal + CDbl(PiePV(intD, 1))
				blnNothingToDisplay = False
			End If
		Next


		For intD = 0 To 7
			If CDbl(PiePV(intD, 1)) >= 0 Then
				' With nothing positive to share, every portion is zero instead of dividing by
				' zero.
				If dblOTotal = 0 Then
					PiePV(intD, 2) = 0
				Else
					' Int truncates to two decimals rather than rounding, e.g. 1 of a 3.00 total
					' gives Int(3333.33) / 100 = 33.33, so the portions can add up to slightly
					' under 100.
					PiePV(intD, 2) = Int(CDbl(PiePV(intD, 1)) * 10000 / dblOTotal) / 100
				End If
			Else
				' A negative amount is left out of dblOTotal and passes its raw value through as
				' its portion.
				PiePV(intD, 2) = PiePV(intD, 1) 'no -dependency on dOTotal if value is negative
			End If
		Next
		' i4 runs from 1 to 8 alongside intD, giving each category its own slice colour.
		i4 = 1
		iPRP = 1

		'LOOP THROUGH CATAGORIES
		For intD = 0 To 7
			' The brush colour must be set before the legend entry and slice for this category are
			' drawn.
			Get_Pie_Slice_Color(i4)
			VariableBrush.Color = colM
			Draw_Sub_PercentageExpense3(PiePV(intD, 0), intD)
			Draw_Pie_Slice3(CDbl(PiePV(intD, 2)))

			'MOVE TO NEXT VALUE IN LEGEND
			i4 = i4 + 1

		Next intD
		If blnNothingToDisplay Then
			Draw_Pie_NothingToDisplay3()
		End If

		Display_Chart3()

	End Sub

#End Region

End Class
