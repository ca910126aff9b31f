' Handles presses on the add-task picture by where the pointer lands: a press with X between 80
' and 154 (exclusive) validates and saves a new task, and a press with X above 158 cancels. Any
' other position does nothing. Saving first cleans every text box, then checks the hours, the name
' and the rates, and stops with a message on the first failure. It then writes LastViewed, one
' MainTasks row and eight SubTasks rows, each taking its ID from the shared iCID field that the
' Get_CurrentID calls fill just before each INSERT. Finally it hides the add panel, reloads the
' task list and resets the counters and displays.
Option Strict Off
Option Explicit On

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The X ranges split one picture into save and cancel areas. For example, X = 100 saves, X =
    ''' 156 does nothing, and X = 200 cancels. Only e.X is tested; e.Y and the mouse button are
    ''' ignored.
    ''' </summary>
    Private Sub piccmdADDTASKCANCEL_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles piccmdADDTASKCANCEL.MouseDown
        ' Loop index for the duplicate-name scan over cmbTask.
        Dim intItem As Integer
        If e.X > 80 And e.X < 154 Then
            PlaySound.ClickItem()
            ' IPB is called with rising values (1, 2, 3, 5, 7 … 21) between this call and CloPB.
            InitPB()
            ' The cleaned text is written back into each box before any check. The validation and
            ' the INSERTs therefore read the cleaned values, and the boxes keep them even if the
            ' save is rejected.
            txtNameAdd.Text = Strip_Offending(txtNameAdd.Text)
            txtDescAdd.Text = Strip_Offending(txtDescAdd.Text)
            txtSubTextAdd1.Text = Strip_Offending(txtSubTextAdd1.Text)
            txtSubTextAdd2.Text = Strip_Offending(txtSubTextAdd2.Text)
            txtSubTextAdd3.Text = Strip_Offending(txtSubTextAdd3.Text)
            txtSubTextAdd4.Text = Strip_Offending(txtSubTextAdd4.Text)
            txtSubTextAdd5.Text = Strip_Offending(txtSubTextAdd5.Text)
            txtSubTextAdd6.Text = Strip_Offending(txtSubTextAdd6.Text)
            txtSubTextAdd7.Text = Strip_Offending(txtSubTextAdd7.Text)
            txtSubTextAdd8.Text = Strip_Offending(txtSubTextAdd8.Text)
            ' This check runs before the name checks, so a value under 1, or one that is not a
            ' number, is replaced with "8.00" even when the task is then rejected. FormatNumber
            ' gives two decimals, a leading zero, no parentheses and no grouping. For example, 0.5
            ' becomes "8.00".
            If Not IsNumeric(txtHoursInDayAdd.Text) OrElse CDbl(txtHoursInDayAdd.Text) < 1 Then
                MsgBox("The number of hours in the day cannot be less than one. This has been changed to 8.", MsgBoxStyle.Exclamation, "Add new task.")
                txtHoursInDayAdd.Text = FormatNumber(8, 2, TriState.True, TriState.False, TriState.False)
            End If
            ' RTrim removes only trailing spaces, so a name made only of spaces counts as empty.
            ' Leading spaces are kept and are stored with the name.
            If RTrim(txtNameAdd.Text) = "" Then
                MsgBox("The task must have a name.", MsgBoxStyle.Exclamation, "Add new task.")
                ' Every exit after InitPB calls CloPB, like the normal exit at the end. Keep them
                ' paired when adding new exits.
                CloPB()
                Exit Sub
            End If
            ' Both sides are right-trimmed, so "Task" and "Task  " count as the same name. The
            ' items come back as Object and are converted by RTrim, which Option Strict Off
            ' allows.
            For intItem = 0 To cmbTask.Items.Count - 1
                If RTrim(cmbTask.Items.Item(intItem)) = RTrim(txtNameAdd.Text) Then
                    MsgBox("This task name already exists. Please select a different name.", MsgBoxStyle.Exclamation, "Add new task.")
                    CloPB()
                    Exit Sub
                End If
            Next intItem
            ' Every rate is checked before anything is stored, so a task is never left with only
            ' some of its subtasks.
            For Each txtRate As TextBox In New TextBox() {txtAddRate1, txtAddRate2, txtAddRate3, txtAddRate4, txtAddRate5, txtAddRate6, txtAddRate7, txtAddRate8}
                ' IsNumeric returns False for an empty string, so a blank rate box also stops the
                ' save.
                If Not IsNumeric(txtRate.Text) Then
                    MsgBox("Each rate must be a number.", MsgBoxStyle.Exclamation, "Add new task.")
                    CloPB()
                    Exit Sub
                End If
            Next
            IPB(1)
            ' The UPDATE has no WHERE clause, so it sets LastViewed on every MiscBB row. Writing
            ' it before the refresh lets GetLastViewedTask pick up the new name later.
            SQL1 = "UPDATE MiscBB SET LastViewed = '" & QuoteSql(RTrim(txtNameAdd.Text)) & "'"
            ExecuteSQLCommand(SQL1)

            IPB(2)
            ' Get_CurrentID leaves the new task's ID in iCID, which the INSERT below reads.
            Get_CurrentID()
            ' With the European flag set, the hours go through EuropeanAmountFormat and are stored
            ' as a quoted text literal. Otherwise they are converted with CDbl and written
            ' unquoted, so "7.5" becomes the literal 7.5.
            If flgEuropeanAmountFormat = True Then
                SQL1 = ("INSERT INTO MainTasks (ID, Name, Description, " & _
                        "HoursInDay) VALUES (" & CStr(iCID) & ",'" & QuoteSql(RTrim(txtNameAdd.Text)) & "','" & QuoteSql(RTrim(txtDescAdd.Text)) & "','" & _
                        QuoteSql(EuropeanAmountFormat(txtHoursInDayAdd.Text)) & ("')"))
            Else
                SQL1 = ("INSERT INTO MainTasks (ID, Name, Description, " & _
                        "HoursInDay) VALUES (" & CStr(iCID) & ",'" & QuoteSql(RTrim(txtNameAdd.Text)) & "','" & QuoteSql(RTrim(txtDescAdd.Text)) & "'," & _
                       CStr(CDbl(txtHoursInDayAdd.Text)) & (")"))
            End If
            ExecuteSQLCommand(SQL1)
            ' iCID is overwritten by each subtask ID fetch below, so the task's ID is kept here to
            ' fill MainID on all eight SubTasks rows.
            intStoreMainId = iCID
            IPB(3)
            ' From here on, both the ID fetch and the execute use the ALREADYOPEN variants, unlike
            ' the task insert above.
            Get_CurrentIDALREADYOPEN()
            If flgEuropeanAmountFormat = True Then
                ' Subtask 1 gets ButtonNo 1, OnOrOff 0, and DispType from intButtonType2(1). CInt
                ' of a Boolean gives -1 for a checked box and 0 for an unchecked one, so Billable
                ' is stored as -1 or 0.
                SQL1 = ("" & _
                         "INSERT INTO SubTasks" & _
                         "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                         " VALUES " & _
                         "(" & "" & CStr(iCID) & ",0,1," & CStr(intStoreMainId) & _
                         ",'" & QuoteSql(RTrim(txtSubTextAdd1.Text)) & "'," & CInt(chkAdd1.Checked) & _
                         ",'" & QuoteSql(EuropeanAmountFormat(txtAddRate1.Text)) & "'," & CStr(intButtonType2(1)) & ")")
            Else
                ' The same row without the European format: BillRate is CDbl then CStr and is
                ' unquoted. The rate was already checked with IsNumeric, so CDbl does not fail
                ' here.
                SQL1 = ("" & _
                       "INSERT INTO SubTasks" & _
                       "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                       " VALUES " & _
                       "(" & "" & CStr(iCID) & ",0,1," & CStr(intStoreMainId) & _
                       ",'" & QuoteSql(RTrim(txtSubTextAdd1.Text)) & "'," & CInt(chkAdd1.Checked) & _
                       "," & CStr(CDbl(txtAddRate1.Text)) & "," & CStr(intButtonType2(1)) & ")")
            End If
            ' Each subtask is fetched, built and executed in that order; the ID must be fetched
            ' before the next INSERT string is built, or two rows would share one iCID.
            ExecuteSQLCommandALREADYOPEN(SQL1)
            ' Progress moves in steps of two per subtask, from 3 to 19.
            IPB(5)
            ' Subtasks 2 to 8 repeat the block above, changing only ButtonNo, the text box, the
            ' check box and the intButtonType2 index. A change to one block must be made in all
            ' eight, in both format branches.
            Get_CurrentIDALREADYOPEN()
            If flgEuropeanAmountFormat = True Then
                SQL1 = ("" & _
                        "INSERT INTO SubTasks" & _
                        "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                        " VALUES " & _
                        "(" & CStr(iCID) & ",0,2," & CStr(intStoreMainId) & _
                        ",'" & QuoteSql(RTrim(txtSubTextAdd2.Text)) & "'," & CInt(chkAdd2.Checked) & _
                        ",'" & QuoteSql(EuropeanAmountFormat(txtAddRate2.Text)) & "'," & CStr(intButtonType2(2)) & ")")
            Else
                SQL1 = ("" & _
                       "INSERT INTO SubTasks" & _
                       "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                       " VALUES " & _
                       "(" & CStr(iCID) & ",0,2," & CStr(intStoreMainId) & _
                       ",'" & QuoteSql(RTrim(txtSubTextAdd2.Text)) & "'," & CInt(chkAdd2.Checked) & _
                       "," & CStr(CDbl(txtAddRate2.Text)) & "," & CStr(intButtonType2(2)) & ")")
            End If
            ExecuteSQLCommandALREADYOPEN(SQL1)
            IPB(7)
            Get_CurrentIDALREADYOPEN()
            If flgEuropeanAmountFormat = True Then
                SQL1 = ("" & _
                        "INSERT INTO SubTasks" & _
                        "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                        " VALUES " & _
                        "(" & CStr(iCID) & ",0,3," & CStr(intStoreMainId) & _
                        ",'" & QuoteSql(RTrim(txtSubTextAdd3.Text)) & "'," & CInt(chkAdd3.Checked) & _
                        ",'" & QuoteSql(EuropeanAmountFormat(txtAddRate3.Text)) & "'," & CStr(intButtonType2(3)) & ")")
            Else
                SQL1 = ("" & _
                       "INSERT INTO SubTasks" & _
                       "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                       " VALUES " & _
                       "(" & CStr(iCID) & ",0,3," & CStr(intStoreMainId) & _
                       ",'" & QuoteSql(RTrim(txtSubTextAdd3.Text)) & "'," & CInt(chkAdd3.Checked) & _
                       "," & CStr(CDbl(txtAddRate3.Text)) & "," & CStr(intButtonType2(3)) & ")")
            End If
            ExecuteSQLCommandALREADYOPEN(SQL1)
            IPB(9)
            ' Subtask 4: ButtonNo 4, with its name, billable flag, rate and display type from the
            ' fourth set of controls and intButtonType2(4).
            Get_CurrentIDALREADYOPEN()
            If flgEuropeanAmountFormat = True Then
                SQL1 = ("" & _
                        "INSERT INTO SubTasks" & _
                        "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                        " VALUES " & _
                        "(" & CStr(iCID) & ",0,4," & CStr(intStoreMainId) & _
                        ",'" & QuoteSql(RTrim(txtSubTextAdd4.Text)) & "'," & CInt(chkAdd4.Checked) & _
                        ",'" & QuoteSql(EuropeanAmountFormat(txtAddRate4.Text)) & "'," & CStr(intButtonType2(4)) & ")")
            Else
                SQL1 = ("" & _
                       "INSERT INTO SubTasks" & _
                       "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                       " VALUES " & _
                       "(" & CStr(iCID) & ",0,4," & CStr(intStoreMainId) & _
                       ",'" & QuoteSql(RTrim(txtSubTextAdd4.Text)) & "'," & CInt(chkAdd4.Checked) & _
                       "," & CStr(CDbl(txtAddRate4.Text)) & "," & CStr(intButtonType2(4)) & ")")
            End If
            ExecuteSQLCommandALREADYOPEN(SQL1)
            IPB(11)
            Get_CurrentIDALREADYOPEN()
            If flgEuropeanAmountFormat = True Then
                SQL1 = ("" & _
                        "INSERT INTO SubTasks" & _
                        "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                        " VALUES " & _
                        "(" & CStr(iCID) & ",0,5," & CStr(intStoreMainId) & _
                        ",'" & QuoteSql(RTrim(txtSubTextAdd5.Text)) & "'," & CInt(chkAdd5.Checked) & _
                        ",'" & QuoteSql(EuropeanAmountFormat(txtAddRate5.Text)) & "'," & CStr(intButtonType2(5)) & ")")
            Else
                SQL1 = ("" & _
                      "INSERT INTO SubTasks" & _
                      "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                      " VALUES " & _
                      "(" & CStr(iCID) & ",0,5," & CStr(intStoreMainId) & _
                      ",'" & QuoteSql(RTrim(txtSubTextAdd5.Text)) & "'," & CInt(chkAdd5.Checked) & _
                      "," & CStr(CDbl(txtAddRate5.Text)) & "," & CStr(intButtonType2(5)) & ")")
            End If
            ExecuteSQLCommandALREADYOPEN(SQL1)
            IPB(13)
            ' Subtask 6 follows the same pattern with index 6.
            Get_CurrentIDALREADYOPEN()
            If flgEuropeanAmountFormat = True Then
                SQL1 = ("" & _
                        "INSERT INTO SubTasks" & _
                        "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                        " VALUES " & _
                        "(" & CStr(iCID) & ",0,6," & CStr(intStoreMainId) & _
                        ",'" & QuoteSql(RTrim(txtSubTextAdd6.Text)) & "'," & CInt(chkAdd6.Checked) & _
                        ",'" & QuoteSql(EuropeanAmountFormat(txtAddRate6.Text)) & "'," & CStr(intButtonType2(6)) & ")")
            Else
                SQL1 = ("" & _
                       "INSERT INTO SubTasks" & _
                       "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                       " VALUES " & _
                       "(" & CStr(iCID) & ",0,6," & CStr(intStoreMainId) & _
                       ",'" & QuoteSql(RTrim(txtSubTextAdd6.Text)) & "'," & CInt(chkAdd6.Checked) & _
                       "," & CStr(CDbl(txtAddRate6.Text)) & "," & CStr(intButtonType2(6)) & ")")
            End If
            ExecuteSQLCommandALREADYOPEN(SQL1)
            IPB(15)
            Get_CurrentIDALREADYOPEN()
            If flgEuropeanAmountFormat = True Then
                SQL1 = ("" & _
                        "INSERT INTO SubTasks" & _
                        "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                        " VALUES " & _
                        "(" & CStr(iCID) & ",0,7," & CStr(intStoreMainId) & _
                        ",'" & QuoteSql(RTrim(txtSubTextAdd7.Text)) & "'," & CInt(chkAdd7.Checked) & _
                        ",'" & QuoteSql(EuropeanAmountFormat(txtAddRate7.Text)) & "'," & CStr(intButtonType2(7)) & ")")
            Else
                SQL1 = ("" & _
                       "INSERT INTO SubTasks" & _
                       "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                       " VALUES " & _
                       "(" & CStr(iCID) & ",0,7," & CStr(intStoreMainId) & _
                       ",'" & QuoteSql(RTrim(txtSubTextAdd7.Text)) & "'," & CInt(chkAdd7.Checked) & _
                       "," & CStr(CDbl(txtAddRate7.Text)) & "," & CStr(intButtonType2(7)) & ")")
            End If
            ExecuteSQLCommandALREADYOPEN(SQL1)
            IPB(17)
            ' The last subtask, ButtonNo 8, reads txtSubTextAdd8, chkAdd8, txtAddRate8 and
            ' intButtonType2(8).
            Get_CurrentIDALREADYOPEN()
            If flgEuropeanAmountFormat = True Then
                SQL1 = ("" & _
                        "INSERT INTO SubTasks" & _
                        "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                        " VALUES " & _
                        "(" & CStr(iCID) & ",0,8," & CStr(intStoreMainId) & _
                        ",'" & QuoteSql(RTrim(txtSubTextAdd8.Text)) & "'," & CInt(chkAdd8.Checked) & _
                        ",'" & QuoteSql(EuropeanAmountFormat(txtAddRate8.Text)) & "'," & CStr(intButtonType2(8)) & ")")
            Else
                SQL1 = ("" & _
                       "INSERT INTO SubTasks" & _
                       "(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType)" & _
                       " VALUES " & _
                       "(" & CStr(iCID) & ",0,8," & CStr(intStoreMainId) & _
                       ",'" & QuoteSql(RTrim(txtSubTextAdd8.Text)) & "'," & CInt(chkAdd8.Checked) & _
                       "," & CStr(CDbl(txtAddRate8.Text)) & "," & CStr(intButtonType2(8)) & ")")
            End If
            ExecuteSQLCommandALREADYOPEN(SQL1)
            ' All rows are written at this point; the rest only refreshes the form.
            IPB(19)

            fraAddNew.Visible = False
            ' flgLoading stays True until the end, so anything that checks it sees the form as loading
            ' for the whole refresh.
            flgLoading = True
            ' Fields are cleared after the data is stored, so the next opening of the add panel
            ' starts empty.
            Clear_Fields_For_Next_Time()
            picMain_CLS()

            ' Each of the eight per-button second counters is zeroed before the task list is
            ' refilled.
            For i = 1 To 8
                dblSubSeconds(i) = 0
            Next i
            ' The combo is refilled first so the new name is in the list when GetLastViewedTask
            ' looks up the LastViewed value written at the start.
            FillTaskCombo()
            IPB(20)
            GetLastViewedTask()
            CalculateTotalSeccondsForButton()
            IPB(21)
            ' The three running totals are zeroed before UpdateTimes runs, and the displays below
            ' are set to matching zero strings.
            dblTotalSeconds = 0
            dblNonBillableSeconds = 0
            dblBillableSeconds = 0
            UpdateTimes()
            Display_PercentBillable("0.00%")
            Display_PercentNONBillable("0.00%")
            Display_BillableSeconds("00:00:00:00")
            Display_NONBillableSeconds("00:00:00:00")
            ' FormatCurrency(0, 2, …) gives zero as a currency string with two decimals, a leading
            ' zero, no parentheses and no grouping, in the current culture's currency format.
            Display_Earned(FormatCurrency(0, 2, TriState.True, TriState.False, TriState.False))
            Display_TotalSeconds("00:00:00:00")
            flgLoading = False
            CloPB()
            ' Display_Main runs after CloPB, so it runs once flgLoading is False again.
            Display_Main()
        End If
        ' Cancel does no validation and no database work; it only hides the panel and clears the
        ' fields, so anything typed is lost.
        If e.X > 158 Then
            PlaySound.ClickItem()
            fraAddNew.Visible = False
            Clear_Fields_For_Next_Time()
        End If
    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal; for example, it's
    ''' becomes it''s. Nothing gives an empty string. The caller supplies the surrounding quotes.
    ''' </summary>
    Private Function QuoteSql(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function
End Class
