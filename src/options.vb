''' <summary>
''' Lets the user choose whether scheduled runs close automatically, and manage Windows Task
''' Scheduler tasks that run the program's executable on a saved backup job file. Load fills
''' ListBox1 with the task names in the scheduler's root folder and ListBox2 with the lower-cased
''' names of the .buj job files in the application folder, while the auto-close radio choice is read
''' from and written back to My.Settings. Adding (Button2) and editing (Button4) both prefill the
''' shared taskconfig form, show it modally, and on any result but Cancel call save_task, which
''' builds a weekly or monthly trigger from taskconfig's controls and registers the task under
''' ListBox1's selected name. Editing deletes the existing task first, so save_task re-creates it
''' rather than updating it in place. save_task disposes the taskconfig and months default instances
''' afterwards, and on failure opens the system scheduler UI through OpenWindowsSched.
''' </summary>
Public Class options

    ''' <summary>
    ''' Any state other than RadioButton1 being checked, including neither button checked, stores
    ''' False; Save writes the setting at once so it persists without waiting for application
    ''' shutdown.
    ''' </summary>
    Private Sub options_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If RadioButton1.Checked = True Then
            My.Settings.SchedAutoClose = True
        Else
            My.Settings.SchedAutoClose = False
        End If
        My.Settings.Save()
    End Sub

    Private Sub options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A fresh load starts in add mode; only Button4 sets this flag to True.
        editing = False
        ' Checking exactly one of the two buttons gives FormClosing a definite state to save back.
        If My.Settings.SchedAutoClose = True Then
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If

        'get windows scheduled tasks into listbox1
        ListBox1.Items.Clear()
        ' Only tasks in the scheduler's root folder are listed, and the loop variable is typed
        ' Object, so .name is resolved by late binding at run time.
        Dim taskService As New Microsoft.Win32.TaskScheduler.TaskService
        For Each task As Object In taskService.RootFolder.Tasks
            ListBox1.Items.Add(task.name)
        Next

        ListBox2.Items.Clear()
        ' Only top-level .buj files count, and each is listed by lower-cased name without
        ' extension: "Daily.buj" becomes "daily". Button4 depends on this, since it compares the
        ' lower-cased job name taken from a task's action against these items.
        For Each jobname As String In My.Computer.FileSystem.GetFiles(My.Application.Info.DirectoryPath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.buj")
            ListBox2.Items.Add(LCase(IO.Path.GetFileNameWithoutExtension(jobname)))
        Next
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'add task to windows scheduler
        If ListBox2.Items.Count = 0 Then
            ' With no job files there is nothing a task could run, so the options form closes
            ' entirely instead of opening the task dialog.
            MsgBox("Create a backup job before adding a scheduled backup." + vbCrLf + vbCrLf + _
                   "(To create a backup job, execute a backup or select some folders and press 'save job'.)", vbInformation, "No Backup jobs...")
            Me.Close()
        Else
            ' When nothing is selected SelectedItem is Nothing, and VB's late-bound comparison
            ' treats Nothing as equal to "", so this test catches a missing selection.
            If ListBox2.SelectedItem = "" Then
                MsgBox("Select a backup job name from the list before adding a scheduled backup.", vbInformation, "No Backup job selected")
            Else
                editing = False

                'set up task form for new task
                taskconfig.ComboBox2.SelectedItem = "Weekly"
                ' The default instance of taskconfig is prefilled for a new weekly schedule:
                ' weekly group shown, monthly group hidden, interval of one week.
                taskconfig.GroupBox_weekly.Visible = True
                taskconfig.GroupBox_monthly.Visible = False
                taskconfig.everyweek.SelectedItem = 1


                ' The dialog's result is stored in Me.DialogResult and tested next; only Cancel
                ' skips saving, so OK or any other result goes on to save_task.
                Me.DialogResult = taskconfig.ShowDialog()
                If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
                    ' Disposing the default form instance means the next access to taskconfig
                    ' creates a new form, which is why each add or edit sets its controls again.
                    taskconfig.Dispose()
                Else
                    save_task()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a task definition from taskconfig's controls, the dayoweek value and the two list
    ''' selections, then registers it and reports the result; any exception in these steps goes to
    ''' the Catch block, which cleans up the forms and falls back to the scheduler UI.
    ''' </summary>
    Private Sub save_task()
        Try
            Dim ts As New Microsoft.Win32.TaskScheduler.TaskService
            ' NewTask returns a definition that is not registered yet; nothing reaches the
            ' scheduler until RegisterTaskDefinition runs.
            Dim td As Microsoft.Win32.TaskScheduler.TaskDefinition = ts.NewTask

            td.RegistrationInfo.Description = "Backup Folder Sync Scheduled Backup Task"
            'WEEKLY
            If taskconfig.ComboBox2.SelectedItem = "Weekly" Then
                ' The Sunday and interval passed to the constructor are only placeholders: the
                ' days come from dayoweek and the interval from the everyweek selection on the
                ' next lines.
                Dim week_trig As New Microsoft.Win32.TaskScheduler.WeeklyTrigger(Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Sunday, 1)
                week_trig.DaysOfWeek = dayoweek
                week_trig.Enabled = True
                ' The interval comes from the selected text, so a selection of "2" runs every
                ' second week.
                week_trig.WeeksInterval = CShort(taskconfig.everyweek.SelectedItem)
                ' Only the hour and minute of start_time are kept and placed on today's date with
                ' seconds set to zero, so a picker value of 14:35:20 on any date starts the
                ' trigger today at 14:35:00.
                week_trig.StartBoundary = DateTime.Today + New TimeSpan(taskconfig.start_time.Value.TimeOfDay.Hours, taskconfig.start_time.Value.TimeOfDay.Minutes, 0)

                td.RegistrationInfo.Author = "Calnorex-Ware"
                td.Triggers.Add(week_trig)
                ' Task settings: it runs on battery and keeps running when power switches to
                ' battery, is stopped after 24 hours, needs neither idle time nor a network, and
                ' runs at normal priority.
                td.Settings.DisallowStartIfOnBatteries = False
                td.Settings.ExecutionTimeLimit = System.TimeSpan.FromHours(24)
                td.Settings.IdleSettings.IdleDuration = System.TimeSpan.FromMinutes(1)
                td.Settings.IdleSettings.RestartOnIdle = False
                td.Settings.IdleSettings.StopOnIdleEnd = False
                td.Settings.IdleSettings.WaitTimeout = System.TimeSpan.FromMinutes(20)
                td.Settings.Priority = System.Diagnostics.ProcessPriorityClass.Normal
                td.Settings.RunOnlyIfIdle = False
                td.Settings.RunOnlyIfNetworkAvailable = False
                td.Settings.StopIfGoingOnBatteries = False

            End If
            'MONTHLY
            If taskconfig.ComboBox2.SelectedItem = "Monthly" Then
                ' The day list given to the constructor is replaced below with the single day
                ' chosen in dayofmonth.
                Dim month_trig As New Microsoft.Win32.TaskScheduler.MonthlyTrigger(1, Microsoft.Win32.TaskScheduler.MonthsOfTheYear.AllMonths)
                month_trig.MonthsOfYear = dayoweek
                month_trig.Enabled = True
                ' Only one day per month can be scheduled: a selection of "15" gives the array
                ' {15}.
                month_trig.DaysOfMonth = {CInt(taskconfig.dayofmonth.SelectedItem)}
                ' The same rule as the weekly trigger applies: today's date at the chosen hour and
                ' minute, seconds zeroed.
                month_trig.StartBoundary = DateTime.Today + New TimeSpan(taskconfig.start_time.Value.TimeOfDay.Hours, taskconfig.start_time.Value.TimeOfDay.Minutes, 0)

                ' These settings match the weekly branch, so both schedule types behave alike
                ' apart from their trigger.
                td.RegistrationInfo.Author = "Calnorex-Ware"
                td.Triggers.Add(month_trig)
                td.Settings.DisallowStartIfOnBatteries = False
                td.Settings.ExecutionTimeLimit = System.TimeSpan.FromHours(24)
                td.Settings.IdleSettings.IdleDuration = System.TimeSpan.FromMinutes(1)
                td.Settings.IdleSettings.RestartOnIdle = False
                td.Settings.IdleSettings.StopOnIdleEnd = False
                td.Settings.IdleSettings.WaitTimeout = System.TimeSpan.FromMinutes(20)
                td.Settings.Priority = System.Diagnostics.ProcessPriorityClass.Normal
                td.Settings.RunOnlyIfIdle = False
                td.Settings.RunOnlyIfNetworkAvailable = False
                td.Settings.StopIfGoingOnBatteries = False
            End If
            'action to run
            td.Actions.Add(New Microsoft.Win32.TaskScheduler.ExecAction(My.Application.Info.DirectoryPath + "\" + "Backup Folder Sync.exe", """" + CStr(ListBox2.SelectedItem) + ".buj" + """", My.Application.Info.DirectoryPath))

            ' The action added above runs the executable in the application folder with the quoted
            ' job file as its argument, e.g. "daily.buj", and that folder as working directory.
            ' The task is registered in the root folder under ListBox1's selected name, which in
            ' the edit flow is the name of the task just deleted.
            ts.RootFolder.RegisterTaskDefinition(CStr(ListBox1.SelectedItem), td)

            Dim task_info As String = ""
            ' The registered task is read back from the root folder so the message shows its name
            ' and the scheduler's computed next run time, with the library's text description of
            ' the first trigger.
            task_info = task_info + "Task name: " + ts.RootFolder.Tasks.Item(ListBox1.SelectedItem).name + vbCrLf
            task_info = task_info + "Schedule: " + td.Triggers(0).ToString + vbCrLf
            task_info = task_info + "Next run time: " + ts.RootFolder.Tasks.Item(ListBox1.SelectedItem).NextRunTime

            MsgBox("BFS scheduled task updated to Windows Scheduler." + vbCrLf + vbCrLf + _
                   task_info, vbInformation, "Scheduled Task...")
            ' Both default form instances are disposed after a save so the next add or edit starts
            ' from new forms.
            taskconfig.Dispose()
            months.Dispose()
        Catch ex As Exception
            ' The failure path disposes the same forms and drops the selected name from ListBox1,
            ' since in the edit flow the old task was already deleted before save_task ran.
            taskconfig.Dispose()
            months.Dispose()
            ListBox1.Items.Remove(ListBox1.SelectedItem) 'delete from listbox
            MsgBox("An error has occured, BFS scheduled task was NOT updated to Windows Scheduler." + vbCrLf + vbCrLf + _
               "(Add task to Windows Schedular via Accessories / System Tools menu)", vbInformation, "Error...")
            ' The scheduler UI is opened so the task can be created by hand.
            OpenWindowsSched()
        End Try
    End Sub

    ''' <summary>
    ''' Picks the scheduler UI from the lower-cased OS name: XP opens the Scheduled Tasks control
    ''' panel item, Windows 7 and Vista open the taskschd.msc snap-in, and any other name falls back
    ''' to the control panel item. Exceptions are swallowed, so a failed launch shows nothing.
    ''' </summary>
    Private Sub OpenWindowsSched()
        Try
            Dim osname As String = My.Computer.Info.OSFullName
            osname = LCase(osname)
            If osname.Contains("windows xp") Then
                Process.Start("control.exe", "schedtasks")
                Exit Sub
            End If
            If osname.Contains("windows 7") Then
                Process.Start("taskschd.msc")
                Exit Sub
            End If
            If osname.Contains("windows vista") Then
                Process.Start("taskschd.msc")
                Exit Sub
            End If

            Process.Start("control.exe", "schedtasks")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'delete task from windows scheduler
        If ListBox1.Items.Count = 0 Then
            ' With an empty list there is nothing to delete, so the click is ignored without a
            ' message.
            Exit Sub
        Else
            If ListBox1.SelectedItem = "" Then
                MsgBox("Select a scheduled task from the list.", vbInformation, "No scheduled task selected")
            Else
                ' The user must confirm with Yes; No returns before any scheduler call is made.
                Dim msg As DialogResult = MessageBox.Show("Confirm you wish to delete the Windows Scheduler Task " & ListBox1.SelectedItem & "?", "Confirm delete...", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                If msg = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If

                Dim ts As New Microsoft.Win32.TaskScheduler.TaskService
                ' The second argument makes FindTask search subfolders too, but the delete below
                ' acts on the root folder; if no task is found the click ends silently and the
                ' list entry stays.
                Dim task As Microsoft.Win32.TaskScheduler.Task = ts.FindTask(ListBox1.SelectedItem, True)
                If task Is Nothing Then
                    Exit Sub
                Else
                    ts.RootFolder.DeleteTask(ListBox1.SelectedItem)
                    ListBox1.Items.Remove(ListBox1.SelectedItem) 'delete from listbox
                End If
            End If
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' No selection, including an empty list, gives Nothing, which compares equal to "" as in
        ' Button2.
        If ListBox1.SelectedItem = "" Then
            MsgBox("Select a scheduled task from the list.", vbInformation, "No scheduled task selected")
        Else
            ' Edit mode stays set even if one of the checks below cancels the edit.
            editing = True
            Dim ts As New Microsoft.Win32.TaskScheduler.TaskService
            ' The task is looked up by the name shown in ListBox1, and its definition supplies the
            ' trigger and the action read below.
            Dim task As Microsoft.Win32.TaskScheduler.Task = ts.GetTask(ListBox1.SelectedItem)
            Dim td As Microsoft.Win32.TaskScheduler.TaskDefinition = task.Definition()
            ' The task dialog shows a weekly or a monthly schedule, so a task with neither is not
            ' edited here.
            If td.Triggers.Count = 0 OrElse (td.Triggers(0).TriggerType <> Microsoft.Win32.TaskScheduler.TaskTriggerType.Weekly And td.Triggers(0).TriggerType <> Microsoft.Win32.TaskScheduler.TaskTriggerType.Monthly) Then
                MsgBox("The BFS task in Windows Scheduler has no weekly or monthly schedule." + vbCrLf + vbCrLf + _
                       "Edit task using windows or delete and re-add the task.", MsgBoxStyle.Exclamation, "Edit cancelled...")
                Exit Sub
            End If

            'get trigger

            If td.Triggers(0).TriggerType = Microsoft.Win32.TaskScheduler.TaskTriggerType.Weekly Then
                ' Only the first trigger is read; the task name is shown in taskconfig's TextBox1.
                taskconfig.ComboBox2.SelectedItem = "Weekly"
                taskconfig.TextBox1.Text = ListBox1.SelectedItem

                ' The start time is rebuilt as text from the trigger's date, hour and minute and
                ' converted back to a date on assignment, so a 9:05 start becomes "<date> 9:5",
                ' which reads as 9:05.
                taskconfig.start_time.Value = td.Triggers(0).StartBoundary.Date & " " & td.Triggers(0).StartBoundary.TimeOfDay.Hours & ":" & td.Triggers(0).StartBoundary.TimeOfDay.Minutes
                ' All day boxes are cleared first so that only days found in the trigger text end
                ' up checked.
                taskconfig.CheckBox_mon.Checked = False
                taskconfig.CheckBox_tue.Checked = False
                taskconfig.CheckBox_wed.Checked = False
                taskconfig.CheckBox_thu.Checked = False
                taskconfig.CheckBox_fri.Checked = False
                taskconfig.CheckBox_sat.Checked = False
                taskconfig.CheckBox_sun.Checked = False

                ' The weekday boxes are set from the trigger's text description, not from its day
                ' flags: a text listing "Mon" and "Wed" checks only Monday and Wednesday.
                Dim temptxt As String = td.Triggers(0).ToString()
                If temptxt.Contains("Mon") Then
                    taskconfig.CheckBox_mon.Checked = True
                End If
                If temptxt.Contains("Tue") Then
                    taskconfig.CheckBox_tue.Checked = True
                End If
                If temptxt.Contains("Wed") Then
                    taskconfig.CheckBox_wed.Checked = True
                End If
                If temptxt.Contains("Thu") Then
                    taskconfig.CheckBox_thu.Checked = True
                End If
                If temptxt.Contains("Fri") Then
                    taskconfig.CheckBox_fri.Checked = True
                End If
                If temptxt.Contains("Sat") Then
                    taskconfig.CheckBox_sat.Checked = True
                End If
                If temptxt.Contains("Sun") Then
                    taskconfig.CheckBox_sun.Checked = True
                End If
                '--
                Dim inx As Integer = 0, inxx As Integer = 0
                Dim return_text As String
                Dim out_weeks As Integer = 0

                If temptxt.Contains("weeks") = True Then
                    ' InStr returns a 1-based position, which the Mid slice below counts back
                    ' from.
                    inx = InStr(temptxt, "weeks", CompareMethod.Text)
                    ' Parses the week count from the trigger text: the slice starts three
                    ' characters before "weeks", so " 2 weeks" trims to "2 weeks" and gives 2, and
                    ' "12 weeks" gives 12. Only one or two digits fit. Text without "weeks" means
                    ' every week; text with no number there gives 0, which leaves the frequency to
                    ' be picked.
                    return_text = Mid(temptxt, inx - 3, temptxt.Length - inx)
                    inxx = InStr(Trim(return_text), " ", CompareMethod.Text)
                    return_text = Trim(Mid(return_text, 1, inxx))
                    out_weeks = Val(return_text)
                Else
                    out_weeks = 1
                End If
                ' The parsed count is written to the box's Text rather than chosen as an item, so
                ' it shows even if it is not among the listed values.
                taskconfig.everyweek.Text = CStr(out_weeks)

                ' The weekly group is shown and the monthly group hidden to match the trigger
                ' type.
                taskconfig.GroupBox_weekly.Visible = True
                taskconfig.GroupBox_monthly.Visible = False
            End If
            ' --------------
            If td.Triggers(0).TriggerType = Microsoft.Win32.TaskScheduler.TaskTriggerType.Monthly Then
                ' As in the weekly branch, the trigger type picks the combo value and the task
                ' name fills TextBox1.
                taskconfig.ComboBox2.SelectedItem = "Monthly"
                taskconfig.TextBox1.Text = ListBox1.SelectedItem

                taskconfig.start_time.Value = td.Triggers(0).StartBoundary.Date & " " & td.Triggers(0).StartBoundary.TimeOfDay.Hours & ":" & td.Triggers(0).StartBoundary.TimeOfDay.Minutes

                Dim temptxt As String = td.Triggers(0).ToString()
                Dim out_day As Integer = 0
                Dim inx As Integer = 0, inxx As Integer = 0
                Dim return_text As String
                inx = InStr(temptxt, " on day ", CompareMethod.Text)

                ' " on day " is 8 characters, so inx + 8 is the first digit. For example " on day
                ' 15 of every month" leaves "15 of every month", and the text up to the first
                ' space gives 15. This expects exactly one number after " on day "; text with no
                ' number there gives 0, which leaves the day to be picked.
                return_text = Mid(temptxt, inx + 8, temptxt.Length - inx)

                inxx = InStr(Trim(return_text), " ", CompareMethod.Text)

                return_text = Trim(Mid(return_text, 1, inxx))

                out_day = Val(return_text)


                ' The parsed day is written as text, e.g. "15", for taskconfig's day box.
                taskconfig.dayofmonth.Text = CStr(out_day)

                ' "of every month" in the trigger text means all twelve months; otherwise every
                ' box is cleared and each month whose three-letter abbreviation appears in the
                ' text is checked on the months form.
                If temptxt.Contains("of every month") Then
                    months.CheckBox_jan.Checked = True
                    months.CheckBox_feb.Checked = True
                    months.CheckBox_mar.Checked = True
                    months.CheckBox_apr.Checked = True
                    months.CheckBox_may.Checked = True
                    months.CheckBox_jun.Checked = True
                    months.CheckBox_jul.Checked = True
                    months.CheckBox_aug.Checked = True
                    months.CheckBox_sep.Checked = True
                    months.CheckBox_oct.Checked = True
                    months.CheckBox_nov.Checked = True
                    months.CheckBox_dec.Checked = True
                Else
                    months.CheckBox_jan.Checked = False
                    months.CheckBox_feb.Checked = False
                    months.CheckBox_mar.Checked = False
                    months.CheckBox_apr.Checked = False
                    months.CheckBox_may.Checked = False
                    months.CheckBox_jun.Checked = False
                    months.CheckBox_jul.Checked = False
                    months.CheckBox_aug.Checked = False
                    months.CheckBox_sep.Checked = False
                    months.CheckBox_oct.Checked = False
                    months.CheckBox_nov.Checked = False
                    months.CheckBox_dec.Checked = False

                    If temptxt.Contains("Jan") Then
                        months.CheckBox_jan.Checked = True
                    End If
                    If temptxt.Contains("Feb") Then
                        months.CheckBox_feb.Checked = True
                    End If
                    If temptxt.Contains("Mar") Then
                        months.CheckBox_mar.Checked = True
                    End If
                    If temptxt.Contains("Apr") Then
                        months.CheckBox_apr.Checked = True
                    End If
                    If temptxt.Contains("May") Then
                        months.CheckBox_may.Checked = True
                    End If
                    If temptxt.Contains("Jun") Then
                        months.CheckBox_jun.Checked = True
                    End If
                    If temptxt.Contains("Jul") Then
                        months.CheckBox_jul.Checked = True
                    End If
                    If temptxt.Contains("Aug") Then
                        months.CheckBox_aug.Checked = True
                    End If
                    If temptxt.Contains("Sep") Then
                        months.CheckBox_sep.Checked = True
                    End If
                    If temptxt.Contains("Oct") Then
                        months.CheckBox_oct.Checked = True
                    End If
                    If temptxt.Contains("Nov") Then
                        months.CheckBox_nov.Checked = True
                    End If
                    If temptxt.Contains("Dec") Then
                        months.CheckBox_dec.Checked = True
                    End If
                End If

                ' The monthly group is shown and the weekly group hidden for this trigger type.
                taskconfig.GroupBox_weekly.Visible = False
                taskconfig.GroupBox_monthly.Visible = True
            End If
            '--------------------------

            'get the task actions - name of backup job
            Dim app As String = LCase(task.Definition.Actions(0).ToString)
            ' The action text is lower-cased above, so these searches match regardless of case; a
            ' text with no ".buj" has no job to run, and the edit stops.
            Dim inx_buj As Integer = InStr(app, ".buj", CompareMethod.Text)
            If inx_buj = 0 Then
                MsgBox("The BFS job name is missing or does not include the job extension (.buj) in the run command of the Windows Scheduler task." + vbCrLf + vbCrLf + _
                       "Edit task using windows or delete and re-add the task.", MsgBoxStyle.Exclamation, "Edit cancelled...")
                Exit Sub
            End If

            ' InStr gives the 1-based position of the "s" in "sync.exe"; the name is 8 characters,
            ' so adding 9 skips it and one more character. What follows has its quotes and ".buj"
            ' removed and is trimmed, so an action ending in sync.exe "daily.buj" yields daily.
            Dim inx_sync As Integer = InStr(app, "sync.exe", CompareMethod.Text)
            If inx_sync = 0 Then
                MsgBox("The BFS task in Windows Scheduler has an incorrect run command as it does not contain the BFS program executable filename ('Backup Folder Sync.exe')." + vbCrLf + vbCrLf + _
                       "Edit task using windows or delete and re-add the task.", MsgBoxStyle.Exclamation, "Edit cancelled...")
                Exit Sub
            End If
            Dim job_start As Integer = inx_sync + 9
            Dim bfsjobtext As String = Mid(app, job_start)
            bfsjobtext = bfsjobtext.Replace("""", "")
            bfsjobtext = bfsjobtext.Replace(".buj", "")
            bfsjobtext = Trim(bfsjobtext)

            ' An action with nothing after the executable leaves an empty job name, so the edit
            ' stops here.
            If bfsjobtext = "" Then
                MsgBox("The BFS task in Windows Scheduler has an invalid run command." + vbCrLf + vbCrLf + _
                       "Edit task using windows or delete and re-add the task.", MsgBoxStyle.Exclamation, "Edit cancelled...")
                Exit Sub
            End If

            ' The job must still exist as a .buj file; both sides are lower case because Load
            ' lower-cases ListBox2 and the action text is lower-cased too.
            If ListBox2.Items.Contains(bfsjobtext) = True Then
                'everything is okay
                ListBox2.SelectedItem = bfsjobtext
                ' Pending messages are processed so ListBox2 shows the new selection before the
                ' modal dialog opens, since save_task later reads that selection.
                System.Windows.Forms.Application.DoEvents()
            Else
                MsgBox("The BFS task in Windows Scheduler has an invalid run command." + _
                       vbCrLf + vbCrLf + "Edit task using windows or delete and re-add the task.", MsgBoxStyle.Exclamation, _
                       "Edit cancelled...")
                Exit Sub
            End If

            ' The options form is brought back to the front after the modal dialog closes.
            Me.DialogResult = taskconfig.ShowDialog()
            Me.BringToFront()

            ' As when adding, only Cancel skips saving, and disposing gives the next edit a new
            ' form.
            If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
                taskconfig.Dispose()
            Else
                ' The old task is found again (subfolders included) and deleted from the root
                ' folder before save_task registers the new one under the same name; if it has
                ' vanished while the dialog was open, nothing is saved.
                Dim ts2 As New Microsoft.Win32.TaskScheduler.TaskService
                Dim old_task As Microsoft.Win32.TaskScheduler.Task = ts2.FindTask(ListBox1.SelectedItem, True)
                If old_task Is Nothing Then
                    Exit Sub
                Else
                    ts2.RootFolder.DeleteTask(ListBox1.SelectedItem)
                    save_task()
                End If
            End If
        End If
    End Sub
End Class
