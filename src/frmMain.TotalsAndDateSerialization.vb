' Part of frmMain that checks the device's date format, totals the time logged against each
' button, and builds the weekly overview. It also converts dates to and from a count of seconds
' since midnight on 1 Jan 2000. The totals read SubStartStop rows through the shared cn, cmd, dtr
' and SQL1 fields and add into dblSubSeconds. Running rows are measured against
' DateToSerialization(Now), so stored start and stop values are on that same seconds scale.
Option Explicit On 

Imports System.Data.SqlServerCe

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Formats 1 Dec 2003 with the current regional settings. A year-first result matching any
    ''' listed string stops both timers and sets flgInvalidRegionalSettings; any other format falls
    ''' through with no action.
    ''' </summary>
    Private Sub CheckRegionalSettings()
        'Added for Estonian machines
        Dim Test20031201 As String
        Dim TestDate As Date
        TestDate = DateSerial(2003, 12, 1)
        Test20031201 = CStr(TestDate)
        Select Case Test20031201
            Case "2003-12-01", "2003/12/01", "2003.12.01", "03-12-01", "03/12/01", "03.12.01"
                Me.Timer1.Enabled = False
                Me.TimerYear.Enabled = False
                MsgBox("Sorry, Billable Buddy is not compatible with your Pocket PC Regional Settings. You may wish to change these to either UK, US, French, German, Italian, Spanish or Portuguese.", MsgBoxStyle.Critical, "Regional Settings")
                flgInvalidRegionalSettings = True

        End Select
        'Code ends here
    End Sub

    Private Sub CalculateTotalSeccondsForButton()
        Dim flgFound As Boolean
        Dim intButtonNo As Integer


        ' This first query only tests whether the main record has any rows, leaving the reader
        ' after the first one.
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID & "  ORDER BY ID"
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()
        Try
            Do While (dtr.Read())
                flgFound = True
                Exit Do
            Loop
        Catch exc As SqlCeException
            MsgBox("Database failure occured: " & exc.Message & " is invalid:" & SQL1)
        Catch exp As Exception
            MsgBox("The following Error occured: " & exp.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

        ' With no rows, slots 1 to 8 are cleared and the method returns before the second query.
        If flgFound = False Then
            For i = 1 To 8
                dblSubSeconds(i) = 0
            Next
            Exit Sub
        End If


        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID & "  ORDER BY ID"
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()

        Try
            Do While (dtr.Read())
                ' ButtonNo is used directly as the dblSubSeconds index, so it must fall within the
                ' array's bounds.
                intButtonNo = dtr("ButtonNo")
                ' A non-numeric SubStop marks an interval still running, so it is measured up to
                ' the current time plus one second. For example, SubStart 1000 with now at 1059
                ' adds 60.
                If IsNumeric(dtr("SubStop")) = False Then
                    dblSubSeconds(intButtonNo) += DateToSerialization(Now) - CDbl(dtr("SubStart"))
                    dblSubSeconds(intButtonNo) += 1
                Else
                    dblSubSeconds(intButtonNo) += CDbl(dtr("SubStop")) - CDbl(dtr("SubStart"))
                End If
            Loop
        Catch exc As SqlCeException
            MsgBox("Database failure occured: " & exc.Message & " is invalid:" & SQL1)
        Catch exp As Exception
            MsgBox("The following Error occured: " & exp.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

        System.GC.Collect()


    End Sub


    Private Sub Create_Overview1()

        ' Timer1 is paused while the overview is redrawn and re-enabled once drawing finishes.
        Me.Timer1.Enabled = False
        picOver1_CLS()

        ' When flgOverideOverviewDate is True, the datMonday and datNextMonday already set are
        ' kept.
        If flgOverideOverviewDate = False Then
            datMonday = DateValue(Now)
            ' Steps back one day at a time until Monday, so a Wednesday takes two steps;
            ' datNextMonday then bounds the week at seven days later.
            Do Until Weekday(datMonday) = FirstDayOfWeek.Monday
                datMonday = DateAdd("d", -1, datMonday)
            Loop
            datNextMonday = DateAdd("d", 7, datMonday)
        End If

        SetupOverviewLabels()
        DrawOverviewBoxes()
        Display_Over1()

        Me.Timer1.Enabled = True
    End Sub

    'The following code is slower as the date and time had to be serialized to cut down processing
    'time in other parts of the program. It has been written so that a date before 1.1.2000 could cause problems
    'but the app expires before then anyway
    Private Function DateToSerialization(ByVal strDate As String) As Double
        Dim dblDateSerial As Double
        Dim lngDaysSince2000 As Long
        Dim lngHour As Long
        Dim lngMinute As Long
        Dim lngSecond As Long
        Dim lngYear As Long
        Dim lngMonth As Long

        lngYear = Year(CDate(strDate))
        lngMonth = Month(CDate(strDate))
        lngDaysSince2000 = Day(CDate(strDate))
        lngHour = Hour(CDate(strDate))
        lngMinute = Minute(CDate(strDate))
        lngSecond = Second(CDate(strDate))


        ' Whole days from 1 Jan 2000 are converted to seconds. Adding the time of day to 2 Jan
        ' 2000 13:05:10 gives 86400 + 46800 + 300 + 10 = 133510.
        lngDaysSince2000 = DateDiff(DateInterval.Day, CDate("01/01/2000"), CDate(strDate))


        dblDateSerial = lngDaysSince2000 * 24 * 60 * 60
        dblDateSerial += lngHour * 60 * 60
        dblDateSerial += lngMinute * 60
        dblDateSerial += lngSecond

        DateToSerialization = dblDateSerial

    End Function

    Private Function SerializationToDate(ByVal dblSerialization As Double) As Date

        ' Reverses DateToSerialization by adding the seconds back onto 1 Jan 2000, so 133510 gives
        ' 2 Jan 2000 13:05:10.
        SerializationToDate = DateAdd(DateInterval.Second, dblSerialization, CDate("01/01/2000"))

    End Function

End Class
