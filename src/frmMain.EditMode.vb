' Runs the edit panel for one recorded subtask interval. A click on the daily or monthly overview
' is mapped to a subtask row and a moment in time. The database is then searched for a start/stop
' record that overlaps that moment, and the panel shows its start, stop, length and billed amount.
' Clicks on the panel's drawn boxes shift the start or length by a chosen unit, and the save box
' writes the new start and stop to SubStartStop before the totals and the visible overview are
' rebuilt. The selected record lives in shared form fields, which the click handlers fill and the
' panel and save code read. Each redraw needs EditMode_CLS to prepare a bitmap before
' DISPLAY_EditMode draws on it.
Imports System
Imports System.Drawing
Imports System.Data.SqlServerCe

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads a fresh copy of the embedded panel image into a new bitmap and opens a Graphics on it.
    ''' The previous Graphics is disposed first, so each redraw starts from the plain image rather
    ''' than drawing over earlier text.
    ''' </summary>
    Private Sub EditMode_CLS()
        If objDisplay_EditMode IsNot Nothing Then objDisplay_EditMode.Dispose()
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.EditMode.gif")
        objDisplayBitmap_EditMode = New Bitmap(STREAM_GENERAL)
        objDisplay_EditMode = Graphics.FromImage(objDisplayBitmap_EditMode)
    End Sub

    ''' <summary>
    ''' Draws the selected record onto the bitmap from EditMode_CLS, in rows at y 3 (name), 24
    ''' (start), 37 (stop) and 50 (length), then gives the bitmap to picEditMode. The Graphics still
    ''' targets that bitmap afterwards, so EditMode_CLS must run again before the next call or the
    ''' text would land on the image already shown.
    ''' </summary>
    Private Sub DISPLAY_EditMode()
        objDisplay_EditMode.DrawString(strEditModeSubtaskName, GeneralFont7, BlackBrush, 56, 3)
        objDisplay_EditMode.DrawString(GetEditModeYDHMS(dblStartOfSelectedSubTask), GeneralFont7, BlackBrush, 56, 24)
        objDisplay_EditMode.DrawString(GetEditModeYDHMS(dblEndOfSelectedSubTask), GeneralFont7, BlackBrush, 56, 37)
        objDisplay_EditMode.DrawString(GetEditModeYDHMS(dblEndOfSelectedSubTask - dblStartOfSelectedSubTask), GeneralFont7, BlackBrush, 56, 50)

        Dim dblAmount As Double
        ' The rate is per hour and the span is in seconds, so the amount is rate times seconds
        ' over 3600. For example, rate 60 over a 5400-second span gives 90.
        dblAmount = (dblEditBillRate * (dblEndOfSelectedSubTask - dblStartOfSelectedSubTask)) / 3600
        ' Uses two decimals, keeps the leading zero, uses no parentheses for negatives and no
        ' digit grouping, with the currency symbol of the current culture.
        objDisplay_EditMode.DrawString(FormatCurrency(dblAmount, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 166, 32)

        ' Labels the step unit used by the start-time buttons. A unit other than these four values
        ' draws no label, and M is placed one pixel further left than the other letters.
        Select Case intEditStartTimeUnit
            Case 1
                objDisplay_EditMode.DrawString("S", GeneralFont7, BlackBrush, 146, 24)
            Case 60
                objDisplay_EditMode.DrawString("M", GeneralFont7, BlackBrush, 145, 24)
            Case 3600
                objDisplay_EditMode.DrawString("H", GeneralFont7, BlackBrush, 146, 24)
            Case 86400
                objDisplay_EditMode.DrawString("D", GeneralFont7, BlackBrush, 146, 24)
        End Select
        ' Same labels for the length buttons, drawn on the length row.
        Select Case intEditTimeSpanUnit
            Case 1
                objDisplay_EditMode.DrawString("S", GeneralFont7, BlackBrush, 146, 50)
            Case 60
                objDisplay_EditMode.DrawString("M", GeneralFont7, BlackBrush, 145, 50)
            Case 3600
                objDisplay_EditMode.DrawString("H", GeneralFont7, BlackBrush, 146, 50)
            Case 86400
                objDisplay_EditMode.DrawString("D", GeneralFont7, BlackBrush, 146, 50)
        End Select

        ' The picture box now holds the bitmap, and clearing the field hands it over.
        picEditMode.Image = objDisplayBitmap_EditMode
        objDisplayBitmap_EditMode = Nothing
    End Sub

    ''' <summary>
    ''' Splits a seconds count into days, hours, minutes and seconds, each joined with colons. Whole
    ''' 365-day years are removed first and are not part of the returned text, so days is only the
    ''' remainder. Fix truncates, so fractions of a second are dropped. Example: 93784 gives 1 day
    ''' (86400), then 7384 gives 2 hours, and 184 gives 3 minutes and 4 seconds, returned as
    ''' 01:02:03:04.
    ''' </summary>
    Private Function GetEditModeYDHMS(ByVal dblSecondsValue As Double) As String
        Dim strD As String
        Dim strH As String
        Dim strM As String
        Dim strS As String
        Dim intYears As Integer
        Dim intDays As Integer
        Dim intHours As Integer
        Dim intMinutes As Integer
        Dim intSeconds As Integer

        intYears = Fix(dblSecondsValue / 31536000)
        dblSecondsValue = dblSecondsValue - (intYears * 31536000)
        intDays = Fix(dblSecondsValue / 86400)
        dblSecondsValue = dblSecondsValue - (intDays * 86400)
        intHours = Fix(dblSecondsValue / 3600)
        dblSecondsValue = dblSecondsValue - (intHours * 3600)
        intMinutes = Fix(dblSecondsValue / 60)
        dblSecondsValue = dblSecondsValue - (intMinutes * 60)
        intSeconds = Fix(dblSecondsValue)

        ' Only values below 10 get a leading zero, so a day count of 100 or more prints with three
        ' digits.
        If intDays < 10 Then
            strD = "0" & CStr(intDays)
        Else : strD = CStr(intDays)
        End If
        If intHours < 10 Then
            strH = "0" & CStr(intHours)
        Else : strH = CStr(intHours)
        End If
        If intMinutes < 10 Then
            strM = "0" & CStr(intMinutes)
        Else : strM = CStr(intMinutes)
        End If
        If intSeconds < 10 Then
            strS = "0" & CStr(intSeconds)
        Else : strS = CStr(intSeconds)
        End If

        Return strD & ":" & strH & ":" & strM & ":" & strS
    End Function

    ''' <summary>
    ''' Hit-tests the click against fixed pixel boxes on the panel image. The first box that
    ''' contains the point handles the click and exits, and a click outside every box does nothing.
    ''' The row at y 24 to 34 adjusts the start, and the row at y 50 to 60 adjusts the length. In
    ''' each row, x 114 to 124 increases, 126 to 136 reduces and 138 to 158 cycles the unit.
    ''' </summary>
    Private Sub picEditMode_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picEditMode.MouseDown

        If e.X >= 114 And e.X <= 124 And e.Y >= 24 And e.Y <= 34 Then
            PlaySound.ClickItem()
            Edit_IncreaseStartTime()
            UpdateEditModeDisplay()
            Exit Sub
        End If

        If e.X >= 126 And e.X <= 136 And e.Y >= 24 And e.Y <= 34 Then
            PlaySound.ClickItem()
            Edit_ReduceStartTime()
            UpdateEditModeDisplay()
            Exit Sub
        End If

        ' Cycles the step unit through 1, 60, 3600 and 86400 seconds and back to 1;
        ' DISPLAY_EditMode labels these S, M, H and D.
        If e.X >= 138 And e.X <= 158 And e.Y >= 24 And e.Y <= 34 Then
            PlaySound.ClickItem()
            Select Case intEditStartTimeUnit
                Case 1
                    intEditStartTimeUnit = 60
                Case 60
                    intEditStartTimeUnit = 3600
                Case 3600
                    intEditStartTimeUnit = 86400
                Case 86400
                    intEditStartTimeUnit = 1
            End Select
            UpdateEditModeDisplay()
            Exit Sub
        End If

        If e.X >= 114 And e.X <= 124 And e.Y >= 50 And e.Y <= 60 Then
            PlaySound.ClickItem()
            Edit_IncreaseTimeSpan()
            UpdateEditModeDisplay()
            Exit Sub
        End If

        If e.X >= 126 And e.X <= 136 And e.Y >= 50 And e.Y <= 60 Then
            PlaySound.ClickItem()
            Edit_ReduceTimeSpan()
            UpdateEditModeDisplay()
            Exit Sub
        End If

        ' Same cycle for the length step unit.
        If e.X >= 138 And e.X <= 158 And e.Y >= 50 And e.Y <= 60 Then
            PlaySound.ClickItem()
            Select Case intEditTimeSpanUnit
                Case 1
                    intEditTimeSpanUnit = 60
                Case 60
                    intEditTimeSpanUnit = 3600
                Case 3600
                    intEditTimeSpanUnit = 86400
                Case 86400
                    intEditTimeSpanUnit = 1
            End Select
            UpdateEditModeDisplay()
            Exit Sub
        End If

        ' The save box writes the edited start and stop, as the text of the Double fields, to the
        ' SubStartStop row chosen by the last overview click. It then closes the panel and
        ' rebuilds the totals and the visible overview so they show the saved values.
        If e.X >= 164 And e.X <= 182 And e.Y >= 50 And e.Y <= 60 Then
            SQL1 = "UPDATE SubStartStop SET SubStart = '" & CStr(dblStartOfSelectedSubTask) & "', SubStop = '" & CStr(dblEndOfSelectedSubTask) & "' WHERE S_ID = " & CStr(intEditRecordToChangeID)
            ExecuteSQLCommand(SQL1)
            PlaySound.ClickItem()
            UpdateEditModeDisplay()
            fraEdit.Visible = False
            RefreshSecondsAfterChange()
            RefreshOverviewAfterAnEdit()
            picEditModeDisplayBar.Visible = False
            Exit Sub
        End If

        ' The cancel box closes the panel and the highlight bar without writing anything. The
        ' edited field values are replaced when the next overview click loads a record.
        If e.X >= 184 And e.X <= 220 And e.Y >= 50 And e.Y <= 60 Then
            PlaySound.ClickItem()
            UpdateEditModeDisplay()
            fraEdit.Visible = False
            picEditModeDisplayBar.Visible = False
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Draws a bar 13 pixels high whose colour darkens toward rows 5 to 7 and lightens again,
    ''' giving a rounded shaded look. intOver picks surface 1, 2 or 3, and any other value draws
    ''' nothing. intX2 arrives as a width and becomes the end x, so intX1 10 with width 20 draws
    ''' each line from x 10 to x 30.
    ''' </summary>
    Private Sub Draw3DShadedBar(ByVal intOver As Integer, ByVal intX1 As Integer, ByVal intY1 As Integer, ByVal intX2 As Integer, ByVal intY2 As Integer)
        Dim penColor1 As Pen, penColor2 As Pen, penColor3 As Pen, penColor4 As Pen, penColor5 As Pen, penColor6 As Pen
        Dim penColor7 As Pen, penColor8 As Pen, penColor9 As Pen, penColor10 As Pen, penColor11 As Pen, penColor12 As Pen, penColor13 As Pen

        intX2 = intX1 + intX2

        penColor1 = New Pen(Color.FromArgb(149, 199, 255))
        penColor2 = New Pen(Color.FromArgb(129, 188, 255))
        penColor3 = New Pen(Color.FromArgb(115, 181, 255))
        penColor4 = New Pen(Color.FromArgb(91, 168, 255))
        penColor5 = New Pen(Color.FromArgb(71, 158, 255))
        penColor6 = New Pen(Color.FromArgb(49, 146, 255))

        penColor7 = New Pen(Color.FromArgb(49, 146, 255))
        penColor8 = New Pen(Color.FromArgb(49, 146, 255))

        penColor9 = New Pen(Color.FromArgb(71, 158, 255))
        penColor10 = New Pen(Color.FromArgb(91, 168, 255))
        penColor11 = New Pen(Color.FromArgb(115, 181, 255))
        penColor12 = New Pen(Color.FromArgb(129, 188, 255))
        penColor13 = New Pen(Color.FromArgb(149, 199, 255))

        Select Case intOver
            Case 1
                objDisplay_Over1Object.DrawLine(penColor1, intX1, intY1 + 0, intX2, intY1 + 0)
                objDisplay_Over1Object.DrawLine(penColor2, intX1, intY1 + 1, intX2, intY1 + 1)
                objDisplay_Over1Object.DrawLine(penColor3, intX1, intY1 + 2, intX2, intY1 + 2)
                objDisplay_Over1Object.DrawLine(penColor4, intX1, intY1 + 3, intX2, intY1 + 3)
                objDisplay_Over1Object.DrawLine(penColor5, intX1, intY1 + 4, intX2, intY1 + 4)
                objDisplay_Over1Object.DrawLine(penColor6, intX1, intY1 + 5, intX2, intY1 + 5)
                objDisplay_Over1Object.DrawLine(penColor7, intX1, intY1 + 6, intX2, intY1 + 6)
                objDisplay_Over1Object.DrawLine(penColor8, intX1, intY1 + 7, intX2, intY1 + 7)
                objDisplay_Over1Object.DrawLine(penColor9, intX1, intY1 + 8, intX2, intY1 + 8)
                objDisplay_Over1Object.DrawLine(penColor10, intX1, intY1 + 9, intX2, intY1 + 9)
                objDisplay_Over1Object.DrawLine(penColor11, intX1, intY1 + 10, intX2, intY1 + 10)
                objDisplay_Over1Object.DrawLine(penColor12, intX1, intY1 + 11, intX2, intY1 + 11)
                objDisplay_Over1Object.DrawLine(penColor13, intX1, intY1 + 12, intX2, intY1 + 12)
            Case 2
                objDisplay_Over2Object.DrawLine(penColor1, intX1, intY1 + 0, intX2, intY1 + 0)
                objDisplay_Over2Object.DrawLine(penColor2, intX1, intY1 + 1, intX2, intY1 + 1)
                objDisplay_Over2Object.DrawLine(penColor3, intX1, intY1 + 2, intX2, intY1 + 2)
                objDisplay_Over2Object.DrawLine(penColor4, intX1, intY1 + 3, intX2, intY1 + 3)
                objDisplay_Over2Object.DrawLine(penColor5, intX1, intY1 + 4, intX2, intY1 + 4)
                objDisplay_Over2Object.DrawLine(penColor6, intX1, intY1 + 5, intX2, intY1 + 5)
                objDisplay_Over2Object.DrawLine(penColor7, intX1, intY1 + 6, intX2, intY1 + 6)
                objDisplay_Over2Object.DrawLine(penColor8, intX1, intY1 + 7, intX2, intY1 + 7)
                objDisplay_Over2Object.DrawLine(penColor9, intX1, intY1 + 8, intX2, intY1 + 8)
                objDisplay_Over2Object.DrawLine(penColor10, intX1, intY1 + 9, intX2, intY1 + 9)
                objDisplay_Over2Object.DrawLine(penColor11, intX1, intY1 + 10, intX2, intY1 + 10)
                objDisplay_Over2Object.DrawLine(penColor12, intX1, intY1 + 11, intX2, intY1 + 11)
                objDisplay_Over2Object.DrawLine(penColor13, intX1, intY1 + 12, intX2, intY1 + 12)
            Case 3
                objDisplay_Over3Object.DrawLine(penColor1, intX1, intY1 + 0, intX2, intY1 + 0)
                objDisplay_Over3Object.DrawLine(penColor2, intX1, intY1 + 1, intX2, intY1 + 1)
                objDisplay_Over3Object.DrawLine(penColor3, intX1, intY1 + 2, intX2, intY1 + 2)
                objDisplay_Over3Object.DrawLine(penColor4, intX1, intY1 + 3, intX2, intY1 + 3)
                objDisplay_Over3Object.DrawLine(penColor5, intX1, intY1 + 4, intX2, intY1 + 4)
                objDisplay_Over3Object.DrawLine(penColor6, intX1, intY1 + 5, intX2, intY1 + 5)
                objDisplay_Over3Object.DrawLine(penColor7, intX1, intY1 + 6, intX2, intY1 + 6)
                objDisplay_Over3Object.DrawLine(penColor8, intX1, intY1 + 7, intX2, intY1 + 7)
                objDisplay_Over3Object.DrawLine(penColor9, intX1, intY1 + 8, intX2, intY1 + 8)
                objDisplay_Over3Object.DrawLine(penColor10, intX1, intY1 + 9, intX2, intY1 + 9)
                objDisplay_Over3Object.DrawLine(penColor11, intX1, intY1 + 10, intX2, intY1 + 10)
                objDisplay_Over3Object.DrawLine(penColor12, intX1, intY1 + 11, intX2, intY1 + 11)
                objDisplay_Over3Object.DrawLine(penColor13, intX1, intY1 + 12, intX2, intY1 + 12)
        End Select
        ' All thirteen pens are created on every call and disposed here, even when intOver matched
        ' no case.
        For Each penColor As Pen In New Pen() {penColor1, penColor2, penColor3, penColor4, penColor5, penColor6, penColor7, penColor8, penColor9, penColor10, penColor11, penColor12, penColor13}
            penColor.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Turns a click on the daily overview into a subtask row and a time, and refuses a subtask
    ''' that is running. It then searches that subtask's intervals for one that overlaps the clicked
    ''' time and opens the edit panel on it. Every early exit clears
    ''' flgProcessingExistingOverviewClick, while the success path leaves it unchanged.
    ''' </summary>
    Private Sub ClickedToEditDailyOverview(ByVal iPosX As Integer, ByVal iPosY As Integer)
        Dim dblPosX As Double, dblStartOfThisDay As Double
        Dim flgOnOrOff As Boolean, intMainID As Integer
        intSubtaskClicked = 0
        intMainID = intLastViewedMainID

        ' Rows are 14 pixels tall and start just below y 31; for example, y 50 falls in (45, 59]
        ' and selects button 2. A click at y 31 or above, or below y 143, selects nothing.
        If iPosY > 31 And iPosY <= 45 Then intSubtaskClicked = 1
        If iPosY > 45 And iPosY <= 59 Then intSubtaskClicked = 2
        If iPosY > 59 And iPosY <= 73 Then intSubtaskClicked = 3
        If iPosY > 73 And iPosY <= 87 Then intSubtaskClicked = 4
        If iPosY > 87 And iPosY <= 101 Then intSubtaskClicked = 5
        If iPosY > 101 And iPosY <= 115 Then intSubtaskClicked = 6
        If iPosY > 115 And iPosY <= 129 Then intSubtaskClicked = 7
        If iPosY > 129 And iPosY <= 143 Then intSubtaskClicked = 8
        If intSubtaskClicked = 0 Then flgProcessingExistingOverviewClick = False : Exit Sub

        dblStartOfThisDay = DateToSerialization(datStartToday)
        ' The day spans 166 pixels from x 63, about 520 seconds per pixel. x 146 gives (146 - 63)
        ' / 166 * 86400 = 43200 seconds after the start of today.
        dblPosX = dblStartOfThisDay + (iPosX - 63) / 166 * 86400

        SQL1 = "SELECT * FROM SubTasks WHERE MainID = @MainID AND ButtonNo = @ButtonNo"
        cmd = New SqlCeCommand(SQL1, cn)
        cmd.Parameters.AddWithValue("@MainID", intMainID)
        cmd.Parameters.AddWithValue("@ButtonNo", intSubtaskClicked)
        ' ExecuteReader is outside the Try, so only errors raised while reading are caught and
        ' shown. The reader and the command are closed after the Try either way.
        dtr = cmd.ExecuteReader
        Try
            ' Any row with OnOrOff 1 marks the subtask as on. If several rows match, name and rate
            ' come from the last one read; if none match, they keep their earlier values.
            Do While dtr.Read = True
                If dtr("OnOrOff") = 1 Then
                    flgOnOrOff = True
                End If
                strEditModeSubtaskName = dtr("Name")
                dblEditBillRate = dtr("BillRate")
            Loop
        Catch ex As SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        If flgOnOrOff = True Then MsgBox("Please turn a subtask off before attempting to edit it.", MsgBoxStyle.Information, "Edit mode.") : flgProcessingExistingOverviewClick = False : Exit Sub

        ' The selection is cleared before the scan, so a failed search cannot leave the previous
        ' record selected.
        dblStartOfSelectedSubTask = 0
        dblEndOfSelectedSubTask = 0
        flgRecordToEditExists = False
        intEditRecordToChangeID = 0

        SQL1 = "Select * FROM SubStartStop WHERE MainID = @MainID AND ButtonNo = @ButtonNo"
        cmd = New SqlCeCommand(SQL1, cn)
        cmd.Parameters.AddWithValue("@MainID", intMainID)
        cmd.Parameters.AddWithValue("@ButtonNo", intSubtaskClicked)
        dtr = cmd.ExecuteReader
        Try
            ' Rows whose start or stop is not numeric are skipped. A row matches when its interval
            ' overlaps a window of intOver2Accuracy_Daily on each side of the clicked time, and
            ' when several overlap, the last one read becomes the selection.
            Do While dtr.Read = True
                If IsNumeric(dtr("SubStop")) = True And IsNumeric(dtr("SubStart")) = True Then
                    If CDbl(dtr("SubStart")) < dblPosX + intOver2Accuracy_Daily And CDbl(dtr("SubStop")) > dblPosX - intOver2Accuracy_Daily Then
                        intEditRecordToChangeID = dtr("S_ID")
                        dblStartOfSelectedSubTask = dtr("SubStart")
                        dblEndOfSelectedSubTask = dtr("SubStop")
                        flgRecordToEditExists = True
                    End If
                End If
            Loop
        Catch ex As SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        If flgRecordToEditExists = False Then flgProcessingExistingOverviewClick = False : Exit Sub

        ' Shows the panel for the found record; flgProcessingExistingOverviewClick is not cleared
        ' on this path.
        fraEdit.Visible = True
        UpdateEditModeDisplay()
    End Sub

    ''' <summary>
    ''' Same flow as the daily version, but the click position is read against the monthly chart and
    ''' its own match window.
    ''' </summary>
    Private Sub ClickedToEditMonthlyOverview(ByVal iPosX As Integer, ByVal iPosY As Integer)
        Dim dblPosX As Double, dblStartOfThisMonth As Double
        Dim flgOnOrOff As Boolean, intMainID As Integer
        intSubtaskClicked = 0
        intMainID = intLastViewedMainID

        If iPosY > 31 And iPosY <= 45 Then intSubtaskClicked = 1
        If iPosY > 45 And iPosY <= 59 Then intSubtaskClicked = 2
        If iPosY > 59 And iPosY <= 73 Then intSubtaskClicked = 3
        If iPosY > 73 And iPosY <= 87 Then intSubtaskClicked = 4
        If iPosY > 87 And iPosY <= 101 Then intSubtaskClicked = 5
        If iPosY > 101 And iPosY <= 115 Then intSubtaskClicked = 6
        If iPosY > 115 And iPosY <= 129 Then intSubtaskClicked = 7
        If iPosY > 129 And iPosY <= 143 Then intSubtaskClicked = 8
        If intSubtaskClicked = 0 Then flgProcessingExistingOverviewClick = False : Exit Sub

        dblStartOfThisMonth = DateToSerialization(datStartThisMonth)
        ' The month spans 222 pixels from x 7 and covers 2678400 seconds (31 days). x 118 gives
        ' 111 / 222 * 2678400 = 1339200 seconds, fifteen and a half days into the month.
        dblPosX = dblStartOfThisMonth + ((iPosX - 7) / 222) * 2678400

        SQL1 = "SELECT * FROM SubTasks WHERE MainID = @MainID AND ButtonNo = @ButtonNo"
        cmd = New SqlCeCommand(SQL1, cn)
        cmd.Parameters.AddWithValue("@MainID", intMainID)
        cmd.Parameters.AddWithValue("@ButtonNo", intSubtaskClicked)
        dtr = cmd.ExecuteReader
        Try
            Do While dtr.Read = True
                If dtr("OnOrOff") = 1 Then
                    flgOnOrOff = True
                End If
                strEditModeSubtaskName = dtr("Name")
                dblEditBillRate = dtr("BillRate")
            Loop
        Catch ex As SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        If flgOnOrOff = True Then MsgBox("Please turn a subtask off before attempting to edit it.", MsgBoxStyle.Information, "Edit mode.") : flgProcessingExistingOverviewClick = False : Exit Sub

        dblStartOfSelectedSubTask = 0
        dblEndOfSelectedSubTask = 0
        flgRecordToEditExists = False
        intEditRecordToChangeID = 0

        SQL1 = "Select * FROM SubStartStop WHERE MainID = @MainID AND ButtonNo = @ButtonNo"
        cmd = New SqlCeCommand(SQL1, cn)
        cmd.Parameters.AddWithValue("@MainID", intMainID)
        cmd.Parameters.AddWithValue("@ButtonNo", intSubtaskClicked)
        dtr = cmd.ExecuteReader
        Try
            Do While dtr.Read = True
                If IsNumeric(dtr("SubStop")) = True And IsNumeric(dtr("SubStart")) = True Then
                    ' Uses the monthly window intOver3Accuracy_Monthly in place of the daily one.
                    If CDbl(dtr("SubStart")) < dblPosX + intOver3Accuracy_Monthly And CDbl(dtr("SubStop")) > dblPosX - intOver3Accuracy_Monthly Then
                        intEditRecordToChangeID = dtr("S_ID")
                        dblStartOfSelectedSubTask = dtr("SubStart")
                        dblEndOfSelectedSubTask = dtr("SubStop")
                        flgRecordToEditExists = True
                    End If
                End If
            Loop
        Catch ex As SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        If flgRecordToEditExists = False Then flgProcessingExistingOverviewClick = False : Exit Sub

        fraEdit.Visible = True
        UpdateEditModeDisplay()
    End Sub

    ''' <summary>
    ''' Rebuilds the running totals after a saved edit. It clears the main display, stores the
    ''' trimmed task name and sets flgLoading, which stays set on return. It then zeroes the total,
    ''' billable, non-billable and per-button seconds before reloading the task and recalculating.
    ''' </summary>
    Private Sub RefreshSecondsAfterChange()
        picMain_CLS()
        strLastViewedTask = RTrim(cmbTask.Text)
        flgLoading = True
        dblTotalSeconds = 0
        dblBillableSeconds = 0
        dblNonBillableSeconds = 0
        ' Slots 1 to 8 match the eight subtask buttons.
        For i = 1 To 8 Step 1
            dblSubSeconds(i) = 0
        Next
        GetLastViewedTask()
        CalculateTotalSeccondsForButton()
        UpdateTimes()
    End Sub

    ''' <summary>
    ''' Redraws only the first visible overview, checked in the order 1, 2, 3, with
    ''' flgOverideOverviewDate raised only while that call runs. If none is visible, nothing is
    ''' redrawn.
    ''' </summary>
    Private Sub RefreshOverviewAfterAnEdit()
        If picOver1.Visible = True Then
            flgOverideOverviewDate = True
            Create_Overview1()
            flgOverideOverviewDate = False
            Exit Sub
        End If
        If picOver2.Visible = True Then
            flgOverideOverviewDate = True
            Create_Overview2()
            flgOverideOverviewDate = False
            Exit Sub
        End If
        If picOver3.Visible = True Then
            flgOverideOverviewDate = True
            Create_Overview3()
            flgOverideOverviewDate = False
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Places picEditModeDisplayBar over the selected interval at one pixel per hour since
    ''' datMonday, from x 64. The bar's row comes from the clicked subtask at 14 pixels per button.
    ''' </summary>
    Private Sub DisplayEditBar1()
        Dim intBoxLengthX As Integer
        Dim intBarStopX As Integer, intBarStartX As Integer
        Dim intButtonPosOffset As Integer

        intButtonPosOffset = intSubtaskClicked * 14
        ' Seconds divided by 3600 give a Double, and assigning it to an Integer rounds to the
        ' nearest hour (halves go to even) rather than truncating.
        intBarStartX = DateDiff("s", datMonday, SerializationToDate(dblStartOfSelectedSubTask)) / 3600
        intBarStopX = DateDiff("s", datMonday, SerializationToDate(dblEndOfSelectedSubTask)) / 3600

        ' An interval that ends before datMonday is not shown. One that only starts before it is
        ' clamped to start at the left edge.
        If intBarStartX < 0 And intBarStopX < 0 Then Exit Sub

        If intBarStartX < 0 Then intBarStartX = 0
        If intBarStopX < 0 Then intBarStopX = 0
        picEditModeDisplayBar.Left = 64 + intBarStartX
        ' Subtask 2 gives a top of 53 + 28 = 81.
        picEditModeDisplayBar.Top = 53 + intButtonPosOffset
        ' This simplifies to stop - start + 2; start 10 and stop 14 give a width of 6 at left 74.
        intBoxLengthX = 63 + intBarStopX + 1 - (63 + intBarStartX) + 1

        ' Clips the bar so it ends at x 231, and never lets the width fall below zero.
        If picEditModeDisplayBar.Left + intBoxLengthX > 231 Then
            intBoxLengthX = 231 - picEditModeDisplayBar.Left
            If intBoxLengthX < 0 Then intBoxLengthX = 0
        End If

        picEditModeDisplayBar.Width = intBoxLengthX
        picEditModeDisplayBar.Visible = True
        picEditModeDisplayBar.BringToFront()
    End Sub

End Class
