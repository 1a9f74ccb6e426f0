' Sets up the main window when it loads and stops helper processes when it closes. Loading checks
' that zot.exe sits beside the application, fills the destination combo box from the saved
' "destinations" setting, resets the job flags, builds the tree and, if a command-line argument
' was given, runs that scheduled job in a minimized window. Closing raises cancel_threads, then
' kills Proc and every running process named "zot". Both handlers work through shared state held
' outside these methods: cancel_threads, Proc, backupjobname, BackingUp, Restoring and
' scheduledJobName.
Imports System.Collections.Specialized

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panelkey As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents destinationsContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ClearDestinationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents reportContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OpenReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GotoTopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GotoBottomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClearCurrentDestinationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' The flag is raised before any process is killed, so code that checks cancel_threads can
        ' see the cancel while its child process is going away.
        cancel_threads = True

        ' Kill throws if Proc was never started or has already exited. The empty Catch lets
        ' closing go on in those cases.
        Try
            Proc.Kill()
        Catch
        End Try

        ' This catches any "zot" process that Proc does not track. Each Kill has its own Try, so
        ' one failure does not skip the rest.
        For Each Proc2 As System.Diagnostics.Process In System.Diagnostics.Process.GetProcessesByName("zot")
            Try
                Proc2.Kill()
            Catch
            End Try
        Next


    End Sub

    Public Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The tree uses NodeSorter, which orders the nodes that MakeTree adds further down.
        TreeView1.TreeViewNodeSorter = New NodeSorter()

        ' Upgrade brings in the values saved by an earlier version. Clearing the flag stops this
        ' from running again on later starts.
        If My.Settings.UpgradeSettings = True Then
            My.Settings.Upgrade()
            My.Settings.Reload()
            My.Settings.UpgradeSettings = False
        End If

        ' Any robocopy.exe left next to the executable is deleted for good. A failed delete is
        ' ignored.
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\robocopy.exe") Then
            Try
                My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\robocopy.exe", FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            Catch
            End Try
        End If

        ' Without zot.exe the form closes. The Return stops the rest of setup from running on a
        ' form that is already closing.
        If Not My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\zot.exe") Then
            MsgBox("An important BFS component is missing, install application again to fix.", MsgBoxStyle.Exclamation, "Error...")
            Me.Close()
            Return
        End If

        ToolStripButton1.Enabled = True
        ToolStripButton5.Enabled = True
        ToolStripButton7.Enabled = True
        ToolStripButton10.Enabled = True
        ToolStripButton3.Enabled = True
        Button4.Enabled = True

        ' Cancel and the schedule manager start disabled, while every other action starts enabled.
        ToolStripButton2.Enabled = True 'restore
        ToolStripButton4.Enabled = True 'verify
        ToolStripButton6.Enabled = False ' cancel
        ToolStripButton11.Enabled = True ' cvp
        ToolStripButton9.Enabled = False 'open schedule manager

        destinationsContextMenuStrip.Enabled = True

        ' If the "destinations" setting is Nothing, StringColl.Count throws and the Catch runs. An
        ' empty collection gives files(-1), a zero-length array, so the combo box simply stays
        ' empty.
        Try
            Dim files(500) As String

            ComboBox1.Items.Clear()

            Dim StringColl As StringCollection

            StringColl = My.Settings.Item("destinations")

            ReDim files(StringColl.Count - 1)

            ' copies the string collection to the string array
            StringColl.CopyTo(files, 0)

            ' sort the string array
            Array.Sort(files)
            For i = 0 To files.Length - 1
                ComboBox1.Items.Add(files(i))
            Next

            ' Sorted keeps any destinations added later in order, and the array sort above has
            ' already ordered the loaded ones.
            ComboBox1.Sorted = True
        Catch
            ' The fallback replaces the setting with one entry, the user's Documents folder, and
            ' saves it. The next start then finds a valid collection.
            Dim StringColl As New StringCollection

            StringColl.Add(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
            ComboBox1.Items.Add(StringColl(0))

            My.Settings.destinations = StringColl

            My.Settings.Save()
        End Try

        ' These values reset the job state before the tree is built or any scheduled job runs.
        backupjobname = ""
        BackingUp = False
        Restoring = False

        MakeTree()

        scheduledJobName = ""
        ' Element 0 is the executable's own path, so args(1) is the first real argument. When
        ' there is none, the IndexOutOfRangeException is swallowed and scheduledJobName stays "".
        Dim args As String() = Environment.GetCommandLineArgs()

        Try
            scheduledJobName = args(1)
        Catch
        End Try

        ' A non-empty name means the program was started for a scheduled job, so the window is
        ' minimized and that job is run at once.
        If scheduledJobName <> "" Then
            Me.WindowState = FormWindowState.Minimized
            doscheduledjob(scheduledJobName)
        End If
    End Sub

End Class 'form1
