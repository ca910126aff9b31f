' Restores the last viewed task onto the main form. The stored task name is read from MiscBB and
' used to find its MainTasks row, and that row's ID selects the SubTasks rows that fill up to
' eight button slots. The buttons and main panel are then redrawn from that state. All three
' queries reuse the shared SQL1, cmd and dtr on connection cn, so each reader is closed and its
' command disposed before the next query reassigns them. A second routine creates the calendar
' controls and then clears, initialises and displays the calendar, in that order.
Imports System.Data.SqlServerCe

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills form-level state (strLastViewedTask, intLastViewedMainID, intButton_On_Flag,
    ''' dbltxtRate, intButtonBillable, intButUnit, intButtonType, intLastButtonPressed) that
    ''' Draw_The_Buttons and Display_Main are called with afterwards.
    ''' </summary>
    Private Sub GetLastViewedTask()
        'Set the background image
        picMain_CLS()

        ' The loop keeps overwriting strLastViewedTask, so with several MiscBB rows the last one
        ' read wins; with none, the previous value is kept.
        SQL1 = "SELECT * FROM MiscBB"
        'execute command and insert into custom fields
        cmd = New SqlCeCommand(SQL1, cn)
        ' ExecuteReader sits outside the Try, so an exception here goes to the caller rather than
        ' to the message boxes below.
        dtr = cmd.ExecuteReader

        ' intBillable holds the current row's Billable flag; intBut is the 1-based button slot for
        ' the current subtask row.
        Dim intBillable, intBut As Integer

        Try
            While dtr.Read()
                'Get them
                strLastViewedTask = dtr("LastViewed")
            End While

        Catch ex As SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        ' Reader closed and command disposed before cmd and dtr are pointed at the next query.
        dtr.Close()
        cmd.Dispose()

        SQL1 = "SELECT * FROM MainTasks WHERE Name = @Name"
        'execute command and insert into custom fields
        cmd = New SqlCeCommand(SQL1, cn)
        ' RTrim removes trailing spaces from the stored name, so "Admin   " looks up "Admin". The
        ' value is passed as a parameter, not spliced into the SQL text.
        cmd.Parameters.Add(New SqlCeParameter("@Name", RTrim(strLastViewedTask)))
        dtr = cmd.ExecuteReader

        Try
            While dtr.Read()
                'Get them
                intLastViewedMainID = dtr("ID")
                txtTaskName.Text = dtr("Name")
                ' Two decimals, leading zero kept, no parentheses, no digit grouping: 7.5 shows as
                ' "7.50" and 1234.5 as "1234.50".
                txtHoursInDay.Text = FormatNumber(dtr("HoursInDay"), 2, TriState.True, TriState.False, TriState.False)
                lblSelectedTask.Text = dtr("Name")
                txtTaskDesc.Text = dtr("Description")
            End While

        Catch ex As SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

        ''''''''''now get the subtasks'''''''
        SQL1 = "SELECT * FROM SubTasks WHERE MainID = " & intLastViewedMainID & " ORDER BY ButtonNo"
        'execute command and insert into custom fields
        cmd = New SqlCeCommand(SQL1, cn)
        ' The ID is concatenated as a number. Rows come back sorted by ButtonNo, but a row's slot
        ' is its position in that order, not its ButtonNo value.
        dtr = cmd.ExecuteReader

        Try
            ' Slots count from 1, matching the 1-based indexes used in all the per-button arrays.
            intBut = 1
            While dtr.Read()

                'Get them
                intButton_On_Flag(intBut) = dtr("OnOROff")
                intBillable = dtr("Billable")
                'Colour it to the last state
                If intButton_On_Flag(intBut) = 1 Then
                    ' Slot positions form two rows of four, with x stepping by 57 (45, 102, 159,
                    ' 216) and y at 89 for slots 1–4 and 158 for slots 5–8.
                    Select Case intBut
                        Case 1
                            'print button 1 green default
                            D_Green(45, 89)
                        Case 2
                            'print button 2 green default
                            D_Green(102, 89)
                        Case 3
                            'print button 3 green default
                            D_Green(159, 89)
                        Case 4
                            'print button 4 green default
                            D_Green(216, 89)
                        Case 5
                            'print button 5 green default
                            D_Green(45, 158)
                        Case 6
                            'print button 6 green default
                            D_Green(102, 158)
                        Case 7
                            'print button 7 green default
                            D_Green(159, 158)
                        Case 8
                            'print button 8 green default
                            D_Green(216, 158)
                    End Select
                    ' Each "on" row overwrites this, so if slots 2 and 5 are on,
                    ' intLastButtonPressed ends at 5.
                    intLastButtonPressed = intBut
                Else
                    ' Any OnOROff value other than 1 draws the slot red at the same coordinates as
                    ' its green case.
                    Select Case intBut
                        Case 1
                            'print button 1 red default
                            D_Red(45, 89)
                        Case 2
                            'print button 2 red default
                            D_Red(102, 89)
                        Case 3
                            'print button 3 red default
                            D_Red(159, 89)
                        Case 4
                            'print button 4 red default
                            D_Red(216, 89)
                        Case 5
                            'print button 5 red default
                            D_Red(45, 158)
                        Case 6
                            'print button 6 red default
                            D_Red(102, 158)
                        Case 7
                            'print button 7 red default
                            D_Red(159, 158)
                        Case 8
                            'print button 8 red default
                            D_Red(216, 158)
                    End Select
                End If

                ' The slot's text box takes the subtask name and dbltxtRate takes its bill rate,
                ' both at the same index as intBut.
                Select Case intBut
                    Case 1
                        txt1.Text = dtr("Name")
                        dbltxtRate(1) = dtr("BillRate")
                    Case 2
                        txt2.Text = dtr("Name")
                        dbltxtRate(2) = dtr("BillRate")
                    Case 3
                        txt3.Text = dtr("Name")
                        dbltxtRate(3) = dtr("BillRate")
                    Case 4
                        txt4.Text = dtr("Name")
                        dbltxtRate(4) = dtr("BillRate")
                    Case 5
                        txt5.Text = dtr("Name")
                        dbltxtRate(5) = dtr("BillRate")
                    Case 6
                        txt6.Text = dtr("Name")
                        dbltxtRate(6) = dtr("BillRate")
                    Case 7
                        txt7.Text = dtr("Name")
                        dbltxtRate(7) = dtr("BillRate")
                    Case 8
                        txt8.Text = dtr("Name")
                        dbltxtRate(8) = dtr("BillRate")
                End Select

                ' Any nonzero Billable value is stored as 1, so a stored 2 becomes 1; only 0 stays
                ' 0.
                If intBillable = 0 Then
                    Select Case intBut
                        Case 1
                            intButtonBillable(1) = 0
                        Case 2
                            intButtonBillable(2) = 0
                        Case 3
                            intButtonBillable(3) = 0
                        Case 4
                            intButtonBillable(4) = 0
                        Case 5
                            intButtonBillable(5) = 0
                        Case 6
                            intButtonBillable(6) = 0
                        Case 7
                            intButtonBillable(7) = 0
                        Case 8
                            intButtonBillable(8) = 0
                    End Select
                Else
                    Select Case intBut
                        Case 1
                            intButtonBillable(1) = 1
                        Case 2
                            intButtonBillable(2) = 1
                        Case 3
                            intButtonBillable(3) = 1
                        Case 4
                            intButtonBillable(4) = 1
                        Case 5
                            intButtonBillable(5) = 1
                        Case 6
                            intButtonBillable(6) = 1
                        Case 7
                            intButtonBillable(7) = 1
                        Case 8
                            intButtonBillable(8) = 1
                    End Select
                End If

                ' The slot number is passed as both the first and third arguments, along with the
                ' row's DispType.
                Select Case intBut
                    Case 1
                        GetTheTimeDispTypeLIGHT(1, dtr("DispType"), 1)
                    Case 2
                        GetTheTimeDispTypeLIGHT(2, dtr("DispType"), 2)
                    Case 3
                        GetTheTimeDispTypeLIGHT(3, dtr("DispType"), 3)
                    Case 4
                        GetTheTimeDispTypeLIGHT(4, dtr("DispType"), 4)
                    Case 5
                        GetTheTimeDispTypeLIGHT(5, dtr("DispType"), 5)
                    Case 6
                        GetTheTimeDispTypeLIGHT(6, dtr("DispType"), 6)
                    Case 7
                        GetTheTimeDispTypeLIGHT(7, dtr("DispType"), 7)
                    Case 8
                        GetTheTimeDispTypeLIGHT(8, dtr("DispType"), 8)
                End Select

                ' Advances to the next slot whether or not the row was drawn.
                intBut = intBut + 1

            End While

        Catch ex As SqlCeException
            MsgBox("Database failure occured: " & ex.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        ' Closing here releases the third reader before the buttons and main panel are drawn.
        dtr.Close()
        cmd.Dispose()

        'DRAW THE BUTTONS
        Draw_The_Buttons()

        'DRAW THE MAIN PANEL
        Display_Main()

    End Sub

    ''' <summary>
    ''' intButUnit always takes the raw display type. intButtonType is set only when the type is 1
    ''' to 8, so any other value leaves that slot's previous type in place.
    ''' </summary>
    Private Sub GetTheTimeDispTypeLIGHT(ByVal intPic As Integer, ByVal intType As Integer, ByVal intBut As Integer)
        'We are getting the button time display Type and Unit Desc
        intButUnit(intBut) = intType
        Select Case intType

            Case 1
                intButtonType(intBut) = 1
            Case 2
                intButtonType(intBut) = 2
            Case 3
                intButtonType(intBut) = 3
            Case 4
                intButtonType(intBut) = 4
            Case 5
                intButtonType(intBut) = 5
            Case 6
                intButtonType(intBut) = 6
            Case 7
                intButtonType(intBut) = 7
            Case 8
                intButtonType(intBut) = 8

        End Select

    End Sub

    ''' <summary>
    ''' Creates the date text box and calendar picture box and adds them to fraSelectDate before
    ''' sizing them. The calendar is then cleared, initialised and displayed, in that order.
    ''' </summary>
    Private Sub SETUP_CALENDAR_SCREEN_CONTROLS()

        '   Add controls dynamically'
        ' Create new control instances'
        txtCalendarDate = New TextBox
        picCal = New PictureBox
        fraSelectDate.Controls.Add(txtCalendarDate)
        fraSelectDate.Controls.Add(picCal)
        ' Set various properties'
        txtCalendarDate.Location = New Point(37, 46)
        txtCalendarDate.Size = New Size(54, 20)
        txtCalendarDate.Text = "TextBox1"
        ' The text box is placed and sized but hidden, so it is not shown to the user after setup.
        txtCalendarDate.Visible = False
        picCal.Size = New Size(131, 118)

        'Clear the Calendar background
        Calendar_CLS()
        ' Inserts a Date controls on the form
        Initialise_Calendar()
        ' Displays the date and time on the form
        Display_Calendar()

    End Sub

End Class
