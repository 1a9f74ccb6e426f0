''' <summary>
''' Drives the schedule window (options) and its task dialog (taskconfig) through button clicks to
''' add, reopen, edit, cancel and delete scheduled tasks for a job. OpenSchedule writes a minimal
''' job file so the job can be selected in ListBox2, and Reopen swaps in a fresh window so each
''' check reads what was persisted. Handlers passed to Answer are queued before the click that opens
''' a dialog and receive that dialog. Dialog titles are read back from Dialogs. Each test ends by
''' deleting the tasks it made with Button3.
''' </summary>
Public Class ScheduleTests

    ''' <summary>
    ''' Opens the Schedule window from the toolbar, with a job to schedule.
    ''' </summary>
    Private Function OpenSchedule(ByVal jobname As String) As Global.BFS.options
        ' The job file holds only an empty TreeView element, which is enough for the job name to
        ' be offered in ListBox2.
        Write(ProgramFolder & "/" & jobname & ".buj", "<TreeView />")
        Start().ToolStripButton12.PerformClick()
        OpenSchedule = Forms.options
        Pump(0.5)
        OpenSchedule.ListBox2.SelectedItem = jobname
    End Function

    Private Sub Reopen(ByRef schedule As Global.BFS.options)
        schedule.Close()
        ' Clearing the My.Forms default instance makes the next click build a new window, so
        ' values come from storage rather than from the closed form; ByRef hands that new window
        ' back to the caller.
        Forms.options = Nothing
        Forms.Form1.ToolStripButton12.PerformClick()
        schedule = Forms.options
        Pump(0.5)
    End Sub

    <Fact>
    Public Sub A_weekly_task_is_added_listed_after_reopening_edited_and_deleted()
        Run(Sub()
                ' Tasks go into the machine's real Task Scheduler, so a six-character random
                ' suffix keeps names from clashing with leftovers of earlier runs.
                Dim task As String = "test weekly " & Guid.NewGuid().ToString("N").Substring(0, 6)
                Dim schedule As Global.BFS.options = OpenSchedule("test-weekly")
                ' This choice is checked again after the reopen to show that it persists.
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
                           ' Monday is checked by default when the dialog opens (the third test
                           ' has to clear it), so only Wednesday was set but both Monday and
                           ' Wednesday are expected back here.
                           shown.AddRange(From box In {config.CheckBox_mon, config.CheckBox_tue, config.CheckBox_wed, config.CheckBox_fri} Where box.Checked Select box.Text)
                           ' Friday is added and confirmed with Button1; the next reopen must then
                           ' show Monday, Wednesday and Friday.
                           config.CheckBox_fri.Checked = True
                           config.Button1.PerformClick()
                       End Sub)
                schedule.Button4.PerformClick()
                Assert.Equal({task, "2", "Monday", "Wednesday"}, shown)
                ' Editing must leave the job selection in ListBox2 unchanged.
                Assert.Equal("test-weekly", schedule.ListBox2.SelectedItem)

                Reopen(schedule)
                schedule.ListBox1.SelectedItem = task
                shown.Clear()
                Answer(Sub(dialog)
                           Dim config As Global.BFS.taskconfig = dialog
                           shown.AddRange(From box In {config.CheckBox_mon, config.CheckBox_wed, config.CheckBox_fri} Where box.Checked Select box.Text)
                           ' Button2 leaves without saving, so this pass only reads the stored
                           ' days.
                           config.Button2.PerformClick()
                       End Sub)
                schedule.Button4.PerformClick()
                Assert.Equal({"Monday", "Wednesday", "Friday"}, shown)

                ' Button3 deletes the selected task after a confirmation titled "Confirm
                ' delete...".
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
                           ' SelectionChangeCommitted fires in WinForms only on a user change, not
                           ' when SelectedItem is set in code, so the handler is called by name to
                           ' switch the dialog to its monthly fields.
                           Invoke(config, "ComboBox2_SelectionChangeCommitted", config.ComboBox2, EventArgs.Empty)
                           config.dayofmonth.SelectedItem = "15"
                           config.Button3.PerformClick()
                           config.Button1.PerformClick()
                       End Sub,
                       Sub(dialog)
                           Dim months As Global.BFS.months = dialog
                           For Each box As CheckBox In Find(Of CheckBox)(months)
                               ' Every box is set, so only January and July remain checked
                               ' whatever the dialog started with.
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
                           ' Sorting by text gives "January" before "July", matching the expected
                           ' order.
                           shown.AddRange(From box In Find(Of CheckBox)(Forms.months) Where box.Checked Order By box.Text Select box.Text)
                           config.Button2.PerformClick()
                       End Sub)
                schedule.Button4.PerformClick()
                Assert.Equal({"15", "January", "July"}, shown)
                schedule.Button3.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub The_task_dialog_saves_only_what_is_confirmed_and_a_task_without_a_weekly_or_monthly_schedule_is_not_edited()
        Run(Sub()
                Dim task As String = "test dialog " & Guid.NewGuid().ToString("N").Substring(0, 6)
                Dim schedule As Global.BFS.options = OpenSchedule("test-dialog")
                Dim stayed As Boolean
                ' The kind is left as the dialog opens; confirmed with no day, then with one.
                Answer(Sub(dialog)
                           Dim config As Global.BFS.taskconfig = dialog
                           config.TextBox1.Text = task
                           ' With Monday cleared, no day is selected, so the first confirm must
                           ' raise "Day(s) not selected..." and keep the dialog open.
                           config.CheckBox_mon.Checked = False
                           config.everyweek.SelectedItem = "1"
                           config.Button1.PerformClick()
                           config.CheckBox_wed.Checked = True
                           config.Button1.PerformClick()
                           ' After Wednesday is added, the second confirm should close the dialog.
                           ' Button2 runs only if it stayed open, so a failure shows up in the
                           ' assertion rather than as a dialog left open.
                           stayed = config.Visible
                           If stayed Then config.Button2.PerformClick()
                       End Sub)
                schedule.Button2.PerformClick()
                Assert.False(stayed)
                Assert.Equal({"Task Schedule", "Day(s) not selected...", "Scheduled Task..."}, Dialogs)
                Dim scheduler As New Microsoft.Win32.TaskScheduler.TaskService
                ' The trigger is read from the Task Scheduler itself; with everyweek at "1" and
                ' only Wednesday checked, its text ends in "every Wednesday".
                Assert.EndsWith("every Wednesday", scheduler.GetTask(task).Definition.Triggers(0).ToString())

                ' Closed by its window (Alt+F4), the dialog changes nothing, in an add or an edit.
                Reopen(schedule)
                schedule.ListBox1.SelectedItem = task
                ' Both lists are set so that Button2 adds for the job and Button4 edits the
                ' selected task.
                schedule.ListBox2.SelectedItem = "test-dialog"
                Answer(Sub(dialog) dialog.Close())
                schedule.Button2.PerformClick()
                Answer(Sub(dialog)
                           ' Friday is checked and then discarded by closing, so the trigger must
                           ' still read "every Wednesday".
                           DirectCast(dialog, Global.BFS.taskconfig).CheckBox_fri.Checked = True
                           dialog.Close()
                       End Sub)
                schedule.Button4.PerformClick()
                Assert.Equal("Task Schedule", Dialogs.Last())
                Assert.EndsWith("every Wednesday", scheduler.GetTask(task).Definition.Triggers(0).ToString())
                Assert.Contains(task, schedule.ListBox1.Items.Cast(Of String)())

                ' A task made elsewhere, with no schedule, is refused.
                Dim definition As Microsoft.Win32.TaskScheduler.TaskDefinition = scheduler.NewTask()
                ' The action runs the program on the job file, like the app's own tasks, but the
                ' definition has no trigger.
                definition.Actions.Add(New Microsoft.Win32.TaskScheduler.ExecAction(ProgramFolder & "\Backup Folder Sync.exe", """test-dialog.buj""", ProgramFolder))
                scheduler.RootFolder.RegisterTaskDefinition(task & " untimed", definition)
                Reopen(schedule)
                schedule.ListBox1.SelectedItem = task & " untimed"
                schedule.Button4.PerformClick()
                ' A task with no weekly or monthly trigger is refused with "Edit cancelled...".
                Assert.Equal("Edit cancelled...", Dialogs.Last())
                ' Both the untimed task and the weekly task are deleted.
                schedule.Button3.PerformClick()
                schedule.ListBox1.SelectedItem = task
                schedule.Button3.PerformClick()
            End Sub)
    End Sub
End Class
