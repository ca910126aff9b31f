''' <summary>
''' Opens the graph and pie chart screens after inserting recorded Clients and Phone time, then
''' reads the chart arrays from the form's private fields. The last test runs the program through
''' Sub Main and taps Exit, checking that the connection field is cleared and no main form stays
''' open.
''' </summary>
Public Class ScreenTests

    <Fact>
    Public Sub TheGraphShowsTheWeeksEarnings()
        NewFolder()
        Start().Close()
        AddTime(ACME, 5, Today.AddMinutes(1), 3600)
        Dim form As frmMain = Start()
        Tap(form.picToolbar, 140, 10)
        Assert.True(form.fraGraph.Visible)
        ' Column 1 of each PV row holds a bar's value, read back as a number; one hour at the
        ' Clients rate gives 5.
        Dim bars = CType(Field(form, "PV"), String(,))
        Dim intBars As Integer = Field(form, "iNOM")
        Assert.True(intBars >= 2)
        Assert.Equal(5, CDbl(bars(intBars - 2, 1)))       ' this week, then next week
        Assert.Equal(0, CDbl(bars(intBars - 1, 1)))
        form.Close()
    End Sub

    ''' <summary>One slice of the pie chart shown: its name, value and percentage.</summary>
    Private Shared Function Slice(ByVal form As frmMain, ByVal intSlice As Integer) As String()
        Dim slices = CType(Field(form, "PiePV"), String(,))
        Return {slices(intSlice, 0), slices(intSlice, 1), slices(intSlice, 2)}
    End Function

    <Fact>
    Public Sub TheChartButtonsSwitchBetweenThePieCharts()
        NewFolder()
        Start().Close()
        AddTime(ACME, 5, Now.AddHours(-3), 3600)
        AddTime(ACME, 6, Now.AddHours(-2), 1200)
        Dim form As frmMain = Start()
        Tap(form.picToolbar, 180, 10)
        Assert.True(form.fraChart3.Visible)
        ' Only Clients is billable, so it holds all of the earnings, and Phone's 1200 seconds earn
        ' 0.
        Assert.Equal({"Clients", "5", "100"}, Slice(form, 4))         ' earnings: Clients alone is billable
        Assert.Equal({"Phone", "0", "0"}, Slice(form, 5))
        Tap(form.picChart3, 200, 220)
        Assert.True(form.fraChart.Visible)
        ' Clients' 3600 of the 4800 recorded seconds is 75 percent, and Phone's 1200 is 25.
        Assert.Equal({"Clients", "3600", "75"}, Slice(form, 4))      ' time by sub-task
        Assert.Equal({"Phone", "1200", "25"}, Slice(form, 5))
        Tap(form.picChart, 225, 220)
        Assert.True(form.fraChart2.Visible)
        Assert.Equal({"Billable Time", "3600", "75"}, Slice(form, 0))
        Assert.Equal({"Non Billable Time", "1200", "25"}, Slice(form, 1))
        Tap(form.picChart2, 180, 220)
        ' A lower child index is nearer the front, so the earnings chart is shown above the
        ' billable-time chart again.
        Assert.True(form.Controls.GetChildIndex(form.fraChart3) < form.Controls.GetChildIndex(form.fraChart2))
        form.Close()
    End Sub

    <Fact>
    Public Sub ExitClosesTheDatabaseAndEndsTheProgram()
        NewFolder()
        Dim exited As frmMain = Nothing
        RunMain(Sub(form)
                    exited = form
                    Tap(form.picToolbar, 220, 10)
                End Sub)
        ' RunMain returns only after Main ends, so exited holds the closed form and its connection
        ' field can still be read.
        Assert.Null(exited.cn)
        Assert.Empty(Application.OpenForms.OfType(Of frmMain)())
    End Sub

End Class
