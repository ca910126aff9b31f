' Implements an on-screen calculator keypad that edits rate fields, and draws each rate value as a
' small bitmap. A press on the keypad picture is matched to a key by its X/Y position. Digits
' build raw text in txtPayment, which Update2 copies, formatted, into txtPayment2; Update_Box then
' shows it in lblAmount. Arithmetic keys fold the entry into strLastValue under the pending
' stroperator. Clicking a rate picture stores its field name in strCalling_Type and shows the
' keypad, and the OK key writes the entry back into that field. Each change to a rate text box
' redraws its picture.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Drawing

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Handles the + key. A pending operator is applied first, with the formatted entry in
	''' txtPayment2 as the right operand, so a chain like 10 - 3 + leaves 7 and waits for the next
	''' number.
	''' </summary>
	Private Sub cmdPlus()
		' "0.00" and "0,00" are the two idle placeholders, one per decimal separator. They are
		' emptied so the next keystroke starts a fresh entry rather than appending to the
		' placeholder.
		If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
			decimal_point = False
			txtPayment.Text = ""
		End If
		' An empty stroperator means no operand has been stored yet, so the entry becomes
		' strLastValue as it stands.
		If stroperator <> "" Then
			Select Case stroperator
				Case "+"
					strThisValue = txtPayment2.Text
					' Example: strLastValue "2" and txtPayment2 "5.00" give strLastValue "7".
					strLastValue = CStr(CDbl(strThisValue) + CDbl(strLastValue))
					strThisValue = "0.00"
				Case "-"
					strThisValue = txtPayment2.Text
					strLastValue = CStr(CDbl(strLastValue) - CDbl(strThisValue))
					strThisValue = "0.00"
				Case "*"
					strThisValue = txtPayment2.Text
					strLastValue = CStr(CDbl(strThisValue) * CDbl(strLastValue))
					strThisValue = "0.00"
				Case "/"
					strThisValue = txtPayment2.Text
					' A zero divisor shows a message and resets the calculator through cmdClear
					' instead of dividing.
					If CDbl(strThisValue) <> 0 Then
						strLastValue = CStr(CDbl(strLastValue) / CDbl(strThisValue))
					Else
						MsgBox("Cannot divide by zero !", MsgBoxStyle.Exclamation, "Rapid Entry")
						cmdClear()
					End If
					strThisValue = "0.00"
			End Select
		Else
			strThisValue = txtPayment2.Text
			strLastValue = CStr(CDbl(strThisValue))
		End If
		' Whatever operator was pending, + becomes the pending one, and both displays return to
		' the placeholder.
		stroperator = "+"
		txtPayment.Text = "0.00"
		txtPayment2.Text = "0.00"
		decimal_point = False
	End Sub

	''' <summary>
	''' Appends one decimal separator to the entry. The decimal_point flag blocks a second separator
	''' until the entry is reset.
	''' </summary>
	Private Sub cmdPoint()
		If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
			decimal_point = False
			txtPayment.Text = ""
		End If
		If Not decimal_point Then
			' Formatting zero with two decimals and a leading digit gives "0.00" or "0,00". The
			' second character is the current culture's separator, so the key types the character
			' CDbl and FormatNumber expect.
			If Mid(FormatNumber("0", 2, TriState.True, TriState.False, TriState.False), 2, 1) = "." Then
				txtPayment.Text = txtPayment.Text & "."
			Else
				txtPayment.Text = txtPayment.Text & ","
			End If
			decimal_point = True
			Update2()
			Update_Box()
		End If
	End Sub

	''' <summary>
	''' Negates the current entry and refreshes both displays. An empty entry is left unchanged.
	''' </summary>
	Private Sub cmdTimesMinusOne()
		If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
			decimal_point = False
			txtPayment.Text = ""
		End If
		' A lone "." or "," cannot be converted by CDbl, so negation is skipped until a digit
		' follows.
		If txtPayment.Text = "." Or txtPayment.Text = "," Then
			Exit Sub
		End If
		If RTrim(txtPayment.Text) <> "" Then
			' Example: "12.5" becomes "-12.5". The text is copied straight to txtPayment2, and
			' Update2 then reformats it as "-12.50".
			txtPayment.Text = CStr(CDbl(txtPayment.Text) * -1)
			txtPayment2.Text = txtPayment.Text
			Update2()
			Update_Box()
		End If
	End Sub

	''' <summary>
	''' Mirrors the raw entry into txtPayment2 with two decimals, a leading zero and no grouping.
	''' Example: ".5" becomes "0.50". With no grouping, the result can be parsed again by CDbl in
	''' cmdPlus. lblAmount turns red for negative values.
	''' </summary>
	Public Sub Update2()
		' A half-typed entry that cannot be parsed makes FormatNumber or CDbl fail. The failing
		' statement is skipped, so txtPayment2 keeps its previous text.
		On Error Resume Next
		If Not (RTrim(txtPayment.Text) = "") And Not (RTrim(txtPayment.Text) = ".") Then
			txtPayment2.Text = FormatNumber(txtPayment.Text, 2, TriState.True, TriState.False, TriState.False)
			If CDbl(txtPayment.Text) < 0 Then
				lblAmount.ForeColor = Color.Red
			Else
				lblAmount.ForeColor = Color.Black
			End If
		Else
			txtPayment2.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
			lblAmount.ForeColor = Color.Black
		End If
	End Sub

	''' <summary>
	''' Shows the formatted mirror in lblAmount. It relies on Update2 having filled txtPayment2
	''' first.
	''' </summary>
	Private Sub Update_Box()
		lblAmount.Text = FormatNumber(txtPayment2.Text, 2, TriState.True, TriState.False, TriState.False)
	End Sub

	''' <summary>
	''' Every key is an 18-pixel square on a 21-pixel pitch. Columns run x 5-23, 26-44, 47-65 and
	''' 68-86, and rows run y 26-44, 47-65, 68-86, 89-107 and 110-128. The tests use strict bounds,
	''' so a press on a key's border or in a gap triggers nothing.
	''' </summary>
	Private Sub picCalc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCalc.MouseDown
		If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
			decimal_point = False
			txtPayment.Text = ""
		End If
		' The first column, top to bottom, is 7, 4, 1, 0. The second is 8, 5, 2 and sign change,
		' and the third is 9, 6, 3 and point. The fourth column holds the operators.
		If e.X > 5 And e.X < 23 And e.Y > 26 And e.Y < 44 Then
			PlaySound.ClickItem()
			cmd7()
		End If
		If e.X > 5 And e.X < 23 And e.Y > 47 And e.Y < 65 Then
			PlaySound.ClickItem()
			cmd4()
		End If
		If e.X > 5 And e.X < 23 And e.Y > 68 And e.Y < 86 Then
			PlaySound.ClickItem()
			cmd1()
		End If
		If e.X > 5 And e.X < 23 And e.Y > 89 And e.Y < 107 Then
			PlaySound.ClickItem()
			cmd0()
		End If
		If e.X > 26 And e.X < 44 And e.Y > 26 And e.Y < 44 Then
			PlaySound.ClickItem()
			cmd8()
		End If
		If e.X > 26 And e.X < 44 And e.Y > 47 And e.Y < 65 Then
			PlaySound.ClickItem()
			cmd5()
		End If
		If e.X > 26 And e.X < 44 And e.Y > 68 And e.Y < 86 Then
			PlaySound.ClickItem()
			cmd2()
		End If
		If e.X > 26 And e.X < 44 And e.Y > 89 And e.Y < 107 Then
			PlaySound.ClickItem()
			cmdTimesMinusOne()
		End If
		If e.X > 47 And e.X < 65 And e.Y > 26 And e.Y < 44 Then
			PlaySound.ClickItem()
			cmd9()
		End If
		If e.X > 47 And e.X < 65 And e.Y > 47 And e.Y < 65 Then
			PlaySound.ClickItem()
			cmd6()
		End If
		If e.X > 47 And e.X < 65 And e.Y > 68 And e.Y < 86 Then
			PlaySound.ClickItem()
			cmd3()
		End If
		If e.X > 47 And e.X < 65 And e.Y > 89 And e.Y < 107 Then
			PlaySound.ClickItem()
			cmdPoint()
		End If
		If e.X > 47 And e.X < 65 And e.Y > 110 And e.Y < 128 Then
			PlaySound.ClickItem()
			cmdClear()
		End If
		' The OK key, bottom-right, commits the entry to the field named in strCalling_Type and
		' then closes the keypad.
		If e.X > 68 And e.X < 86 And e.Y > 110 And e.Y < 128 Then
			PlaySound.ClickItem()
			' An empty entry or a lone separator becomes "0" so the CDbl and FormatNumber calls
			' below have a number to parse.
			If RTrim(txtPayment.Text) = "" Or txtPayment.Text = "." Or txtPayment.Text = "," Then
				txtPayment.Text = "0"
			End If
			' Writing a txtRateN box raises its TextChanged handler, which redraws the rate
			' picture. Because the raw text is written and then the formatted text, the picture is
			' drawn twice and ends on the two-decimal form.
			Select Case strCalling_Type
				Case "txtRate1"
					txtRate1.Text = txtPayment.Text
					' When flgEuropeanAmountFormat is set, the text passes through
					' EuropeanAmountFormat before CDbl. The numeric copy in dbltxtRate(n) is what
					' the rest of the form reads for this rate.
					If flgEuropeanAmountFormat Then
						dbltxtRate(1) = CDbl(EuropeanAmountFormat(txtRate1.Text))
					Else
						dbltxtRate(1) = CDbl(txtRate1.Text)
					End If
					txtRate1.Text = FormatNumber(txtRate1.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtRate2"
					txtRate2.Text = txtPayment.Text
					If flgEuropeanAmountFormat Then
						dbltxtRate(2) = CDbl(EuropeanAmountFormat(txtRate2.Text))
					Else
						dbltxtRate(2) = CDbl(txtRate2.Text)
					End If
					txtRate2.Text = FormatNumber(txtRate2.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtRate3"
					txtRate3.Text = txtPayment.Text
					If flgEuropeanAmountFormat Then
						dbltxtRate(3) = CDbl(EuropeanAmountFormat(txtRate3.Text))
					Else
						dbltxtRate(3) = CDbl(txtRate3.Text)
					End If
					txtRate3.Text = FormatNumber(txtRate3.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtRate4"
					txtRate4.Text = txtPayment.Text
					If flgEuropeanAmountFormat Then
						dbltxtRate(4) = CDbl(EuropeanAmountFormat(txtRate4.Text))
					Else
						dbltxtRate(4) = CDbl(txtRate4.Text)
					End If
					txtRate4.Text = FormatNumber(txtRate4.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtRate5"
					txtRate5.Text = txtPayment.Text
					If flgEuropeanAmountFormat Then
						dbltxtRate(5) = CDbl(EuropeanAmountFormat(txtRate5.Text))
					Else
						dbltxtRate(5) = CDbl(txtRate5.Text)
					End If
					txtRate5.Text = FormatNumber(txtRate5.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtRate6"
					txtRate6.Text = txtPayment.Text
					If flgEuropeanAmountFormat Then
						dbltxtRate(6) = CDbl(EuropeanAmountFormat(txtRate6.Text))
					Else
						dbltxtRate(6) = CDbl(txtRate6.Text)
					End If
					txtRate6.Text = FormatNumber(txtRate6.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtRate7"
					txtRate7.Text = txtPayment.Text
					If flgEuropeanAmountFormat Then
						dbltxtRate(7) = CDbl(EuropeanAmountFormat(txtRate7.Text))
					Else
						dbltxtRate(7) = CDbl(txtRate7.Text)
					End If
					txtRate7.Text = FormatNumber(txtRate7.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtRate8"
					txtRate8.Text = txtPayment.Text
					If flgEuropeanAmountFormat Then
						dbltxtRate(8) = CDbl(EuropeanAmountFormat(txtRate8.Text))
					Else
						dbltxtRate(8) = CDbl(txtRate8.Text)
					End If
					txtRate8.Text = FormatNumber(txtRate8.Text, 2, TriState.True, TriState.False, TriState.False)
				' The txtAddRate fields keep only their formatted text; no numeric copy is stored
				' for them.
				Case "txtAddRate1"
					txtAddRate1.Text = txtPayment.Text
					txtAddRate1.Text = FormatNumber(txtAddRate1.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtAddRate2"
					txtAddRate2.Text = txtPayment.Text
					txtAddRate2.Text = FormatNumber(txtAddRate2.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtAddRate3"
					txtAddRate3.Text = txtPayment.Text
					txtAddRate3.Text = FormatNumber(txtAddRate3.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtAddRate4"
					txtAddRate4.Text = txtPayment.Text
					txtAddRate4.Text = FormatNumber(txtAddRate4.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtAddRate5"
					txtAddRate5.Text = txtPayment.Text
					txtAddRate5.Text = FormatNumber(txtAddRate5.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtAddRate6"
					txtAddRate6.Text = txtPayment.Text
					txtAddRate6.Text = FormatNumber(txtAddRate6.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtAddRate7"
					txtAddRate7.Text = txtPayment.Text
					txtAddRate7.Text = FormatNumber(txtAddRate7.Text, 2, TriState.True, TriState.False, TriState.False)
				Case "txtAddRate8"
					txtAddRate8.Text = txtPayment.Text
					txtAddRate8.Text = FormatNumber(txtAddRate8.Text, 2, TriState.True, TriState.False, TriState.False)
			End Select
			' An unmatched strCalling_Type changes no field but still hides the keypad.
			fraCalculatorInput.Visible = False
		End If
		' The equals key spans two key widths, x 5-44, on the bottom row.
		If e.X > 5 And e.X < 44 And e.Y > 110 And e.Y < 128 Then
			PlaySound.ClickItem()
			cmdEquals()
		End If
		If e.X > 68 And e.X < 86 And e.Y > 26 And e.Y < 44 Then
			PlaySound.ClickItem()
			cmdPlus()
		End If
		If e.X > 68 And e.X < 86 And e.Y > 47 And e.Y < 65 Then
			PlaySound.ClickItem()
			cmdMinus()
		End If
		If e.X > 68 And e.X < 86 And e.Y > 68 And e.Y < 86 Then
			PlaySound.ClickItem()
			cmdMult()
		End If
		If e.X > 68 And e.X < 86 And e.Y > 89 And e.Y < 107 Then
			PlaySound.ClickItem()
			cmdDiv()
		End If
		' Runs after every press, even one outside all keys, so txtPayment2 is rebuilt from an
		' entry the placeholder check may have just emptied.
		Update2()
	End Sub

	''' <summary>
	''' Rebuilds the picture for rate 1 whenever its text changes. CLS must run before DISPLAY so
	''' that the newly drawn bitmap is the one assigned.
	''' </summary>
	Private Sub txtRate1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate1.TextChanged
		picDisp_txtRate1_CLS()
		picDisp_txtRate1_DISPLAY()
	End Sub

	''' <summary>
	''' Makes rate 1 the target of the keypad, resets the calculator state, hides Sip and shows the
	''' keypad panel on top of the form.
	''' </summary>
	Private Sub picDisp_txtRate1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtRate1.Click
		PlaySound.ClickItem()
		strCalling_Type = "txtRate1"
		cmdClear()
		Sip.Hide()
		' SETUP_CALCULATOR_SCREEN_CONTROLS runs only on the first keypad opening from any field.
		' The shared flag is set before the call, so later clicks skip it.
		If Not flgCONTROL_CALCULATOR_SCREEN_INITIALISED Then
			flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
			SETUP_CALCULATOR_SCREEN_CONTROLS()
		End If
		fraCalculatorInput.Visible = True
		fraCalculatorInput.BringToFront()
		fraCalculatorInput.Refresh()
	End Sub

	''' <summary>
	''' Draws rate 1's text onto a new 48x19 white bitmap with a one-pixel black frame. The text is
	''' offset 5 px right and 3 px down.
	''' </summary>
	Private Sub picDisp_txtRate1_CLS()
		' Only the Graphics from the previous draw is disposed here; a new bitmap is then created
		' for the fresh Graphics.
		If objDisplay_picDISP_txtRate1 IsNot Nothing Then objDisplay_picDISP_txtRate1.Dispose()
		objDisplayBitmap_picDISP_txtRate1 = New Bitmap(48, 19)
		objDisplay_picDISP_txtRate1 = Graphics.FromImage(objDisplayBitmap_picDISP_txtRate1)
		objDisplay_picDISP_txtRate1.Clear(Color.White)
		' A DrawRectangle of width 47 and height 18 covers pixels 0-47 and 0-18, which is exactly
		' the 48x19 bitmap.
		objDisplay_picDISP_txtRate1.DrawRectangle(BlackPen, 0, 0, 47, 18)
		objDisplay_picDISP_txtRate1.DrawString(txtRate1.Text, GeneralFont8, BlackBrush, 5, 3)
	End Sub

	''' <summary>
	''' Puts the bitmap last built by CLS into the picture box.
	''' </summary>
	Private Sub picDisp_txtRate1_DISPLAY()
		picDisp_txtRate1.Image = objDisplayBitmap_picDISP_txtRate1
	End Sub

	''' <summary>
	''' Same drawing as rate 1, for rate 2's picture and text.
	''' </summary>
	Private Sub picDisp_txtRate2_CLS()
		If objDisplay_picDISP_txtRate2 IsNot Nothing Then objDisplay_picDISP_txtRate2.Dispose()
		objDisplayBitmap_picDISP_txtRate2 = New Bitmap(48, 19)
		objDisplay_picDISP_txtRate2 = Graphics.FromImage(objDisplayBitmap_picDISP_txtRate2)
		objDisplay_picDISP_txtRate2.Clear(Color.White)
		objDisplay_picDISP_txtRate2.DrawRectangle(BlackPen, 0, 0, 47, 18)
		objDisplay_picDISP_txtRate2.DrawString(txtRate2.Text, GeneralFont8, BlackBrush, 5, 3)
	End Sub

	Private Sub picDisp_txtRate2_DISPLAY()
		picDisp_txtRate2.Image = objDisplayBitmap_picDISP_txtRate2
	End Sub

	Private Sub txtRate2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate2.TextChanged
		picDisp_txtRate2_CLS()
		picDisp_txtRate2_DISPLAY()
	End Sub

	''' <summary>
	''' Same keypad opening as rate 1, with rate 2 as the target.
	''' </summary>
	Private Sub picDisp_txtRate2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtRate2.Click
		PlaySound.ClickItem()
		strCalling_Type = "txtRate2"
		cmdClear()
		Sip.Hide()
		If Not flgCONTROL_CALCULATOR_SCREEN_INITIALISED Then
			flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
			SETUP_CALCULATOR_SCREEN_CONTROLS()
		End If
		fraCalculatorInput.Visible = True
		fraCalculatorInput.BringToFront()
		fraCalculatorInput.Refresh()
	End Sub

	Private Sub picDisp_txtRate3_CLS()
		If objDisplay_picDISP_txtRate3 IsNot Nothing Then objDisplay_picDISP_txtRate3.Dispose()
		objDisplayBitmap_picDISP_txtRate3 = New Bitmap(48, 19)
		objDisplay_picDISP_txtRate3 = Graphics.FromImage(objDisplayBitmap_picDISP_txtRate3)
		objDisplay_picDISP_txtRate3.Clear(Color.White)
		objDisplay_picDISP_txtRate3.DrawRectangle(BlackPen, 0, 0, 47, 18)
		objDisplay_picDISP_txtRate3.DrawString(txtRate3.Text, GeneralFont8, BlackBrush, 5, 3)
	End Sub

	Private Sub picDisp_txtRate3_DISPLAY()
		picDisp_txtRate3.Image = objDisplayBitmap_picDISP_txtRate3
	End Sub

	Private Sub txtRate3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate3.TextChanged
		picDisp_txtRate3_CLS()
		picDisp_txtRate3_DISPLAY()
	End Sub

	Private Sub picDisp_txtRate3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtRate3.Click
		PlaySound.ClickItem()
		strCalling_Type = "txtRate3"
		cmdClear()
		Sip.Hide()
		If Not flgCONTROL_CALCULATOR_SCREEN_INITIALISED Then
			flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
			SETUP_CALCULATOR_SCREEN_CONTROLS()
		End If
		fraCalculatorInput.Visible = True
		fraCalculatorInput.BringToFront()
		fraCalculatorInput.Refresh()
	End Sub

	Private Sub picDisp_txtRate4_CLS()
		If objDisplay_picDISP_txtRate4 IsNot Nothing Then objDisplay_picDISP_txtRate4.Dispose()
		objDisplayBitmap_picDISP_txtRate4 = New Bitmap(48, 19)
		objDisplay_picDISP_txtRate4 = Graphics.FromImage(objDisplayBitmap_picDISP_txtRate4)
		objDisplay_picDISP_txtRate4.Clear(Color.White)
		objDisplay_picDISP_txtRate4.DrawRectangle(BlackPen, 0, 0, 47, 18)
		objDisplay_picDISP_txtRate4.DrawString(txtRate4.Text, GeneralFont8, BlackBrush, 5, 3)
	End Sub

	Private Sub picDisp_txtRate4_DISPLAY()
		picDisp_txtRate4.Image = objDisplayBitmap_picDISP_txtRate4
	End Sub

	Private Sub txtRate4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate4.TextChanged
		picDisp_txtRate4_CLS()
		picDisp_txtRate4_DISPLAY()
	End Sub

	''' <summary>
	''' Same keypad opening as rate 1, with rate 4 as the target.
	''' </summary>
	Private Sub picDisp_txtRate4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtRate4.Click
		PlaySound.ClickItem()
		strCalling_Type = "txtRate4"
		cmdClear()
		Sip.Hide()
		If Not flgCONTROL_CALCULATOR_SCREEN_INITIALISED Then
			flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
			SETUP_CALCULATOR_SCREEN_CONTROLS()
		End If
		fraCalculatorInput.Visible = True
		fraCalculatorInput.BringToFront()
		fraCalculatorInput.Refresh()
	End Sub

End Class 'frmMain
