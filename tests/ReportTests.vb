Imports System.IO

Public Class ReportTests

    ''' <summary>Taps the day on the open calendar, at the cell where picCal draws it.</summary>
    Private Shared Sub TapDay(ByVal form As frmMain, ByVal datDay As Date)
        Dim intCell As Integer = Weekday(DateSerial(datDay.Year, datDay.Month, 1), FirstDayOfWeek.System) + datDay.Day - 1
        Tap(form.picCal, ((intCell - 1) Mod 7) * 17 + 9, 37 + ((intCell - 1) \ 7) * 13 + 6)
    End Sub

    <Fact>
    Public Sub ACustomReportIsBuiltForTheDatesPickedAndSavedAsTextAndCsv()
        NewFolder()
        Start().Close()
        ' Clients (5.00 an hour) has an hour today and two hours 40 days ago, outside the range.
        AddTime(ACME, 5, Today.AddMinutes(1), 3600)
        AddTime(ACME, 5, Today.AddDays(-40), 7200)
        Dim form As frmMain = Start()
        Tap(form.picToolbar, 100, 10)       ' Reports
        Assert.True(form.fraReport.Visible)

        Tap(form.picReport, 210, 220)       ' Print before any report
        Assert.Equal("Please create a report first.", Messages.Last())

        Tap(form.picReport, 20, 220)        ' From: today
        Assert.True(form.fraSelectDate.Visible)
        TapDay(form, Today)
        Assert.False(form.fraSelectDate.Visible)
        Assert.Equal(Today, CDate(form.lblFrom.Text))

        Tap(form.picReport, 80, 220)        ' To: the 1st of last month, before From
        Tap(form.picCal, 9, 8)
        TapDay(form, DateSerial(Today.Year, Today.Month - 1, 1))
        Assert.Equal(DateSerial(Today.Year, Today.Month - 1, 1), CDate(form.lblTo.Text))
        Tap(form.picReport, 230, 20)
        Assert.Equal("Please select a finish date after the start date for this Custom Task Report.", Messages.Last())

        Tap(form.picReport, 80, 220)        ' To: today
        TapDay(form, Today)
        Tap(form.picReport, 230, 20)
        Dim strLines = CType(Field(form, "strLine"), String())
        Assert.Equal("Acme Corp.", strLines(0))
        Assert.Matches("^Clients, .*5\.00, - ,00:01:00:00$", strLines(6))
        Assert.Matches("^Phone, .*0\.00, - ,00:00:00:00$", strLines(7))

        Dim intSaved As Integer = Messages.Count
        Tap(form.picReport, 210, 220)       ' Print
        Tap(form.picReport, 230, 220)       ' CSV
        Assert.Equal(intSaved + 2, Messages.Count)
        For Each strSaved As String In Messages.Skip(intSaved)
            ' "The Custom Report has been saved as BBuddy_… in folder My Documents. …"
            Dim strFile As String = Directory.GetFiles("/My Documents", strSaved.Split(" "c)(7) & ".*").Single()
            Dim strText As String = File.ReadAllText(strFile)
            Assert.Contains(strLines(1), strText)
            Assert.Contains(strLines(6), strText)
            File.Delete(strFile)
        Next
        form.Close()
    End Sub

End Class
