' Loads the last-viewed task from the local SQL Server Compact database into the main form, and
' resets the add-task inputs. Get_Edit_Task_Details runs three queries in a fixed order on the
' shared connection cn. MiscBB supplies the last-viewed task name. MainTasks turns that name into
' intLastViewedMainID and the header fields. SubTasks then fills the per-button arrays and
' controls for slots 1 to 8. Each query depends on the form-level value set by the one before it,
' so the order cannot change. Clear_Fields_For_Next_Time returns the add-task inputs to their
' defaults.
Imports System.Data.SqlServerCe

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "New Task"

    ''' <summary>
    ''' Sets hours per day to 8.00, blanks all eight sub-task names, zeroes the rates, unticks the
    ''' billable boxes and sets intButtonType2 to 1 for slots 1 to 8.
    ''' </summary>
    Private Sub Clear_Fields_For_Next_Time()
        txtNameAdd.Text = ""
        txtDescAdd.Text = ""
        ' FormatNumber with 2 digits turns "8" into "8.00", formatted for the current culture.
        txtHoursInDayAdd.Text = FormatNumber("8", 2)
        txtSubTextAdd1.Text = ""
        txtSubTextAdd2.Text = ""
        txtSubTextAdd3.Text = ""
        txtSubTextAdd4.Text = ""
        txtSubTextAdd5.Text = ""
        txtSubTextAdd6.Text = ""
        txtSubTextAdd7.Text = ""
        txtSubTextAdd8.Text = ""
        txtAddRate1.Text = FormatNumber("0", 2)
        txtAddRate2.Text = FormatNumber("0", 2)
        txtAddRate3.Text = FormatNumber("0", 2)
        txtAddRate4.Text = FormatNumber("0", 2)
        txtAddRate5.Text = FormatNumber("0", 2)
        txtAddRate6.Text = FormatNumber("0", 2)
        txtAddRate7.Text = FormatNumber("0", 2)
        txtAddRate8.Text = FormatNumber("0", 2)
        chkAdd1.Checked = False
        chkAdd2.Checked = False
        chkAdd3.Checked = False
        chkAdd4.Checked = False
        chkAdd5.Checked = False
        chkAdd6.Checked = False
        chkAdd7.Checked = False
        chkAdd8.Checked = False
        ' Only indices 1 to 8 are reset, matching the 1-based slot numbering used by the other
        ' per-button arrays; index 0 is left as it was.
        intButtonType2(1) = 1
        intButtonType2(2) = 1
        intButtonType2(3) = 1
        intButtonType2(4) = 1
        intButtonType2(5) = 1
        intButtonType2(6) = 1
        intButtonType2(7) = 1
        intButtonType2(8) = 1
    End Sub

