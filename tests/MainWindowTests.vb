''' <summary>
''' Checks the main window's behaviour when no backup is running: the details label for a selected
''' item, marks on tree nodes, drive refresh, the saved destination list, the report menu and help.
''' Nodes are reached through Reveal and marked through Mark, and the tests read each node's
''' ImageIndex after every mark. Destinations are checked both in the combo box and in the saved
''' settings, across a Restart.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub Selecting_an_item_shows_its_kind_path_size_and_date()
        Run(Sub()
                Dim source As String = NewFolder()
                ' 2048 bytes are shown as "2 KB" in the label.
                Write(source & "/a.txt", New String("x"c, 2048))
                Dim form As Global.BFS.Form1 = Start()
                Dim item As TreeNode = Reveal(form, source & "/a.txt")
                Assert.Equal("a.txt", item.Text)
                form.TreeView1.SelectedNode = item
                Assert.StartsWith("File: " & source & "/a.txt   Size: 2 KB   Modified: ", form.Label2.Text)
                ' The file's parent is the source folder itself, and a folder's details carry no
                ' size.
                form.TreeView1.SelectedNode = item.Parent
                Assert.StartsWith("Folder: " & source & "   Modified: ", form.Label2.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Right_clicks_include_exclude_and_clear_and_Clear_Selections_clears_all()
        Run(Sub()
                Dim source As String = NewFolder()
                Write(source & "/a.txt", "a")
                Dim form As Global.BFS.Form1 = Start()
                Dim folder As TreeNode = Reveal(form, source)
                Dim item As TreeNode = Reveal(form, source & "/a.txt")
                Dim drive As TreeNode = form.TreeView1.Nodes(0)
                Mark(form, folder)
                Assert.Equal(4, folder.ImageIndex)
                ' Marking an included folder again without a mode clears it back to 0.
                Mark(form, folder)
                Assert.Equal(0, folder.ImageIndex)
                Mark(form, folder, BackupMode.Exclude)
                Assert.Equal(5, folder.ImageIndex)
                Mark(form, folder, BackupMode.Normal)
                Assert.Equal(0, folder.ImageIndex)
                Mark(form, item)
                Mark(form, drive, BackupMode.Exclude)
                Mark(form, folder, BackupMode.Exclude)
                ' The included file shows 6, the excluded drive 9 and the excluded folder 5; each
                ' kind has its own index.
                Assert.Equal({6, 9, 5}, {item.ImageIndex, drive.ImageIndex, folder.ImageIndex})
                form.ToolStripButton10.PerformClick()
                ' Clear Selections puts each node back to its kind's unmarked index: 2 for a file,
                ' 3 for a drive and 0 for a folder.
                Assert.Equal({2, 3, 0}, {item.ImageIndex, drive.ImageIndex, folder.ImageIndex})
            End Sub)
    End Sub

    <Fact>
    Public Sub Refresh_Drives_brings_back_a_missing_drive_once()
        Run(Sub()
                Dim form As Global.BFS.Form1 = Start()
                form.TreeView1.Nodes.Clear()
                form.ToolStripButton7.PerformClick()
                ' A second refresh must not add the drive again, so the names match the system's
                ' drive list one for one and in the same order.
                form.ToolStripButton7.PerformClick()
                Assert.Equal(My.Computer.FileSystem.Drives.Select(Function(d) d.Name), form.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                ' The restored drive comes back with its children already loaded.
                Assert.NotEmpty(form.TreeView1.Nodes(0).Nodes)
            End Sub)
    End Sub

    <Fact>
    Public Sub A_picked_destination_is_kept_across_runs_and_can_be_cleared()
        Run(Sub()
                Dim target As String = NewFolder(), other As String = NewFolder()
                Dim form As Global.BFS.Form1 = Start()
                For Each folder As String In {target, other}
                    form.ComboBox1.Text = folder
                    ' Button4's confirmation is answered with OK for each folder, so both folders
                    ' are stored.
                    Answer(Click("OK"))
                    form.Button4.PerformClick()
                Next
                form = Restart(form)
                ' After Restart, the list is loaded from the saved settings.
                Assert.Contains(target, form.ComboBox1.Items.Cast(Of String)())
                Assert.Contains(other, Global.BFS.My.MySettings.Default.destinations.Cast(Of String)())

                form.ComboBox1.SelectedItem = target
                ' Only the selected destination is removed; other stays in the list.
                form.ClearCurrentDestinationToolStripMenuItem.PerformClick()
                Assert.DoesNotContain(target, form.ComboBox1.Items.Cast(Of String)())
                Assert.DoesNotContain(target, Global.BFS.My.MySettings.Default.destinations.Cast(Of String)())
                Assert.Contains(other, form.ComboBox1.Items.Cast(Of String)())

                ' Clearing all destinations asks for confirmation first, then empties both the box
                ' and the settings.
                form.ClearDestinationsToolStripMenuItem.PerformClick()
                Assert.Equal("Confirm...", Dialogs.Last())
                Assert.Equal(0, form.ComboBox1.Items.Count)
                Assert.Equal(0, Global.BFS.My.MySettings.Default.destinations.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub The_report_menu_opens_the_last_report_and_goes_to_its_ends()
        Run(Sub()
                Dim form As Global.BFS.Form1 = Start()
                File.Delete(ProgramFolder & "/lastbackuplog.txt")
                form.OpenReportToolStripMenuItem.PerformClick()
                ' With no log file on disk, opening the report only shows a message.
                Assert.Equal("No Report...", Dialogs.Last())

                File.WriteAllText(ProgramFolder & "/lastbackuplog.txt", "Backup Folder Sync" & vbCrLf & "Backup Finished")
                form.OpenReportToolStripMenuItem.PerformClick()
                Assert.Equal("Backup Folder Sync" & vbCrLf & "Backup Finished", form.TextBox2.Text)
                form.GotoBottomToolStripMenuItem.PerformClick()
                Assert.Equal(form.TextBox2.Text.Length, form.TextBox2.SelectionStart)
                form.GotoTopToolStripMenuItem.PerformClick()
                ' Go to Top is expected to leave the caret at position 1.
                Assert.Equal(1, form.TextBox2.SelectionStart)
                form.CopyToClipboardToolStripMenuItem.PerformClick()
                Assert.Equal(form.TextBox2.Text, Clipboard.GetText())
            End Sub)
    End Sub

    <Fact>
    Public Sub Help_opens_from_the_question_mark_and_the_toolbar()
        Run(Sub()
                Dim form As Global.BFS.Form1 = Start()
                ' The question mark's Click handler is not public, so it is called by name with
                ' the label as sender.
                Invoke(form, "Label3_Click", form.Label3, EventArgs.Empty)
                form.ToolStripButton8.PerformClick()
                ' Each of the two ways counts as one dialog opened.
                Assert.Equal(2, Dialogs.Count)
            End Sub)
    End Sub
End Class
