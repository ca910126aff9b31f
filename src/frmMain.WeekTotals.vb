Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Copy Copy Copy of form_overview for frmMain PLUS some variables (from global)!
    'and renamed (to end on 1)


    'declared with Public Status (without Dim --> could be more than one date ; that's important for error prevention
    'BeginOfMonth would cause an error


    'The variable strOutputLines will store all text lines to be exported to separate text files 
    'for EXCEL is CSV needed - comma separated - to insert into the cells next to each
    '(with the part before the comma the one before the cell...

    Private Sub GetValuesForPeriod()
        'Now performing as the original ReadCalcSpeedWeek procedure in form_overview
        'with Block to get interval values

        'step through SQL-data and
        '(1) delete all prev. old values


        i = 1
        Do Until i = 9
            ' The sums below only add to dblSeconds, and the field keeps its values between calls,
            ' so every slot 1 to 8 is zeroed first. Index 0 is never used.
            dblSeconds(i) = 0 ' multiple variable array , initialized to zero
            i = i + 1
        Loop

        'by selecting all data fields for the week and for all columns 
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID


        cmd = New SqlServerCe.SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()

        'check if any records returned... 
        'just to make sure not 0 is handled wrongly if no entries are available
        Dim boolRECORDEXISTSINTABLE As Boolean
        Try
            Do While dtr.Read()

                'To get the values from the fields, use just the name (I used the column names) 
                'The dtr("field2") part gets one particular data field (field2)'s value from the current record. 


                'to get number of records:
                'dtr(xy).valueCount gives the amount of entries for column xy — in manual: ResultSet.FieldCount
                'To find out how many records returned, you can also make use of the HasRows property from SqlCeDataReader. 

                boolRECORDEXISTSINTABLE = True

                ' This pass only tests whether the MainID has any row, so it stops after the first
                ' one. The sums are read by the second reader below.
                Exit Do


            Loop


        Catch ex As SqlServerCe.SqlCeException
            ' A failure in the first pass leaves boolRECORDEXISTSINTABLE False, so the routine
            ' takes the no-rows jump below.
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

        'If no entries in database ...
        'subtract most recent thay date to start it..


        If boolRECORDEXISTSINTABLE = False Then


            'set all 


            i = 1


            Do Until i = 9


                dblSeconds(i) = 0 ' multiple variable array , initialized to zero


                i = i + 1


            Loop
            ' With no rows, or a failed first pass, the second pass is skipped, and the zero
            ' totals are drawn and written into strOverViewOutputLines.
            GoTo SumTheWeek


        End If

        'after having started one session earlier and the table holds one data set


        'by selecting all data fields for the week and for all columns 
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID


        ' A second reader starts again at the first row, because the first reader has already
        ' moved past it.
        cmd = New SqlServerCe.SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()


        Dim datPrevTIME As Date
        Dim datTIME As Date
        Dim intCOLUMN As Integer


        '2 loops??


        Try
            Do While dtr.Read()

                'To get the values from the fields, use just the name (I used the column names) 
                'The dtr("field2") part gets one particular data field (field2)'s value from the current record. 


                'to get number of records:
                'dtr(xy).valueCount gives the amount of entries for column xy — in manual: ResultSet.FieldCount
                'To find out how many records returned, you can also make use of the HasRows property from SqlCeDataReader. 


                intCOLUMN = dtr("ButtonNo")


                'evaluate the timepoints in relation to monday and the changes in general since.


                'record is only interesting if 
                'substop entry is empty and substart and substop (which must not exist then) are both outside of start time of week (box start) 
                'to Box start, the current start timepoint 
                '   OR 
                'substop entry is not empty (numeric) and substart and substop are both outside frame 


                If Not IsNumeric(dtr("SubStop")) Then


                    ' A non-numeric SubStop marks a session that is still running. It counts up to
                    ' Now and is clipped at the start of the week and at datNextMonday.
                    If dtr("SubStart") < DateToSerialization(datMonday) Then


                        ' A start before the week is counted from datMonday. For example, a Sunday
                        ' start with a Monday 01:00:00 stop counts 3600 seconds.
                        datPrevTIME = datMonday


                    Else


                        datPrevTIME = SerializationToDate(dtr("SubStart"))


                    End If


                    datTIME = Now
                    If datTIME > datNextMonday Then
                        datTIME = datNextMonday
                    End If
                    ' DateDiff with "s" counts whole second boundaries passed, so fractions of a
                    ' second are dropped. A session that started after the week adds nothing.
                    If datPrevTIME < datTIME Then
                        dblSeconds(intCOLUMN) = dblSeconds(intCOLUMN) + DateDiff("s", datPrevTIME, datTIME)
                    End If


                ElseIf Not ((dtr("SubStart") < DateToSerialization(datMonday) And dtr("SubStop") < DateToSerialization(datMonday)) Or (dtr("SubStart") > DateToSerialization(datNextMonday) And dtr("SubStop") > DateToSerialization(datNextMonday))) Then


                    If dtr("SubStart") < DateToSerialization(datMonday) Then


                        datPrevTIME = datMonday


                    Else


                        datPrevTIME = SerializationToDate(dtr("SubStart"))


                    End If


                    If dtr("SubStop") > DateToSerialization(datNextMonday) Then


                        ' The end is clipped exactly at datNextMonday and the start at datMonday.
                        ' A session covering the whole week therefore counts 7 * 86400 = 604800
                        ' seconds.
                        datTIME = datNextMonday


                    Else


                        datTIME = SerializationToDate(dtr("SubStop"))


                    End If


                    dblSeconds(intCOLUMN) = dblSeconds(intCOLUMN) + DateDiff("s", datPrevTIME, datTIME)


                End If


            Loop


        Catch ex As SqlServerCe.SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

