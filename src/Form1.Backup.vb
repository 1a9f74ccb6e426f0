Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Proc As System.Diagnostics.Process
    Public SW As IO.StreamWriter
    Public include_cnt As Integer
    ''' <summary>
    ''' These counters are zeroed at the start of each backup and shown by display_backup_summary.
    ''' </summary>
    Public files_newer_cnt, files_older_cnt, files_changed_cnt, extra_file_cnt, extra_folder_cnt, file_new_cnt, files_skipped_cnt As Integer
    Public files_skipped As String

#Region "Backup"
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

        ' A running instance found through GetObject is logged off and closed. Any failure, such
        ' as none running, is ignored.
        Dim oApp
        Try
            oApp = GetObject(, "Outlook.Application")
            oApp.Session.Logoff()
            oApp.Quit()
            oApp = Nothing
        Catch
            oApp = Nothing
        End Try

        Dim tcount, cmdcnt, i, D_track, F_track As Integer
        Dim commandstring As String
        ' A scheduled job checks the destination already set. An interactive run takes it from
        ' ComboBox1 and must exist first.
        If scheduledJobName <> "" Then
            If Not My.Computer.FileSystem.DirectoryExists(destination) Then
                MsgBox("Backup destination drive invalid!", vbOKOnly Or vbInformation, "Scheduled Backup Error...")
                Me.WindowState = FormWindowState.Normal
                Exit Sub
            End If
        Else
            If ComboBox1.Text = "" Then
                MsgBox("Backup destination drive not set!", vbOKOnly Or vbInformation, "Error...")
                Exit Sub
            End If
            If Not My.Computer.FileSystem.DirectoryExists(ComboBox1.Text) Then
                MsgBox("Backup destination drive invalid!", vbOKOnly Or vbInformation, "Error...")
                Exit Sub
            Else
                destination = ComboBox1.Text
            End If
        End If
        ' This strips every trailing backslash, so "E:\Backup\\" becomes "E:\Backup".
        Do
            Dim x = Strings.Right(destination, 1)
            If x = "\" Then destination = Microsoft.VisualBasic.Left(destination, destination.Length - 1) Else Exit Do
        Loop

        include_cnt = 0
        checkForNoSelections(TreeView1.Nodes, TreeView1.TopNode)
        If include_cnt = 0 Then
            MsgBox("You have not included any Files or Folders in the left pane to be backed up!", vbOKOnly Or vbInformation, "Error...")
            Exit Sub
        End If

        ' All per-run state and counters are reset before the commands are built.
        hiddenArrayCnt = 0
        ReDim hiddenArray(99)
        BackingUp = True
        Restoring = False
        sometext = ""
        robocnt = 0
        ReDim RoboArray(9999)
        cancel_threads = False
        files_newer_cnt = 0
        files_older_cnt = 0
        files_changed_cnt = 0
        extra_file_cnt = 0
        extra_folder_cnt = 0
        file_new_cnt = 0
        files_skipped_cnt = 0
        files_skipped = ""
        ToolStripButton5_Click(Nothing, Nothing)
        ' The run stops if Me.DialogResult is Cancel after the call above. It is reset to None so
        ' a later run does not read a stale Cancel.
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            BackingUp = False
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        ' Controls stay disabled for the run, and ToolStripButton6 is enabled only while it lasts.
        ' The Control-key branch reverses this.
        ToolStripButton1.Enabled = False
        ToolStripButton5.Enabled = False
        ToolStripButton7.Enabled = False
        ToolStripButton10.Enabled = False
        ToolStripButton3.Enabled = False
        Button4.Enabled = False
        ToolStripButton2.Enabled = False
        ToolStripButton4.Enabled = False
        ToolStripButton6.Enabled = True
        ToolStripButton11.Enabled = False
        ToolStripButton9.Enabled = False
        destinationsContextMenuStrip.Enabled = False
        starttime = Now()
        ToolStripProgressBar1.Visible = True

        If ToolStripButton4.Checked Then
            TextBox2.Text = "Backup Folder Sync " & Now() & " [SIMULATED BACKUP]" & vbCrLf & vbCrLf
        Else
            TextBox2.Text = "Backup Folder Sync " & Now() & vbCrLf & vbCrLf
        End If

        ReDim roboXFarray(9999)
        ReDim roboXDarray(9999)
        D_track = -1
        F_track = -1

        ' This trims RoboArray to the robocnt entries filled. With robocnt 0 the array is empty
        ' and the whole command block is skipped.
        ReDim Preserve RoboArray(robocnt - 1)

        If RoboArray.Length <> 0 Then

            Dim roboCommands(RoboArray.Length - 1) As String
            Dim xfcnt, xdcnt As Integer
            i = 0
            xfcnt = 0
            xdcnt = 0
            commandstring = ""
            tcount = 0
            cmdcnt = 0

            ' Each entry containing the zot.exe path in the application folder starts a new
            ' command. Later /XD and /XF entries attach to that command until the next such entry.
            For i = 0 To RoboArray.Length - 1
                If RoboArray(i).Contains(My.Application.Info.DirectoryPath & "\zot.exe") Then
                    ' A tcount above zero means an earlier command is still being built. It is
                    ' finished and stored before the new one begins.
                    If tcount > 0 Then
                        ' With no excludes, D_track or F_track is -1, so the array becomes empty
                        ' and no switch is appended.
                        ReDim Preserve roboXDarray(D_track)
                        ReDim Preserve roboXFarray(F_track)

                        ' Only the first /XD entry keeps its switch. The rest have "/XD "
                        ' stripped, so "/XD a" and "/XD b" become " /XD a b". The /XF entries
                        ' below are merged the same way.
                        For xdcnt = 0 To roboXDarray.Length - 1
                            If xdcnt = 0 Then
                                commandstring = commandstring & " " & roboXDarray(xdcnt)
                            Else
                                commandstring = commandstring & " " & roboXDarray(xdcnt).Replace("/XD ", "")
                            End If
                        Next
                        For xfcnt = 0 To roboXFarray.Length - 1
                            If xfcnt = 0 Then
                                commandstring = commandstring & " " & roboXFarray(xfcnt)
                            Else
                                commandstring = commandstring & " " & roboXFarray(xfcnt).Replace("/XF ", "")
                            End If
                        Next
                        roboCommands(cmdcnt) = commandstring
                        commandstring = ""
                        cmdcnt = cmdcnt + 1
                    End If

                    tcount = tcount + 1
                    commandstring = RoboArray(i)
                    ReDim roboXFarray(9999)
                    ReDim roboXDarray(9999)
                    D_track = -1
                    F_track = -1
                End If

                If RoboArray(i).Contains("/XD ") Then
                    D_track = D_track + 1
                    roboXDarray(D_track) = RoboArray(i)
                End If
                If RoboArray(i).Contains("/XF ") Then
                    F_track = F_track + 1
                    roboXFarray(F_track) = RoboArray(i)
                End If
            Next

            ' The loop only stores a command when the next one starts, so the last command is
            ' stored here.
            If commandstring <> "" Then

                ReDim Preserve roboXDarray(D_track)
                ReDim Preserve roboXFarray(F_track)

                For xdcnt = 0 To roboXDarray.Length - 1
                    If xdcnt = 0 Then
                        commandstring = commandstring & " " & roboXDarray(xdcnt)
                    Else
                        commandstring = commandstring & " " & roboXDarray(xdcnt).Replace("/XD ", "")
                    End If
                Next

                For xfcnt = 0 To roboXFarray.Length - 1
                    If xfcnt = 0 Then
                        commandstring = commandstring & " " & roboXFarray(xfcnt)
                    Else
                        commandstring = commandstring & " " & roboXFarray(xfcnt).Replace("/XF ", "")
                    End If
                Next

                roboCommands(cmdcnt) = commandstring
                cmdcnt = cmdcnt + 1
            End If

            ' roboCommands was sized for one command per entry; this trims it to the cmdcnt
            ' actually built.
            ReDim Preserve roboCommands(cmdcnt - 1)

            ' Holding Control at the click only lists the built commands. It then restores the
            ' controls and returns without running anything or enabling Timer1.
            If ModifierKeys = Keys.Control Then         'used for DEBUG purposes


                TextBox2.Text = "Debug Mode" & vbCrLf & vbCrLf

                For i = 0 To roboCommands.Length - 1
                    TextBox2.Text = TextBox2.Text & roboCommands(i) & vbCrLf
                Next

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
                If Restoring Then ToolStripButton9.Enabled = True Else ToolStripButton9.Enabled = False
                destinationsContextMenuStrip.Enabled = True
                ToolStripProgressBar1.Visible = False
                Exit Sub
            End If

            ' Commands run one at a time. DoEvents keeps output display and cancel_threads updates
            ' flowing while waiting for each to exit and, unless cancelled, for its output to end.
            For i = 0 To roboCommands.Length - 1
                If cancel_threads Then Exit For

                DoRoboCopy(roboCommands(i))


                Do
                    If Proc.HasExited = False Or Not (output_ended Or cancel_threads) Then Application.DoEvents() Else Exit Do
                Loop

                ' DoRoboCopy makes a new Proc and SW for every command, so each pair is released
                ' before the next starts.
                Proc.Close()
                Proc.Dispose()
                SW.Close()
                SW.Dispose()
            Next

        End If

        ' Timer1 is enabled only after the run loop ends, whether it finished or was cancelled.
        Timer1.Enabled = True

    End Sub

    Private Sub DoRoboCopy(ByVal robocommand As String)

        ' Embedded line breaks are removed, so the command is one line.
        robocommand = Replace(robocommand, vbCrLf, "")
        robocommand = Replace(robocommand, vbCr, "")
        robocommand = Replace(robocommand, vbLf, "")

        ' The quoted first part of the command is the program to start; the rest is its arguments.
        Dim program As String = robocommand.Substring(1, robocommand.IndexOf(""""c, 1) - 1)

        Proc = New Process
        AddHandler Proc.OutputDataReceived, AddressOf DisplayOutput

        Proc.StartInfo.CreateNoWindow = True
        Proc.StartInfo.UseShellExecute = False
        Proc.StartInfo.RedirectStandardInput = True
        Proc.StartInfo.RedirectStandardOutput = True
        Proc.StartInfo.FileName = program
        Proc.StartInfo.Arguments = robocommand.Substring(program.Length + 2)

        output_ended = False
        Proc.Start()
        ' Set before BeginOutputReadLine so every output line reaches DisplayOutput on TextBox2's
        ' thread.
        Proc.SynchronizingObject = TextBox2
        Proc.BeginOutputReadLine()
        SW = Proc.StandardInput
        SW.WriteLine()

    End Sub

#End Region

    ''' <summary>
    ''' Copied is new plus newer plus size-changed, for example 3 + 2 + 1 = 6. Older, extra and
    ''' locked files are listed but not added.
    ''' </summary>
    Private Sub display_backup_summary()

        Dim line As String = "-----------------------------------------------------------------------------------------------------------------------------------------"

        TextBox2.AppendText(vbCrLf & line & vbCrLf)

        If ToolStripButton4.Checked Then
            TextBox2.AppendText(vbCrLf & " SIMULATED Total Files Copied: " & vbTab & (file_new_cnt + files_newer_cnt + files_changed_cnt) & vbCrLf)
        Else
            TextBox2.AppendText(vbCrLf & " Total Files Copied: " & vbTab & vbTab & vbTab & (file_new_cnt + files_newer_cnt + files_changed_cnt) & vbCrLf)
        End If

        TextBox2.AppendText(vbCrLf & " New Files: " & vbTab & vbTab & vbTab & file_new_cnt)
        TextBox2.AppendText(vbCrLf & " Source Newer: " & vbTab & vbTab & vbTab & files_newer_cnt)
        TextBox2.AppendText(vbCrLf & " Source Older: " & vbTab & vbTab & vbTab & files_older_cnt)
        TextBox2.AppendText(vbCrLf & " Source Size Different: " & vbTab & vbTab & files_changed_cnt)
        TextBox2.AppendText(vbCrLf & " Files not on Source (deleted): " & vbTab & extra_file_cnt)
        TextBox2.AppendText(vbCrLf & " Folders not on Source (deleted): " & vbTab & extra_folder_cnt)
        TextBox2.AppendText(vbCrLf & " Files Locked (skipped): " & vbTab & vbTab & files_skipped_cnt)
        TextBox2.AppendText(vbCrLf & files_skipped)
        TextBox2.AppendText(vbCrLf & line)
    End Sub

    ''' <summary>
    ''' Walks the tree recursively, adding to include_cnt for each node with ImageIndex 4, 6 or 8.
    ''' "Loading..." placeholders are skipped, but their children are not searched.
    ''' </summary>
    Private Sub checkForNoSelections(ByVal trNodeCollection As TreeNodeCollection, ByVal mynode As TreeNode)

        Dim trNode As TreeNode

        For Each trNode In trNodeCollection

            If trNode.Text.Contains("Loading...") Then Continue For

            If trNode.ImageIndex = 4 Or trNode.ImageIndex = 6 Or trNode.ImageIndex = 8 Then
                include_cnt = include_cnt + 1
            End If

            If trNode.Nodes.Count > 0 Then
                checkForNoSelections(trNode.Nodes, mynode)
            End If

        Next trNode

    End Sub

End Class
