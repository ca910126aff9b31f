' Totals one main record's tracked time per button for a single week and drives an on-screen
' calculator keypad for the payment box; both parts work on frmMain fields. GetValuesForGraph
' reads the SubStartStop rows of intLastViewedMainID and clips each interval to
' datMonday..datNextMonday. It adds the seconds to each button's slot in dblSeconds, then derives
' the billable figures in dblResult and dblTotalForSpan. Digit keys append to txtPayment. Operator
' keys fold any pending operation into strLastValue, using the operand held in txtPayment2, and
' remember the new operator in stroperator. Update2 and Update_Box run after digit, clear and
' equals presses.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the per-button seconds for the current week (datMonday to datNextMonday) from the
    ''' SubStartStop rows of intLastViewedMainID, then the billable totals. Running entries are
    ''' counted up to Now or next Monday, whichever comes first, so repeated calls for the current
    ''' week give growing results.
    ''' </summary>
    Private Sub GetValuesForGraph()
        Dim dblTempResult As Double
        Dim datEndInWeek As Date
        Dim datStartInWeek As Date
        Dim flgRecordFound As Boolean
        Dim intNoOfButton As Integer
        'Re-Loading values for graph , because clicking something else fucks them up
        For i = 1 To 8
            dblSeconds(i) = 0
        Next
        ' The first query only tests whether any row exists. If none does, the sub returns before
        ' the billable block, so dblResult and dblTotalForSpan keep whatever values they held
        ' before this call.
        SQL1 = "Select * FROM SubStartStop WHERE MainID = @MainID"
        cmd = New SqlCeCommand(SQL1, cn)
        cmd.Parameters.AddWithValue("@MainID", intLastViewedMainID)
        ' ExecuteReader runs before the Try, so only errors raised while reading rows reach the
        ' message boxes; after such a caught error the reader is still closed and the command
        ' disposed.
        dtr = cmd.ExecuteReader
        Try
            Do While dtr.Read
                flgRecordFound = True
                Exit Do
            Loop
        Catch caughtExc As SqlCeException
            MsgBox("Database failure occured: " & caughtExc.Message & " is invalid:" & SQL1)
        Catch caughtExc As Exception
            MsgBox("The following Error occured: " & caughtExc.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        If flgRecordFound = False Then
            For i = 1 To 8
                dblSeconds(i) = 0
            Next
            Exit Sub
        End If
        ' The query is run again because the first reader was closed. Each row adds its in-week
        ' seconds to the slot named by its ButtonNo, so several rows for one button accumulate.
        SQL1 = "Select * FROM SubStartStop WHERE MainID = @MainID"
        cmd = New SqlCeCommand(SQL1, cn)
        cmd.Parameters.AddWithValue("@MainID", intLastViewedMainID)
        dtr = cmd.ExecuteReader
        Try
            Do While dtr.Read
                ' ButtonNo indexes dblSeconds directly. A value outside the array's bounds throws,
                ' the generic Catch reports it, and the rows after it are not counted.
                intNoOfButton = CInt(dtr("ButtonNo"))
                ' A non-numeric SubStop marks an entry that is still running. It is timed up to
                ' Now, but no further than next Monday.
                If Not IsNumeric(dtr("SubStop")) Then
                    ' SubStart and SubStop hold serialized numbers, so the week bounds are
                    ' converted with DateToSerialization for comparison, and row values go back
                    ' through SerializationToDate before DateDiff.
                    If dtr("SubStart") < DateToSerialization(datMonday) Then
                        ' Starts before this Monday are clamped to Monday. For example, an entry
                        ' running since Sunday counts 600 seconds at Monday 00:10:00.
                        datStartInWeek = datMonday
                    Else
                        datStartInWeek = SerializationToDate(CDbl(dtr("SubStart")))
                    End If
                    ' For a past week Now is later than datNextMonday, so a still-running entry is
                    ' counted only up to that week's end.
                    datEndInWeek = Now
                    If datEndInWeek > datNextMonday Then
                        datEndInWeek = datNextMonday
                    End If
                    ' An entry that started after this week adds nothing to it.
                    If datStartInWeek < datEndInWeek Then
                        dblSeconds(intNoOfButton) = dblSeconds(intNoOfButton) + DateDiff("s", datStartInWeek, datEndInWeek)
                    End If
                ElseIf dtr("SubStart") < DateToSerialization(datMonday) And dtr("SubStop") < DateToSerialization(datMonday) Or _
                dtr("SubStart") > DateToSerialization(datNextMonday) And dtr("SubStop") > DateToSerialization(datNextMonday) Then
                Else
                    ' Closed entries that overlap the week are clipped at both ends. Example:
                    ' Sunday 23:00 to Monday 01:30 becomes Monday 00:00 to 01:30, adding 5400
                    ' seconds. A row spanning the whole week adds 604800, and one stopping exactly
                    ' at Monday adds 0.
                    If dtr("SubStart") < DateToSerialization(datMonday) Then
                        datStartInWeek = datMonday
                    Else
                        datStartInWeek = SerializationToDate(CDbl(dtr("SubStart")))
                    End If
                    If dtr("SubStop") > DateToSerialization(datNextMonday) Then
                        datEndInWeek = datNextMonday
                    Else
                        datEndInWeek = SerializationToDate(CDbl(dtr("SubStop")))
                    End If
                    dblSeconds(intNoOfButton) = dblSeconds(intNoOfButton) + DateDiff("s", datStartInWeek, datEndInWeek)
                End If
            Loop
        Catch caughtExc As SqlCeException
            MsgBox("Database failure occured: " & caughtExc.Message & " is invalid:" & SQL1)
        Catch caughtExc As Exception
            MsgBox("The following Error occured: " & caughtExc.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        ' dblResult receives the week's billable seconds, the sum of dblSeconds over buttons whose
        ' intButtonBillable flag is 1. Example: billable buttons 1 and 3 with 3600 and 1800
        ' seconds give 5400.
        dblTempResult = 0
        For i = 1 To 8
            If intButtonBillable(i) = 1 Then
                dblTempResult = dblTempResult + dblSeconds(i)
            End If
        Next
        dblResult = dblTempResult
        ' dblTotalForSpan is rebuilt with one GET_dblRESULT_RANGE call per billable button. After
        ' each call, the amount added is read from dblResult, the same field assigned just above.
        dblTotalForSpan = 0
        If intButtonBillable(1) = 1 Then
            GET_dblRESULT_RANGE(1)
            dblTotalForSpan = dblTotalForSpan + dblResult
        End If
        If intButtonBillable(2) = 1 Then
            GET_dblRESULT_RANGE(2)
            dblTotalForSpan = dblTotalForSpan + dblResult
        End If
        If intButtonBillable(3) = 1 Then
            GET_dblRESULT_RANGE(3)
            dblTotalForSpan = dblTotalForSpan + dblResult
        End If
        If intButtonBillable(4) = 1 Then
            GET_dblRESULT_RANGE(4)
            dblTotalForSpan = dblTotalForSpan + dblResult
        End If
        If intButtonBillable(5) = 1 Then
            GET_dblRESULT_RANGE(5)
            dblTotalForSpan = dblTotalForSpan + dblResult
        End If
        If intButtonBillable(6) = 1 Then
            GET_dblRESULT_RANGE(6)
            dblTotalForSpan = dblTotalForSpan + dblResult
        End If
        If intButtonBillable(7) = 1 Then
            GET_dblRESULT_RANGE(7)
            dblTotalForSpan = dblTotalForSpan + dblResult
        End If
        If intButtonBillable(8) = 1 Then
            GET_dblRESULT_RANGE(8)
            dblTotalForSpan = dblTotalForSpan + dblResult
        End If
    End Sub

    ''' <summary>
    ''' When txtPayment shows the zero placeholder that an operator key leaves, the placeholder is
    ''' dropped and decimal_point reset. So pressing 5 after minus gives "5" rather than "0.005".
    ''' Both "0.00" and "0,00" are checked because FormatNumber in cmdDiv renders zero with the
    ''' culture's decimal separator.
    ''' </summary>
    Private Sub cmd0()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "0"
        Update2()
        Update_Box()
    End Sub

    ''' <summary>
    ''' Shares cmd0's placeholder handling and differs only in the appended character, so a change
    ''' to one digit key has to be repeated in all ten.
    ''' </summary>
    Private Sub cmd1()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "1"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd2()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "2"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd3()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "3"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd4()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "4"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd5()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "5"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd6()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "6"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd7()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "7"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd8()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "8"
        Update2()
        Update_Box()
    End Sub

    Private Sub cmd9()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        txtPayment.Text = txtPayment.Text & "9"
        Update2()
        Update_Box()
    End Sub

    ''' <summary>
    ''' Returns the calculator to its starting state: no pending operator, both stored operands "0"
    ''' and an empty txtPayment. txtPayment2 is not set here.
    ''' </summary>
    Private Sub cmdClear()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        decimal_point = False
        stroperator = ""
        strThisValue = "0"
        strLastValue = "0"
        txtPayment.Text = ""
        Update2()
        Update_Box()
    End Sub

    ''' <summary>
    ''' Any pending operation is applied first, with strLastValue as the left operand and
    ''' txtPayment2 as the right. Keys therefore chain strictly left to right with no precedence: 2
    ''' + 3 * 4 yields 20. With no pending operator, the operand simply becomes strLastValue.
    ''' </summary>
    Private Sub cmdDiv()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        If stroperator <> "" Then
            Select Case stroperator
                Case "+"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) + CDbl(strLastValue))
                    strThisValue = "0.00"
                Case "-"
                    strThisValue = txtPayment2.Text
                    ' Subtraction and division put strLastValue first because it holds the earlier
                    ' operand; addition and multiplication give the same result in either order.
                    strLastValue = CStr(CDbl(strLastValue) - CDbl(strThisValue))
                    strThisValue = "0.00"
                Case "*"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) * CDbl(strLastValue))
                    strThisValue = "0.00"
                Case "/"
                    strThisValue = txtPayment2.Text
                    ' On a zero divisor cmdClear resets the operator and operands, and execution
                    ' continues after the Select. This key then stores "/" as pending with
                    ' strLastValue "0".
                    If CDbl(strThisValue) <> 0 Then
                        strLastValue = CStr(CDbl(strLastValue) / CDbl(strThisValue))
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.Exclamation, "Rapid Entry")
                        cmdClear()
                    End If
                    ' FormatNumber with two digits and a forced leading zero renders zero in the
                    ' current culture's format, e.g. "0,00" where the comma is the decimal
                    ' separator.
                    strThisValue = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
            End Select
        Else
            strThisValue = txtPayment2.Text
            strLastValue = CStr(CDbl(strThisValue))
        End If
        stroperator = "/"
        ' Both boxes show the zero placeholder so that the next digit replaces it instead of
        ' appending to it.
        txtPayment.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtPayment2.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        decimal_point = False
    End Sub

    ''' <summary>
    ''' Applies the pending operation like the operator keys, but writes the result into
    ''' strThisValue and both text boxes instead of a placeholder. It then clears stroperator, so
    ''' the result can start a new chain: 7 - 2, then equals, then * 3 continues from 5.
    ''' </summary>
    Private Sub cmdEquals()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        If stroperator <> "" Then
            Select Case stroperator
                Case "+"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) + CDbl(strLastValue))
                    strThisValue = strLastValue
                    txtPayment.Text = strLastValue
                    txtPayment2.Text = strLastValue
                Case "-"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strLastValue) - CDbl(strThisValue))
                    strThisValue = strLastValue
                    txtPayment.Text = strLastValue
                    txtPayment2.Text = strLastValue
                Case "*"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) * CDbl(strLastValue))
                    strThisValue = strLastValue
                    txtPayment.Text = strLastValue
                    txtPayment2.Text = strLastValue
                Case "/"
                    strThisValue = txtPayment2.Text
                    If CDbl(strThisValue) <> 0 Then
                        ' On a zero divisor cmdClear empties txtPayment and sets strLastValue to
                        ' "0". The following lines then copy that "0" into both boxes.
                        strLastValue = CStr(CDbl(strLastValue) / CDbl(strThisValue))
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.Exclamation, "Rapid Entry")
                        cmdClear()
                    End If
                    strThisValue = strLastValue
                    txtPayment.Text = strLastValue
                    txtPayment2.Text = strLastValue
            End Select
        End If
        stroperator = ""
        strThisValue = "0.00"
        ' Reloading strLastValue from txtPayment2 makes the displayed result the left operand if
        ' an operator key comes next.
        strLastValue = txtPayment2.Text
        decimal_point = False
        ' With no pending operator, txtPayment can be blank here, for example when it held the
        ' placeholder cleared at the top. It is then set to "0".
        If (RTrim(txtPayment.Text) = "") Then
            txtPayment.Text = "0"
        End If
        Update2()
        Update_Box()
        ' This flag records that equals was the latest key; none of the subs shown here reset it.
        flgEqualsWasLastButtonPressed = True
    End Sub

    ''' <summary>
    ''' Follows cmdDiv's steps but makes "-" pending. It writes the literal "0.00" placeholder
    ''' rather than a FormatNumber result, so the boxes show "0.00" even in a comma-decimal culture.
    ''' </summary>
    Private Sub cmdMinus()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        If stroperator <> "" Then
            Select Case stroperator
                Case "+"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) + CDbl(strLastValue))
                    strThisValue = "0.00"
                Case "-"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strLastValue) - CDbl(strThisValue))
                    strThisValue = "0.00"
                Case "*"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) * CDbl(strLastValue))
                    strThisValue = "0.00"
                Case "/"
                    strThisValue = txtPayment2.Text
                    If CDbl(strThisValue) <> 0 Then
                        strLastValue = CStr(CDbl(strLastValue) / CDbl(strThisValue))
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.Exclamation, "Rapid Entry")
                        cmdClear()
                    End If
                    strThisValue = "0.00"
            End Select
        Else
            strThisValue = txtPayment2.Text
            ' CStr(CDbl(...)) normalises the typed text to the number's default string form, so
            ' "05" is stored as "5".
            strLastValue = CStr(CDbl(strThisValue))
        End If
        stroperator = "-"
        txtPayment.Text = "0.00"
        txtPayment2.Text = "0.00"
        decimal_point = False
    End Sub

    ''' <summary>
    ''' Same chaining as cmdMinus with "*" made pending. For 2 + 3 followed by this key,
    ''' strLastValue becomes "5" before the multiplier is typed.
    ''' </summary>
    Private Sub cmdMult()
        If txtPayment.Text = "0.00" Or txtPayment.Text = "0,00" Then
            decimal_point = False
            txtPayment.Text = ""
        End If
        If stroperator <> "" Then
            Select Case stroperator
                Case "+"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) + CDbl(strLastValue))
                    strThisValue = "0.00"
                Case "-"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strLastValue) - CDbl(strThisValue))
                    strThisValue = "0.00"
                Case "*"
                    strThisValue = txtPayment2.Text
                    strLastValue = CStr(CDbl(strThisValue) * CDbl(strLastValue))
                    strThisValue = "0.00"
                Case "/"
                    strThisValue = txtPayment2.Text
                    If CDbl(strThisValue) <> 0 Then
                        strLastValue = CStr(CDbl(strLastValue) / CDbl(strThisValue))
                    Else
                        MsgBox("Cannot divide by zero !", MsgBoxStyle.Exclamation, "Rapid Entry")
                        cmdClear()
                    End If
                    strThisValue = "0.00"
            End Select
        Else
            strThisValue = txtPayment2.Text
            strLastValue = CStr(CDbl(strThisValue))
        End If
        stroperator = "*"
        txtPayment.Text = "0.00"
        txtPayment2.Text = "0.00"
        decimal_point = False
    End Sub

End Class