SumTheWeek:
        'now all second variables contain the seconds for the week 
        '1-7 second for the day to today.


        Dim dblSumSeconds As Double = 0

        i = 1
        Do Until i = 9


            If intButtonBillable(i) = 1 Then
                ' Only buttons flagged 1 count. For example, buttons 1 and 3 billable with 3600 s
                ' and 1800 s, and button 2 not billable with 900 s, give 5400 s.
                dblSumSeconds = dblSumSeconds + dblSeconds(i) 'just handling additional seconds for all buttons marked as "billable". 

            End If


            i = i + 1


        Loop

        ' dblResult holds the billable seconds at this point. GetYDHMS runs next and the disp
        ' parts are read into dispTotTime right after it, so nothing may reassign dblResult in
        ' between.
        dblResult = dblSumSeconds

        'code continues


        '***************************


        'Exit when the variables and array are updated..
        'Status: Insert after reading second values into variables (Seconds...)


        'procedure TIME display separated, because variables are getting updated there 
        '(to get Y part in there)


        'get Y, D, H, M and S parts of the sum of time
        'Display the full time (as in the first version only seconds)


        GetYDHMS()


        'displays sum of actual time 
        'for all active columns - the booleans are taken from a global array displaying 


        '****************************************** 
        'day time sum
        Dim dispTotTime As String
        ' The time string is built here, before any GET_dblRESULT_RANGE call, because from the
        ' first call on dblResult is read as a button's currency amount rather than as the
        ' billable seconds.
        dispTotTime = dispD & ":" & dispH & ":" & dispM & ":" & dispS

        ' Only the amounts of billable buttons are added. Non-billable buttons are drawn and
        ' exported as 0 and add nothing.
        Dim DblTotWeek As Double = 0.0 'also reading the counted currency sum to add (for aliasing after all billable counting sums


        If intButtonBillable(1) = 1 Then


            Call GET_dblRESULT_RANGE(1)


            'adds to sum of week
            DblTotWeek = DblTotWeek + dblResult


            ' Buttons 1 to 4 are drawn at x 65 and buttons 5 to 8 at x 178, with rows at y 147,
            ' 159, 171 and 183 (12 pixels apart). Both totals go on y 198.
            objDisplay_Over1Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 147) ' 12.34 € billable
            'save info for exporting this line;
            strOverViewOutputLines(1, 1) = txt1.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            'save info to export into to EXCEL(1) in 2nd col [1]
            strOverViewOutputLines(1, 2) = txt1.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)


        Else


            ' The zero line is still written, so every row 1 to 8 of the export is replaced on
            ' each call.
            objDisplay_Over1Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 147) ' 12.34 € billable
            'save info for exporting this line;
            strOverViewOutputLines(1, 1) = txt1.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            'save info to export into to EXCEL(1) in 2nd col [1]
            strOverViewOutputLines(1, 2) = txt1.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)


        End If


        ''''''''''''


        If intButtonBillable(2) = 1 Then


            Call GET_dblRESULT_RANGE(2)


            objDisplay_Over1Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 159) ' 12.34 € billable
            strOverViewOutputLines(2, 1) = txt2.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(2, 2) = txt2.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            DblTotWeek = DblTotWeek + dblResult


        Else


            objDisplay_Over1Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 159) ' 12.34 € billable
            strOverViewOutputLines(2, 1) = txt2.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(2, 2) = txt2.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)


        End If


        If intButtonBillable(3) = 1 Then


            Call GET_dblRESULT_RANGE(3)


            objDisplay_Over1Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 171) ' 12.34 € billable
            strOverViewOutputLines(3, 1) = txt3.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(3, 2) = txt3.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            DblTotWeek = DblTotWeek + dblResult


        Else


            objDisplay_Over1Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 171) ' 12.34 € billable
            strOverViewOutputLines(3, 1) = txt3.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(3, 2) = txt3.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)


        End If


        If intButtonBillable(4) = 1 Then


            Call GET_dblRESULT_RANGE(4)


            objDisplay_Over1Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 183) ' 12.34 € billable
            strOverViewOutputLines(4, 1) = txt4.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(4, 2) = txt4.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            DblTotWeek = DblTotWeek + dblResult


        Else


            objDisplay_Over1Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 65, 183) ' 12.34 € billable
            strOverViewOutputLines(4, 1) = txt4.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(4, 2) = txt4.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)


        End If


        If intButtonBillable(5) = 1 Then


            Call GET_dblRESULT_RANGE(5)


            objDisplay_Over1Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 147) ' 12.34 € billable
            strOverViewOutputLines(5, 1) = txt5.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(5, 2) = txt5.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            DblTotWeek = DblTotWeek + dblResult


        Else


            objDisplay_Over1Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 147) ' 12.34 € billable
            strOverViewOutputLines(5, 1) = txt5.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(5, 2) = txt5.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)


        End If


        '++ IndexDB working on data for SUB2_stop

        If intButtonBillable(6) = 1 Then


            Call GET_dblRESULT_RANGE(6)


            objDisplay_Over1Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 159) ' 12.34 € billable
            strOverViewOutputLines(6, 1) = txt6.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(6, 2) = txt6.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            DblTotWeek = DblTotWeek + dblResult


        Else


            objDisplay_Over1Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 159) ' 12.34 € billable
            strOverViewOutputLines(6, 1) = txt6.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(6, 2) = txt6.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)


        End If


        If intButtonBillable(7) = 1 Then


            Call GET_dblRESULT_RANGE(7)


            objDisplay_Over1Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 171) ' 12.34 € billable
            strOverViewOutputLines(7, 1) = txt7.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(7, 2) = txt7.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            DblTotWeek = DblTotWeek + dblResult


        Else


            objDisplay_Over1Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 171) ' 12.34 € billable
            strOverViewOutputLines(7, 1) = txt7.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(7, 2) = txt7.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)


        End If


        If intButtonBillable(8) = 1 Then


            Call GET_dblRESULT_RANGE(8)


            objDisplay_Over1Object.DrawString(FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 183) ' 12.34 € billable
            strOverViewOutputLines(8, 1) = txt8.Text & ": " & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(8, 2) = txt8.Text & ": ," & FormatCurrency(dblResult, 2, TriState.True, TriState.False, TriState.False)
            DblTotWeek = DblTotWeek + dblResult


        Else


            objDisplay_Over1Object.DrawString(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False), GeneralFont7, BlackBrush, 178, 183) ' 12.34 € billable
            strOverViewOutputLines(8, 1) = txt8.Text & ": " & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)
            strOverViewOutputLines(8, 2) = txt8.Text & ": ," & FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False)


        End If


        'Total Sum for GROUP


        'Total sum of week (day by day)


        Dim strWEEKSUM As String


        ' FormatCurrency is called with two decimals, a leading zero, a minus sign instead of
        ' parentheses and no digit grouping, so no thousands separator is added to the exported
        ' value.
        strWEEKSUM = FormatCurrency(DblTotWeek, 2, TriState.True, TriState.False, TriState.False)
        strOverViewOutputLines(9, 1) = "Total for week: " & strWEEKSUM
        'for export with comma before the resulting fields
        strOverViewOutputLines(9, 2) = "Total for week: ," & strWEEKSUM


        '''''''''''''''''''''''


        'total sum of week of everything TIME
        'dblRESULT contains sum in seconds for every day


        'displaying results for sums (
        objDisplay_Over1Object.DrawString(dispTotTime, GeneralFont7, BlackBrush, 71, 198) ' 12.34 € billable
        'saving for export according to total sums according to 
        strOverViewOutputLines(10, 1) = "Total billable time for week: " & dispTotTime
        'for export with comma before the resulting fields
        strOverViewOutputLines(10, 2) = "Total billable time for week: ," & dispTotTime


        'adding Billable sum for week (all which should be added up to get the sum for every week
        'print out.
        objDisplay_Over1Object.DrawString(strWEEKSUM, GeneralFont7, BlackBrush, 147, 198)


    End Sub
End Class
