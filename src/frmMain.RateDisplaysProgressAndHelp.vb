' Draws each of twelve rate text boxes (txtRate5 to txtRate8 and txtAddRate1 to txtAddRate8) as a
' small bordered bitmap in a matching picture box, and opens the shared calculator frame when one
' of those pictures is tapped. Every field uses the same chain: its TextChanged handler calls the
' field's _CLS routine to rebuild the bitmap from the text box, then its _DISPLAY routine to hand
' that bitmap to the picture box. A click writes the field's name to strCalling_Type and builds
' the calculator controls only on first use. The file also runs a segmented progress bar through
' InitPB, IPB and CloPB, which must be called in that order, and fills the help list shown in
' fraHelpDisplay.
Imports System.Data.SqlServerCe
Imports System.IO

Partial Public Class frmMain

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Rebuilds the field's image from scratch rather than erasing it. The previous Graphics is
    ''' disposed, a new 48 by 19 bitmap is created, and a fresh Graphics draws on it. The picture
    ''' box does not change until the _DISPLAY routine assigns the new bitmap.
    ''' </summary>
    Private Sub picDisp_txtRate5_CLS()
        ' On the first call the Graphics field is still Nothing, so the guard skips disposal.
        If objDisplay_picDISP_txtRate5 IsNot Nothing Then objDisplay_picDISP_txtRate5.Dispose()
        objDisplayBitmap_picDISP_txtRate5 = New Bitmap(48, 19)
        objDisplay_picDISP_txtRate5 = Graphics.FromImage(objDisplayBitmap_picDISP_txtRate5)
        ' The background is filled white first, so text from an earlier value never shows through.
        objDisplay_picDISP_txtRate5.Clear(Color.White)
        ' DrawRectangle covers its width and height plus one pixel. A 47 by 18 rectangle from 0,0
        ' therefore lands on columns 0 to 47 and rows 0 to 18, the outermost pixels of the 48 by
        ' 19 bitmap.
        objDisplay_picDISP_txtRate5.DrawRectangle(BlackPen, 0, 0, 47, 18)
        ' Text starts 5 pixels in and 3 down, inside the border. Text wider than the bitmap is cut
        ' off at the right edge and does not wrap.
        objDisplay_picDISP_txtRate5.DrawString(txtRate5.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    ''' <summary>
    ''' Only points the picture box at the bitmap that the _CLS routine last built. It draws nothing
    ''' itself.
    ''' </summary>
    Private Sub picDisp_txtRate5_DISPLAY()
        picDisp_txtRate5.Image = objDisplayBitmap_picDISP_txtRate5
    End Sub
    ''' <summary>
    ''' TextChanged also fires when code assigns Text, so the picture tracks every change to
    ''' txtRate5, typed or programmatic.
    ''' </summary>
    Private Sub txtRate5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate5.TextChanged
        ' _CLS must run first, because _DISPLAY reads the bitmap field that _CLS has just
        ' replaced.
        picDisp_txtRate5_CLS()
        picDisp_txtRate5_DISPLAY()
    End Sub
    ''' <summary>
    ''' Opens the shared calculator for this field. The steps run in a fixed order: click sound,
    ''' record the target, cmdClear, hide Sip, build the controls if needed, then show the frame on
    ''' top.
    ''' </summary>
    Private Sub picDisp_txtRate5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtRate5.Click
        PlaySound.ClickItem()
        ' strCalling_Type names the field the calculator was opened for. Every click handler here
        ' writes its text box's name, and the value stays until another click overwrites it.
        strCalling_Type = "txtRate5"
        cmdClear()
        Sip.Hide()
        ' This flag makes SETUP_CALCULATOR_SCREEN_CONTROLS a one-time step shared by all twelve
        ' click handlers. Whichever picture is tapped first builds the controls, and later taps go
        ' straight to showing the frame. The flag is set before the setup call, so setup is not
        ' retried even if that call throws.
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        ' Visible, BringToFront and Refresh together put the frame above sibling controls and
        ' paint it at once, without waiting for the next message-loop pass.
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()
    End Sub
    ''' <summary>
    ''' Draws the same way as the txtRate5 routine, but on txtRate6's own Graphics and bitmap
    ''' fields. Each field owns its own pair, so redrawing one never touches another.
    ''' </summary>
    Private Sub picDisp_txtRate6_CLS()
        If objDisplay_picDISP_txtRate6 IsNot Nothing Then objDisplay_picDISP_txtRate6.Dispose()
        objDisplayBitmap_picDISP_txtRate6 = New Bitmap(48, 19)
        objDisplay_picDISP_txtRate6 = Graphics.FromImage(objDisplayBitmap_picDISP_txtRate6)
        objDisplay_picDISP_txtRate6.Clear(Color.White)
        objDisplay_picDISP_txtRate6.DrawRectangle(BlackPen, 0, 0, 47, 18)
        objDisplay_picDISP_txtRate6.DrawString(txtRate6.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    ''' <summary>
    ''' If no _CLS call has run yet, the bitmap field is still Nothing and the picture box is left
    ''' with no image.
    ''' </summary>
    Private Sub picDisp_txtRate6_DISPLAY()
        picDisp_txtRate6.Image = objDisplayBitmap_picDISP_txtRate6
    End Sub
    ''' <summary>
    ''' Example: typing 1, 2 and 5 into txtRate6 raises TextChanged three times, so three bitmaps
    ''' are built and the picture ends up showing 125.
    ''' </summary>
    Private Sub txtRate6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate6.TextChanged
        picDisp_txtRate6_CLS()
        picDisp_txtRate6_DISPLAY()
    End Sub
    Private Sub picDisp_txtRate6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtRate6.Click
        PlaySound.ClickItem()
        ' The value is a literal copy of the control's name, not a reference to it, so renaming
        ' txtRate6 leaves this string unchanged.
        strCalling_Type = "txtRate6"
        cmdClear()
        Sip.Hide()
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()
    End Sub
    ''' <summary>
    ''' Uses the same sequence as the other _CLS routines, applied to txtRate7's fields.
    ''' </summary>
    Private Sub picDisp_txtRate7_CLS()
        If objDisplay_picDISP_txtRate7 IsNot Nothing Then objDisplay_picDISP_txtRate7.Dispose()
        ' The 48 by 19 size matches the border drawn below. If one is changed without the other,
        ' the border falls short of the edge or runs off the image.
        objDisplayBitmap_picDISP_txtRate7 = New Bitmap(48, 19)
        objDisplay_picDISP_txtRate7 = Graphics.FromImage(objDisplayBitmap_picDISP_txtRate7)
        objDisplay_picDISP_txtRate7.Clear(Color.White)
        objDisplay_picDISP_txtRate7.DrawRectangle(BlackPen, 0, 0, 47, 18)
        ' Uses the shared GeneralFont8, BlackBrush and BlackPen, which must already exist when the
        ' first TextChanged fires.
        objDisplay_picDISP_txtRate7.DrawString(txtRate7.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    Private Sub picDisp_txtRate7_DISPLAY()
        picDisp_txtRate7.Image = objDisplayBitmap_picDISP_txtRate7
    End Sub
    ''' <summary>
    ''' A change to txtRate7 rebuilds and shows only its own picture.
    ''' </summary>
    Private Sub txtRate7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate7.TextChanged
        picDisp_txtRate7_CLS()
        picDisp_txtRate7_DISPLAY()
    End Sub
    Private Sub picDisp_txtRate7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtRate7.Click
        PlaySound.ClickItem()
        ' This picture's tap marks txtRate7 as the calculator's target.
        strCalling_Type = "txtRate7"
        cmdClear()
        Sip.Hide()
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()
    End Sub
    ''' <summary>
    ''' Builds txtRate8's bitmap in the same way as the other rate fields.
    ''' </summary>
    Private Sub picDisp_txtRate8_CLS()
        If objDisplay_picDISP_txtRate8 IsNot Nothing Then objDisplay_picDISP_txtRate8.Dispose()
        objDisplayBitmap_picDISP_txtRate8 = New Bitmap(48, 19)
        objDisplay_picDISP_txtRate8 = Graphics.FromImage(objDisplayBitmap_picDISP_txtRate8)
        objDisplay_picDISP_txtRate8.Clear(Color.White)
        objDisplay_picDISP_txtRate8.DrawRectangle(BlackPen, 0, 0, 47, 18)
        ' Reads txtRate8.Text at draw time, so an empty text box gives just the white box with its
        ' border.
        objDisplay_picDISP_txtRate8.DrawString(txtRate8.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    Private Sub picDisp_txtRate8_DISPLAY()
        picDisp_txtRate8.Image = objDisplayBitmap_picDISP_txtRate8
    End Sub
    Private Sub txtRate8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate8.TextChanged
        picDisp_txtRate8_CLS()
        picDisp_txtRate8_DISPLAY()
    End Sub
    ''' <summary>
    ''' Matches the other click handlers except for the name written to strCalling_Type.
    ''' </summary>
    Private Sub picDisp_txtRate8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtRate8.Click
        PlaySound.ClickItem()
        strCalling_Type = "txtRate8"
        cmdClear()
        Sip.Hide()
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()
    End Sub
    ''' <summary>
    ''' The add-rate fields, indexed 1 to 8, use exactly the rate fields' scheme, with a separate
    ''' Graphics and bitmap field for each index.
    ''' </summary>
    Private Sub picDisp_txtAddRate1_CLS()
        If objDisplay_picDISP_txtAddRate1 IsNot Nothing Then objDisplay_picDISP_txtAddRate1.Dispose()
        objDisplayBitmap_picDISP_txtAddRate1 = New Bitmap(48, 19)
        objDisplay_picDISP_txtAddRate1 = Graphics.FromImage(objDisplayBitmap_picDISP_txtAddRate1)
        objDisplay_picDISP_txtAddRate1.Clear(Color.White)
        objDisplay_picDISP_txtAddRate1.DrawRectangle(BlackPen, 0, 0, 47, 18)
        objDisplay_picDISP_txtAddRate1.DrawString(txtAddRate1.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    Private Sub picDisp_txtAddRate1_DISPLAY()
        picDisp_txtAddRate1.Image = objDisplayBitmap_picDISP_txtAddRate1
    End Sub
    ''' <summary>
    ''' In this group the click handler comes before the TextChanged handler. Placement in the class
    ''' does not matter, because each Handles clause wires its method to one control's event.
    ''' </summary>
    Private Sub picDisp_txtAddRate1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtAddRate1.Click
        PlaySound.ClickItem()
        ' Example: tapping the first add-rate picture leaves strCalling_Type equal to
        ' "txtAddRate1" until another picture is tapped.
        strCalling_Type = "txtAddRate1"
        cmdClear()
        Sip.Hide()
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()
    End Sub
    ''' <summary>
    ''' Keeps txtAddRate1's picture in step with its text.
    ''' </summary>
    Private Sub txtAddRate1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate1.TextChanged
        picDisp_txtAddRate1_CLS()
        picDisp_txtAddRate1_DISPLAY()
    End Sub
    ''' <summary>
    ''' Builds txtAddRate2's bitmap from its text box.
    ''' </summary>
    Private Sub picDisp_txtAddRate2_CLS()
        If objDisplay_picDISP_txtAddRate2 IsNot Nothing Then objDisplay_picDISP_txtAddRate2.Dispose()
        objDisplayBitmap_picDISP_txtAddRate2 = New Bitmap(48, 19)
        objDisplay_picDISP_txtAddRate2 = Graphics.FromImage(objDisplayBitmap_picDISP_txtAddRate2)
        objDisplay_picDISP_txtAddRate2.Clear(Color.White)
        objDisplay_picDISP_txtAddRate2.DrawRectangle(BlackPen, 0, 0, 47, 18)
        objDisplay_picDISP_txtAddRate2.DrawString(txtAddRate2.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    Private Sub picDisp_txtAddRate2_DISPLAY()
        picDisp_txtAddRate2.Image = objDisplayBitmap_picDISP_txtAddRate2
    End Sub
    Private Sub picDisp_txtAddRate2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtAddRate2.Click
        PlaySound.ClickItem()
        ' This picture's tap marks txtAddRate2 as the calculator's target.
        strCalling_Type = "txtAddRate2"
        cmdClear()
        Sip.Hide()
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()
    End Sub
    Private Sub txtAddRate2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate2.TextChanged
        picDisp_txtAddRate2_CLS()
        picDisp_txtAddRate2_DISPLAY()
    End Sub
    ''' <summary>
    ''' Builds txtAddRate3's bitmap. The previous bitmap object is replaced, not redrawn in place.
    ''' </summary>
    Private Sub picDisp_txtAddRate3_CLS()
        If objDisplay_picDISP_txtAddRate3 IsNot Nothing Then objDisplay_picDISP_txtAddRate3.Dispose()
        objDisplayBitmap_picDISP_txtAddRate3 = New Bitmap(48, 19)
        objDisplay_picDISP_txtAddRate3 = Graphics.FromImage(objDisplayBitmap_picDISP_txtAddRate3)
        objDisplay_picDISP_txtAddRate3.Clear(Color.White)
        objDisplay_picDISP_txtAddRate3.DrawRectangle(BlackPen, 0, 0, 47, 18)
        objDisplay_picDISP_txtAddRate3.DrawString(txtAddRate3.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    Private Sub picDisp_txtAddRate3_DISPLAY()
        picDisp_txtAddRate3.Image = objDisplayBitmap_picDISP_txtAddRate3
    End Sub
    Private Sub picDisp_txtAddRate3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtAddRate3.Click
        PlaySound.ClickItem()
        ' This picture's tap marks txtAddRate3 as the calculator's target.
        strCalling_Type = "txtAddRate3"
        cmdClear()
        Sip.Hide()
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()
    End Sub
    Private Sub txtAddRate3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate3.TextChanged
        picDisp_txtAddRate3_CLS()
        picDisp_txtAddRate3_DISPLAY()
    End Sub
    ''' <summary>
    ''' Builds txtAddRate4's bitmap with the same size, border and text offset as the others.
    ''' </summary>
    Private Sub picDisp_txtAddRate4_CLS()
        If objDisplay_picDISP_txtAddRate4 IsNot Nothing Then objDisplay_picDISP_txtAddRate4.Dispose()
        objDisplayBitmap_picDISP_txtAddRate4 = New Bitmap(48, 19)
        objDisplay_picDISP_txtAddRate4 = Graphics.FromImage(objDisplayBitmap_picDISP_txtAddRate4)
        objDisplay_picDISP_txtAddRate4.Clear(Color.White)
        objDisplay_picDISP_txtAddRate4.DrawRectangle(BlackPen, 0, 0, 47, 18)
        objDisplay_picDISP_txtAddRate4.DrawString(txtAddRate4.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    Private Sub picDisp_txtAddRate4_DISPLAY()
        picDisp_txtAddRate4.Image = objDisplayBitmap_picDISP_txtAddRate4
    End Sub
    Private Sub picDisp_txtAddRate4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtAddRate4.Click
        PlaySound.ClickItem()
        ' This picture's tap marks txtAddRate4 as the calculator's target.
        strCalling_Type = "txtAddRate4"
        cmdClear()
        Sip.Hide()
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()
    End Sub
    Private Sub txtAddRate4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate4.TextChanged
        picDisp_txtAddRate4_CLS()
        picDisp_txtAddRate4_DISPLAY()
    End Sub
    ''' <summary>
    ''' Builds txtAddRate5's bitmap from its current text.
    ''' </summary>
    Private Sub picDisp_txtAddRate5_CLS()
        If objDisplay_picDISP_txtAddRate5 IsNot Nothing Then objDisplay_picDISP_txtAddRate5.Dispose()
        objDisplayBitmap_picDISP_txtAddRate5 = New Bitmap(48, 19)
        objDisplay_picDISP_txtAddRate5 = Graphics.FromImage(objDisplayBitmap_picDISP_txtAddRate5)
        objDisplay_picDISP_txtAddRate5.Clear(Color.White)
        objDisplay_picDISP_txtAddRate5.DrawRectangle(BlackPen, 0, 0, 47, 18)
        objDisplay_picDISP_txtAddRate5.DrawString(txtAddRate5.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    Private Sub picDisp_txtAddRate5_DISPLAY()
        picDisp_txtAddRate5.Image = objDisplayBitmap_picDISP_txtAddRate5
    End Sub
    Private Sub picDisp_txtAddRate5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtAddRate5.Click
        PlaySound.ClickItem()
        ' This picture's tap marks txtAddRate5 as the calculator's target.
        strCalling_Type = "txtAddRate5"
        cmdClear()
        Sip.Hide()
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()

    End Sub
    ''' <summary>
    ''' Redraws and shows txtAddRate5's picture on every text change.
    ''' </summary>
    Private Sub txtAddRate5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate5.TextChanged
        picDisp_txtAddRate5_CLS()
        picDisp_txtAddRate5_DISPLAY()
    End Sub
    ''' <summary>
    ''' Builds txtAddRate6's bitmap from its current text.
    ''' </summary>
    Private Sub picDisp_txtAddRate6_CLS()
        If objDisplay_picDISP_txtAddRate6 IsNot Nothing Then objDisplay_picDISP_txtAddRate6.Dispose()
        objDisplayBitmap_picDISP_txtAddRate6 = New Bitmap(48, 19)
        objDisplay_picDISP_txtAddRate6 = Graphics.FromImage(objDisplayBitmap_picDISP_txtAddRate6)
        objDisplay_picDISP_txtAddRate6.Clear(Color.White)
        objDisplay_picDISP_txtAddRate6.DrawRectangle(BlackPen, 0, 0, 47, 18)
        objDisplay_picDISP_txtAddRate6.DrawString(txtAddRate6.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    Private Sub picDisp_txtAddRate6_DISPLAY()
        picDisp_txtAddRate6.Image = objDisplayBitmap_picDISP_txtAddRate6
    End Sub
    Private Sub picDisp_txtAddRate6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtAddRate6.Click
        PlaySound.ClickItem()
        ' This picture's tap marks txtAddRate6 as the calculator's target.
        strCalling_Type = "txtAddRate6"
        cmdClear()
        Sip.Hide()
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()

    End Sub
    ''' <summary>
    ''' Redraws and shows txtAddRate6's picture on every text change.
    ''' </summary>
    Private Sub txtAddRate6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate6.TextChanged
        picDisp_txtAddRate6_CLS()
        picDisp_txtAddRate6_DISPLAY()
    End Sub
    ''' <summary>
    ''' Builds txtAddRate7's bitmap from its current text.
    ''' </summary>
    Private Sub picDisp_txtAddRate7_CLS()
        If objDisplay_picDISP_txtAddRate7 IsNot Nothing Then objDisplay_picDISP_txtAddRate7.Dispose()
        objDisplayBitmap_picDISP_txtAddRate7 = New Bitmap(48, 19)
        objDisplay_picDISP_txtAddRate7 = Graphics.FromImage(objDisplayBitmap_picDISP_txtAddRate7)
        objDisplay_picDISP_txtAddRate7.Clear(Color.White)
        objDisplay_picDISP_txtAddRate7.DrawRectangle(BlackPen, 0, 0, 47, 18)
        objDisplay_picDISP_txtAddRate7.DrawString(txtAddRate7.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    Private Sub picDisp_txtAddRate7_DISPLAY()
        picDisp_txtAddRate7.Image = objDisplayBitmap_picDISP_txtAddRate7
    End Sub
    Private Sub picDisp_txtAddRate7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtAddRate7.Click
        PlaySound.ClickItem()
        ' This picture's tap marks txtAddRate7 as the calculator's target.
        strCalling_Type = "txtAddRate7"
        cmdClear()
        Sip.Hide()
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()

    End Sub
    ''' <summary>
    ''' Redraws and shows txtAddRate7's picture on every text change.
    ''' </summary>
    Private Sub txtAddRate7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate7.TextChanged
        picDisp_txtAddRate7_CLS()
        picDisp_txtAddRate7_DISPLAY()
    End Sub
    ''' <summary>
    ''' Builds txtAddRate8's bitmap, the last of the twelve fields.
    ''' </summary>
    Private Sub picDisp_txtAddRate8_CLS()
        If objDisplay_picDISP_txtAddRate8 IsNot Nothing Then objDisplay_picDISP_txtAddRate8.Dispose()
        objDisplayBitmap_picDISP_txtAddRate8 = New Bitmap(48, 19)
        objDisplay_picDISP_txtAddRate8 = Graphics.FromImage(objDisplayBitmap_picDISP_txtAddRate8)
        objDisplay_picDISP_txtAddRate8.Clear(Color.White)
        objDisplay_picDISP_txtAddRate8.DrawRectangle(BlackPen, 0, 0, 47, 18)
        objDisplay_picDISP_txtAddRate8.DrawString(txtAddRate8.Text, GeneralFont8, BlackBrush, 5, 3)
    End Sub
    Private Sub picDisp_txtAddRate8_DISPLAY()
        picDisp_txtAddRate8.Image = objDisplayBitmap_picDISP_txtAddRate8
    End Sub
    Private Sub picDisp_txtAddRate8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDisp_txtAddRate8.Click
        PlaySound.ClickItem()
        ' This picture's tap marks txtAddRate8 as the calculator's target.
        strCalling_Type = "txtAddRate8"
        cmdClear()
        Sip.Hide()
        If flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False Then
            flgCONTROL_CALCULATOR_SCREEN_INITIALISED = True
            SETUP_CALCULATOR_SCREEN_CONTROLS()
        End If
        fraCalculatorInput.Visible = True
        fraCalculatorInput.BringToFront()
        fraCalculatorInput.Refresh()
    End Sub
    ''' <summary>
    ''' Redraws and shows txtAddRate8's picture on every text change.
    ''' </summary>
    Private Sub txtAddRate8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate8.TextChanged
        picDisp_txtAddRate8_CLS()
        picDisp_txtAddRate8_DISPLAY()
    End Sub
    ''' <summary>
    ''' Hides the help frame only. lstHelp keeps its lines until Get_Help clears and refills it.
    ''' </summary>
    Private Sub picHelpClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picHelpClose.Click
        PlaySound.ClickItem()
        fraHelpDisplay.Visible = False
    End Sub
    ''' <summary>
    ''' Paints segments 1 through intBar on the bitmap that InitPB opened, so InitPB must have run
    ''' since the last CloPB. Segments are never erased, so a lower value after a higher one leaves
    ''' the higher segments still painted.
    ''' </summary>
    Private Sub IPB(ByVal intBar As Integer)
        ' A repeat call with the same value returns at once, skipping the fill and the Refresh.
        If intLastIPB = intBar Then
            Exit Sub
        End If

        ' A value outside 1 to 21 paints nothing, but the image is still reassigned and refreshed,
        ' and the value is still stored as intLastIPB.
        If intBar >= 1 And intBar <= 21 Then
            For intCounterF = 1 To intBar
                ' Segment n starts at x = 11n - 6. Segment 1 starts at 5, segment 2 at 16 and
                ' segment 21 at 225, which with a width of 10 ends at 234. Each segment is 8
                ' pixels tall from y = 4, with a 1 pixel gap between neighbours.
                objProgressBar.FillRectangle(BlueBrush, (-6 + (intCounterF * 11)), 4, 10, 8)
            Next
        End If
        ' Reassigning the same bitmap and then calling Refresh makes the picture box repaint with
        ' the newly filled segments.
        picProgressBar.Image = objProgressBarBitmap
        picProgressBar.Refresh()
        ' Recording the value lets the next call with the same number return early.
        intLastIPB = intBar
    End Sub
    ''' <summary>
    ''' Reloads the empty bar image from an embedded resource on every call, so each run starts with
    ''' no segments filled. It opens the Graphics that IPB draws with.
    ''' </summary>
    Private Sub InitPB()
        ' STREAM_GENERAL is one shared field reused for every resource load. It keeps this stream
        ' only until the next load replaces it.
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.pb02.gif")
        objProgressBarBitmap = New System.Drawing.Bitmap(STREAM_GENERAL)
        objProgressBar = System.Drawing.Graphics.FromImage(objProgressBarBitmap)
        picProgressBar.Image = objProgressBarBitmap
        ' The frame is raised and both controls are refreshed at once, so the empty bar appears
        ' without waiting for the message loop.
        fraProgressBar.Visible = True
        fraProgressBar.BringToFront()
        fraProgressBar.Refresh()
        picProgressBar.Refresh()
    End Sub
    ''' <summary>
    ''' Hides the bar and releases its bitmap and the Graphics drawing on it. The next InitPB
    ''' builds fresh ones.
    ''' </summary>
    Private Sub CloPB()
        fraProgressBar.Visible = False
        ' The image is detached before disposal so the picture box never tries to paint a disposed
        ' bitmap.
        picProgressBar.Image = Nothing
        If objProgressBar IsNot Nothing Then objProgressBar.Dispose()
        If objProgressBarBitmap IsNot Nothing Then objProgressBarBitmap.Dispose()
        ' Only the bitmap field is set to Nothing. objProgressBar still refers to its disposed
        ' Graphics until the next InitPB replaces it, so IPB must not be called in between.
        objProgressBarBitmap = Nothing
        ' Forces a garbage collection straight after the bitmap is released.
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Rebuilds the help list and reloads the close-button and title images. Because it clears and
    ''' disposes first, repeated calls neither duplicate lines nor pile up bitmaps.
    ''' </summary>
    Private Sub Get_Help()
        ' Clearing first makes each call rebuild the list instead of appending a second copy.
        lstHelp.Items.Clear()
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Button_Close2.gif")
        ' The old image is disposed before the new bitmap is assigned, so reopening help replaces
        ' the bitmap rather than leaving it for the collector.
        If picHelpClose.Image IsNot Nothing Then picHelpClose.Image.Dispose()
        picHelpClose.Image = New Drawing.Bitmap(STREAM_GENERAL)
        ' STREAM_GENERAL is overwritten here, so its reference to the close button's stream is
        ' dropped once that bitmap is built.
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.HelpTitle.gif")
        If picHelpTitle.Image IsNot Nothing Then picHelpTitle.Image.Dispose()
        picHelpTitle.Image = New Drawing.Bitmap(STREAM_GENERAL)
        lstHelp.Items.Add("Billable Buddy Help")
        lstHelp.Items.Add("")
        lstHelp.Items.Add("About Billable Buddy:")
        lstHelp.Items.Add("(C) 2003 Norlarix Mobile Solutions")
        lstHelp.Items.Add("Billable Buddy is a Trademark of")
        lstHelp.Items.Add("Norlarix Mobile Solutions.")
        lstHelp.Items.Add("")
        ' The trial flag decides which pair of purchase lines is shown next.
        If flgHandangoTrial = False Then
            lstHelp.Items.Add("Website/Store:")
            lstHelp.Items.Add("www.norlarix.example")
        Else
            lstHelp.Items.Add("Buy it at:")
            lstHelp.Items.Add("www.Handango.com")
        End If
        lstHelp.Items.Add("")
        lstHelp.Items.Add("Norlarix Mobile Solutions:")
        lstHelp.Items.Add("Was founded in England in December")
        lstHelp.Items.Add("1998.")
        lstHelp.Items.Add("It is staffed entirely by Pocket PC")
        lstHelp.Items.Add("enthusiasts.")
        lstHelp.Items.Add("")

        ' Each Add makes one row. Paragraphs are split by hand into short lines, since each entry
        ' is shown as a single row and is not wrapped.
        lstHelp.Items.Add("Minimum requirements:")
        lstHelp.Items.Add("133 MHz Pocket PC,")
        lstHelp.Items.Add("")
        lstHelp.Items.Add("*** BACKING UP ***")
        lstHelp.Items.Add("To backup your Billable Buddy data")
        lstHelp.Items.Add("simply copy the BBuddyV4.sdf file")
        lstHelp.Items.Add("from the My Documents directory on")
        lstHelp.Items.Add("your Pocket PC to your desktop. To")
        lstHelp.Items.Add("restore data simply copy this file")
        lstHelp.Items.Add("back again.")
        lstHelp.Items.Add("")
        lstHelp.Items.Add("Getting Started:")
        lstHelp.Items.Add("Billable Buddy automatically")
        lstHelp.Items.Add("starts up with an example task. You can ")
        lstHelp.Items.Add("get a feel for Billable Buddy by ")
        lstHelp.Items.Add("experimenting with this example task. Try")
        lstHelp.Items.Add("turning different sub tasks on or off.")
        lstHelp.Items.Add("Click Edit to edit the example task and ")
        lstHelp.Items.Add("try changing the billable amount etc.")
        lstHelp.Items.Add("")

        ' Entries indented with two spaces sit visibly under their headings in the list.
        lstHelp.Items.Add("  The different time display options:")
        lstHelp.Items.Add("  -------------------------------")
        lstHelp.Items.Add("  There are eight different ways in which")
        lstHelp.Items.Add("  to display elapsed time for a task:")
        lstHelp.Items.Add("  1. Seconds,")
        lstHelp.Items.Add("  2. Minutes,")
        lstHelp.Items.Add("  3. 1/4 Hour e.g. 4 x 1/4 hour = 1 hour,")
        lstHelp.Items.Add("  4. 1/2 Hour e.g. 2 x 1/2 hour = 1 hour,")
        lstHelp.Items.Add("  5. Hours,")
        lstHelp.Items.Add("  6. 1/4 Days e.g. 4 x 1/4 days = 1 day,")
        lstHelp.Items.Add("  7. 1/2 Days e.g. 2 x 1/2 days = 1 day,")
        lstHelp.Items.Add("  8. Days.")
        lstHelp.Items.Add("  Note that when displaying as seconds")
        lstHelp.Items.Add("  then each day is 24 hours e.g.")
        lstHelp.Items.Add("  01:16:05:02 = 1 * 24 hours + 16 hours")
        lstHelp.Items.Add("        + 5 minutes and 2 seconds.")
        lstHelp.Items.Add("  You can change any display type by either")
        lstHelp.Items.Add("  clicking it to move to the next unit type")
        lstHelp.Items.Add("  or else by setting it when you add a new")
        lstHelp.Items.Add("  task or edit an existing one.")
        lstHelp.Items.Add("")
        lstHelp.Items.Add("  Timer:")
        lstHelp.Items.Add("  -----------")
        lstHelp.Items.Add("  The inbuilt Billable Buddy timer works")
        lstHelp.Items.Add("  while your Pocket PC is on or off.")
        lstHelp.Items.Add("  There are however limitations:")
        lstHelp.Items.Add("  1. Readings will be adversely affected")
        lstHelp.Items.Add("     by any change to the system clock.")
        lstHelp.Items.Add("  2. Readings will be adversely affected")
        lstHelp.Items.Add("  if you sync with a computer having a")
        lstHelp.Items.Add("  different time (same as point 1 above")
        lstHelp.Items.Add("  since your Pocket PC will change to that")
        lstHelp.Items.Add("  of the desktop computer.")
        lstHelp.Items.Add("")
        lstHelp.Items.Add("")

        ' When the trial flag is set, the export and contact sections are left out, so the list
        ' ends with the timer notes and two blank rows.
        If flgHandangoTrial = False Then

            lstHelp.Items.Add("Exporting a view for Printing/Use in Excel:")
            lstHelp.Items.Add("=======================")
            lstHelp.Items.Add("")

            lstHelp.Items.Add("Click the reports icon then create your")
            lstHelp.Items.Add("report. Next click either the spreadsheet")
            lstHelp.Items.Add("or printer button. This will create a")
            lstHelp.Items.Add("copy of the report in your")
            lstHelp.Items.Add("My Documents folder. You can then copy")
            lstHelp.Items.Add("this across to the desktop and edit it")
            lstHelp.Items.Add("in Microsoft Notepad or Word.")
            lstHelp.Items.Add("")
            lstHelp.Items.Add("")

            lstHelp.Items.Add("Norlarix Mobile Solutions:")
            lstHelp.Items.Add("=================")
            lstHelp.Items.Add("You can learn more about Norlarix Mobile ")
            lstHelp.Items.Add("Solutions at:")
            lstHelp.Items.Add("http://www.norlarix.example")
            lstHelp.Items.Add("Thank you for supporting us ! As ever, if")
            lstHelp.Items.Add("you can think of a way to improve an TALBEREL")
            lstHelp.Items.Add("product then let us know !")
        End If
    End Sub

End Class
