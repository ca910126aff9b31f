Imports System.IO
Imports System.Reflection
Imports System.Data.SqlServerCe

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real frmMain as a user would: each test starts in its own empty folder (the
''' program keeps its database in the folder it is started in), taps picture boxes through their
''' MouseDown events, and answers every message box, keeping its text.
''' </summary>
Public Module Harness
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The button that the next message boxes are answered with; "OK" when they have no such button.</summary>
    Public Answer As String = "OK"
    Private WithEvents answerer As Timer

    Public Function NewFolder() As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "bbtest-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Environment.CurrentDirectory = strFolder
        For Each form As frmMain In Application.OpenForms.OfType(Of frmMain)().ToList()
            form.Close()
        Next
        Messages.Clear()
        Answer = "OK"
        If answerer Is Nothing Then answerer = New Timer With {.Interval = 50, .Enabled = True}
        Return strFolder
    End Function

    Private Sub answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If box.GetType().Name <> "MessageBoxForm" OrElse Not box.Visible Then Continue For
            Dim buttons = box.Controls.OfType(Of Button)().ToList()
            Dim button = If(buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = Answer), buttons.FirstOrDefault())
            If button Is Nothing Then Continue For
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            button.PerformClick()
        Next
    End Sub

    ''' <summary>Starts the program as Sub Main does, runs the check on its form, then closes it.</summary>
    Public Sub RunMain(ByVal check As Action(Of frmMain))
        Dim failure As Exception = Nothing
        Dim starter As New Timer With {.Interval = 200}
        AddHandler starter.Tick, Sub()
                                     starter.Stop()
                                     Dim form As frmMain = Application.OpenForms.OfType(Of frmMain)().Single()
                                     Try
                                         check(form)
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                     If Not form.IsDisposed Then form.Close()
                                 End Sub
        starter.Start()
        frmMain.Main()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Public Function Start() As frmMain
        Dim form As New frmMain
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Lets the program run, its timers ticking, for the given time.</summary>
    Public Sub Run(ByVal intMilliseconds As Integer)
        Dim stopAt As Date = Now.AddMilliseconds(intMilliseconds)
        Do While Now < stopAt
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Public Sub Tap(ByVal control As Control, ByVal x As Integer, ByVal y As Integer)
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        For Each strEvent As String In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(strEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {args})
        Next
    End Sub

    Public Sub Click(ByVal control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>A private field of the form, as the screens draw from it.</summary>
    Public Function Field(ByVal form As frmMain, ByVal strName As String) As Object
        Return GetType(frmMain).GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    ''' <summary>Reads the program's database, in the current folder.</summary>
    Public Function Query(ByVal strSql As String, ByVal ParamArray strColumns() As String) As List(Of Object())
        Dim rows As New List(Of Object())
        Using cn As New SqlCeConnection("data source =\my documents\BBuddyV4.sdf")
            cn.Open()
            Dim dtr As SqlCeDataReader = New SqlCeCommand(strSql, cn).ExecuteReader()
            Do While dtr.Read()
                rows.Add(strColumns.Select(Function(strColumn) dtr(strColumn)).ToArray())
            Loop
        End Using
        Return rows
    End Function

    ''' <summary>Writes to the database what earlier use of the program would have left there; @0, @1 … take the values.</summary>
    Public Sub Execute(ByVal strSql As String, ByVal ParamArray values() As Object)
        Using cn As New SqlCeConnection("data source =\my documents\BBuddyV4.sdf")
            cn.Open()
            Dim cmd As New SqlCeCommand(strSql, cn)
            For intValue As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@" & intValue, values(intValue))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>A task with sub-tasks named after it: Beta1 … Beta8, none billable.</summary>
    Public Sub AddTask(ByVal strName As String, ByVal intId As Integer)
        Execute("INSERT INTO MainTasks(ID, Name, Description, HoursInDay) VALUES (@0, @1, 'Second', 8)", intId, strName)
        For intButton As Integer = 1 To 8
            Execute("INSERT INTO SubTasks(ID, OnOrOff, ButtonNo, MainID, Name, Billable, BillRate, DispType) VALUES (@0, 0, @1, @2, @3, 0, 0, 1)", intId + intButton, intButton, intId, strName & intButton)
        Next
    End Sub

    ''' <summary>Recorded time: a closed start/stop row, in seconds since 2000 as the program keeps them.</summary>
    Public Sub AddTime(ByVal intMainId As Integer, ByVal intButton As Integer, ByVal datStart As Date, ByVal intSeconds As Integer)
        Dim dblStart As Double = (datStart - #1/1/2000#).TotalSeconds
        Execute("INSERT INTO SubStartStop(MainID, ButtonNo, SubStart, SubStop, Type) VALUES (@0, @1, @2, @3, 'START')", intMainId, intButton, dblStart, dblStart + intSeconds)
    End Sub

    ''' <summary>One tick of a timer, raised at once so that what it throws fails the test.</summary>
    Public Sub Tick(ByVal timer As Timer)
        GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(timer, {EventArgs.Empty})
    End Sub

    ''' <summary>The example task, Acme Corp., has ID 2 in a new database.</summary>
    Public Const ACME As Integer = 2
End Module
