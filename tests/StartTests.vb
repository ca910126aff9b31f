''' <summary>
''' Starts the program twice in one folder: the first run creates the example task and its eight
''' sub-tasks, and the second run reuses them.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartCreatesTheExampleTaskAndASecondStartReusesIt()
        NewFolder()
        RunMain(Sub(form)
                    Assert.Equal("Acme Corp.", form.lblSelectedTask.Text)
                    Assert.Equal({"Lunch", "Break", "Post", "Meetings", "Clients", "Phone", "OffSite", "Misc"},
                                 {form.txt1.Text, form.txt2.Text, form.txt3.Text, form.txt4.Text, form.txt5.Text, form.txt6.Text, form.txt7.Text, form.txt8.Text})
                End Sub)
        Assert.Equal({"Lunch", "Break", "Post", "Meetings", "Clients", "Phone", "OffSite", "Misc"},
                     Query("SELECT Name FROM SubTasks ORDER BY ButtonNo", "Name").Select(Function(row) CStr(row(0))))
        RunMain(Sub(form) Assert.Equal("Acme Corp.", form.lblSelectedTask.Text))
        ' The second start adds no task and shows no message box.
        Assert.Equal(1, Query("SELECT Name FROM MainTasks", "Name").Count)
        Assert.Empty(Messages)
    End Sub

End Class
