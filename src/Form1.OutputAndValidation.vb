Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Last_Robo_File_Display_Type As String
    Public progcnt, removecount As Integer
    ' True once DisplayOutput has had the end of the running copy's output.
    Private output_ended As Boolean

    Private Sub DisplayOutput(ByVal sendingProcess As Object, ByVal output As System.Diagnostics.DataReceivedEventArgs)
        Dim Line As String
        Dim FileError2 As String
        Dim FileError3 As String
        Dim FileError32 As String
        Dim FileError5 As String
        Dim FileError53 As String
        Dim FileError64 As String
        Dim FileError67 As String
        Dim FileError1450 As String
        Line = output.Data
        If output.Data Is Nothing Then output_ended = True
        ' output.Data is Nothing when the stream closes. This check ends the call for that case
        ' and for blank lines.
        If Line = "" Or Line = Nothing Then
            Exit Sub
        End If
        ' Each failure arrives as an ERROR line plus a line of message text. The text line is
        ' reworded and shown, while the ERROR line is recorded as a skip and never shown. Contains
        ' matches anywhere in the line, so the order of this chain decides which branch takes a
        ' line.
        If Line.Contains("The system cannot find the file specified") Then
            Line = "  File not found - Skipped"
        ElseIf Line.Contains("ERROR 2") Then
            ' "Copying File" is 12 characters long, so Mid starts just after it and keeps the rest
            ' of the line, including the leading space. For "... Copying File C:\Data\a.txt" the
            ' entry is " C:\Data\a.txt". If the phrase is absent, InStr gives 0 and Mid starts at
            ' character 12.
            FileError2 = Mid(Line, InStr(Line, "Copying File", CompareMethod.Text) + 12)
            files_skipped = files_skipped & "  " & FileError2 & vbCrLf
            files_skipped_cnt = files_skipped_cnt + 1
            ' The status line for this file was already counted in its category, so that count is
            ' taken back and the file counts only as skipped. This relies on
            ' Last_Robo_File_Display_Type still naming the category of the file this error belongs
            ' to.
            If Last_Robo_File_Display_Type = "newer" Then
                files_newer_cnt = files_newer_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "older" Then
                files_older_cnt = files_older_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "changed" Then
                files_changed_cnt = files_changed_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafile" Then
                extra_file_cnt = extra_file_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafolder" Then
                extra_folder_cnt = extra_folder_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "newfile" Then
                file_new_cnt = file_new_cnt - 1
            End If
            Exit Sub
        ElseIf Line.Contains("The system cannot find the path specified") Then
            Line = "  Path not found - Skipped"
        ElseIf Line.Contains("ERROR 3") Then
            FileError3 = Mid(Line, InStr(Line, "Copying File", CompareMethod.Text) + 12)
            files_skipped = files_skipped & "  " & FileError3 & vbCrLf
            files_skipped_cnt = files_skipped_cnt + 1
            If Last_Robo_File_Display_Type = "newer" Then
                files_newer_cnt = files_newer_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "older" Then
                files_older_cnt = files_older_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "changed" Then
                files_changed_cnt = files_changed_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafile" Then
                extra_file_cnt = extra_file_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafolder" Then
                extra_folder_cnt = extra_folder_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "newfile" Then
                file_new_cnt = file_new_cnt - 1
            End If
            Exit Sub
        ElseIf Line.Contains("The process cannot access the file because it is being used by another process") Then
            Line = "  File in use - Skipped"
        ElseIf Line.Contains("ERROR 32") Then
            FileError32 = Mid(Line, InStr(Line, "Copying File", CompareMethod.Text) + 12)
            files_skipped = files_skipped & "  " & FileError32 & vbCrLf
            files_skipped_cnt = files_skipped_cnt + 1
            If Last_Robo_File_Display_Type = "newer" Then
                files_newer_cnt = files_newer_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "older" Then
                files_older_cnt = files_older_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "changed" Then
                files_changed_cnt = files_changed_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafile" Then
                extra_file_cnt = extra_file_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafolder" Then
                extra_folder_cnt = extra_folder_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "newfile" Then
                file_new_cnt = file_new_cnt - 1
            End If
            Exit Sub
        ElseIf Line.Contains("Access is denied") Then
            Line = "  Access denied - Skipped"
        ElseIf Line.Contains("ERROR 5") Then
            FileError5 = Mid(Line, InStr(Line, "Copying File", CompareMethod.Text) + 12)
            files_skipped = files_skipped & "  " & FileError5 & vbCrLf
            files_skipped_cnt = files_skipped_cnt + 1
            If Last_Robo_File_Display_Type = "newer" Then
                files_newer_cnt = files_newer_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "older" Then
                files_older_cnt = files_older_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "changed" Then
                files_changed_cnt = files_changed_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafile" Then
                extra_file_cnt = extra_file_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafolder" Then
                extra_folder_cnt = extra_folder_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "newfile" Then
                file_new_cnt = file_new_cnt - 1
            End If
            Exit Sub
        ElseIf Line.Contains("The network path was not found") Then
            Line = "  Network path not found - Skipped"
        ElseIf Line.Contains("ERROR 53") Then
            FileError53 = Mid(Line, InStr(Line, "Copying File", CompareMethod.Text) + 12)
            files_skipped = files_skipped & "  " & FileError53 & vbCrLf
            files_skipped_cnt = files_skipped_cnt + 1
            If Last_Robo_File_Display_Type = "newer" Then
                files_newer_cnt = files_newer_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "older" Then
                files_older_cnt = files_older_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "changed" Then
                files_changed_cnt = files_changed_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafile" Then
                extra_file_cnt = extra_file_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafolder" Then
                extra_folder_cnt = extra_folder_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "newfile" Then
                file_new_cnt = file_new_cnt - 1
            End If
            Exit Sub
        ElseIf Line.Contains("The specified network name is no longer available") Then
            Line = "  Network name no longer available - Skipped"
        ElseIf Line.Contains("ERROR 64") Then
            FileError64 = Mid(Line, InStr(Line, "Copying File", CompareMethod.Text) + 12)
            files_skipped = files_skipped & "  " & FileError64 & vbCrLf
            files_skipped_cnt = files_skipped_cnt + 1
            If Last_Robo_File_Display_Type = "newer" Then
                files_newer_cnt = files_newer_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "older" Then
                files_older_cnt = files_older_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "changed" Then
                files_changed_cnt = files_changed_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafile" Then
                extra_file_cnt = extra_file_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafolder" Then
                extra_folder_cnt = extra_folder_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "newfile" Then
                file_new_cnt = file_new_cnt - 1
            End If
            Exit Sub
        ElseIf Line.Contains("The network name cannot be found") Then
            Line = "  Network name cannot be found - Skipped"
        ElseIf Line.Contains("ERROR 67") Then
            FileError67 = Mid(Line, InStr(Line, "Copying File", CompareMethod.Text) + 12)
            files_skipped = files_skipped & "  " & FileError67 & vbCrLf
            files_skipped_cnt = files_skipped_cnt + 1
            If Last_Robo_File_Display_Type = "newer" Then
                files_newer_cnt = files_newer_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "older" Then
                files_older_cnt = files_older_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "changed" Then
                files_changed_cnt = files_changed_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafile" Then
                extra_file_cnt = extra_file_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafolder" Then
                extra_folder_cnt = extra_folder_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "newfile" Then
                file_new_cnt = file_new_cnt - 1
            End If
            Exit Sub
        ElseIf Line.Contains("Insufficient system resources exist to complete the requested") Then
            Line = "  Insufficient system resources - Skipped"
        ElseIf Line.Contains("ERROR 1450") Then
            FileError1450 = Mid(Line, InStr(Line, "Copying File", CompareMethod.Text) + 12)
            files_skipped = files_skipped & "  " & FileError1450 & vbCrLf
            files_skipped_cnt = files_skipped_cnt + 1
            If Last_Robo_File_Display_Type = "newer" Then
                files_newer_cnt = files_newer_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "older" Then
                files_older_cnt = files_older_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "changed" Then
                files_changed_cnt = files_changed_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafile" Then
                extra_file_cnt = extra_file_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "extrafolder" Then
                extra_folder_cnt = extra_folder_cnt - 1
            End If
            If Last_Robo_File_Display_Type = "newfile" Then
                file_new_cnt = file_new_cnt - 1
            End If
            Exit Sub
        ElseIf Line.Contains("Time-Stamping Destination File") Then
            Line = "  Warning - Source time stamp invalid (probably blank) - Copied but with incorrect time stamp"
        ElseIf Line.Contains("ERROR 87") Then
            Exit Sub
        ElseIf Line.Contains("The parameter is incorrect.") Then
            Exit Sub
        ElseIf Line.Contains("    Newer     ") Then
            Last_Robo_File_Display_Type = "newer"
            files_newer_cnt = files_newer_cnt + 1
            ' Replace needs the exact tab, spaces, tab layout. A line with other spacing is still
            ' counted but shown unchanged. For example, vbTab & "    Newer     " & vbTab becomes
            ' "Source Newer" & vbTab.
            Line = Replace(Line, vbTab + "    Newer     " + vbTab, "Source Newer" + vbTab)
        End If
        ' These are separate If blocks, not part of the chain above, so a reworded message line
        ' also passes through them. They act only on the status keywords.
        If Line.Contains("    Older     ") Then
            Last_Robo_File_Display_Type = "older"
            files_older_cnt = files_older_cnt + 1
            Line = Replace(Line, vbTab + "    Older     " + vbTab, "Source Older" + vbTab)
        End If
        If Line.Contains("    Changed   ") Then
            Last_Robo_File_Display_Type = "changed"
            files_changed_cnt = files_changed_cnt + 1
            Line = Replace(Line, vbTab + "    Changed   " + vbTab, "Source Dif Size" + vbTab)
        End If
        If Line.Contains("  *EXTRA File ") Then
            Last_Robo_File_Display_Type = "extrafile"
            extra_file_cnt = extra_file_cnt + 1
            Line = Replace(Line, vbTab + "  *EXTRA File " + vbTab, "File not on Source - Deleted")
        End If
        If Line.Contains("*EXTRA Dir        -1") Then
            Last_Robo_File_Display_Type = "extrafolder"
            extra_folder_cnt = extra_folder_cnt + 1
            Line = Replace(Line, vbTab + "*EXTRA Dir        -1" + vbTab, "Dir  not on Source - Deleted" + vbTab + vbTab)
        End If
        If Line.Contains("    New File  ") Then
            Last_Robo_File_Display_Type = "newfile"
            file_new_cnt = file_new_cnt + 1
            Line = Replace(Line, vbTab + "    New File  " + vbTab, "New File" + vbTab + vbTab)
        End If
        ' ERROR 112 lines are blanked. The disk-full message text that follows is what stops the
        ' run.
        If Line.Contains("ERROR 112") Then
            Line = ""
        ElseIf Line <> "" Then
            If Line.Contains("There is not enough space on the disk") Then
                TextBox2.AppendText("Destination Disk Full, Stopping Backup..." + vbNewLine)
                ' The run stops here before the message line itself is appended, so only the
                ' stopping notice appears in the log.
                cancel_threads = True
                'kill the threads if they exist - note they don't at this point
                Try
                    ' The empty Catch covers Proc being Nothing or already finished, so the
                    ' processes below are still killed.
                    Proc.Kill()
                Catch
                End Try
                'kill any zot process
                For Each Proc As Process In Process.GetProcessesByName("zot")
                    Try
                        Proc.Kill()
                    Catch
                    End Try
                Next
                Exit Sub
            End If
        End If
        If Line <> "" Then
            TextBox2.AppendText(Line + vbNewLine)
        End If
        ' Pumps pending window messages so the appended text is painted while the copy keeps
        ' running.
        Application.DoEvents()
    End Sub

    Private Function calc_time(ByVal startdate As DateTime, ByVal enddate As DateTime)
        Dim dateDiff As TimeSpan = enddate.Subtract(starttime)
        Dim backup_time_hours, backup_time_minutes, backup_time_seconds As Double
        ' The whole hours, then the minutes and seconds left over: 5430 seconds shows as 1 hours,
        ' 30 minutes and 30 seconds, and a run of a day and an hour as 25 hours.
        backup_time_seconds = dateDiff.Seconds
        backup_time_minutes = dateDiff.Minutes
        backup_time_hours = Int(dateDiff.TotalHours)
        Return " - Duration: " & backup_time_hours & " hours, " & backup_time_minutes & " minutes and " & backup_time_seconds & " seconds."
    End Function

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        ' Button4_Click gets Nothing for sender and e, so it must not rely on either.
        Button4_Click(Nothing, Nothing)
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        Dim answer As DialogResult
        If BackingUp = False And Restoring = False Then
            Exit Sub
        End If
        If Restoring = True Then
            answer = MessageBox.Show("Cancel the Restore?", "Confim cancel...", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        End If
        If BackingUp = True Then
            answer = MessageBox.Show("Cancel the Backup?", "Confim cancel...", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        End If
        ' If both flags are set, the backup question is the one asked.
        If answer = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        cancel_threads = True
        'kill the threads if they exist - note they don't at this point
        Try
            Proc.Kill()
        Catch
        End Try
        'kill any zot process
        For Each Proc As Process In Process.GetProcessesByName("zot")
            Try
                Proc.Kill()
            Catch
            End Try
        Next
        ' After a restore, buttons 1, 5, 7 and 2 are disabled and 9 is enabled. After a backup it
        ' is the other way round.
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
        ToolStripProgressBar1.Visible = False
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        ' Drive refresh is refused while a restore runs.
        If Restoring = True Then
            Exit Sub
        End If
        Dim allDriveList As System.Collections.ObjectModel.ReadOnlyCollection(Of System.IO.DriveInfo) = My.Computer.FileSystem.Drives
        Dim thisDrive As String = String.Empty
        Dim holdnode As TreeNode
        For i = 0 To allDriveList.Count - 1

            thisDrive = allDriveList.Item(i).Name
            For Each node1 As TreeNode In TreeView1.Nodes
                ' Drive names include the trailing backslash, as in "C:\", so a root node matches
                ' only if its FullPath is exactly that. A match only rechecks its folders, and
                ' GoTo skips adding a duplicate root.
                If node1.FullPath = thisDrive Then
                    CheckRootFolders(node1, node1.Text)
                    GoTo label1
                End If
            Next
            ' New drives get image index 3 and are filled in before the final sort.
            holdnode = TreeView1.Nodes.Add(thisDrive, thisDrive, 3, 3)
            AddAllFolders(holdnode, thisDrive, "refresh drives")
label1:
        Next
        TreeView1.Sort()

    End Sub

    Private Sub CheckMyTreeNodes(ByVal trNodeCollection As TreeNodeCollection)
        Dim tmpNode As TreeNode
        Dim badnode As DirectoryInfo
        Dim textstring As String
        Dim textstring2 As String
        Dim Result As Object
        ' The walk goes over a copy of the collection, so a node removed from it does not make
        ' the loop skip the next one.
        For Each tmpNode In New ArrayList(trNodeCollection)
            ' Every visited node advances the bar, so progcnt has to stay within the Maximum set
            ' from GetTotalNodes before this walk.
            Form2.ProgressBar1.Value = progcnt
            progcnt = progcnt + 1
            Application.DoEvents()
            Try
                ' Under a "/" root the FullPath starts "/\", which Mono reads as a UNC path, so the
                ' checks use "/" there.
                If My.Computer.FileSystem.DirectoryExists(Replace(tmpNode.FullPath, "/\", "/")) = True Then
                    If tmpNode.Level = 0 Then
                        CheckRootFolders(tmpNode, tmpNode.Text)
                    End If
                    badnode = New System.IO.DirectoryInfo(Replace(tmpNode.FullPath, "/\", "/"))
                    ' Reparse-point folders are marked with image 10, checked and collapsed, and
                    ' the walk does not descend into them. Their children are cleared in the
                    ' second pass.
                    If ((badnode.Attributes And IO.FileAttributes.ReparsePoint) = IO.FileAttributes.ReparsePoint) Then
                        'See this page for more information about using a TreeView to display a directory structure with color-coded folders.
                        'http://msdn.microsoft.com/en-us/library/aa984019(VS.71).aspx
                        tmpNode.SelectedImageIndex = 10
                        tmpNode.ImageIndex = 10
                        tmpNode.Checked = True
                        tmpNode.Collapse(False)
                        GoTo nextone1
                    Else
                        ' A collapsed folder keeps or gets a "Loading..." child so it can still be
                        ' expanded, and is not walked further.
                        If tmpNode.IsExpanded = False Then
                            If tmpNode.Nodes(0).FullPath.Contains("Loading...") = False Then
                                tmpNode.Nodes.Add("Loading...")
                            End If
                            GoTo nextone1
                        End If
                    End If
                Else
                    If My.Computer.FileSystem.FileExists(Replace(tmpNode.FullPath, "/\", "/")) = True Then
                        'it's a file, do nothing
                    Else
                        ' Placeholder nodes have "Loading..." in their path and are never removed
                        ' here. A path that is neither a folder nor a file is removed only when
                        ' its drive check fails.
                        If tmpNode.FullPath.Contains("Loading...") = False Then
                            Result = CreateObject("Scripting.FileSystemObject")
                            If Not (Result.DriveExists(tmpNode.FullPath)) Then
                                removecount = removecount + 1
                                'drive letter doesn't exist?
                                textstring = tmpNode.FullPath.Replace("\\", "\")
                                TextBox2.Text = TextBox2.Text + vbCrLf + "Backup job location '" + textstring + "' no longer exists on Source, removed from job."
                                tmpNode.Remove()
                                GoTo nextone1
                            End If
                        End If
                    End If
                End If
            Catch err As Exception
                ' Any failure while checking a node skips that node and its children rather than
                ' ending the whole walk.
                GoTo nextone1
            End Try

            If tmpNode.Nodes.Count > 0 Then
                CheckMyTreeNodes(tmpNode.Nodes)
            End If
nextone1:
        Next
        Dim tmpNode2 As TreeNode
        For Each tmpNode2 In New ArrayList(trNodeCollection)
            Try
                If tmpNode2.ImageIndex = 10 Then
                    tmpNode2.Nodes.Clear()
                    tmpNode2.Collapse()
                End If
            Catch
            End Try
            Try
                ' A root node has no Parent, so this throws and the empty Catch skips it. Only
                ' nodes under expanded folders are checked here.
                If tmpNode2.Parent.IsExpanded = True Then
                    ' Nodes with image 2, 6 or 7 are checked as files. A missing one is removed
                    ' and counted the same way as a missing drive.
                    If tmpNode2.ImageIndex = 2 Or tmpNode2.ImageIndex = 6 Or tmpNode2.ImageIndex = 7 Then
                        If My.Computer.FileSystem.FileExists(Replace(tmpNode2.FullPath, "/\", "/")) = False Then
                            removecount = removecount + 1
                            'file name doesn't exist?
                            textstring2 = tmpNode2.FullPath.Replace("\\", "\")
                            TextBox2.Text = TextBox2.Text + vbCrLf + "Backup job location '" + textstring2 + "' no longer exists on Source, removed from job."
                            tmpNode2.Remove()
                        End If
                    End If
                End If
            Catch err2 As Exception

            End Try
        Next
        TreeView1.Sort()
    End Sub

    Private Sub validate_backup_nodes()
        Form2.Show()
        ' Centres Form2 on this form: with widths of 800 and 300, the offset is 250.
        Dim horizontalDifference As Integer = Me.Width - Form2.Width
        Dim verticalDifference As Integer = Me.Height - Form2.Height
        Form2.Left = Me.Left + horizontalDifference / 2
        Form2.Top = Me.Top + verticalDifference / 2
        ' CheckMyTreeNodes only adds to these counters, so they are reset for each validation.
        progcnt = 0
        removecount = 0
        TextBox2.Text = "Validating Backup Job" & vbCrLf
        Application.DoEvents()
        Form2.ProgressBar1.Maximum = GetTotalNodes(TreeView1.Nodes)
        CheckMyTreeNodes(TreeView1.Nodes)
        Form2.Close()
        ' When validate_backup_error is set, the log is cleared and no summary is written.
        If validate_backup_error = True Then
            TextBox2.Text = ""
            Exit Sub
        End If
        If removecount = 0 Then
            TextBox2.Text = "Backup Job Validation Complete - No Errors"
        Else
            TextBox2.Text = TextBox2.Text + vbCrLf + vbCrLf + "Backup Job Validation Complete - " & removecount & " Errors"
            ToolStripButton5_Click(Nothing, Nothing)
        End If
    End Sub

End Class
