' Adds up how long each of eight buttons was logged during the current calendar month for the last
' viewed job, and turns those totals into cost lines on the month overview. GetValuesForPeriod3
' zeroes the shared dblSeconds array and probes SubStartStop for any row of intLastViewedMainID.
' It then scans those rows again, clipping each start/stop span to the window from
' datStartThisMonth to datStartNextMonth. The billable seconds go through dblResult to GetYDHMS to
' build a day:hour:minute:second string. GET_dblRESULT_RANGE is then called for each billable
' button, and dblResult is read back as that button's cost. Each cost, the summed cost and the
' billable time are drawn with objDisplay_Over3Object and written into rows 1 to 10 of
' strOverViewOutputLines.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' ** Global variables needed here **************



    ''' <summary>
    ''' Totals the current month's logged seconds per button for the job in intLastViewedMainID,
    ''' then draws each billable button's cost, the total cost and the billable time on the overview
    ''' panel and stores the same lines in strOverViewOutputLines. If the job has no rows or the
    ''' first query fails, the scan is skipped and the zero totals are drawn and stored.
    ''' </summary>
    Private Sub GetValuesForPeriod3()
        ' dblTotal starts at zero and gains only the seconds of billable buttons; FoundOne starts
        ' False and becomes True only when the probe query returns a row.
        Dim dblTotal As Double
        Dim datEndOfMonth As Date
        Dim Start As Date
        Dim FoundOne As Boolean


        ' dblSeconds is a shared per-button array used at indexes 1 to 8; it is zeroed first so
        ' totals from an earlier job or month never carry into this one.
        For i = 1 To 8
            dblSeconds(i) = 0
        Next

        'Then we only display for the selected ones
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID
        ' This first command only probes whether the job has any row; its reader is read at most
        ' once and then closed.
        cmd = New SqlServerCe.SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()

        Try
            While dtr.Read()
                ' One row is enough to show the job has data, so the loop leaves at once instead
                ' of reading the rest.
                FoundOne = True
                Exit While
            End While
        Catch SQLEXcp As SqlServerCe.SqlCeException
            MsgBox("Database failure occured: " & SQLEXcp.Message & " is invalid:" & SQL1)
        Catch Excp As Exception
            MsgBox("The following Error occured: " & Excp.Message & ":" & SQL1)
        End Try
        ' Closing this reader and disposing the command lets the second query start again from the
        ' first row with a fresh reader.
        dtr.Close()
        cmd.Dispose()

        ' With no rows, the scan is skipped and the totals below use the zeroed dblSeconds, so
        ' every button shows a zero cost and the billable time is built from zero seconds.
        If FoundOne = False Then
            For i = 1 To 8
                dblSeconds(i) = 0
            Next
            GoTo TotalTheMonth
        End If


        ' The same query runs again for the real scan because the probe reader has already
        ' consumed its first row.
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID
        cmd = New SqlServerCe.SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()

        Try

            While dtr.Read()

                Dim j As Integer

                ' ButtonNo chooses which slot of dblSeconds this row adds to; only slots 1 to 8
                ' are later totalled and shown.
                j = dtr("ButtonNo")

                ' A row whose SubStop is not numeric is counted from its start up to Now, capped
                ' at the start of next month.
                If Not IsNumeric(dtr("SubStop")) Then
                    ' SubStart and SubStop hold serialized values, so the month bounds pass
                    ' through DateToSerialization for comparison, and a stored start is turned
                    ' back into a Date by SerializationToDate before DateDiff.
                    If dtr("SubStart") < DateToSerialization(datStartThisMonth) Then
                        Start = datStartThisMonth
                    Else
                        Start = SerializationToDate(dtr("SubStart"))
                    End If
                    datEndOfMonth = Now
                    ' An open row viewed after the month has ended counts only up to
                    ' datStartNextMonth, so it never adds time belonging to the next month.
                    If datEndOfMonth > datStartNextMonth Then
                        datEndOfMonth = datStartNextMonth
                    End If
                    ' A row that started after this month adds nothing to it.
                    If Start < datEndOfMonth Then
                        ' For example, an open row that started at 09:00:00 this month and is
                        ' viewed at 09:30:00 adds 1800 seconds to its button.
                        dblSeconds(j) = dblSeconds(j) + DateDiff("s", Start, datEndOfMonth)
                    End If
                ElseIf dtr("SubStart") < DateToSerialization(datStartThisMonth) _
                    And dtr("SubStop") < DateToSerialization(datStartThisMonth) _
                    Or dtr("SubStart") > DateToSerialization(datStartNextMonth) _
                    And dtr("SubStop") > DateToSerialization(datStartNextMonth) Then
                    'Do nothing for out of range elements
                Else
                    'We must then take to account that the start stop part of this element may be outside month
                    If dtr("SubStart") < DateToSerialization(datStartThisMonth) Then
                        ' A row that starts before the month is counted from the month start. For
                        ' example, a row that stops at 00:00:10 on the 1st adds 10 seconds.
                        Start = datStartThisMonth
                    Else
                        Start = SerializationToDate(dtr("SubStart"))
                    End If
                    ' A stop after the next month's start is cut back to datStartNextMonth; for
                    ' example, a row from 23:00 on the month's last day to 01:00 on the 1st of the
                    ' next month adds 3600 seconds.
                    If dtr("SubStop") > DateToSerialization(datStartNextMonth) Then
                        datEndOfMonth = datStartNextMonth
                    Else
                        datEndOfMonth = SerializationToDate(dtr("SubStop"))
                    End If
                    ' Rows reach this line only if the ElseIf did not skip them. Because And binds
                    ' tighter than Or there, a row is skipped only when both its start and stop
                    ' lie before the month, or both lie after datStartNextMonth, so any span
                    ' touching the month is counted.
                    dblSeconds(j) = dblSeconds(j) + DateDiff("s", Start, datEndOfMonth)
                End If

            End While

        Catch SQLEXcp As SqlServerCe.SqlCeException
            ' An error during the scan leaves dblSeconds holding whatever rows were added before
            ' it, and the totals below are still drawn from those partial values.
            MsgBox("Database failure occured: " & SQLEXcp.Message & " is invalid:" & SQL1)
        Catch Excp As Exception
            MsgBox("The following Error occured: " & Excp.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

' The empty-job jump and the normal scan both arrive here, so the drawing and storing below run on
' every call.
TotalTheMonth:
        For i = 1 To 8
            ' Only buttons flagged 1 in intButtonBillable add to the time total; seconds logged on
            ' other buttons stay in dblSeconds but never reach the billable time.
            If intButtonBillable(i) = 1 Then
                dblTotal = dblTotal + dblSeconds(i)
            End If
        Next

        ' dblResult is set to the billable seconds just before GetYDHMS runs, and the dispD,
        ' dispH, dispM and dispS fields read afterwards form the time string.
        dblResult = dblTotal

        GetYDHMS()

        Dim strTempFormatTotal As String
        Dim dblTotalCost As Double
        Dim strBillablTimeString As String


        ' The time string is built here, before any GET_dblRESULT_RANGE call reuses dblResult for
        ' a button cost.
        strBillablTimeString = dispD & ":" & dispH & ":" & dispM & ":" & dispS
        ' ** Now find out the total time and display it **************************
        dblTotalCost = 0
        If intButtonBillable(1) = 1 Then
            ' GET_dblRESULT_RANGE gets the button number, and dblResult is read right after as
            ' that button's cost, so each cost must be used before the next call replaces it.
            GET_dblRESULT_RANGE(1)
            dblTotalCost = dblTotalCost + dblResult
            ' Button costs are placed in two columns: buttons 1 to 4 at x 65 and buttons 5 to 8 at
            ' x 178, each column stepping 12 pixels down from y 147 to y 183.
            objDisplay_Over3Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), _
                                          GeneralFont7, _
                                          BlackBrush, _
                                         65, 147)
            'Assign to OverView object
            strOverViewOutputLines(1, 1) = txt1.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            ' Column 1 of each row joins label and amount with ": " and column 2 with ": ,". Both
            ' use FormatCurrency with two decimals, a leading zero, a minus sign rather than
            ' parentheses and no digit grouping, so 1234.5 appears as 1234.50 with the current
            ' culture's currency symbol.
            strOverViewOutputLines(1, 2) = txt1.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
        Else
            'Clear the unused
            objDisplay_Over3Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), _
                                          GeneralFont7, _
                                          BlackBrush, _
                                         65, 147)
            'Assign to overview
            strOverViewOutputLines(1, 1) = txt1.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            ' A non-billable button still gets a zero amount drawn at its place and stored, so
            ' every row from 1 to 8 is refilled on each call.
            strOverViewOutputLines(1, 2) = txt1.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If

        If intButtonBillable(2) = 1 Then
            GET_dblRESULT_RANGE(2)
            objDisplay_Over3Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), _
                                                 GeneralFont7, _
                                                 BlackBrush, _
                                                65, 159)
            'Assign to overview
            strOverViewOutputLines(2, 1) = txt2.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(2, 2) = txt2.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)

            dblTotalCost = dblTotalCost + dblResult
        Else
            'Clear the unused
            objDisplay_Over3Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), _
                                           GeneralFont7, _
                                           BlackBrush, _
                                          65, 159)
            'Assign to overview
            strOverViewOutputLines(2, 1) = txt2.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(2, 2) = txt2.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If

        If intButtonBillable(3) = 1 Then
            ' Button 3 follows the same pattern, one 12-pixel step below button 2 in the left
            ' column.
            GET_dblRESULT_RANGE(3)
            objDisplay_Over3Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), _
                                                 GeneralFont7, _
                                                 BlackBrush, _
                                                65, 171)
            'Assign to overview object
            strOverViewOutputLines(3, 1) = txt3.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(3, 2) = txt3.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)

            dblTotalCost = dblTotalCost + dblResult
        Else
            'Clear the unused
            objDisplay_Over3Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), _
                                           GeneralFont7, _
                                           BlackBrush, _
                                          65, 171)
            ' Assign to overview object
            strOverViewOutputLines(3, 1) = txt3.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(3, 2) = txt3.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If


        If intButtonBillable(4) = 1 Then
            GET_dblRESULT_RANGE(4)
            objDisplay_Over3Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), _
                                                 GeneralFont7, _
                                                 BlackBrush, _
                                                65, 183)
            'Assign to overview object
            strOverViewOutputLines(4, 1) = txt4.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(4, 2) = txt4.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)

            dblTotalCost = dblTotalCost + dblResult
        Else
            'Clear the unused
            objDisplay_Over3Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), _
                          GeneralFont7, _
                          BlackBrush, _
                         65, 183)
            'Assign to overview object
            strOverViewOutputLines(4, 1) = txt4.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(4, 2) = txt4.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If

        '*****************************************************************

        If intButtonBillable(5) = 1 Then
            ' Button 5 starts the right column at x 178, reusing the y positions of buttons 1 to
            ' 4.
            GET_dblRESULT_RANGE(5)
            objDisplay_Over3Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), _
                                                 GeneralFont7, _
                                                 BlackBrush, _
                                                178, 147)
            'Assign to Overview object
            strOverViewOutputLines(5, 1) = txt5.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(5, 2) = txt5.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalCost = dblTotalCost + dblResult
        Else
            objDisplay_Over3Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), _
                                                GeneralFont7, _
                                                BlackBrush, _
                                               178, 147)
            'Assign to Overview object
            strOverViewOutputLines(5, 1) = txt5.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(5, 2) = txt5.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)

        End If


        If intButtonBillable(6) = 1 Then
            GET_dblRESULT_RANGE(6)
            objDisplay_Over3Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), _
                                                    GeneralFont7, _
                                                    BlackBrush, _
                                                   178, 159)
            'Assign to Overview
            strOverViewOutputLines(6, 1) = txt6.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(6, 2) = txt6.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalCost = dblTotalCost + dblResult
        Else
            'Clear the unused
            objDisplay_Over3Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), _
                                                          GeneralFont7, _
                                                          BlackBrush, _
                                                          178, 159)
            'Assign to Overview
            strOverViewOutputLines(6, 1) = txt6.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(6, 2) = txt6.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)

        End If


        If intButtonBillable(7) = 1 Then
            GET_dblRESULT_RANGE(7)

            objDisplay_Over3Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), _
                                                    GeneralFont7, _
                                                    BlackBrush, _
                                                   178, 171)
            'Assign to Overview
            strOverViewOutputLines(7, 1) = txt7.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(7, 2) = txt7.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            dblTotalCost = dblTotalCost + dblResult
        Else

            objDisplay_Over3Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), _
                                                   GeneralFont7, _
                                                   BlackBrush, _
                                                  178, 171)
            'Clear the unused
            strOverViewOutputLines(7, 1) = txt7.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(7, 2) = txt7.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
        End If


        ' Button 8 is the last in the right column, at the same height as button 4.
        If intButtonBillable(8) = 1 Then
            GET_dblRESULT_RANGE(8)

            objDisplay_Over3Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), _
                                                    GeneralFont7, _
                                                    BlackBrush, _
                                                   178, 183)
            'Assign to overview
            strOverViewOutputLines(8, 1) = txt8.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(8, 2) = txt8.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)

            dblTotalCost = dblTotalCost + dblResult
        Else
            'Clear the unused
            objDisplay_Over3Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), _
                                                   GeneralFont7, _
                                                   BlackBrush, _
                                                   178, 183)
            'Assign to overview
            strOverViewOutputLines(8, 1) = txt8.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(8, 2) = txt8.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)

        End If

        ' dblTotalCost holds only the costs read back for billable buttons, because the
        ' non-billable branches add nothing; with no billable button it stays zero.
        strTempFormatTotal = FormatCurrency(dblTotalCost, 2, TriState.True, TriState.False, TriState.False)

        ' Rows 9 and 10 follow the eight button rows and use the same ": " and ": ," separators as
        ' the button lines.
        strOverViewOutputLines(9, 1) = "Total for month: " & strTempFormatTotal
        strOverViewOutputLines(9, 2) = "Total for month: ," & strTempFormatTotal

        ' The totals line sits below both columns at y 198, with the billable time at x 71 and the
        ' total cost at x 147.
        objDisplay_Over3Object.DrawString(strBillablTimeString, _
                                                  GeneralFont7, _
                                                  BlackBrush, _
                                                  71, 198)

        ' The stored billable time is the string built before the cost section, so it reflects
        ' summed seconds and not the dblResult values left by GET_dblRESULT_RANGE.
        strOverViewOutputLines(10, 1) = "Total billable time for month: " & strBillablTimeString
        strOverViewOutputLines(10, 2) = "Total billable time for month: ," & strBillablTimeString


        objDisplay_Over3Object.DrawString(strTempFormatTotal, _
                                                  GeneralFont7, _
                                                  BlackBrush, _
                                                  147, 198)


    End Sub

End Class