#End Region
    ''' <summary>
    ''' Each query opens a reader and catches any failure with a message box. It then closes the
    ''' reader and disposes the command before cmd and dtr are reused for the next query.
    ''' </summary>
    Private Sub Get_Edit_Task_Details()
        Dim i As Integer
        Dim intBillable As Integer
        ' Runs before any D_Green or D_Red call below, so the drawing happens afterwards.
        picMain_CLS()

        ' With several MiscBB rows, the loop keeps the last row's LastViewed. With no rows,
        ' strLastViewedTask keeps whatever value it already held.
        SQL1 = "SELECT * FROM MiscBB"

        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()
        Try
            While dtr.Read()
                strLastViewedTask = dtr("LastViewed")
            End While
        Catch exp As SqlCeException
            MsgBox("Database failure occured: " & exp.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        ' The reader must be closed here, after the Try, so the same dtr variable can be
        ' reassigned by the next ExecuteReader even when a read failed.
        dtr.Close()
        cmd.Dispose()

        SQL1 = "SELECT * FROM MainTasks WHERE Name = @Name"

        cmd = New SqlCeCommand(SQL1, cn)
        ' RTrim strips trailing spaces from the stored name, so "Design   " is matched as "Design"
        ' against the Name column.
        cmd.Parameters.AddWithValue("@Name", RTrim(strLastViewedTask))
        dtr = cmd.ExecuteReader()
        Try
            While dtr.Read()
                ' If no task matches, intLastViewedMainID keeps its previous value, and the
                ' SubTasks query below uses that value.
                intLastViewedMainID = dtr("ID")
                txtTaskName.Text = dtr("Name")
                txtHoursInDay.Text = FormatNumber(dtr("HoursInDay"), 2)
                lblSelectedTask.Text = dtr("Name")
                txtTaskDesc.Text = dtr("Description")

            End While
        Catch exp As SqlCeException
            MsgBox("Database failure occured: " & exp.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

        ' The ID is an Integer, so it is concatenated straight into the SQL. ORDER BY ButtonNo
        ' decides which row lands in which slot.
        SQL1 = "SELECT * FROM SubTasks WHERE MainID = " & intLastViewedMainID & _
               " ORDER BY ButtonNo"

        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()
        Try
            ' The slot comes from the row's position, not from the ButtonNo value. For example,
            ' rows with ButtonNo 2 and 5 fill slots 1 and 2.
            i = 1
            While dtr.Read()

                intButton_On_Flag(i) = dtr("OnOROff")
                intBillable = dtr("Billable")

                ' An OnOROff of 1 draws the slot green; any other value draws it red. Slots 1-4
                ' sit at y 89 and slots 5-8 at y 158, with x values 45, 102, 159 and 216, which
                ' are 57 apart.
                If intButton_On_Flag(i) = 1 Then
                    Select Case i
                        Case 1
                            D_Green(45, 89)
                        Case 2
                            D_Green(102, 89)
                        Case 3
                            D_Green(159, 89)
                        Case 4
                            D_Green(216, 89)
                        Case 5
                            D_Green(45, 158)
                        Case 6
                            D_Green(102, 158)
                        Case 7
                            D_Green(159, 158)
                        Case 8
                            D_Green(216, 158)
                    End Select
                    ' Later rows overwrite this value, so it ends as the highest slot whose flag
                    ' is 1. If no slot is on, it keeps its previous value.
                    intLastButtonPressed = i
                Else
                    Select Case i
                        Case 1
                            D_Red(45, 89)
                        Case 2
                            D_Red(102, 89)
                        Case 3
                            D_Red(159, 89)
                        Case 4
                            D_Red(216, 89)
                        Case 5
                            D_Red(45, 158)
                        Case 6
                            D_Red(102, 158)
                        Case 7
                            D_Red(159, 158)
                        Case 8
                            D_Red(216, 158)
                    End Select
                End If

                ' The rate is kept unformatted in dbltxtRate for later arithmetic and shown to two
                ' decimals, so 12.5 displays as "12.50".
                Select Case i
                    Case 1
                        txt1.Text = dtr("Name")
                        dbltxtRate(1) = dtr("BillRate")
                        txtRate1.Text = FormatNumber(dbltxtRate(1), 2)
                    Case 2
                        txt2.Text = dtr("Name")
                        dbltxtRate(2) = dtr("BillRate")
                        txtRate2.Text = FormatNumber(dbltxtRate(2), 2)
                    Case 3
                        txt3.Text = dtr("Name")
                        dbltxtRate(3) = dtr("BillRate")
                        txtRate3.Text = FormatNumber(dbltxtRate(3), 2)
                    Case 4
                        txt4.Text = dtr("Name")
                        dbltxtRate(4) = dtr("BillRate")
                        txtRate4.Text = FormatNumber(dbltxtRate(4), 2)
                    Case 5
                        txt5.Text = dtr("Name")
                        dbltxtRate(5) = dtr("BillRate")
                        txtRate5.Text = FormatNumber(dbltxtRate(5), 2)
                    Case 6
                        txt6.Text = dtr("Name")
                        dbltxtRate(6) = dtr("BillRate")
                        txtRate6.Text = FormatNumber(dbltxtRate(6), 2)
                    Case 7
                        txt7.Text = dtr("Name")
                        dbltxtRate(7) = dtr("BillRate")
                        txtRate7.Text = FormatNumber(dbltxtRate(7), 2)
                    Case 8
                        txt8.Text = dtr("Name")
                        dbltxtRate(8) = dtr("BillRate")
                        txtRate8.Text = FormatNumber(dbltxtRate(8), 2)
                End Select

                ' Billable 0 unticks the box and stores 0. Any other value ticks it and stores 1,
                ' so a Billable of 2 becomes 1 in intButtonBillable.
                If intBillable = 0 Then
                    Select Case i
                        Case 1
                            chk1.Checked = False
                            intButtonBillable(1) = 0
                        Case 2
                            chk2.Checked = False
                            intButtonBillable(2) = 0
                        Case 3
                            chk3.Checked = False
                            intButtonBillable(3) = 0
                        Case 4
                            chk4.Checked = False
                            intButtonBillable(4) = 0
                        Case 5
                            chk5.Checked = False
                            intButtonBillable(5) = 0
                        Case 6
                            chk6.Checked = False
                            intButtonBillable(6) = 0
                        Case 7
                            chk7.Checked = False
                            intButtonBillable(7) = 0
                        Case 8
                            chk8.Checked = False
                            intButtonBillable(8) = 0
                    End Select
                Else
                    Select Case i
                        Case 1
                            chk1.Checked = True
                            intButtonBillable(1) = 1
                        Case 2
                            chk2.Checked = True
                            intButtonBillable(2) = 1
                        Case 3
                            chk3.Checked = True
                            intButtonBillable(3) = 1
                        Case 4
                            chk4.Checked = True
                            intButtonBillable(4) = 1
                        Case 5
                            chk5.Checked = True
                            intButtonBillable(5) = 1
                        Case 6
                            chk6.Checked = True
                            intButtonBillable(6) = 1
                        Case 7
                            chk7.Checked = True
                            intButtonBillable(7) = 1
                        Case 8
                            chk8.Checked = True
                            intButtonBillable(8) = 1
                    End Select
                End If
                ' Every case passes the slot number as both the first and the third argument,
                ' together with that row's DispType.
                Select Case i
                    Case 1
                        GetTheTimeDispType(1, dtr("DispType"), 1)
                    Case 2
                        GetTheTimeDispType(2, dtr("DispType"), 2)
                    Case 3
                        GetTheTimeDispType(3, dtr("DispType"), 3)
                    Case 4
                        GetTheTimeDispType(4, dtr("DispType"), 4)
                    Case 5
                        GetTheTimeDispType(5, dtr("DispType"), 5)
                    Case 6
                        GetTheTimeDispType(6, dtr("DispType"), 6)
                    Case 7
                        GetTheTimeDispType(7, dtr("DispType"), 7)
                    Case 8
                        GetTheTimeDispType(8, dtr("DispType"), 8)
                End Select

                ' The row counter moves on whether or not the row matched a slot case.
                i = i + 1
            End While
        Catch exp As SqlCeException
            MsgBox("Database failure occured: " & exp.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

        ' The buttons are drawn only after all rows have filled the per-slot arrays. Display_Main
        ' runs last, once every field has been loaded.
        Call Draw_The_Buttons()
        Call Display_Main()
    End Sub

#Region " Windows Form Designer generated code "

#End Region

End Class
