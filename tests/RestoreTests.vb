''' <summary>
''' Checks restoring from a backup that is shown in the tree. BrowseBackup makes a backup, opens it
''' with ToolStripButton11 and includes the source's copy. Restore then clicks ToolStripButton9 and
''' waits for the finished report. A restore-options dialog is answered before each restore. The
''' tests cover putting items back in place while keeping newer files, copying them into another
''' folder, restoring a single file, and refusing a missing folder or a cancelled dialog without
''' changing anything.
''' </summary>
Public Class RestoreTests

    ''' <summary>
    ''' Backs up the source folder to the target and shows that backup in the tree, as Browse
    ''' Backup does, with the source's copy included.
    ''' </summary>
    Private Function BrowseBackup(ByVal source As String, ByVal target As String) As Global.BFS.Form1
        ' The form is returned through the function's own name.
        BrowseBackup = StartIncluding(source, target)
        Answer(SaveAs("test-restore"))
        Backup(BrowseBackup)
        BrowseBackup.ToolStripButton11.PerformClick()
        ' Inside the browsed backup, the source's copy sits under "_Drive (BFS)" followed by the
        ' source's absolute path.
        Mark(BrowseBackup, Reveal(BrowseBackup, "_Drive (BFS)" & source))
    End Function

    Private Sub Restore(ByVal form As Global.BFS.Form1)
        form.ToolStripButton9.PerformClick()
        ' The restore finishes on its own time, so the test waits for the report line rather than
        ' returning at once.
        Assert.True(WaitFor(Function() form.TextBox2.Text.Contains("Restore Finished")))
    End Sub

    <Fact>
    Public Sub Restore_puts_items_back_keeping_newer_files_or_copies_them_into_another_folder()
        Run(Sub()
                Dim source As String = NewFolder(), other As String = NewFolder()
                Write(source & "/a.txt", "a")
                Write(source & "/sub/b.txt", "b")
                Write(source & "/notes/note", "n")
                For i As Integer = 1 To 15
                    Write(source & "/many/" & i & ".txt", i)
                Next
                Dim form As Global.BFS.Form1 = BrowseBackup(source, NewFolder())
                Assert.Equal("Restore...", Dialogs.Last())
                File.Delete(source & "/a.txt")
                ' b.txt is rewritten and dated a minute ahead, so the source is newer than its
                ' backup and must not be overwritten.
                File.WriteAllText(source & "/sub/b.txt", "newer")
                File.SetLastWriteTime(source & "/sub/b.txt", Date.Now.AddMinutes(1))

                Answer(Click("OK"))
                Restore(form)
                Assert.Equal("a", File.ReadAllText(source & "/a.txt"))
                Assert.Equal("newer", File.ReadAllText(source & "/sub/b.txt"))
                Assert.Contains("New File", form.TextBox2.Text)

                Answer(Sub(dialog)
                           Dim options As Global.BFS.restore_options = dialog
                           ' These settings send the restore into the other folder instead of back
                           ' to the source; CheckBox1 is unchecked.
                           options.CheckBox1.Checked = False
                           options.RadioButton2.Checked = True
                           options.TextBox1.Text = other
                           options.Button1.PerformClick()
                       End Sub)
                Restore(form)
                Assert.Equal("a", File.ReadAllText(other & "/a.txt"))
                Assert.Equal("b", File.ReadAllText(other & "/sub/b.txt"))
                For i As Integer = 1 To 15
                    Assert.Contains("/many/" & i & ".txt" & vbCrLf, form.TextBox2.Text)
                Next
                ' 18 comes from a.txt, sub/b.txt and notes/note plus the 15 numbered files.
                Assert.Contains("New Files: " & vbTab & vbTab & vbTab & "18", form.TextBox2.Text)
                ' While a backup is being browsed, Restore stays enabled and Backup stays
                ' disabled.
                Assert.True(form.ToolStripButton9.Enabled And Not form.ToolStripButton2.Enabled)

                ' A file alone, whose name begins its folder's name.
                File.Delete(source & "/notes/note")
                ' The folder's mark is cleared so that only the single file is restored.
                Mark(form, Reveal(form, "_Drive (BFS)" & source), BackupMode.Normal)
                Mark(form, Reveal(form, "_Drive (BFS)" & source & "/notes/note"))
                Answer(Sub(dialog)
                           ' RadioButton1 sends the restore back to the original location.
                           DirectCast(dialog, Global.BFS.restore_options).RadioButton1.Checked = True
                           Click("OK")(dialog)
                       End Sub)
                Restore(form)
                Assert.Equal("n", File.ReadAllText(source & "/notes/note"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Restore_options_refuse_a_folder_that_does_not_exist_and_cancel_leaves_the_restore_ready()
        Run(Sub()
                Dim source As String = NewFolder()
                Write(source & "/a.txt", "a")
                Dim form As Global.BFS.Form1 = BrowseBackup(source, NewFolder())
                File.Delete(source & "/a.txt")
                ' Closed by its window (Alt+F4).
                Answer(Sub(dialog) dialog.Close())
                form.ToolStripButton9.PerformClick()
                ' Closing the options dialog restores nothing.
                Assert.False(File.Exists(source & "/a.txt"))
                ' The window is given half a second to settle before the next restore is started.
                Pump(0.5)
                Dim stayed As Boolean
                Answer(Sub(dialog)
                           Dim options As Global.BFS.restore_options = dialog
                           options.RadioButton2.Checked = True
                           options.TextBox1.Text = source & "/missing"
                           options.Button1.PerformClick()
                           ' A folder that does not exist is refused, and the dialog stays open
                           ' until Button2 cancels it.
                           stayed = options.Visible
                           options.Button2.PerformClick()
                       End Sub)
                form.ToolStripButton9.PerformClick()
                Assert.True(stayed)
                Assert.Equal("Error...", Dialogs.Last())
                Assert.False(File.Exists(source & "/a.txt"))
                ' After the refusal and the cancel, Restore and Browse are still enabled and
                ' Cancel is disabled.
                Assert.True(form.ToolStripButton9.Enabled And form.ToolStripButton11.Enabled And Not form.ToolStripButton6.Enabled)
                Assert.Equal(DialogResult.None, form.DialogResult)
            End Sub)
    End Sub
End Class
