' Checks a typed registration code, lists other titles, nudges the selected subtask's times in
' edit mode, draws the edit bar over the day and month overviews, and writes the date caption
' under each overview. The edit methods change the shared start and end values of the selected
' subtask. UpdateEditModeDisplay then clears and redraws edit mode and calls the bar routine for
' each visible overview panel, so the bar follows those values. Bar positions come from the
' seconds between a period start and the subtask times, scaled to pixels and clipped at x = 231.
Partial Public Class frmMain ' Form
    Inherits System.Windows.Forms.Form

    ' DECLARATIONS

    ' REGISTRATION
    Private Sub RegisterOK()

        Dim strRequiredRegistrationCode As String
        ' The expected code joins fixed text with hex forms of numeric substrings of the serial
        ' label. Mid positions are 1-based, and CType raises an error if a substring is not
        ' numeric.
        strRequiredRegistrationCode = "BB4" & Hex(CType(Mid(lblSerial.Text, 3, 4), Integer)) & Hex(CType(Mid(lblSerial.Text, 8, 2), Integer)) & "51" & Hex(CType(Mid(lblSerial.Text, 3, 6), Integer))

        ' The comparison ignores case and trailing spaces, but not leading spaces.
        If RTrim(LCase(txtRegistrationCode.Text)) = RTrim(LCase(strRequiredRegistrationCode)) Then
            flgBBIsRegistered = True
            flgDisableBBAsTrialExpired = False
            ' The registered state is also written to the owner table, not just held in the flags
            ' above.
            SQL1 = "UPDATE owner SET IsRegistered = 'True'"
            ExecuteSQLCommand(SQL1)
            MenuItem11.Enabled = True
            MenuItem1.Enabled = True
            MenuItem3.Enabled = True
            MsgBox("Thank you for registering Billable Buddy.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Registration") ' 64
        Else
            MsgBox("This is not a valid registration code. Registration of Billable Buddy failed.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Registration.") ' 48
        End If
        ' The registration frame closes whether or not the code matched.
        fraRegister.Visible = False

    End Sub

    ' OTHER TITLES
    Private Sub mnuOtherTitles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOtherTitles.Click
        Dim strMessage As String
        ' Appending to an unassigned String works because VB treats Nothing as an empty string in
        ' concatenation.
        strMessage += "Norlarix SuDoku V2" & vbLf & vbCr
        strMessage += "Norlarix Money" & vbLf & vbCr
        strMessage += "Norlarix Kakuro" & vbLf & vbCr
        strMessage += "Norlarix Chess" & vbLf & vbCr
        strMessage += "Norlarix Casino" & vbLf & vbCr
        strMessage += "My Last Cigarette" & vbLf & vbCr
        strMessage += "and many more ..." & vbLf & vbCr
        MsgBox(strMessage, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Other Titles") ' 64
    End Sub

    ' EDITING
    Private Sub Edit_ReduceStartTime()
        ' Both ends move by the same unit, so the subtask keeps its duration.
        dblStartOfSelectedSubTask -= intEditStartTimeUnit
        dblEndOfSelectedSubTask -= intEditStartTimeUnit
    End Sub
    Private Sub Edit_IncreaseStartTime()
        ' The shift is refused if the end would pass the current time.
        If dblEndOfSelectedSubTask + intEditStartTimeUnit <= DateToSerialization(Now) Then
            dblStartOfSelectedSubTask += intEditStartTimeUnit
            dblEndOfSelectedSubTask += intEditStartTimeUnit
        End If
    End Sub
    Private Sub Edit_ReduceTimeSpan()
        ' The strict comparison keeps the end after the start, so the span cannot shrink to zero.
        If dblEndOfSelectedSubTask - intEditTimeSpanUnit > dblStartOfSelectedSubTask Then
            dblEndOfSelectedSubTask -= intEditTimeSpanUnit
        End If
    End Sub
    Private Sub Edit_IncreaseTimeSpan()
        ' As with moving the start, the end may not pass the current time.
        If dblEndOfSelectedSubTask + intEditTimeSpanUnit <= DateToSerialization(Now) Then
            dblEndOfSelectedSubTask += intEditTimeSpanUnit
        End If
    End Sub
    Private Sub HideEditStuffIfNavigating()
        fraEdit.Visible = False
        picEditModeDisplayBar.Visible = False
    End Sub
    Private Sub UpdateEditModeDisplay()
        ' Edit mode is cleared and redrawn before the bars are drawn, so each bar is drawn on the
        ' fresh background.
        EditMode_CLS()
        DISPLAY_EditMode()
        If Me.picOver1.Visible Then DisplayEditBar1() ' editing
        If Me.picOver2.Visible Then DisplayEditBar2() ' editing
        If Me.picOver3.Visible Then DisplayEditBar3() ' editing
        ' Cleared here so that the next click on the overview is not treated as still being
        ' processed.
        flgProcessingExistingOverviewClick = False
    End Sub
    Private Sub DisplayEditBar2()
        ' editing. intSubtaskClicked of type integer
        Dim intLen, intDeltaStart, intDeltaEnd, intTopOffset As Integer
        ' Rows are 14 px apart, so subtask row n sits 14*n below y = 53.
        intTopOffset = intSubtaskClicked * 14
        ' At 7 px per hour, a subtask from 09:00 to 10:30 gives a start of 32400/3600*7 = 63 and
        ' an end of 73.5, which CInt rounds to the even value 74.
        intDeltaStart = CInt(DateDiff("s", datStartToday, SerializationToDate(dblStartOfSelectedSubTask)) / 3600 * 7) ' task start. 7 pixels represents 1 hr (60 min)
        intDeltaEnd = CInt(DateDiff("s", datStartToday, SerializationToDate(dblEndOfSelectedSubTask)) / 3600 * 7) ' task end
        ' A subtask wholly before the day leaves the bar as it was. One that starts before the day
        ' is clamped to begin at the left edge.
        If intDeltaStart < 0 And intDeltaEnd < 0 Then Exit Sub ' not in the day we're considering for edit purposes anyway
        If intDeltaStart < 0 Then intDeltaStart = 0 ' limit
        If intDeltaEnd < 0 Then intDeltaEnd = 0 ' limit
        picEditModeDisplayBar.Left = 64 + intDeltaStart
        picEditModeDisplayBar.Top = 53 + intTopOffset
        ' = +1, (-64 +64 -1) to adjust bar to background (63 to 231 => 168 px for 1440 min)
        intLen = 63 + intDeltaEnd + 1 - (63 + intDeltaStart) + 1
        ' The length reduces to deltaEnd - deltaStart + 2. In the 09:00 to 10:30 example, Left =
        ' 127 and the length is 13. A bar that would pass x = 231 is cut there, and not below
        ' zero.
        If picEditModeDisplayBar.Left + intLen > 231 Then
            intLen = 231 - picEditModeDisplayBar.Left
            If intLen < 0 Then intLen = 0
        End If
        picEditModeDisplayBar.Width = intLen
        picEditModeDisplayBar.Visible = True
        picEditModeDisplayBar.BringToFront()
    End Sub

    Private Sub DisplayEditBar3()
        ' editing. intSubtaskClicked of type integer
        Dim intLen, intDeltaStart, intDeltaEnd, intTopOffset As Integer
        intTopOffset = intSubtaskClicked * 14
        ' Here the scale is 1554/5177 px per hour. A subtask starting 24 hours into the month
        ' gives 24*1554/5177 ≈ 7.2, which rounds to 7, so Left = 15.
        intDeltaStart = CInt(DateDiff("s", datStartThisMonth, SerializationToDate(dblStartOfSelectedSubTask)) / 3600 * 1554 / 5177)
        intDeltaEnd = CInt(DateDiff("s", datStartThisMonth, SerializationToDate(dblEndOfSelectedSubTask)) / 3600 * 1554 / 5177)
        If intDeltaStart < 0 And intDeltaEnd < 0 Then Exit Sub ' not in the month we're considering for edit purposes anyway
        If intDeltaStart < 0 Then intDeltaStart = 0 ' limit
        If intDeltaEnd < 0 Then intDeltaEnd = 0 ' limit
        picEditModeDisplayBar.Left = 8 + intDeltaStart
        picEditModeDisplayBar.Top = 53 + intTopOffset
        ' = +1, (-7 + 7 -1) to adjust bar to background (7 to 231)
        intLen = 7 + intDeltaEnd + 1 - (7 + intDeltaStart) + 1
        ' The length is again deltaEnd - deltaStart + 2, clipped at the same right edge as the day
        ' bar.
        If picEditModeDisplayBar.Left + intLen > 231 Then
            intLen = 231 - picEditModeDisplayBar.Left
            If intLen < 0 Then intLen = 0
        End If
        picEditModeDisplayBar.Width = intLen
        picEditModeDisplayBar.Visible = True
        picEditModeDisplayBar.BringToFront()
    End Sub

    ' DATE NAVIGATION
    Private Sub DisplayOverviewDateNavigation(ByVal intType As Integer)
        Dim strDay, strMonth, strYear As String
        ' Type 1 captions the week overview, 2 the day overview and 3 the month overview. Any
        ' other value draws nothing. Day and month are zero-padded to two digits.
        Select Case intType
            Case 1
                If Day(datMonday) < 10 Then strDay = "0" & CType(Day(datMonday), String) Else strDay = CType(Day(datMonday), String)
                If Month(datMonday) < 10 Then strMonth = "0" & CType(Month(datMonday), String) Else strMonth = CType(Month(datMonday), String)
                strYear = CType(Year(datMonday), String)
                ' This tests the locale. The string is parsed with the current culture, so
                ' day-first settings read day 1 and month-first settings read day 5, which picks
                ' the caption order.
                If Day("01/05/01") = 1 Then
                    objDisplay_Over1Object.DrawString("Week " & strDay & "/" & strMonth & "/" & strYear, GeneralFontBold7, BlackBrush, 36, 218) ' dd/mm/yyyy
                Else ' U.S.A.
                    objDisplay_Over1Object.DrawString("Week " & strMonth & "/" & strDay & "/" & strYear, GeneralFontBold7, BlackBrush, 36, 218) ' mm/dd/yyyy
                End If
            Case 2
                If Day(datStartToday) < 10 Then strDay = "0" & CType(Day(datStartToday), String) Else strDay = CType(Day(datStartToday), String)
                If Month(datStartToday) < 10 Then strMonth = "0" & CType(Month(datStartToday), String) Else strMonth = CType(Month(datStartToday), String)
                strYear = CType(Year(datStartToday), String)
                If Day("01/05/01") = 1 Then
                    objDisplay_Over2Object.DrawString("Day " & strDay & "/" & strMonth & "/" & strYear, GeneralFontBold7, BlackBrush, 41, 218) ' dd/mm/yyyy
                Else ' U.S.A.
                    objDisplay_Over2Object.DrawString("Day " & strMonth & "/" & strDay & "/" & strYear, GeneralFontBold7, BlackBrush, 41, 218) ' mm/dd/yyyy
                End If
            Case 3
                If Day(datStartThisMonth) < 10 Then strDay = "0" & CType(Day(datStartThisMonth), String) Else strDay = CType(Day(datStartThisMonth), String)
                If Month(datStartThisMonth) < 10 Then strMonth = "0" & CType(Month(datStartThisMonth), String) Else strMonth = CType(Month(datStartThisMonth), String)
                strYear = CType(Year(datStartThisMonth), String)
                If Day("01/05/01") = 1 Then
                    objDisplay_Over3Object.DrawString("Month " & strDay & "/" & strMonth & "/" & strYear, GeneralFontBold7, BlackBrush, 35, 218) ' dd/mm/yyyy
                Else ' U.S.A.
                    objDisplay_Over3Object.DrawString("Month " & strMonth & "/" & strDay & "/" & strYear, GeneralFontBold7, BlackBrush, 35, 218) ' mm/dd/yyyy
                End If
        End Select
    End Sub

End Class
