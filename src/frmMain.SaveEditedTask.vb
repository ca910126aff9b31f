' Saves the setup panel's edits for the task numbered intLastViewedMainID when the OK picture is
' pressed inside a horizontal band. The name, description and eight button-name boxes are cleaned
' by Strip_Offending, and the hours and rates are checked. Then UPDATE statements are sent in a
' fixed order: name, then description and hours to MainTasks, then one SubTasks row per button 1
' to 8, then the last viewed name to MiscBB. Form-level state is read and written throughout:
' intButtonType, intButtonBillable, strTempTaskName, strLastViewedTask, flgEuropeanAmountFormat
' and SQL1, which is reused for every statement. InitPB opens the progress bar, IPB steps it after
' each stage, and CloPB closes it on both ways out, the bad-rate exit and the normal end, before
' the task combo and last viewed task are reloaded.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Runs on mouse down over piccmdOK. Bad hours are corrected to 8 and the save goes on, while a
    ''' single bad rate stops the save before anything reaches the database.
    ''' </summary>
    Private Sub piccmdOK_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles piccmdOK.MouseDown

        ' Only presses whose X lies strictly between 80 and 154 (81 to 153 for whole pixels) act
        ' on the picture; presses elsewhere on it do nothing. The hours and rates are checked as
        ' numbers before anything is written, so the CDbl calls below do not fail partway.
        If e.X > 80 And e.X < 154 Then
            ' The click sound and the progress bar start before any checking, so CloPB must be
            ' reached on every way out of the method below this point.
            PlaySound.ClickItem()
            ' The progress bar opened here is stepped by IPB with rising values, 1 and 2 for the
            ' task, 4 to 18 in steps of two for the buttons, then 19 to 21, and closed by CloPB.
            InitPB()

            ' Each cleaned string is written back into its box, so the SQL below, the MiscBB
            ' update and strLastViewedTask all read the cleaned text. The hours and rate boxes do
            ' not pass through Strip_Offending; they are checked as numbers instead.
            txtTaskName.Text = Strip_Offending(txtTaskName.Text)
            txtTaskDesc.Text = Strip_Offending(txtTaskDesc.Text)
            txt1.Text = Strip_Offending(txt1.Text)
            txt2.Text = Strip_Offending(txt2.Text)
            txt3.Text = Strip_Offending(txt3.Text)
            txt4.Text = Strip_Offending(txt4.Text)
            txt5.Text = Strip_Offending(txt5.Text)
            txt6.Text = Strip_Offending(txt6.Text)
            txt7.Text = Strip_Offending(txt7.Text)
            txt8.Text = Strip_Offending(txt8.Text)

            ' **** DETERMINE IF HOURS IN DAY IS LESS THAN ONE ****

            If Not IsNumeric(txtHoursInDay.Text) OrElse CDbl(txtHoursInDay.Text) < 1 Then
                ' For example "0.5" or "abc" fails the test. The box is then reset to 8 with two
                ' decimals, leading digit shown, no parentheses and no digit grouping, and the
                ' save carries on with that value.
                MsgBox("The number of hours in the day cannot be less than one. This has been changed to 8.", MsgBoxStyle.Exclamation, "Edit.")
                txtHoursInDay.Text = FormatNumber(8, 2, TriState.True, TriState.False, TriState.False)
            End If
            ' The first rate that is not numeric shows the message, closes the progress bar and
            ' leaves. By then the boxes already hold the cleaned text and any corrected hours, but
            ' no UPDATE has been sent.
            For Each txtRate As TextBox In New TextBox() {txtRate1, txtRate2, txtRate3, txtRate4, txtRate5, txtRate6, txtRate7, txtRate8}
                If Not IsNumeric(txtRate.Text) Then
                    MsgBox("Each rate must be a number.", MsgBoxStyle.Exclamation, "Edit.")
                    CloPB()
                    Exit Sub
                End If
            Next

            ' First progress step, after all checks pass and before any database write.
            IPB(1)

            ' **** UPDATE TASK NAME IF CHANGED ***

            If RTrim(txtTaskName.Text) = "" Then
                ' A name that is empty or only trailing spaces is replaced in the box by
                ' strTempTaskName and the name UPDATE is skipped. The rest of the save still runs,
                ' and the MiscBB row and strLastViewedTask below then take this restored name.
                txtTaskName.Text = strTempTaskName
                MsgBox("The task name was left unchanged. You cannot have a blank task name.", MsgBoxStyle.Exclamation, "Edit.")
            Else
                ' Only this statement goes through ExecuteSQLCommand, and every later one through
                ' ExecuteSQLCommandALREADYOPEN. When the name is blank, this call is skipped and
                ' only the ALREADYOPEN variant is used.
                SQL1 = "UPDATE MainTasks SET Name = '" & RTrim(txtTaskName.Text) & "' " & _
                       " WHERE ID = " & intLastViewedMainID
                ExecuteSQLCommand(SQL1)
            End If

            ' **** UPDATE TASK DESCRIPTION AND HOURS IN A DAY ****

            If flgEuropeanAmountFormat Then
                ' With flgEuropeanAmountFormat set, the hours text goes through
                ' EuropeanAmountFormat and is written as a quoted string. Otherwise, on the next
                ' branch, CDbl turns it into a Double that is concatenated unquoted, for example
                ' "7.5" giving "HoursInDay = 7.5 WHERE ID = ...".
                SQL1 = "UPDATE MainTasks SET Description = '" & RTrim(txtTaskDesc.Text) & "', " & _
                              "HoursInDay = '" & EuropeanAmountFormat(txtHoursInDay.Text) & "' " & _
                      "WHERE ID = " & intLastViewedMainID
            Else
                SQL1 = "UPDATE MainTasks SET Description = '" & RTrim(txtTaskDesc.Text) & "', " & _
                              "HoursInDay = " & CDbl(txtHoursInDay.Text) & " " & _
                      "WHERE ID = " & intLastViewedMainID
            End If

            ' Description and hours are always written, whether or not the name update ran.
            ExecuteSQLCommandALREADYOPEN(SQL1)

            IPB(2)

            ' ***** BUTTON 1 *****

            If chk1.Checked = True Then

                ' intButtonBillable is indexed by button number 1 to 8 and is kept equal to the
                ' Billable value written for that button, so the in-memory flags match the table
                ' after the save.
                intButtonBillable(1) = 1

                If flgEuropeanAmountFormat Then
                    ' Each button builds one of four statements, checked or not times European
                    ' format or not. They differ only in the Billable literal and in how BillRate
                    ' is written. DispType is copied from intButtonType unchanged, and the WHERE
                    ' on MainID and ButtonNo targets only this button's sub-task for the current
                    ' task.
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(1) & ", " & _
                                 "Name = '" & RTrim(txt1.Text) & "', " & _
                                 "Billable = 1, " & _
                                 "BillRate = '" & EuropeanAmountFormat(txtRate1.Text) & "' " & _
                            "WHERE MainID = " & intLastViewedMainID & _
                            " AND ButtonNo = 1"
                Else
                    ' The rate text was checked as a number above, so CDbl does not fail here.
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(1) & ", " & _
                                 "Name = '" & RTrim(txt1.Text) & "', " & _
                                 "Billable = 1, " & _
                                 "BillRate = " & CDbl(txtRate1.Text) & " " & _
                              "WHERE MainID = " & intLastViewedMainID & _
                              " AND ButtonNo = 1"
                End If
            Else
                ' An unchecked box writes Billable = 0 but still saves the rate, so the rate is
                ' kept in the row for when the button is made billable again.
                intButtonBillable(1) = 0
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(1) & ", " & _
                                "Name = '" & RTrim(txt1.Text) & "', " & _
                                "Billable = 0, " & _
                                "BillRate = '" & EuropeanAmountFormat(txtRate1.Text) & "' " & _
                              "WHERE MainID = " & intLastViewedMainID & _
                              " AND ButtonNo = 1"
                Else
                    ' Worked example with txtRate1 "25" and intLastViewedMainID 12: "BillRate = "
                    ' & 25 & " " & "WHERE MainID = " & 12 & " AND ButtonNo = 1" yields "BillRate =
                    ' 25 WHERE MainID = 12 AND ButtonNo = 1".
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(1) & ", " & _
                                  "Name = '" & RTrim(txt1.Text) & "', " & _
                                  "Billable = 0, " & _
                                  "BillRate = " & CDbl(txtRate1.Text) & " " & _
                                "WHERE MainID = " & intLastViewedMainID & _
                                " AND ButtonNo = 1"
                End If
            End If
            ' A single execute follows whichever of the four strings was built for button 1, since
            ' each branch overwrites SQL1.
            ExecuteSQLCommandALREADYOPEN(SQL1)

            ' Each button advances the progress value by two, so button 1 ends at 4 and button 8
            ' ends at 18.
            IPB(4)

            ' ***** BUTTON 2 *****

            If chk2.Checked = True Then

                ' Button 2 repeats the button 1 pattern using chk2, txt2, txtRate2 and index 2,
                ' and the ButtonNo literal in each of its four strings must stay 2.
                intButtonBillable(2) = 1
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(2) & ", " & _
                                 "Name = '" & RTrim(txt2.Text) & "', " & _
                                 "Billable = 1, " & _
                                 "BillRate = '" & EuropeanAmountFormat(txtRate2.Text) & "' " & _
                            "WHERE MainID = " & intLastViewedMainID & _
                            " AND ButtonNo = 2"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(2) & ", " & _
                                "Name = '" & RTrim(txt2.Text) & "', " & _
                                "Billable = 1, " & _
                                "BillRate = " & CDbl(txtRate2.Text) & " " & _
                              "WHERE MainID = " & intLastViewedMainID & _
                              " AND ButtonNo = 2"
                End If
            Else
                ' Not billable, so index 2 of the array is set to 0 to match the Billable = 0
                ' written below.
                intButtonBillable(2) = 0
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(2) & ", " & _
                                 "Name = '" & RTrim(txt2.Text) & "', " & _
                                 "Billable = 0, " & _
                                 "BillRate = '" & EuropeanAmountFormat(txtRate2.Text) & "' " & _
                            "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 2"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(2) & ", " & _
                                 "Name = '" & RTrim(txt2.Text) & "', " & _
                                 "Billable = 0, " & _
                                 "BillRate = " & CDbl(txtRate2.Text) & " " & _
                              "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 2"
                End If
            End If
            ' No transaction is opened in this method. Each button's UPDATE is sent on its own, in
            ' button order 1 to 8.
            ExecuteSQLCommandALREADYOPEN(SQL1)

            IPB(6)

            ' ***** BUTTON 3 *****

            If chk3.Checked = True Then
                ' Button 3 uses chk3, txt3, txtRate3 and index 3, with ButtonNo = 3 in all four of
                ' its strings.
                intButtonBillable(3) = 1
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(3) & ", " & _
                                "Name = '" & RTrim(txt3.Text) & "', " & _
                                "Billable = 1, " & _
                                 "BillRate = '" & EuropeanAmountFormat(txtRate3.Text) & "' " & _
                              "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 3"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(3) & ", " & _
                                "Name = '" & RTrim(txt3.Text) & "', " & _
                                "Billable = 1, " & _
                                 "BillRate = " & CDbl(txtRate3.Text) & " " & _
                             "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 3"
                End If
            Else
                intButtonBillable(3) = 0
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(3) & ", " & _
                                "Name = '" & RTrim(txt3.Text) & "', " & _
                                "Billable = 0, " & _
                                 "BillRate = '" & EuropeanAmountFormat(txtRate3.Text) & "' " & _
                              "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 3"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(3) & ", " & _
                                  "Name = '" & RTrim(txt3.Text) & "', " & _
                                  "Billable = 0, " & _
                                  "BillRate = " & CDbl(txtRate3.Text) & " " & _
                               "WHERE MainID = " & intLastViewedMainID & _
                                    " AND ButtonNo = 3"
                End If
            End If
            ' Sends button 3's statement. As with every button, the rate was checked numeric
            ' before the first write, so CDbl in the plain branch does not throw here.
            ExecuteSQLCommandALREADYOPEN(SQL1)

            IPB(8)

            ' ***** BUTTON 4 *****

            If chk4.Checked = True Then
                ' Button 4 uses chk4, txt4, txtRate4 and index 4, with ButtonNo = 4 in all four of
                ' its strings.
                intButtonBillable(4) = 1
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(4) & ", " & _
                                "Name = '" & RTrim(txt4.Text) & "', " & _
                                "Billable = 1, " & _
                                 "BillRate = '" & EuropeanAmountFormat(txtRate4.Text) & "' " & _
                              "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 4"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(4) & ", " & _
                                 "Name = '" & RTrim(txt4.Text) & "', " & _
                                 "Billable = 1, " & _
                                 "BillRate = " & CDbl(txtRate4.Text) & " " & _
                            "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 4"
                End If
            Else
                intButtonBillable(4) = 0
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(4) & ", " & _
                                "Name = '" & RTrim(txt4.Text) & "', " & _
                                "Billable = 0, " & _
                                "BillRate = '" & EuropeanAmountFormat(txtRate4.Text) & "' " & _
                               "WHERE MainID = " & intLastViewedMainID & _
                                    " AND ButtonNo = 4"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(4) & ", " & _
                                 "Name = '" & RTrim(txt4.Text) & "', " & _
                                 "Billable = 0, " & _
                                 "BillRate = " & CDbl(txtRate4.Text) & " " & _
                            "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 4"
                End If
            End If
            ' Sends button 4's statement, after which progress stands at 10.
            ExecuteSQLCommandALREADYOPEN(SQL1)

            IPB(10)

            ' ***** BUTTON 5 *****

            If chk5.Checked = True Then
                ' Button 5 uses chk5, txt5, txtRate5 and index 5, with ButtonNo = 5 in all four of
                ' its strings.
                intButtonBillable(5) = 1
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(5) & ", " & _
                                "Name = '" & RTrim(txt5.Text) & "', " & _
                                "Billable = 1, " & _
                                 "BillRate = '" & EuropeanAmountFormat(txtRate5.Text) & "' " & _
                              "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 5"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(5) & ", " & _
                                "Name = '" & RTrim(txt5.Text) & "', " & _
                                "Billable = 1, " & _
                                "BillRate = " & CDbl(txtRate5.Text) & " " & _
                           "WHERE MainID = " & intLastViewedMainID & _
                                " AND ButtonNo = 5"
                End If
            Else
                intButtonBillable(5) = 0
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(5) & ", " & _
                            "Name = '" & RTrim(txt5.Text) & "', " & _
                            "Billable = 0, " & _
                            "BillRate = '" & EuropeanAmountFormat(txtRate5.Text) & "' " & _
                           "WHERE MainID = " & intLastViewedMainID & _
                                " AND ButtonNo = 5"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(5) & ", " & _
                               "Name = '" & RTrim(txt5.Text) & "', " & _
                               "Billable = 0, " & _
                               "BillRate = " & CDbl(txtRate5.Text) & " " & _
                           "WHERE MainID = " & intLastViewedMainID & _
                                " AND ButtonNo = 5"
                End If
            End If
            ' Sends button 5's statement, after which progress stands at 12.
            ExecuteSQLCommandALREADYOPEN(SQL1)

            IPB(12)

            ' ***** BUTTON 6 *****

            If chk6.Checked = True Then
                ' Button 6 uses chk6, txt6, txtRate6 and index 6, with ButtonNo = 6 in all four of
                ' its strings.
                intButtonBillable(6) = 1
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(6) & ", " & _
                                  "Name = '" & RTrim(txt6.Text) & "', " & _
                                  "Billable = 1, " & _
                                  "BillRate = '" & EuropeanAmountFormat(txtRate6.Text) & "' " & _
                            "WHERE MainID = " & intLastViewedMainID & _
                               " AND ButtonNo = 6"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(6) & ", " & _
                                "Name = '" & RTrim(txt6.Text) & "', " & _
                                "Billable = 1, " & _
                                "BillRate = " & CDbl(txtRate6.Text) & " " & _
                            "WHERE MainID = " & intLastViewedMainID & _
                               " AND ButtonNo = 6"
                End If
            Else
                intButtonBillable(6) = 0
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(6) & ", " & _
                            "Name = '" & RTrim(txt6.Text) & "', " & _
                            "Billable = 0, " & _
                            "BillRate = '" & EuropeanAmountFormat(txtRate6.Text) & "' " & _
                           "WHERE MainID = " & intLastViewedMainID & _
                              " AND ButtonNo = 6"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(6) & ", " & _
                                  "Name = '" & RTrim(txt6.Text) & "', " & _
                                  "Billable = 0, " & _
                                  "BillRate = " & CDbl(txtRate6.Text) & " " & _
                              "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 6"
                End If
            End If
            ' Sends button 6's statement, after which progress stands at 14.
            ExecuteSQLCommandALREADYOPEN(SQL1)

            IPB(14)

            ' ***** BUTTON 7 *****

            If chk7.Checked = True Then
                ' Button 7 uses chk7, txt7, txtRate7 and index 7, with ButtonNo = 7 in all four of
                ' its strings.
                intButtonBillable(7) = 1
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(7) & ", " & _
                                "Name = '" & RTrim(txt7.Text) & "', " & _
                                "Billable = 1, " & _
                                 "BillRate = '" & EuropeanAmountFormat(txtRate7.Text) & "' " & _
                             "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 7"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(7) & ", " & _
                                 "Name = '" & RTrim(txt7.Text) & "', " & _
                                 "Billable = 1, " & _
                                 "BillRate = " & CDbl(txtRate7.Text) & " " & _
                           "WHERE MainID = " & intLastViewedMainID & _
                                " AND ButtonNo = 7"
                End If
            Else
                intButtonBillable(7) = 0
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(7) & ", " & _
                            "Name = '" & RTrim(txt7.Text) & "', " & _
                            "Billable = 0, " & _
                             "BillRate = '" & EuropeanAmountFormat(txtRate7.Text) & "' " & _
                          "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 7"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(7) & ", " & _
                              "Name = '" & RTrim(txt7.Text) & "', " & _
                              "Billable = 0, " & _
                              "BillRate = " & CDbl(txtRate7.Text) & " " & _
                          "WHERE MainID = " & intLastViewedMainID & _
                             " AND ButtonNo = 7"
                End If
            End If
            ' Sends button 7's statement, after which progress stands at 16.
            ExecuteSQLCommandALREADYOPEN(SQL1)

            IPB(16)

            ' ***** BUTTON 8 *****

            If chk8.Checked = True Then
                ' Button 8 is the last, using chk8, txt8, txtRate8 and index 8, with ButtonNo = 8
                ' in all four of its strings.
                intButtonBillable(8) = 1
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(8) & ", " & _
                                "Name = '" & RTrim(txt8.Text) & "', " & _
                                "Billable = 1, " & _
                                "BillRate = '" & EuropeanAmountFormat(txtRate8.Text) & "' " & _
                               "WHERE MainID = " & intLastViewedMainID & _
                                     " AND ButtonNo = 8"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(8) & ", " & _
                                "Name = '" & RTrim(txt8.Text) & "', " & _
                                "Billable = 1, " & _
                                "BillRate = " & CDbl(txtRate8.Text) & " " & _
                            "WHERE MainID = " & intLastViewedMainID & _
                                 " AND ButtonNo = 8"
                End If
            Else
                intButtonBillable(8) = 0
                If flgEuropeanAmountFormat Then
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(8) & ", " & _
                                "Name = '" & RTrim(txt8.Text) & "', " & _
                                "Billable = 0, " & _
                                "BillRate = '" & EuropeanAmountFormat(txtRate8.Text) & "' " & _
                              "WHERE MainID = " & intLastViewedMainID & _
                                   " AND ButtonNo = 8"
                Else
                    SQL1 = "UPDATE SubTasks SET DispType = " & intButtonType(8) & ", " & _
                                 "Name = '" & RTrim(txt8.Text) & "', " & _
                                 "Billable = 0, " & _
                                 "BillRate = " & CDbl(txtRate8.Text) & " " & _
                             "WHERE MainID = " & intLastViewedMainID & _
                                " AND ButtonNo = 8"
                End If
            End If
            ' Sends button 8's statement, the last SubTasks write, after which progress stands at
            ' 18.
            ExecuteSQLCommandALREADYOPEN(SQL1)

            IPB(18)

            ' *** UPDATE LAST VIEWED TASK ***

            SQL1 = "UPDATE MiscBB SET " & _
                   "LastViewed = '" & RTrim(txtTaskName.Text) & "'"
            ' The MiscBB statement has no WHERE, so LastViewed is set to the trimmed name on every
            ' row of that table.
            ExecuteSQLCommandALREADYOPEN(SQL1)

            IPB(19)

            ' The in-memory last viewed name is set from the same trimmed text, so it agrees with
            ' what was just stored in MiscBB.
            strLastViewedTask = RTrim(txtTaskName.Text)

            ' The setup panel is hidden once all writes have been sent and before the combo is
            ' rebuilt.
            fraSetup.Visible = False

            IPB(20)

            ' The task combo is refilled after the name UPDATE, so a renamed task appears under
            ' its new name.
            FillTaskCombo()

            IPB(21)

            ' The progress bar is closed here on the normal path, matching the CloPB on the
            ' bad-rate exit.
            CloPB()

            ' Called last, after strLastViewedTask and MiscBB hold the saved name and the combo
            ' has been refilled.
            GetLastViewedTask()

        End If

    End Sub

End Class
