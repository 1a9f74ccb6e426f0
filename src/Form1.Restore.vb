' Form1 event handlers that run a restore from a backup destination, plus shared helpers for help
' text, destination list upkeep, report viewing and clearing tree marks. A restore takes two
' steps. First ToolStripButton11 loads the chosen destination into TreeView1 and checks that it
' holds a node whose Name contains "_Drive (BFS)". Then ToolStripButton9 turns the marked nodes
' into command lines through build_robo, groups them and runs them one after another. Timer1
' decides a run is finished once TextBox2 stops changing between two ticks; it then writes the
' closing line and summary, saves the backup log and resets the buttons. Shared fields such as
' RoboArray, robocnt, Restoring, BackingUp and cancel_threads carry state between these handlers,
' so the resets before each run matter.
Imports System.IO
Imports System.Collections.ObjectModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Snapshot of TextBox2.Text from the previous Timer1 tick; Timer1_Tick compares the current
    ''' text against it to decide whether output has stopped changing.
    ''' </summary>
    Public testtext As String

    ''' <summary>
    ''' Counts nodes recursively: each level adds its own Count plus the totals of every child's
    ''' subtree. For two roots with three children each and no deeper levels, the result is 2 + 3 +
    ''' 3 = 8.
    ''' </summary>
    Private Function GetTotalNodes(ByVal nodes As TreeNodeCollection) As Integer
        'Returns the total number of nodes in entire treeview including child nodes'
        Dim total As Integer = nodes.Count
        For Each node As TreeNode In nodes
            total += GetTotalNodes(node.Nodes)
        Next
        Return total
    End Function
    ''' <summary>
    ''' Builds the help text by appending paragraphs separated by blank lines and shows it in a
    ''' message box; sender and e are never read, so other handlers can call it with Nothing.
    ''' </summary>
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Dim msg As String = ""
        msg = "Files & Folders on the backup destination are Mirrored. This means that when the next backup is performed, if a folder or file is found on the destination that no longer resides on the source, it will be deleted. Files that have not changed since the last backup will not be copied unless they have been modified."
        msg = msg & vbCrLf & vbCrLf & "A Drive, Folder or File can be marked either Green (Included in backup), Red (Excluded from backup) or neither."
        msg = msg & vbCrLf & vbCrLf & "When marking a Folder as Included, ALL the items beneath are also included."
        msg = msg & vbCrLf & vbCrLf & "For example marking the 'Documents & Settings' Folder as Included will cause all the files and folders below to be included in the backup. There is no requirement to mark the items below as they are included automatically."
        msg = msg & vbCrLf & vbCrLf & "Folders or Files marked as Excluded beneath an Included Folder, will be excluded from the backup."
        msg = msg & vbCrLf & vbCrLf & "Drives, Folders or Files above the highest Included Folder Level will be ingnored therefore there is no requirement to mark these as Excluded."
        msg = msg & vbCrLf & vbCrLf & vbCrLf & "How to Mark Files & Folders."
        msg = msg & vbCrLf & vbCrLf & vbTab & "Include (Green) - Right mouse click the Folder or File."
        msg = msg & vbCrLf & vbCrLf & vbTab & "Exclude (Red) - Ctrl(keyboard key) + Right mouse click the Folder or File."
        msg = msg & vbCrLf & vbCrLf & vbTab & "Clear Included or Excuded (Neither Green or Red) - Right mouse click on an Included or Excluded Folder or File."
        msg = msg & vbCrLf & vbCrLf & vbCrLf & "You can test a backup or restore by pressing the 'Simulate' icon prior to performing the required action. The report will then display what items would have been copied."
        msg = msg & vbCrLf & vbCrLf & vbCrLf & "To read about scheduling BFS press the Schedule Icon in the top tool bar."
        msg = msg & vbCrLf & vbCrLf & vbCrLf & "Version: " & My.Application.Info.Version.ToString() & vbTab & vbTab & "support@vendor.example"
        MsgBox(msg, MsgBoxStyle.Question, "")
    End Sub
    Private Sub ToolStripButton8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        Label3_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' The setting is removed before the combo item because removing the item from ComboBox1
    ''' changes SelectedItem, so reversing these steps would pass a different value to
    ''' destinations.Remove.
    ''' </summary>
    Private Sub ClearCurrentDestinationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearCurrentDestinationToolStripMenuItem.Click
        My.Settings.destinations.Remove(ComboBox1.SelectedItem)
        ComboBox1.Items.Remove(ComboBox1.SelectedItem)

    End Sub
    Private Sub ClearDestinationsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearDestinationsToolStripMenuItem.Click
        ' Only a Yes answer reaches the clearing below, since the box offers just Yes and No; both
        ' the combo list and the stored setting are emptied and the settings are saved.
        Dim result As DialogResult = MessageBox.Show("Are you sure you wish to remove all backup destinations?", "Confirm...", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        If result = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ComboBox1.Items.Clear()
        My.Settings.destinations.Clear()
        My.Settings.Save()
    End Sub
    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ' With no selection the whole report goes to the clipboard; otherwise only the selected
        ' text is copied.
        If TextBox2.SelectionLength = 0 Then
            Clipboard.SetDataObject(TextBox2.Text)
        Else
            TextBox2.Copy()
        End If
    End Sub
    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        clearSelections(Me.TreeView1.Nodes, TreeView1.TopNode)

    End Sub
    ''' <summary>
    ''' Walks the tree depth first and maps marked image indices back to plain ones: 4 or 5 becomes
    ''' 0 with selected image 1, 6 or 7 becomes 2, and 8 or 9 becomes 3. The mynode argument is
    ''' passed down unchanged.
    ''' </summary>
    Private Sub clearSelections(ByVal trNodeCollection As TreeNodeCollection, ByVal mynode As TreeNode)
        For Each trNode As TreeNode In trNodeCollection
            ' Nodes whose text contains "Loading..." are skipped together with their children,
            ' because Continue For also bypasses the recursion further down the loop body.
            If trNode.Text.Contains("Loading...") Then
                Continue For
            End If

            ' Each mapped result (0, 2 or 3) is below 4, so the later checks cannot match again; a
            ' node at index 7 ends at 2/2 and nothing after that changes it.
            If trNode.ImageIndex = 4 Or trNode.ImageIndex = 5 Then
                trNode.ImageIndex = 0
                trNode.SelectedImageIndex = 1
            End If

            If trNode.ImageIndex = 6 Or trNode.ImageIndex = 7 Then
                trNode.ImageIndex = 2
                trNode.SelectedImageIndex = 2
            End If

            If trNode.ImageIndex = 8 Or trNode.ImageIndex = 9 Then
                trNode.ImageIndex = 3
                trNode.SelectedImageIndex = 3
            End If

            'this is the sub nodes for that node
            If trNode.Nodes.Count > 0 Then
                clearSelections(trNode.Nodes, mynode)
            End If
        Next
    End Sub
    Private Sub OpenReportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenReportToolStripMenuItem.Click
        ' The report is opened through a FileStream with FileShare.ReadWrite, so it can be read
        ' while another handle still has the file open for writing; closing the StreamReader also
        ' closes that stream.
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\lastbackuplog.txt") Then
            Try
                Dim fs As New FileStream(My.Application.Info.DirectoryPath & "\lastbackuplog.txt", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim reader As New StreamReader(fs)
                TextBox2.Text = reader.ReadToEnd()
                reader.Close()
            Catch
                MsgBox("An error occured opening the backup report.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error...")
            End Try
        Else
            MsgBox("No backup report to open, run a backup first.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "No Report...")
        End If
    End Sub
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        ' With no job name yet, SaveJobDialog runs first; its result is stored in the form's own
        ' DialogResult, and Cancel stops the save.
        If backupjobname = "" Then
            DialogResult = SaveJobDialog.ShowDialog()
            SaveJobDialog.Dispose()
            If DialogResult = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If

        ' The shared command-building state is cleared, with RoboArray given 10000 empty slots and
        ' robocnt reset to zero; the tree marks are then saved under backupjobname while the wait
        ' cursor shows.
        sometext = ""
        RoboArray = New String(9999) {}
        robocnt = 0

        Me.Cursor = Cursors.WaitCursor
        TreeViewDataAccess.SaveTreeViewData(TreeView1, backupjobname)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Form1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Only maximizing sets the splitter, to 367 pixels; other size changes leave it where it
        ' was.
        If Me.WindowState = FormWindowState.Maximized Then
            SplitContainer1.SplitterDistance = 367
        End If
    End Sub
    Private Sub GotoBottomToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GotoBottomToolStripMenuItem.Click
        ' Putting the caret at the text length and scrolling to it brings the end of the report
        ' into view.
        TextBox2.SelectionStart = TextBox2.Text.Length
        TextBox2.ScrollToCaret()
    End Sub
    Private Sub GotoTopToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GotoTopToolStripMenuItem.Click
        TextBox2.SelectionStart = 1
        TextBox2.ScrollToCaret()
    End Sub
    ''' <summary>
    ''' Trims hiddenArray to its first hiddenArrayCnt entries and sets each listed path's attributes
    ''' to Normal. With hiddenArrayCnt at 0 the ReDim gives an empty array and the loop does
    ''' nothing; a failure in the trim itself is swallowed by the outer Try.
    ''' </summary>
    Private Sub FixHidden()
        Try
            Dim cc As Integer

            ReDim Preserve hiddenArray(hiddenArrayCnt - 1)
            ' A path that cannot be changed is passed over, so the others are still set.
            For cc = 0 To hiddenArray.Length - 1
                Try
                    SetAttr(hiddenArray(cc), FileAttribute.Normal)
                Catch
                End Try
            Next


        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each tick compares TextBox2.Text with the snapshot from the previous tick. If the text
    ''' changed, the snapshot is updated at the end and the timer keeps waiting; once two
    ''' consecutive ticks see the same text, the run is treated as done and the timer turns itself
    ''' off.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If testtext = TextBox2.Text Then
            Timer1.Enabled = False
            ToolStripProgressBar1.Visible = False
            ' The closing line reads Aborted when cancel_threads was set and Finished otherwise,
            ' with Restore or Backup chosen by Restoring; calc_time appends the time elapsed since
            ' starttime.
            If cancel_threads = True Then
                If Restoring = True Then
                    TextBox2.Text = TextBox2.Text & vbCrLf & "Restore Aborted" & calc_time(starttime, Now)
                Else
                    TextBox2.Text = TextBox2.Text & vbCrLf & "Backup Aborted" & calc_time(starttime, Now)
                End If
            Else
                If Restoring = True Then
                    TextBox2.Text = TextBox2.Text & vbCrLf & "Restore Finished" & calc_time(starttime, Now)
                Else
                    TextBox2.Text = TextBox2.Text & vbCrLf & "Backup Finished" & calc_time(starttime, Now)
                End If
            End If

            display_backup_summary()


            TextBox2.SelectionStart = TextBox2.Text.Length
            TextBox2.ScrollToCaret()

            'write the backup report to a file so the user can access it later if they want.
            If BackingUp = True Then
                ' Restores never write this file; a backup overwrites it (append is False), and
                ' OpenReportToolStripMenuItem reads the same path back.
                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\lastbackuplog.txt", TextBox2.Text, False)
            End If

            ' Button states after a run depend on the mode. After a restore, ToolStripButton9
            ' stays enabled so another restore can start, and ToolStripButton1, 5, 7 and 2 stay
            ' off. After a backup those four come back and ToolStripButton9 is disabled.
            If Restoring = True Then
                ToolStripButton1.Enabled = False
                ToolStripButton5.Enabled = False
                ToolStripButton7.Enabled = False
                ToolStripButton10.Enabled = True
                ToolStripButton3.Enabled = True
                Button4.Enabled = True
                ToolStripButton2.Enabled = False
                ToolStripButton4.Enabled = True
                ToolStripButton6.Enabled = False
                ToolStripButton11.Enabled = True
                ToolStripButton9.Enabled = True
                destinationsContextMenuStrip.Enabled = True
            Else
                ToolStripButton1.Enabled = True
                ToolStripButton5.Enabled = True
                ToolStripButton7.Enabled = True
                ToolStripButton10.Enabled = True
                ToolStripButton3.Enabled = True
                Button4.Enabled = True
                ToolStripButton2.Enabled = True
                ToolStripButton4.Enabled = True
                ToolStripButton6.Enabled = False
                ToolStripButton11.Enabled = True
                ToolStripButton9.Enabled = False
                destinationsContextMenuStrip.Enabled = True
            End If

            ' FixHidden runs only after a backup with ToolStripButton4 unchecked; the same button,
            ' when checked, marks a restore as simulated in its report header.
            If BackingUp = True Then
                If ToolStripButton4.Checked = False Then
                    FixHidden()
                End If
            End If
            ' Both mode flags are cleared only after they have chosen the text, log and buttons
            ' above.
            BackingUp = False
            Restoring = False

            ' For a scheduled job, meaning scheduledJobName is not empty, the form closes itself
            ' when SchedAutoClose is set and otherwise returns to normal window state.
            If Not scheduledJobName = "" Then
                If My.Settings.SchedAutoClose = True Then
                    Me.Close()
                Else
                    Me.WindowState = FormWindowState.Normal
                End If
            End If
        Else
            testtext = TextBox2.Text
        End If
    End Sub
    Private Sub ToolStripButton11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        ' destination is cleared first, so a failed check below leaves no stale value behind.
        destination = ""
        If ComboBox1.Text = "" Then
            MsgBox("Backup destination not selected!" & vbCrLf & vbCrLf & "Change the destination to a valid drive/path where you have previously completed a backup.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error...")
            Exit Sub
        End If

        If My.Computer.FileSystem.DirectoryExists(ComboBox1.Text) = False Then
            MsgBox("The backup destination could not be found!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error...")
            Exit Sub
        End If

        'Change destination value
        destination = ComboBox1.Text
        TextBox2.Text = ""
        Dim drives As ReadOnlyCollection(Of IO.DriveInfo)
        drives = My.Computer.FileSystem.Drives
        TreeView1.Nodes.Clear()
        TreeView1.ImageList = ImageList1

        'Check whether the selected destination drive is an actual DRIVE or just a backup path'
        Dim blnDriveFound As Boolean = False
        Dim strTotalSpace As String = String.Empty
        ' DriveInfo.Name is a root such as "C:\", so only an exact root like that counts as a
        ' drive and gets image 3; "C:" or "C:\Backups" gets image 0.
        For i = 0 To drives.Count - 1
            If drives.Item(i).Name = destination Then
                blnDriveFound = True
                Exit For
            End If
        Next
        Dim tmpnode As TreeNode
        If blnDriveFound = True Then
            ' The destination serves as both key and text, so the root node's Name is the
            ' destination path.
            tmpnode = TreeView1.Nodes.Add(destination, destination, 3, 3)
        Else
            tmpnode = TreeView1.Nodes.Add(destination, destination, 0, 0)
        End If

        Call AddAllFolders(tmpnode, destination, "restore")

        ' FindNode matches by substring, so any node whose Name contains "_Drive (BFS)", the root
        ' included, makes the location valid. Without one, the tree is emptied and the mode flags
        ' and buttons are left as they were.
        If FindNode(TreeView1.Nodes, "_Drive (BFS)") Is Nothing Then
            TreeView1.Nodes.Clear()
            MsgBox("Not a valid BFS backup location!" & vbCrLf & vbCrLf & "Change the destination to a valid drive/path where you have previously completed a backup.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error...")
            Exit Sub
        Else
            MsgBox("Now select the files & folders you want to Restore in" & vbCrLf & "the treeview in the left pane then click the Restore button.", MsgBoxStyle.Question + MsgBoxStyle.OkOnly, "Restore...")
        End If

        ' Buttons are set for picking what to restore: ToolStripButton9 and 11 stay usable while
        ' backup controls and the destinations menu are disabled. Restoring is set so that Timer1
        ' later treats the run as a restore.
        ToolStripButton1.Enabled = False
        ToolStripButton5.Enabled = False
        ToolStripButton7.Enabled = False
        ToolStripButton10.Enabled = True
        ToolStripButton3.Enabled = False
        Button4.Enabled = False
        ToolStripButton2.Enabled = False
        ToolStripButton4.Enabled = True
        ToolStripButton6.Enabled = False
        ToolStripButton11.Enabled = True

        ToolStripButton9.Enabled = True
        destinationsContextMenuStrip.Enabled = False
        Me.Text = "Backup Folder Sync - Restore"

        Restoring = True
        BackingUp = False
    End Sub
    ''' <summary>
    ''' Depth-first, pre-order search: each node is tested before its children and the first match
    ''' is returned, so among several matches the earliest in that order wins. Returns Nothing when
    ''' nothing matches or the collection is empty.
    ''' </summary>
    Public Function FindNode(ByVal _nodeCollection As TreeNodeCollection, ByVal SearchVal As String) As TreeNode
        'Searches the TreeView for a node by its Name Property

        For Each n As TreeNode In _nodeCollection
            If n.Name.Contains(SearchVal) Then Return n
            Dim node As TreeNode = FindNode(n.Nodes, SearchVal)
            If node IsNot Nothing Then
                Return node
            End If
        Next n

        Return Nothing
    End Function
    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        ' include_cnt is reset here and read after checkForNoSelections walks the tree; a count of
        ' zero means nothing is started.
        include_cnt = 0
        checkForNoSelections(Me.TreeView1.Nodes, TreeView1.TopNode)
        If include_cnt = 0 Then
            MsgBox("You have not included any Files or Folders in the left pane to be Restored!", MsgBoxStyle.Information, "Error...")
        Else
            Restoring = True

            ToolStripButton1.Enabled = False
            ToolStripButton5.Enabled = False
            ToolStripButton7.Enabled = False
            ToolStripButton10.Enabled = False
            ToolStripButton3.Enabled = False
            Button4.Enabled = False
            ToolStripButton2.Enabled = False
            ToolStripButton4.Enabled = True
            ToolStripButton6.Enabled = True
            ToolStripButton11.Enabled = False

            ToolStripButton9.Enabled = False
            destinationsContextMenuStrip.Enabled = False

            ' restore_options is shown modally, and its result is stored in the form's own
            ' DialogResult.
            DialogResult = restore_options.ShowDialog()

            If DialogResult = Windows.Forms.DialogResult.Cancel Then
                ToolStripButton1.Enabled = False
                ToolStripButton5.Enabled = False
                ToolStripButton7.Enabled = False
                ToolStripButton10.Enabled = True
                ToolStripButton3.Enabled = True
                Button4.Enabled = True
                ToolStripButton2.Enabled = False
                ToolStripButton4.Enabled = True
                ToolStripButton6.Enabled = False
                ToolStripButton11.Enabled = True

                ToolStripButton9.Enabled = True
                destinationsContextMenuStrip.Enabled = True

                ' On Cancel the buttons go back to the selection state and the form's DialogResult
                ' is returned to None.
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
            ' The summary counters and skipped-file text are cleared so that
            ' display_backup_summary in Timer1 reports only this run.
            files_newer_cnt = 0
            files_older_cnt = 0
            files_changed_cnt = 0
            extra_file_cnt = 0
            extra_folder_cnt = 0
            file_new_cnt = 0
            files_skipped_cnt = 0
            files_skipped = ""

            cancel_threads = False
            sometext = ""
            ' build_robo fills RoboArray from the marked nodes. The ReDim Preserve further down
            ' trims it to robocnt entries, so with robocnt at 0 it becomes empty and the whole
            ' command block is skipped.
            ReDim RoboArray(0 To 9999)
            robocnt = 0

            build_robo(Me.TreeView1.Nodes, TreeView1.TopNode)
            ToolStripProgressBar1.Visible = True

            starttime = Now

            ' A checked ToolStripButton4 means a simulated restore, which the report header
            ' records.
            If ToolStripButton4.Checked = True Then
                TextBox2.Text = "Backup Folder Sync " & Now & " [SIMULATED RESTORE]" & vbCrLf & vbCrLf
            Else
                TextBox2.Text = "Backup Folder Sync - RESTORE " & Now & vbCrLf & vbCrLf
            End If

            ' roboXFarray and roboXDarray collect the /XF and /XD lines that follow the current
            ' command; D_track and F_track hold the index of the last filled slot, with -1 meaning
            ' none.
            ReDim roboXFarray(0 To 9999)
            ReDim roboXDarray(0 To 9999)

            Dim D_track As Integer = -1
            Dim F_track As Integer = -1

            'sync the files

            ReDim Preserve RoboArray(robocnt - 1)
            If RoboArray.Length <> 0 Then

                ' This local sometext hides the shared field of the same name for the rest of the
                ' block, so the grouping below leaves the field untouched.
                Dim sometext As String
                ' roboargs is sized to RoboArray's length, which is enough because each grouped
                ' command uses at least one entry.
                Dim roboargs(RoboArray.Length - 1) As String
                Dim args_cnt As Integer = 0

                'GROUP ROBOCOPY COMMANDS TO REDUCE DRIVE THRASHING
                Dim i, j, arg_index As Integer
                sometext = ""
                j = 0

                ' Each entry containing the path of zot.exe in the application folder starts a new
                ' command, and the /XD and /XF entries after it are attached to it. For example,
                ' [cmd A, "/XD x", "/XD y", "/XF z", cmd B] gives "cmd A /XD x y /XF z" followed
                ' by cmd B alone. Exclusions that come before the first command are dropped when
                ' the arrays are reset.
                For i = 0 To RoboArray.Length - 1
                    If RoboArray(i).Contains(My.Application.Info.DirectoryPath & "\zot.exe") Then
                        ' j counts the commands seen so far; from the second command on, the
                        ' previous command is completed and stored before the new one begins.
                        If j > 0 Then
                            ' ReDim Preserve to D_track trims the array to the entries actually
                            ' filled. If D_track is still -1, the array becomes empty and adds
                            ' nothing.
                            ReDim Preserve roboXDarray(D_track)
                            ReDim Preserve roboXFarray(F_track)

                            ' The first /XD line is added whole and later ones lose their "/XD "
                            ' prefix, so the command carries one flag followed by all the paths;
                            ' /XF lines are joined the same way.
                            For arg_index = 0 To roboXDarray.Length - 1
                                If arg_index = 0 Then
                                    sometext = sometext & " " & roboXDarray(arg_index)
                                Else
                                    sometext = sometext & " " & roboXDarray(arg_index).Replace("/XD ", "")
                                End If

                            Next
                            For arg_index = 0 To roboXFarray.Length - 1
                                If arg_index = 0 Then
                                    sometext = sometext & " " & roboXFarray(arg_index)
                                Else
                                    sometext = sometext & " " & roboXFarray(arg_index).Replace("/XF ", "")
                                End If
                            Next

                            roboargs(args_cnt) = sometext
                            sometext = ""
                            args_cnt = args_cnt + 1

                        End If
                        j = j + 1
                        ' The new command starts sometext, and the exclusion arrays go back to
                        ' 10000 slots with both trackers at -1.
                        sometext = RoboArray(i)
                        ReDim roboXFarray(0 To 9999)
                        ReDim roboXDarray(0 To 9999)
                        D_track = -1
                        F_track = -1
                    End If

                    ' An entry containing the command path as well as "/XD " or "/XF " is also
                    ' stored as an exclusion of its own command.
                    If RoboArray(i).Contains("/XD ") Then
                        D_track = D_track + 1
                        roboXDarray(D_track) = RoboArray(i)
                    End If

                    If RoboArray(i).Contains("/XF ") Then
                        F_track = F_track + 1
                        roboXFarray(F_track) = RoboArray(i)
                    End If
                Next

                ' The last command has no later command to trigger its completion, so it is
                ' finished here in the same way.
                If sometext <> "" Then
                    ReDim Preserve roboXDarray(D_track)
                    ReDim Preserve roboXFarray(F_track)

                    For arg_index = 0 To roboXDarray.Length - 1
                        If arg_index = 0 Then
                            sometext = sometext & " " & roboXDarray(arg_index)
                        Else
                            sometext = sometext & " " & roboXDarray(arg_index).Replace("/XD ", "")
                        End If

                    Next
                    For arg_index = 0 To roboXFarray.Length - 1
                        If arg_index = 0 Then
                            sometext = sometext & " " & roboXFarray(arg_index)
                        Else
                            sometext = sometext & " " & roboXFarray(arg_index).Replace("/XF ", "")
                        End If
                    Next

                    roboargs(args_cnt) = sometext
                    args_cnt = args_cnt + 1
                End If

                ' If RoboArray holds no command line, args_cnt stays 0 and roboargs becomes empty,
                ' so nothing runs.
                ReDim Preserve roboargs(args_cnt - 1)

                'debug stuff and also helps if u r getting robocopy not found type errors 
                If Control.ModifierKeys = Keys.Control Then
                    TextBox2.Text = "Debug Mode" & vbCrLf & vbCrLf
                    For i = 0 To roboargs.Length - 1
                        TextBox2.Text = TextBox2.Text & roboargs(i) & vbCrLf
                    Next
                    ToolStripButton1.Enabled = False
                    ToolStripButton5.Enabled = False
                    ToolStripButton7.Enabled = False
                    ToolStripButton10.Enabled = True
                    ToolStripButton3.Enabled = False
                    Button4.Enabled = False
                    ToolStripButton2.Enabled = False
                    ToolStripButton4.Enabled = True
                    ToolStripButton6.Enabled = False
                    ToolStripButton11.Enabled = True
                    ToolStripButton9.Enabled = True
                    destinationsContextMenuStrip.Enabled = True
                    ToolStripProgressBar1.Visible = False
                    Exit Sub
                End If

                ' Commands run in order; a cancel set during an earlier command stops the ones
                ' still pending.
                For i = 0 To roboargs.Length - 1
                    If cancel_threads = True Then
                        Exit For
                    End If
                    DoRoboCopy(roboargs(i))

                    ' Commands run one at a time. DoEvents keeps the form responsive so
                    ' cancel_threads can change while waiting for the command to exit and, unless
                    ' cancelled, for its output to end.
                    Do While Proc.HasExited = False Or Not (output_ended Or cancel_threads)
                        Application.DoEvents()
                    Loop

                    ' Proc and SW are closed and disposed after every command, so each DoRoboCopy
                    ' call has to set them up again.
                    Proc.Close()
                    Proc.Dispose()
                    SW.Close()
                    SW.Dispose()
                Next
            End If

            ' Enabling Timer1 hands completion to Timer1_Tick, which waits for TextBox2 to stop
            ' changing before writing the closing line.
            Timer1.Enabled = True
            Me.Text = "Backup Folder Sync"

        End If

    End Sub

End Class
