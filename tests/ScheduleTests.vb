Public Class ScheduleTests

    ''' <summary>
    ''' Opens the Schedule window from the toolbar, with a job to schedule.
    ''' </summary>
    Private Function OpenSchedule(ByVal jobname As String) As Global.BFS.options
        Write(ProgramFolder & "/" & jobname & ".buj", "<TreeView />")
        Start().ToolStripButton12.PerformClick()
        OpenSchedule = Forms.options
        Pump(0.5)
        OpenSchedule.ListBox2.SelectedItem = jobname
    End Function

    Private Sub Reopen(ByRef schedule As Global.BFS.options)
        schedule.Close()
        Forms.options = Nothing
        Forms.Form1.ToolStripButton12.PerformClick()
        schedule = Forms.options
        Pump(0.5)
    End Sub

    <Fact>
    Public Sub A_weekly_task_is_added_listed_after_reopening_edited_and_deleted()
        Run(Sub()
                Dim task As String = "test weekly " & Guid.NewGuid().ToString("N").Substring(0, 6)
                Dim schedule As Global.BFS.options = OpenSchedule("test-weekly")
                schedule.RadioButton1.Checked = True
                Answer(Sub(dialog)
                           Dim config As Global.BFS.taskconfig = dialog
                           config.TextBox1.Text = task
                           config.ComboBox2.SelectedItem = "Weekly"
                           config.CheckBox_wed.Checked = True
                           config.everyweek.SelectedItem = "2"
                           config.Button1.PerformClick()
                       End Sub)
                schedule.Button2.PerformClick()
                Assert.Equal("Scheduled Task...", Dialogs.Last())

                Reopen(schedule)
                Assert.True(schedule.RadioButton1.Checked)
                Assert.Contains(task, schedule.ListBox1.Items.Cast(Of String)())
                schedule.ListBox1.SelectedItem = task
                Dim shown As New List(Of String)
                Answer(Sub(dialog)
                           Dim config As Global.BFS.taskconfig = dialog
                           shown.AddRange({config.TextBox1.Text, config.everyweek.Text})
                           shown.AddRange(From box In {config.CheckBox_mon, config.CheckBox_tue, config.CheckBox_wed, config.CheckBox_fri} Where box.Checked Select box.Text)
                           config.CheckBox_fri.Checked = True
                           config.Button1.PerformClick()
                       End Sub)
                schedule.Button4.PerformClick()
                Assert.Equal({task, "2", "Monday", "Wednesday"}, shown)
                Assert.Equal("test-weekly", schedule.ListBox2.SelectedItem)

                Reopen(schedule)
                schedule.ListBox1.SelectedItem = task
                shown.Clear()
                Answer(Sub(dialog)
                           Dim config As Global.BFS.taskconfig = dialog
                           shown.AddRange(From box In {config.CheckBox_mon, config.CheckBox_wed, config.CheckBox_fri} Where box.Checked Select box.Text)
                           config.Button2.PerformClick()
                       End Sub)
                schedule.Button4.PerformClick()
                Assert.Equal({"Monday", "Wednesday", "Friday"}, shown)

                schedule.Button3.PerformClick()
                Assert.Equal("Confirm delete...", Dialogs.Last())
                Reopen(schedule)
                Assert.DoesNotContain(task, schedule.ListBox1.Items.Cast(Of String)())
            End Sub)
    End Sub

    <Fact>
    Public Sub A_monthly_task_comes_back_with_its_day_and_months()
        Run(Sub()
                Dim task As String = "test monthly " & Guid.NewGuid().ToString("N").Substring(0, 6)
                Dim schedule As Global.BFS.options = OpenSchedule("test-monthly")
                Answer(Sub(dialog)
                           Dim config As Global.BFS.taskconfig = dialog
                           config.TextBox1.Text = task
                           config.ComboBox2.SelectedItem = "Monthly"
                           Invoke(config, "ComboBox2_SelectionChangeCommitted", config.ComboBox2, EventArgs.Empty)
                           config.dayofmonth.SelectedItem = "15"
                           config.Button3.PerformClick()
                           config.Button1.PerformClick()
                       End Sub,
                       Sub(dialog)
                           Dim months As Global.BFS.months = dialog
                           For Each box As CheckBox In Find(Of CheckBox)(months)
                               box.Checked = box Is months.CheckBox_jan Or box Is months.CheckBox_jul
                           Next
                           months.Button1.PerformClick()
                       End Sub)
                schedule.Button2.PerformClick()

                Reopen(schedule)
                schedule.ListBox1.SelectedItem = task
                Dim shown As New List(Of String)
                Answer(Sub(dialog)
                           Dim config As Global.BFS.taskconfig = dialog
                           shown.Add(config.dayofmonth.Text)
                           shown.AddRange(From box In Find(Of CheckBox)(Forms.months) Where box.Checked Order By box.Text Select box.Text)
                           config.Button2.PerformClick()
                       End Sub)
                schedule.Button4.PerformClick()
                Assert.Equal({"15", "January", "July"}, shown)
                schedule.Button3.PerformClick()
            End Sub)
    End Sub
End Class
