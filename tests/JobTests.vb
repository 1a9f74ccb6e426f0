''' <summary>
''' Checks backup jobs end to end by clicking the main window's toolbar buttons. It covers saving
''' and reopening job files, copying into the destination's "_Drive (BFS)" folder, simulated and
''' mirror runs, cancelling or closing during a copy, and the scheduled command. Each test runs
''' inside Run with fresh folders from NewFolder. Every dialog the window raises is answered in
''' advance through Answer, and the titles it showed are read back from Dialogs. Order matters: the
''' answer is queued before the click that opens the dialog, and a job saved under a name can later
''' be reopened from ProgramFolder after Restart.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub Backup_copies_the_included_items_into_the_drive_folder_and_saves_the_report()
        Run(Sub()
                Dim source As String = NewFolder(), target As String = NewFolder()
                Write(source & "/a.txt", "a")
                Write(source & "/sub/b.txt", "b")
                Write(source & "/skip/c.txt", "c")
                Write(source & "/d.txt", "d")
                ' Enough files that a report which loses the last lines of a copy shows it.
                For i As Integer = 1 To 15
                    ' Each file's content is just its number; only its presence and its report
                    ' line are checked.
                    Write(source & "/many/" & i & ".txt", i)
                Next
                ' The whole source is included, so the two exclusions below are carved out of it.
                Dim form As Global.BFS.Form1 = StartIncluding(source, target)
                Mark(form, Reveal(form, source & "/skip"), BackupMode.Exclude)
                Mark(form, Reveal(form, source & "/d.txt"), BackupMode.Exclude)
                Answer(SaveAs("test-backup"))
                Backup(form)
                ' The copy keeps the source's absolute path under the drive folder: a source of
                ' /tmp/x is copied to target/_Drive (BFS)/tmp/x.
                Dim copy As String = target & "/_Drive (BFS)" & source
                Assert.Equal("a", File.ReadAllText(copy & "/a.txt"))
                Assert.True(File.Exists(copy & "/sub/b.txt"))
                Assert.False(Directory.Exists(copy & "/skip"))
                Assert.False(File.Exists(copy & "/d.txt"))
                Assert.Contains("Backup Finished", form.TextBox2.Text)
                For i As Integer = 1 To 15
                    Assert.True(File.Exists(copy & "/many/" & i & ".txt"))
                    ' Each name must be followed by a line break, so the check fails if the report
                    ' drops or truncates a copy's last lines.
                    Assert.Contains("/many/" & i & ".txt" & vbCrLf, form.TextBox2.Text)
                Next
                ' 17 comes from a.txt and sub/b.txt plus the 15 numbered files; skip/c.txt and
                ' d.txt are excluded.
                Assert.Contains("New Files: " & vbTab & vbTab & vbTab & "17", form.TextBox2.Text)
                ' The report saved to lastbackuplog.txt must match the window's text exactly.
                Assert.Equal(form.TextBox2.Text, File.ReadAllText(ProgramFolder & "/lastbackuplog.txt"))
                Assert.True(form.ToolStripButton2.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub A_saved_job_opens_with_its_marks_expanded_folders_and_destination()
        Run(Sub()
                Dim source As String = NewFolder(), target As String = NewFolder()
                Write(source & "/a.txt", "a")
                Write(source & "/sub/b.txt", "b")
                Dim form As Global.BFS.Form1 = Start()
                ' The destination typed here is stored in the job and must come back when the job
                ' is reopened.
                form.ComboBox1.Text = target
                Mark(form, Reveal(form, source & "/sub/b.txt"))
                Mark(form, Reveal(form, source & "/a.txt"), BackupMode.Exclude)
                Answer(SaveAs("test-open"))
                ' ToolStripButton5 saves the job, using the name that SaveAs answers.
                form.ToolStripButton5.PerformClick()

                form = Restart(form)
                Answer(ChooseFile(ProgramFolder & "/test-open.buj"))
                form.ToolStripButton1.PerformClick()
                Assert.Equal(target, form.ComboBox1.Text)
                ' Find matches by node name and could return more than one node, so the full path
                ' kept in Tag picks the right one.
                Dim b As TreeNode = form.TreeView1.Nodes.Find("b.txt", True).Single(Function(n) n.Tag = source & "/sub/b.txt")
                ' 6 is the image index an included file takes; 7 below is the index for an
                ' excluded file.
                Assert.Equal(6, b.ImageIndex)
                ' Opening a job expands every folder above a marked item.
                Assert.True(b.Parent.IsExpanded And b.Parent.Parent.IsExpanded)
                Assert.Equal(7, b.Parent.Parent.Nodes("a.txt").ImageIndex)
                Assert.Equal("Backup Job Validation Complete - No Errors", form.TextBox2.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Opening_a_job_removes_and_reports_what_is_gone_and_refuses_a_damaged_file()
        Run(Sub()
                Dim source As String = NewFolder(), target As String = NewFolder()
                Write(source & "/a.txt", "a")
                Write(source & "/b.txt", "b")
                Write(source & "/c.txt", "c")
                ' A stored destination other than target is saved here, so the assertions further
                ' down show that the job's own destination replaces it in the box.
                Global.BFS.My.MySettings.Default.destinations = New Specialized.StringCollection From {"/tmp"}
                Global.BFS.My.MySettings.Default.Save()
                Dim form As Global.BFS.Form1 = Start()
                form.ComboBox1.Text = target
                For Each name As String In {"a", "b", "c"}
                    Mark(form, Reveal(form, source & "/" & name & ".txt"))
                Next
                Answer(SaveAs("test-validate"))
                form.ToolStripButton5.PerformClick()
                File.Delete(source & "/b.txt")
                File.Delete(source & "/c.txt")
                form = Restart(form)

                Answer(ChooseFile(ProgramFolder & "/test-validate.buj"))
                form.ToolStripButton1.PerformClick()
                ' Each vanished item is reported separately and counted as one error, which gives
                ' the total of 2 below.
                Assert.Contains("b.txt' no longer exists on Source, removed from job.", form.TextBox2.Text)
                Assert.Contains("c.txt' no longer exists on Source, removed from job.", form.TextBox2.Text)
                Assert.EndsWith("Backup Job Validation Complete - 2 Errors", form.TextBox2.Text)
                Assert.DoesNotContain(form.TreeView1.Nodes.Find("b.txt", True), Function(n) n.Tag = source & "/b.txt")
                ' The job file is rewritten without the removed entries, and the destination is
                ' kept as an XML comment.
                Assert.Contains(source & "/a.txt", File.ReadAllText(ProgramFolder & "/test-validate.buj"))
                Assert.DoesNotContain(source & "/b.txt", File.ReadAllText(ProgramFolder & "/test-validate.buj"))
                Assert.DoesNotContain(source & "/c.txt", File.ReadAllText(ProgramFolder & "/test-validate.buj"))
                Assert.Contains("<!--" & target & "-->", File.ReadAllText(ProgramFolder & "/test-validate.buj"))
                Assert.Equal(target, form.ComboBox1.Text)
                ' Loading the job's destination must not add an empty entry to the list.
                Assert.DoesNotContain("", form.ComboBox1.Items.Cast(Of String)())

                ' Two drives that are gone, side by side.
                File.WriteAllText(ProgramFolder & "/test-drives.buj", "<TreeView><Node Text=""Q:\"" Name=""Q:\"" ImageIndex=""8"" SelectedImageIndex=""8"" Checked=""True"" Expanded=""False"" /><Node Text=""R:\"" Name=""R:\"" ImageIndex=""8"" SelectedImageIndex=""8"" Checked=""True"" Expanded=""False"" /></TreeView>")
                ' Both drive nodes must be removed and counted, which gives 2 errors and an empty
                ' tree.
                Answer(ChooseFile(ProgramFolder & "/test-drives.buj"))
                form.ToolStripButton1.PerformClick()
                Assert.EndsWith("Backup Job Validation Complete - 2 Errors", form.TextBox2.Text)
                Assert.Equal(0, form.TreeView1.Nodes.Count)

                ' The XML is cut off mid-attribute, so the job is refused with an error dialog and
                ' the tree stays empty.
                File.WriteAllText(ProgramFolder & "/test-damaged.buj", "<TreeView><Node Text=")
                Answer(ChooseFile(ProgramFolder & "/test-damaged.buj"))
                form.ToolStripButton1.PerformClick()
                Assert.Equal("Error...", Dialogs.Last())
                Assert.Equal(0, form.TreeView1.Nodes.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub Simulate_only_lists_and_the_mirror_deletes_what_the_source_no_longer_has()
        Run(Sub()
                Dim source As String = NewFolder(), target As String = NewFolder()
                Write(source & "/a.txt", "a")
                Write(source & "/b.txt", "b")
                Dim form As Global.BFS.Form1 = StartIncluding(source, target)
                Answer(SaveAs("test-mirror"))
                ' ToolStripButton4 flips simulate mode on every click: this run is simulated, the
                ' run at 125 is real, the run at 128 is simulated, and the run at 133 is real.
                form.ToolStripButton4.PerformClick()
                Backup(form)
                Dim copy As String = target & "/_Drive (BFS)" & source
                Assert.Contains("[SIMULATED BACKUP]", form.TextBox2.Text)
                Assert.Contains("New File" & vbTab & vbTab, form.TextBox2.Text)
                ' A simulated backup only lists new files and writes nothing.
                Assert.False(Directory.Exists(copy))

                form.ToolStripButton4.PerformClick()
                Backup(form)
                File.Delete(source & "/b.txt")
                form.ToolStripButton4.PerformClick()
                Backup(form)
                Assert.Contains("File not on Source - Deleted", form.TextBox2.Text)
                ' The simulated mirror reports the deletion but leaves the copied file in place.
                Assert.True(File.Exists(copy & "/b.txt"))

                form.ToolStripButton4.PerformClick()
                Backup(form)
                Assert.Contains("Files not on Source (deleted): " & vbTab & "1", form.TextBox2.Text)
                Assert.False(File.Exists(copy & "/b.txt"))
                Assert.True(File.Exists(copy & "/a.txt"))
            End Sub)
    End Sub

    <Fact>
    Public Sub A_file_that_cannot_be_read_is_listed_as_skipped()
        Run(Sub()
                Dim source As String = NewFolder(), target As String = NewFolder()
                Write(source & "/a.txt", "a")
                ' The link points at a path that does not exist, so it is listed in the folder but
                ' cannot be opened as a file.
                Process.Start("ln", "-s " & source & "/missing " & source & "/dangling").WaitForExit()
                Dim form As Global.BFS.Form1 = StartIncluding(source, target)
                Answer(SaveAs("test-skipped"))
                Backup(form)
                Assert.Contains("File not found - Skipped", form.TextBox2.Text)
                Assert.Contains("Files Locked (skipped): " & vbTab & vbTab & "1", form.TextBox2.Text)
                Assert.Contains(source & "/dangling", form.TextBox2.Text)
                ' Only a.txt counts as new; the dangling link is counted among the skipped files
                ' instead.
                Assert.Contains("New Files: " & vbTab & vbTab & vbTab & "1", form.TextBox2.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub An_item_included_under_an_excluded_folder_is_copied_and_exclusions_stay_with_their_folder()
        Run(Sub()
                Dim source As String = NewFolder(), target As String = NewFolder()
                Write(source & "/b/c/c.txt", "c")
                Write(source & "/b/x.txt", "x")
                Write(source & "/d/d.txt", "d")
                Write(source & "/e.txt", "e")
                Dim form As Global.BFS.Form1 = StartIncluding(source, target)
                ' b is excluded, b/c is included inside it, and d is excluded. e.txt is still
                ' copied because the whole source is included.
                Mark(form, Reveal(form, source & "/b"), BackupMode.Exclude)
                Mark(form, Reveal(form, source & "/b/c"))
                Mark(form, Reveal(form, source & "/d"), BackupMode.Exclude)
                Answer(SaveAs("test-nested"))
                Backup(form)
                Dim copy As String = target & "/_Drive (BFS)" & source
                Assert.True(File.Exists(copy & "/e.txt"))
                Assert.True(File.Exists(copy & "/b/c/c.txt"))
                Assert.False(File.Exists(copy & "/b/x.txt"))
                Assert.False(Directory.Exists(copy & "/d"))
            End Sub)
    End Sub
    ''' <summary>
    ''' Starts a backup whose copy waits on a named pipe, and acts on the window a moment later.
    ''' </summary>
    Private Function DuringBackup(ByVal action As Action(Of Global.BFS.Form1)) As Global.BFS.Form1
        ' The copy blocks reading the named pipe because nothing ever writes to it, so the backup
        ' keeps running until the action acts on it.
        Dim source As String = NewFolder()
        Process.Start("mkfifo", source & "/pipe").WaitForExit()
        Dim form As Global.BFS.Form1 = StartIncluding(source, NewFolder())
        Answer(SaveAs("test-running"))
        ' A Forms timer ticks on the window's thread after 3 seconds, and it stops first so the
        ' action runs only once.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 3000}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   action(form)
                               End Sub
        timer.Start()
        ' The button is clicked directly rather than through Backup, so the test can act while the
        ' copy is still running.
        form.ToolStripButton2.PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub Cancel_stops_a_running_backup()
        Run(Sub()
                Dim form As Global.BFS.Form1 = DuringBackup(Sub(f) f.ToolStripButton6.PerformClick())
                Assert.True(WaitFor(Function() form.TextBox2.Text.Contains("Backup Aborted")))
                ' The confirmation title is compared exactly as the window spells it.
                Assert.Equal("Confim cancel...", Dialogs.Last())
                ' After the abort, Backup is enabled again and Cancel is disabled.
                Assert.True(form.ToolStripButton2.Enabled And Not form.ToolStripButton6.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub Closing_the_window_ends_a_running_copy()
        Run(Sub()
                Dim copy As Process = Nothing
                DuringBackup(Sub(f)
                                 ' A separate Process object for the running copy is taken before
                                 ' Close, so the test can still wait on it after the window is
                                 ' gone.
                                 copy = Process.GetProcessById(f.Proc.Id)
                                 f.Close()
                             End Sub)
                ' The copy must end within 5 seconds of the window closing.
                Assert.True(copy.WaitForExit(5000))
            End Sub)
    End Sub

    <Fact>
    Public Sub The_scheduled_command_runs_the_job_unattended()
        Run(Sub()
                Dim source As String = NewFolder(), target As String = NewFolder()
                Write(source & "/a.txt", "a")
                Dim form As Global.BFS.Form1 = StartIncluding(source, target)
                Answer(SaveAs("test-scheduled"))
                form.ToolStripButton5.PerformClick()
                ' The log is deleted so that its reappearance shows the unattended run has
                ' finished.
                File.Delete(ProgramFolder & "/lastbackuplog.txt")

                ' The program is started with only the job's file name, the way a scheduled task
                ' would start it.
                Dim command As New ProcessStartInfo("mono", """Backup Folder Sync.exe"" ""test-scheduled.buj""")
                ' The job name is relative, so it resolves against the program's folder.
                command.WorkingDirectory = ProgramFolder
                command.UseShellExecute = False
                Dim run As Process = Process.Start(command)
                Try
                    Assert.True(WaitFor(Function() File.Exists(ProgramFolder & "/lastbackuplog.txt")))
                    Assert.True(File.Exists(target & "/_Drive (BFS)" & source & "/a.txt"))
                Finally
                    ' The process is killed in Finally so that a run which never finishes cannot
                    ' outlive the test.
                    If Not run.HasExited Then run.Kill()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub A_scheduled_job_backs_up_to_its_own_destination_closes_as_set_and_needs_the_buj_name()
        Run(Sub()
                Dim source As String = NewFolder(), target As String = NewFolder()
                Write(source & "/a.txt", "a")
                ' The stored destination /tmp differs from target; the copy landing under target
                ' shows the job's own destination is used. SchedAutoClose makes the window close
                ' itself when the run ends.
                Global.BFS.My.MySettings.Default.destinations = New Specialized.StringCollection From {"/tmp"}
                Global.BFS.My.MySettings.Default.SchedAutoClose = True
                Global.BFS.My.MySettings.Default.Save()
                Dim form As Global.BFS.Form1 = StartIncluding(source, target)
                Answer(SaveAs("test-own-destination"))
                form.ToolStripButton5.PerformClick()

                ' As the task starts it: in the program's folder, with the job's name.
                Environment.CurrentDirectory = ProgramFolder
                form = Restart(form)
                ' The job name is set as the command line would set it before doscheduledjob runs.
                Global.BFS.Module1.scheduledJobName = "test-own-destination.buj"
                ' doscheduledjob is not public, so it is called by name.
                Invoke(form, "doscheduledjob", "test-own-destination.buj")
                Assert.True(WaitFor(Function() form.IsDisposed))
                Assert.True(File.Exists(target & "/_Drive (BFS)" & source & "/a.txt"))
                ' The disposed window is dropped before Start is called again.
                Forms.Form1 = Nothing

                form = Start()
                ' Without the .buj extension the job is refused with an error dialog and the
                ' window closes.
                Global.BFS.Module1.scheduledJobName = "test-own-destination"
                Invoke(form, "doscheduledjob", "test-own-destination")
                Assert.Equal("BFS - Scheduled Backup Error...", Dialogs.Last())
                Assert.True(form.IsDisposed)
            End Sub)
    End Sub
    <Fact>
    Public Sub The_save_dialog_refuses_names_that_cannot_be_files_and_cancel_saves_nothing()
        Run(Sub()
                Dim form As Global.BFS.Form1 = Start()
                ' Closed by its window (Alt+F4).
                Answer(Sub(dialog) dialog.Close())
                form.ToolStripButton5.PerformClick()
                ' Closing the save dialog leaves the main window's DialogResult at Cancel.
                Assert.Equal(DialogResult.Cancel, form.DialogResult)
                Dialogs.Clear()
                Dim refused As New List(Of Boolean)
                Answer(Sub(dialog)
                           Dim save As Global.BFS.SaveJobDialog = dialog
                           ' Both an empty name and a name containing a slash must be refused; the
                           ' dialog staying visible shows the refusal.
                           For Each jobname As String In {"", "a/b"}
                               save.TextBox1.Text = jobname
                               save.Button1.PerformClick()
                               refused.Add(save.Visible)
                           Next
                           ' Button2 cancels the dialog after the refusals.
                           save.Button2.PerformClick()
                       End Sub)
                form.ToolStripButton5.PerformClick()
                Assert.Equal({True, True}, refused)
                ' The save dialog's own title comes first, followed by one message for each
                ' refused name.
                Assert.Equal({"Save Backup Job", "Invalid job name...", "Invalid job name..."}, Dialogs)
                Assert.Equal(DialogResult.Cancel, form.DialogResult)
                ' After a cancelled save, no job name has been set.
                Assert.Equal("", Global.BFS.Module1.backupjobname)
            End Sub)
    End Sub
End Class
