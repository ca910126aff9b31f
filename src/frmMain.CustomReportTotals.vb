' Totals the time recorded in SubStartStop for the currently viewed main record over the period
' from lblFrom through the whole lblTo day, splits it across eight buttons and draws a report of
' the results. Per-button seconds collect in dblSeconds, and the buttons with intButtonBillable
' set to 1 are summed into the overall time. The drawing half works through shared form state:
' dblResult is the input to GetYDHMS, which fills dispD, dispH, dispM and dispS, and
' GET_dblRESULT_RANGE leaves each button's amount in dblResult, so every value must be used before
' dblResult is set again. Each row is drawn on objDisplay_ReportResults at intReportPosition times
' 14 pixels and mirrored as comma-separated text in strLine(2) to strLine(11).
Option Strict Off
Option Explicit On
Imports System.IO.Ports
Imports System.Drawing.Printing
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects cn to be open, lblFrom and lblTo to hold parseable dates, and intReportPosition to
    ''' point at the first free report row. If the record has no SubStartStop rows, or the first
    ''' read fails, the method returns after zeroing the totals and draws nothing, so
    ''' intReportPosition and strLine are left as they were.
    ''' </summary>
    Private Sub Get_Values_For_Custom_Report_Period()
        ' IPB is called between stages with step numbers rising from 1 to 17.
        IPB(1)
        Dim intButtonNo As Integer
        ' The second pass below only adds to these slots, so they are cleared first to stop totals
        ' carrying over from an earlier report.
        For i = 1 To 8
            dblSeconds(i) = 0
        Next
        IPB(2)

        ' The first pass only checks whether the record has any rows at all; its reader is closed
        ' again before the totals pass.
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & (intLastViewedMainID)
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader

        ' blnReadThru stays False both when there are no rows and when the read throws, because
        ' errors are shown in a message box and not raised.
        Dim blnReadThru As Boolean
        Try
            While dtr.Read
                blnReadThru = True
                Exit While
            End While

        Catch ex As SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch exc As Exception
            MsgBox("The following Error occured: " & exc.Message & ":" & SQL1)

        End Try
        dtr.Close()
        cmd.Dispose()
        IPB(3)
        ' With no rows the report rows, totals and strLine entries are not produced at all.
        If blnReadThru = False Then
                For i = 1 To 8
                    dblSeconds(i) = 0
                Next
                Exit Sub
            End If
        IPB(4)
        ' The same query runs again because the first reader has been closed and a data reader
        ' cannot be rewound.
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & (intLastViewedMainID)
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader

        Try
            While dtr.Read
                ' ButtonNo picks the dblSeconds slot, so each session adds only to its own
                ' button's total.
                intButtonNo = dtr("ButtonNo")
                ' A SubStop that is not numeric marks a session still running. It is counted up to
                ' the current time, but no further than the end of the lblTo day.
                If IsNumeric(dtr("SubStop")) = False Then
                    Dim datNoticeStart As Date
                    Dim datNoticeEnd As Date
                    ' Starts and stops are compared in serialized form, so DateToSerialization
                    ' must keep dates in order. A session that began before lblFrom is counted
                    ' from lblFrom. For example, with lblFrom at 00:00, a session running from
                    ' 23:00 the day before to 01:00 adds 3600 seconds.
                    If dtr("SubStart") < (DateToSerialization(CDate(lblFrom.Text))) Then
                        datNoticeStart = CDate(lblFrom.Text)
                    Else
                        datNoticeStart = SerializationToDate(dtr("SubStart"))
                    End If

                    ' The period ends at midnight after the lblTo day, so that whole day is
                    ' included; a lblTo of day 5 gives an end bound of day 6 at 00:00.
                    datNoticeEnd = Now()
                    If datNoticeEnd > DateAdd(DateInterval.Day, 1, CDate(lblTo.Text)) Then
                        datNoticeEnd = DateAdd(DateInterval.Day, 1, CDate(lblTo.Text))
                    End If
                    ' A session that started after the period adds nothing to it.
                    If datNoticeStart < datNoticeEnd Then
                        dblSeconds(intButtonNo) = dblSeconds(intButtonNo) + (DateDiff("s", datNoticeStart, datNoticeEnd))
                    End If
                ElseIf (dtr("SubStart") < (DateToSerialization(CDate(lblFrom.Text))) And dtr("SubStop") < (DateToSerialization(CDate(lblFrom.Text)))) Or (dtr("SubStart") > (DateToSerialization(DateAdd(DateInterval.Day, 1, CDate(lblTo.Text)))) And dtr("SubStop") > (DateToSerialization(DateAdd(DateInterval.Day, 1, CDate(lblTo.Text))))) Then

                Else
                    ' Closed sessions reach this branch when they overlap the period at least
                    ' partly, since the empty ElseIf above drops those lying wholly before lblFrom
                    ' or wholly after the end bound. Both ends are clipped. For example, with
                    ' lblFrom at day 1 and lblTo at day 3 (bound day 4 00:00), a session from day
                    ' 0 23:00 to day 4 01:00 counts day 1 00:00 to day 4 00:00, which is 259200
                    ' seconds.
                    Dim datNoticeStart As Date
                    Dim datNoticeEnd As Date
                    If dtr("SubStart") < (DateToSerialization(CDate(lblFrom.Text))) Then
                        datNoticeStart = CDate(lblFrom.Text)
                    Else
                        datNoticeStart = SerializationToDate(dtr("SubStart"))
                    End If
                    ' A stop past the end bound is cut back to that bound, the same limit used for
                    ' running sessions.
                    If dtr("SubStop") > (DateToSerialization(DateAdd(DateInterval.Day, 1, CDate(lblTo.Text)))) Then
                        datNoticeEnd = DateAdd(DateInterval.Day, 1, CDate(lblTo.Text))
                    Else
                        datNoticeEnd = SerializationToDate(dtr("SubStop"))
                    End If
                    ' DateDiff with "s" counts whole seconds between the clipped start and end.
                    dblSeconds(intButtonNo) = dblSeconds(intButtonNo) + (DateDiff("s", datNoticeStart, datNoticeEnd))
                End If
            End While

        Catch ex As SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch exc As Exception
            MsgBox("The following Error occured: " & exc.Message & ":" & SQL1)

        End Try
        dtr.Close()
        cmd.Dispose()
        IPB(5)
        ' Only billable buttons count towards the total time, but non-billable buttons still get
        ' their own time shown in their rows below.
        Dim dblRunningTotal As Double
        For i = 1 To 8
            If intButtonBillable(i) = 1 Then
                dblRunningTotal = dblRunningTotal + dblSeconds(i)
            End If
        Next i
        IPB(6)
        ' dblResult carries the billable seconds into GetYDHMS, which turns them into the disp
        ' fields.
        dblResult = dblRunningTotal
        GetYDHMS()


        ' The total time has to be captured here, because each per-button GetYDHMS call below
        ' overwrites dispD, dispH, dispM and dispS.
        Dim dispTOTALTIME As String = dispD & ":" & dispH & ":" & dispM & ":" & dispS
        ' Only billable amounts are added to dblTotalSales, and a non-billable button contributes
        ' nothing.
        Dim dblTotalSales As Double = 0
        IPB(7)
        ' Labels are drawn at x 5, amounts at x 170, per-button times at x 110 (170 minus 60) and
        ' the two total values at x 140 (170 minus 30), with rows 14 pixels apart.
        Dim intReportPositionX As Integer = 170
        ' Row pattern for button 1: label, then amount, then time, all on the row given by
        ' intReportPosition.
        objDisplay_ReportResults.DrawString(txt1.Text & ": ", GeneralFont7, BlackBrush, 5, intReportPosition * 14)
        If intButtonBillable(1) = 1 Then
            ' GET_dblRESULT_RANGE(1) leaves button 1's amount in dblResult. It has to be drawn,
            ' stored and added to the total before dblResult is replaced by the button's seconds
            ' further down.
            GET_dblRESULT_RANGE(1)

            ' FormatCurrency uses two decimals, a leading zero, a minus sign rather than
            ' parentheses, and no digit grouping, so 1234.5 appears as 1234.50 with the locale's
            ' currency symbol.
            objDisplay_ReportResults.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
            strLine(2) = txt1.Text & ", " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalSales = dblTotalSales + dblResult
        Else
            ' A non-billable button shows a zero amount but still gets its time drawn on the same
            ' row.
            objDisplay_ReportResults.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
            strLine(2) = txt1.Text & ", " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If
        ' Time is shown for every button whether billable or not, so the billable amount and total
        ' time can differ from the sum of the rows shown.
        dblResult = dblSeconds(1)
        GetYDHMS()
        objDisplay_ReportResults.DrawString(dispD & ":" & dispH & ":" & dispM & ":" & dispS, GeneralFont7, BlackBrush, intReportPositionX - 60, intReportPosition * 14)
        ' Each button row in strLine has the form label, amount, - ,D:H:M:S, and button n is
        ' stored in strLine(n + 1).
        strLine(2) = strLine(2) & ", - ," & dispD & ":" & dispH & ":" & dispM & ":" & dispS
        ' The row advances once per button, after both the amount and the time have been drawn.
        intReportPosition = intReportPosition + 1
        IPB(8)
        objDisplay_ReportResults.DrawString(txt2.Text & ": ", GeneralFont7, BlackBrush, 5, intReportPosition * 14)
        If intButtonBillable(2) = 1 Then
            GET_dblRESULT_RANGE(2)

            objDisplay_ReportResults.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
            strLine(3) = txt2.Text & ", " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalSales = dblTotalSales + dblResult
        Else
            objDisplay_ReportResults.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
            strLine(3) = txt2.Text & ", " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If
        dblResult = dblSeconds(2)
        GetYDHMS()
        objDisplay_ReportResults.DrawString(dispD & ":" & dispH & ":" & dispM & ":" & dispS, GeneralFont7, BlackBrush, intReportPositionX - 60, intReportPosition * 14)
        strLine(3) = strLine(3) & ", - ," & dispD & ":" & dispH & ":" & dispM & ":" & dispS
        intReportPosition = intReportPosition + 1
        IPB(9)
        ' Buttons 3 to 8 repeat the same pattern using txtN, intButtonBillable(N), dblSeconds(N)
        ' and strLine(N + 1).
        objDisplay_ReportResults.DrawString(txt3.Text & ": ", GeneralFont7, BlackBrush, 5, intReportPosition * 14)
        If intButtonBillable(3) = 1 Then
            GET_dblRESULT_RANGE(3)

            objDisplay_ReportResults.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
            strLine(4) = txt3.Text & ", " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalSales = dblTotalSales + dblResult
        Else
            ' The order of the strLine assignment and the drawing call differs from the billable
            ' branch, but it has no effect because neither depends on the other.
            strLine(4) = txt3.Text & ", " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            objDisplay_ReportResults.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
        End If
        dblResult = dblSeconds(3)
        GetYDHMS()
        objDisplay_ReportResults.DrawString(dispD & ":" & dispH & ":" & dispM & ":" & dispS, GeneralFont7, BlackBrush, intReportPositionX - 60, intReportPosition * 14)
        strLine(4) = strLine(4) & ", - ," & dispD & ":" & dispH & ":" & dispM & ":" & dispS
        intReportPosition = intReportPosition + 1
        IPB(10)
        objDisplay_ReportResults.DrawString(txt4.Text & ": ", GeneralFont7, BlackBrush, 5, intReportPosition * 14)
        If intButtonBillable(4) = 1 Then
            GET_dblRESULT_RANGE(4)

            objDisplay_ReportResults.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
            strLine(5) = txt4.Text & ", " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalSales = dblTotalSales + dblResult
        Else
            strLine(5) = txt4.Text & ", " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            objDisplay_ReportResults.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
        End If
        dblResult = dblSeconds(4)
        GetYDHMS()
        objDisplay_ReportResults.DrawString(dispD & ":" & dispH & ":" & dispM & ":" & dispS, GeneralFont7, BlackBrush, intReportPositionX - 60, intReportPosition * 14)
        strLine(5) = strLine(5) & ", - ," & dispD & ":" & dispH & ":" & dispM & ":" & dispS
        intReportPosition = intReportPosition + 1
        IPB(11)
        objDisplay_ReportResults.DrawString(txt5.Text & ": ", GeneralFont7, BlackBrush, 5, intReportPosition * 14)
        If intButtonBillable(5) = 1 Then
            GET_dblRESULT_RANGE(5)

            objDisplay_ReportResults.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
            strLine(6) = txt5.Text & ", " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalSales = dblTotalSales + dblResult
        Else
            strLine(6) = txt5.Text & ", " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            objDisplay_ReportResults.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
        End If
        dblResult = dblSeconds(5)
        GetYDHMS()
        objDisplay_ReportResults.DrawString(dispD & ":" & dispH & ":" & dispM & ":" & dispS, GeneralFont7, BlackBrush, intReportPositionX - 60, intReportPosition * 14)
        strLine(6) = strLine(6) & ", - ," & dispD & ":" & dispH & ":" & dispM & ":" & dispS
        intReportPosition = intReportPosition + 1
        IPB(12)
        objDisplay_ReportResults.DrawString(txt6.Text & ": ", GeneralFont7, BlackBrush, 5, intReportPosition * 14)
        If intButtonBillable(6) = 1 Then
            GET_dblRESULT_RANGE(6)

            objDisplay_ReportResults.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
            strLine(7) = txt6.Text & ", " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalSales = dblTotalSales + dblResult
        Else
            strLine(7) = txt6.Text & ", " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            objDisplay_ReportResults.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
        End If
        dblResult = dblSeconds(6)
        GetYDHMS()
        objDisplay_ReportResults.DrawString(dispD & ":" & dispH & ":" & dispM & ":" & dispS, GeneralFont7, BlackBrush, intReportPositionX - 60, intReportPosition * 14)
        strLine(7) = strLine(7) & ", - ," & dispD & ":" & dispH & ":" & dispM & ":" & dispS
        intReportPosition = intReportPosition + 1
        IPB(13)
        objDisplay_ReportResults.DrawString(txt7.Text & ": ", GeneralFont7, BlackBrush, 5, intReportPosition * 14)
        If intButtonBillable(7) = 1 Then
            GET_dblRESULT_RANGE(7)

            objDisplay_ReportResults.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
            strLine(8) = txt7.Text & ", " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalSales = dblTotalSales + dblResult
        Else
            strLine(8) = txt7.Text & ", " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            objDisplay_ReportResults.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
        End If
        dblResult = dblSeconds(7)
        GetYDHMS()
        objDisplay_ReportResults.DrawString(dispD & ":" & dispH & ":" & dispM & ":" & dispS, GeneralFont7, BlackBrush, intReportPositionX - 60, intReportPosition * 14)
        strLine(8) = strLine(8) & ", - ," & dispD & ":" & dispH & ":" & dispM & ":" & dispS
        intReportPosition = intReportPosition + 1
        IPB(14)
        objDisplay_ReportResults.DrawString(txt8.Text & ": ", GeneralFont7, BlackBrush, 5, intReportPosition * 14)
        If intButtonBillable(8) = 1 Then
            GET_dblRESULT_RANGE(8)
            objDisplay_ReportResults.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
            strLine(9) = txt8.Text & ", " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalSales = dblTotalSales + dblResult
        Else
            strLine(9) = txt8.Text & ", " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            objDisplay_ReportResults.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, intReportPositionX, intReportPosition * 14)
        End If
        ' Button 8 is the last one with seconds in dblSeconds, which the loops in this method
        ' cover from slot 1 to 8.
        dblResult = dblSeconds(8)
        GetYDHMS()
        objDisplay_ReportResults.DrawString(dispD & ":" & dispH & ":" & dispM & ":" & dispS, GeneralFont7, BlackBrush, intReportPositionX - 60, intReportPosition * 14)
        strLine(9) = strLine(9) & ", - ," & dispD & ":" & dispH & ":" & dispM & ":" & dispS
        intReportPosition = intReportPosition + 1
        IPB(15)
        ' dblTotalSales is formatted with the same currency settings as the per-button amounts.
        Dim dispTOTALSALES As String = FormatCurrency(dblTotalSales, 2, TriState.True, TriState.False, TriState.False)
        ' On screen the total labels end with a comma, while the strLine copies use a colon.
        objDisplay_ReportResults.DrawString("Total Billable Time, ", GeneralFont7, BlackBrush, 5, intReportPosition * 14)
        ' dispTOTALTIME comes from the billable-only total computed before the rows were drawn,
        ' not from the last GetYDHMS call.
        objDisplay_ReportResults.DrawString(dispTOTALTIME, GeneralFont7, BlackBrush, intReportPositionX - 30, intReportPosition * 14)
        strLine(10) = "Total Billable Time: " & dispTOTALTIME
        intReportPosition = intReportPosition + 1
        IPB(16)
        objDisplay_ReportResults.DrawString("Total Earned, ", GeneralFont7, BlackBrush, 5, intReportPosition * 14)
        objDisplay_ReportResults.DrawString(dispTOTALSALES, GeneralFont7, BlackBrush, intReportPositionX - 30, intReportPosition * 14)
        ' strLine(11) is the last line this method writes, and strLine(1) is left unchanged here.
        strLine(11) = "Total Earned: " & dispTOTALSALES
        intReportPosition = intReportPosition + 1
        IPB(17)


    End Sub

End Class
