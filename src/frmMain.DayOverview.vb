' Totals and draws the day overview for the task in intLastViewedMainID from its SubStartStop
' rows, where each row is one start/stop period tied to one of eight buttons. GetValuesForPeriod2
' clips each period to the span from datStartToday to datStartTomorrow and sums the seconds per
' button into dblSeconds. It then writes per-button amounts, the day total and the billable time
' onto objDisplay_Over2Object and into rows 1 to 10 of strOverViewOutputLines. DrawOverviewBoxes2
' draws one shaded bar per period on a grid of 7 pixels per hour and 14 pixels per button row,
' then calls RedrawGrid2. Both methods share the form's cmd, dtr, SQL1 and cn fields and run the
' same query twice: first to see whether any row exists, then to scan every row.
Imports System.Data.SqlServerCe
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "global variables"

#End Region
#Region "Overview2 - Totals"

    ''' <summary>
    ''' Rebuilds the eight per-button second totals for the day from datStartToday to
    ''' datStartTomorrow, then turns them into the drawn figures and the text lines of the day
    ''' overview.
    ''' </summary>
    Private Sub GetValuesForPeriod2()
        'Hierdie is meegee as 1 = totals vir vandag
        '2 = totals for year
        '3 = totals for week
        'totals vir yster 8 knoppies

        'eers maak seker totale op nul
        For i = 1 To 8
            ' The totals below are only ever added to, so they must start at zero on every call or
            ' periods from earlier calls would be counted again.
            dblSeconds(i) = 0
        Next i

        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID 'Display Enn

        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()

        'eers kyk of die TaskID enige window het
        Dim blnHasWindows As Boolean

        Try
            'stel op waar
            'kyk of window bestaan
            While dtr.Read()
                ' One row is enough to show that the task has periods, so the loop stops at the
                ' first one.
                blnHasWindows = True
                Exit While
            End While


        Catch ex As System.Data.SqlServerCe.SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        ' The reader is closed after the Try, so it is released even when a message box was shown.
        dtr.Close()
        cmd.Dispose()

        ' With no rows the scan is skipped, and the zero totals are drawn and written into
        ' strOverViewOutputLines.
        If Not blnHasWindows Then
            'No windows so skip procedure
            For i = 1 To 8

                dblSeconds(i) = 0
            Next i
            GoTo TotalTheDay
        End If

        ' The query runs again because the first reader was closed after one row; this pass reads
        ' every period of the task.
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID 'Display Enn

        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()

        Try

            While dtr.Read()

                ' ButtonNo is used directly as the index into dblSeconds, while only slots 1 to 8
                ' are reset and totalled.
                Dim intIndex As Integer = dtr("ButtonNo")
                ' A non-numeric SubStop marks a period that is still running. It is counted up to
                ' Now, or to the end of the day shown, so today's total grows on every call.
                If Not IsNumeric(dtr("SubStop")) Then
                    'Knoppie sit vas
                    Dim newdtmstart As Date
                    Dim newdtmend As Date
                    If dtr("SubStart") < DateToSerialization(CStr(datStartToday)) Then
                        ' A period that began before today is counted from datStartToday, not
                        ' from its real start.
                        newdtmstart = datStartToday
                    Else
                        newdtmstart = SerializationToDate(dtr("SubStart"))
                    End If

                    ' If the day shown is yesterday and a period started there at 22:00 and is
                    ' still running, the end is capped at datStartTomorrow, adding 7200 seconds.
                    newdtmend = Now
                    If newdtmend > datStartTomorrow Then
                        newdtmend = datStartTomorrow
                    End If
                    ' A period that started after the day shown adds nothing to it.
                    If newdtmstart < newdtmend Then
                        ' DateDiff with "s" counts whole seconds, so 08:15:00 to 09:00:30 adds
                        ' 2730.
                        dblSeconds(intIndex) = dblSeconds(intIndex) + DateDiff("s", newdtmstart, newdtmend)
                    End If
                Else

                    ' A finished period is skipped only when both ends lie before datStartToday or
                    ' both lie after datStartTomorrow; any other period overlaps the day and is
                    ' clipped below. For example, 23:00 yesterday to 01:00 today is kept, its
                    ' start moves to datStartToday, and it adds 3600 seconds. Because the test
                    ' uses strict comparisons, a period ending exactly at datStartToday passes,
                    ' but it adds 0.
                    If Not (((dtr("SubStart") < DateToSerialization(CStr(datStartToday))) And _
                        (dtr("SubStop") < DateToSerialization(CStr(datStartToday)))) Or _
                        ((dtr("SubStart") > DateToSerialization(CStr(datStartTomorrow))) And _
                        (dtr("SubStop") > DateToSerialization(CStr(datStartTomorrow))))) Then

                        'Knoppie sit vas
                        Dim newdtmstart As Date
                        Dim newdtmend As Date
                        If dtr("SubStart") < DateToSerialization(CStr(datStartToday)) Then
                            newdtmstart = datStartToday
                        Else
                            newdtmstart = SerializationToDate(dtr("SubStart"))
                        End If

                        ' The stop is clipped to the end of the day, so 23:00 to 02:00 the next
                        ' day adds only 3600 seconds to this day.
                        If dtr("SubStop") > DateToSerialization(CStr(datStartTomorrow)) Then
                            newdtmend = datStartTomorrow
                        Else
                            newdtmend = SerializationToDate(dtr("SubStop"))
                        End If
                        dblSeconds(intIndex) = dblSeconds(intIndex) + DateDiff("s", newdtmstart, newdtmend)
                    End If

                End If
            End While
        Catch ex As System.Data.SqlServerCe.SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

' This label is reached after the scan and also straight from the no-rows jump, in which case all
' eight totals are zero.
TotalTheDay:
        'Calculate Total Billable Time
        Dim dblAllTotals As Double
        For i = 1 To 8

            ' Only buttons whose flag equals 1 count. For example, button 1 billable with 3600
            ' seconds and button 2 not billable with 1800 seconds give 3600.
            If intButtonBillable(i) = 1 Then
                dblAllTotals = dblAllTotals + dblSeconds(i)
            End If
        Next i

        'Format result for date, as well as all totals for day.
        dblResult = dblAllTotals
        ' GetYDHMS is called while dblResult holds seconds, and its dispD, dispH, dispM and dispS
        ' values are joined as D:H:M:S. The string has to be built here, because each
        ' GET_dblRESULT_RANGE call below overwrites dblResult.
        GetYDHMS()
        Dim strTotalBillableTime As String = dispD & ":" & dispH & ":" & dispM & ":" & dispS

        ' Each billable button adds the amount left in dblResult by GET_dblRESULT_RANGE; a button
        ' that is not billable shows a zero amount and adds nothing.
        Dim dblTotalAllDay As Double = 0
        Dim strTotalAllDay As String

        'B1
        If intButtonBillable(1) = 1 Then
            ' After GET_dblRESULT_RANGE(1), dblResult is read as the amount for button 1. Buttons
            ' 1 to 4 are drawn at x 65 and buttons 5 to 8 at x 178, each at y 147, 159, 171 and
            ' 183, 12 pixels apart.
            GET_dblRESULT_RANGE(1)
            dblTotalAllDay = dblTotalAllDay + dblResult
            ' FormatCurrency is called with 2 decimals, a leading zero, no parentheses for
            ' negative values and no digit grouping, so 1234.5 shows as the currency symbol
            ' followed by 1234.50.
            objDisplay_Over2Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 147)

            ' Row n of strOverViewOutputLines belongs to button n, labelled with the text of the
            ' matching txt box. Column 1 holds "label: amount", and column 2 holds the same text
            ' with a comma after the colon, separating label and amount.
            strOverViewOutputLines(1, 1) = txt1.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(1, 2) = txt1.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
        Else
            objDisplay_Over2Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 147)
            strOverViewOutputLines(1, 1) = txt1.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(1, 2) = txt1.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If

        'B2
        If intButtonBillable(2) = 1 Then
            GET_dblRESULT_RANGE(2)
            objDisplay_Over2Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 159)
            strOverViewOutputLines(2, 1) = txt2.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(2, 2) = txt2.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalAllDay = dblTotalAllDay + dblResult
        Else
            objDisplay_Over2Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 159)
            strOverViewOutputLines(2, 1) = txt2.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(2, 2) = txt2.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If

        'B3
        If intButtonBillable(3) = 1 Then
            GET_dblRESULT_RANGE(3)
            objDisplay_Over2Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 171)
            strOverViewOutputLines(3, 1) = txt3.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(3, 2) = txt3.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalAllDay = dblTotalAllDay + dblResult
        Else
            objDisplay_Over2Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 171)
            strOverViewOutputLines(3, 1) = txt3.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(3, 2) = txt3.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If

        'B4
        If intButtonBillable(4) = 1 Then
            GET_dblRESULT_RANGE(4)
            objDisplay_Over2Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 183)
            strOverViewOutputLines(4, 1) = txt4.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(4, 2) = txt4.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalAllDay = dblTotalAllDay + dblResult
        Else
            objDisplay_Over2Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 183)
            strOverViewOutputLines(4, 1) = txt4.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(4, 2) = txt4.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If

        'B5
        If intButtonBillable(5) = 1 Then
            GET_dblRESULT_RANGE(5)
            objDisplay_Over2Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 147)
            strOverViewOutputLines(5, 1) = txt5.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(5, 2) = txt5.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalAllDay = dblTotalAllDay + dblResult
        Else
            objDisplay_Over2Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 147)
            strOverViewOutputLines(5, 1) = txt5.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(5, 2) = txt5.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If

        'B6
        If intButtonBillable(6) = 1 Then
            GET_dblRESULT_RANGE(6)
            objDisplay_Over2Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 159)
            strOverViewOutputLines(6, 1) = txt6.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(6, 2) = txt6.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalAllDay = dblTotalAllDay + dblResult
        Else
            objDisplay_Over2Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 159)
            strOverViewOutputLines(6, 1) = txt6.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(6, 2) = txt6.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If

        'B7
        If intButtonBillable(7) = 1 Then
            GET_dblRESULT_RANGE(7)
            objDisplay_Over2Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 171)
            strOverViewOutputLines(7, 1) = txt7.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(7, 2) = txt7.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalAllDay = dblTotalAllDay + dblResult
        Else
            objDisplay_Over2Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 171)
            strOverViewOutputLines(7, 1) = txt7.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(7, 2) = txt7.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If

        'B8
        If intButtonBillable(8) = 1 Then
            GET_dblRESULT_RANGE(8)
            objDisplay_Over2Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 183)
            strOverViewOutputLines(8, 1) = txt8.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(8, 2) = txt8.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalAllDay = dblTotalAllDay + dblResult
        Else
            objDisplay_Over2Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 183)
            strOverViewOutputLines(8, 1) = txt8.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(8, 2) = txt8.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If

        ' Rows 9 and 10 follow the eight button rows: row 9 holds the money total and row 10 the
        ' billable time from strTotalBillableTime.
        strTotalAllDay = FormatCurrency(dblTotalAllDay, 2, TriState.True, TriState.False, TriState.False)

        strOverViewOutputLines(9, 1) = "Total for day: " & strTotalAllDay
        strOverViewOutputLines(9, 2) = "Total for day: ," & strTotalAllDay

        ' The billable time is drawn at x 71 and the money total beside it at x 147, both at y
        ' 198, below the button rows.
        objDisplay_Over2Object.DrawString(strTotalBillableTime, GeneralFont7, BlackBrush, 71, 198)
        strOverViewOutputLines(10, 1) = "Total billable time for day: " & strTotalBillableTime
        strOverViewOutputLines(10, 2) = "Total billable time for day: ," & strTotalBillableTime
        objDisplay_Over2Object.DrawString(strTotalAllDay, GeneralFont7, BlackBrush, 147, 198)

    End Sub

#End Region
#Region "Overview2 - Box"

    ''' <summary>
    ''' Draws the day's timeline, with one shaded bar per recorded period of the task placed in the
    ''' row of its button.
    ''' </summary>
    Private Sub DrawOverviewBoxes2()

        ' The date navigation is drawn before the check for periods, so it appears even when the
        ' task has none.
        DisplayOverviewDateNavigation(2)

        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID 'Display Enn

        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()

        'eers kyk of die TaskID enige window het
        Dim blnHasWindows As Boolean

        Try
            'stel op waar
            'kyk of window bestaan
            While dtr.Read()
                blnHasWindows = True
                Exit While
            End While


        Catch ex As System.Data.SqlServerCe.SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

        ' With no periods, Timer1 is enabled and the method returns before RedrawGrid2 is called.
        If Not blnHasWindows Then
            'No windows so skip procedure
            Timer1.Enabled = True

            Exit Sub
        End If

        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID 'Display Enn

        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()

        Try

            While dtr.Read()

                intBut = dtr("ButtonNo")

                ' A running period, marked by a non-numeric SubStop, is drawn up to Now.
                If Not IsNumeric(dtr("SubStop")) Then
                    'Knoppie sit vas
                    datStart = SerializationToDate(dtr("SubStart"))
                    datEnd = Now
                Else
                    datStart = SerializationToDate(dtr("SubStart"))
                    datEnd = SerializationToDate(dtr("SubStop"))
                End If

                ' Each button owns a 14-pixel band: the top is at intBut * 14 and the bottom at
                ' (intBut + 1) * 14 - 1, so a bar is 13 pixels high with a 1-pixel gap to the next
                ' row.
                i = intBut * 14 ' 14 pixels per knoppie
                Dim y2 As Integer = (intBut + 1) * 14 - 1
                ' The x axis is 7 pixels per hour from datStartToday, so a full day spans 168
                ' pixels. CInt rounds halves to even, so 09:30 gives 66.5, which becomes 66, and
                ' 11:00 gives 77.
                Dim x1 As Integer = CInt(DateDiff("s", datStartToday, datStart) / 3600 * 7)
                Dim x2 As Integer = CInt(DateDiff("s", datStartToday, datEnd) / 3600 * 7)
                ' A period wholly before the day has both x values negative and is not drawn; a
                ' period that began earlier is cut at x 0, the start of the day.
                If x1 < 0 And x2 < 0 Then
                Else
                    If x1 < 0 Then
                        x1 = 0

                    End If
                    If x2 < 0 Then
                        x2 = 0
                    End If
                    ' The bar is passed as 63 + x1 and 18 plus the band top, a width of x2 + 1 -
                    ' x1 so both end pixels are covered, and a height of 13. For example, button 3
                    ' from 09:30 to 11:00 gives 129, 60, 12 and 13.
                    Draw3DShadedBar(2, 63 + x1, 18 + i, 63 + x2 + 1 - (63 + x1), 18 + y2 - (18 + i))
                End If


            End While


        Catch ex As System.Data.SqlServerCe.SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try

        dtr.Close()
        cmd.Dispose()
        ' The grid is redrawn after the bars, and only on the path where periods exist.
        RedrawGrid2()

    End Sub

#End Region
End Class
