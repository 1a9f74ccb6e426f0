' Builds and drives the folder tree in which the user marks drives, folders and files for a backup
' job, and loads saved jobs into it. MakeTree adds one node per drive and fills its first level
' through AddAllFolders. Each ordinary folder gets a "Loading..." placeholder child, which
' BeforeExpand strips before it fills the next level; AfterSelect fills a node the same way and
' shows its details. MouseDown sets the form's BackupModeSelected field, and NodeMouseClick then
' writes that mode into the clicked node's image indexes, which act as the node's mark. Opening a
' job, by hand or through doscheduledjob, reloads the tree from the job file and reads the file's
' XML comments as backup destinations.
Imports System.IO
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' AddAllFolders has a parameter with the same name, which hides this field inside that method.
    ''' </summary>
    Public mysender As String

    Private Sub doscheduledjob(ByVal jobname As String)
        'Perform action of opening job as a scheduled job and start it without user intervention
        If LCase(jobname).Contains(".buj") = False Then
            MsgBox( _
                  "Scheduled Backup Job name is incorrect. Missing job name file extension (.buj)" & vbNewLine & vbNewLine & _
                  "(Ensure the Windows Scheduler Task has a 'Run' command that contains the full BFS backup job name enclosed in double quotes)" & vbNewLine & vbNewLine & _
                  """C:\Program Files\BFS\Backup Folder Sync.exe""  ""My_Backup.buj""   for example" _
                  , MsgBoxStyle.Exclamation, "BFS - Scheduled Backup Error...")
            Me.Close()
            Exit Sub
        End If

        ' The job file is looked up in the program's own folder, so jobname is joined to that
        ' folder as a relative name.
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & jobname) Then
            ' This must be set before the handler below runs, because ToolStripButton1_Click loads
            ' the application folder plus backupjobname when scheduledJobName is non-empty.
            backupjobname = jobname
            ' Calling the toolbar handlers directly, in this order, loads the job into the tree
            ' first and only then runs the ToolStripButton2 handler.
            ToolStripButton1_Click(Nothing, Nothing)
            ToolStripButton2_Click(Nothing, Nothing)
        Else
            MsgBox("Unable to open BFS Scheduled Backup Job " & jobname, MsgBoxStyle.Exclamation, "BFS - Scheduled Backup Error...")
            Me.Close()
        End If

    End Sub


    Private Sub MakeTree()
        TreeView1.ImageList = ImageList1
        ' Every drive the system reports is listed, including ones that may not be ready; an
        ' unreadable drive simply gets no children, because AddAllFolders swallows the error.
        Dim drives As System.Collections.ObjectModel.ReadOnlyCollection(Of System.IO.DriveInfo) = My.Computer.FileSystem.Drives()
        Dim drivepath As String = String.Empty
        Dim nRoot As TreeNode
        For i As Integer = 0 To drives.Count - 1
            drivepath = drives(i).Name
            ' The drive name serves as both the node key and its text, with image 3, the
            ' drive-root mark. No Tag is set here, so AddAllFolders and AfterSelect get no path
            ' for these root nodes.
            nRoot = TreeView1.Nodes.Add(drivepath, drivepath, 3, 3)
            AddAllFolders(nRoot, drivepath, "maketree")
        Next
    End Sub

    ''' <summary>
    ''' MouseDown fires before NodeMouseClick, so the mode set here decides what the click does. The
    ''' modifier tests are exact matches, so Ctrl+Shift+right-click falls through to Include.
    ''' </summary>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        ' This reads the shared Control.MouseButtons state rather than e.Button. A middle click
        ' sets no mode, so the previous mode stays in force.
        If MouseButtons = Windows.Forms.MouseButtons.Right Then
            If Control.ModifierKeys = Keys.Control Then
                BackupModeSelected = BackupMode.Exclude
            ElseIf Control.ModifierKeys = Keys.Shift Then
                BackupModeSelected = BackupMode.Normal
            Else
                BackupModeSelected = BackupMode.Include
            End If
        End If

        ' A left click sets Ignore, which matches no branch below, so selecting a node never
        ' changes its mark.
        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            BackupModeSelected = BackupMode.Ignore
        End If

    End Sub

    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick

        ' During a restore, a click on the node whose text equals the destination is ignored, so
        ' that node can't be marked.
        If Restoring = True Then
            If e.Node.Text = destination Then Exit Sub
        End If
        ' SelectedImageIndex holds each node's mark. 0/1 is a plain folder, 2 a file, 3 a drive
        ' root, 10 a reparse point. 4, 6 and 8 are the Include marks for folder, file and root;
        ' 5, 7 and 9 are the Exclude marks.
        If e.Node.SelectedImageIndex = 10 Then Exit Sub 'Do nothing handles nodes that have been disabled when a symlink is clicked

        ' Include toggles. A node already carrying any mark from 4 to 9 goes back to its plain
        ' image, and a plain node gets the Include mark.
        If BackupModeSelected = BackupMode.Include Then
            ' A node whose index is outside 0 to 10, such as a "Loading..." placeholder, matches
            ' none of the groups in this method and is left unchanged.
            If e.Node.SelectedImageIndex = 4 Or e.Node.SelectedImageIndex = 6 Or e.Node.SelectedImageIndex = 5 Or e.Node.SelectedImageIndex = 7 Or e.Node.SelectedImageIndex = 8 Or e.Node.SelectedImageIndex = 9 Then
                ' Example: a drive marked Include (8) or Exclude (9) is reset to the plain root
                ' image 3 on an Include click.
                If e.Node.SelectedImageIndex = 8 Or e.Node.SelectedImageIndex = 9 Or e.Node.SelectedImageIndex = 3 Then
                    e.Node.SelectedImageIndex = 3
                    e.Node.ImageIndex = 3
                    Exit Sub
                End If
                If (e.Node.SelectedImageIndex = 4 Or e.Node.SelectedImageIndex = 5 Or e.Node.SelectedImageIndex = 0 Or e.Node.SelectedImageIndex = 1) Then
                    ' Clearing restores the 0/1 pair a folder gets when AddAllFolders creates it,
                    ' so a toggled-off folder looks as it did when it was added.
                    e.Node.SelectedImageIndex = 1
                    e.Node.ImageIndex = 0
                End If
                If (e.Node.SelectedImageIndex = 6 Or e.Node.SelectedImageIndex = 7 Or e.Node.SelectedImageIndex = 2) Then
                    e.Node.SelectedImageIndex = 2
                    e.Node.ImageIndex = 2
                End If
                Exit Sub
            Else
                ' Unmarked branch. A plain folder (0/1) becomes 4, a file (2) becomes 6 and a root
                ' (3) becomes 8; a second Include click then takes the branch above and clears the
                ' mark.
                If (e.Node.SelectedImageIndex = 4 Or e.Node.SelectedImageIndex = 5 Or e.Node.SelectedImageIndex = 0 Or e.Node.SelectedImageIndex = 1) Then
                    e.Node.SelectedImageIndex = 4
                    e.Node.ImageIndex = 4
                End If
                ' 4 is not in the file group, so a folder just set to 4 above is not changed again
                ' here.
                If (e.Node.SelectedImageIndex = 6 Or e.Node.SelectedImageIndex = 7 Or e.Node.SelectedImageIndex = 2) Then
                    e.Node.SelectedImageIndex = 6
                    e.Node.ImageIndex = 6
                End If

                If e.Node.SelectedImageIndex = 8 Or e.Node.SelectedImageIndex = 9 Or e.Node.SelectedImageIndex = 3 Then
                    e.Node.SelectedImageIndex = 8
                    e.Node.ImageIndex = 8
                    Exit Sub
                End If
            End If
        End If

        ' Exclude only sets its mark and never toggles. The folder, file and root groups never
        ' overlap after assignment, so the checks can run in sequence.
        If BackupModeSelected = BackupMode.Exclude Then
            If (e.Node.SelectedImageIndex = 4 Or e.Node.SelectedImageIndex = 5 Or e.Node.SelectedImageIndex = 0 Or e.Node.SelectedImageIndex = 1) Then
                e.Node.SelectedImageIndex = 5
                e.Node.ImageIndex = 5
            End If
            ' Example: an Include-marked file (6) becomes 7, and an Exclude click on a 7 keeps it
            ' at 7.
            If (e.Node.SelectedImageIndex = 6 Or e.Node.SelectedImageIndex = 7 Or e.Node.SelectedImageIndex = 2) Then
                e.Node.SelectedImageIndex = 7
                e.Node.ImageIndex = 7
            End If

            If e.Node.SelectedImageIndex = 8 Or e.Node.SelectedImageIndex = 9 Or e.Node.SelectedImageIndex = 3 Then
                e.Node.SelectedImageIndex = 9
                e.Node.ImageIndex = 9
                Exit Sub
            End If
        End If

        ' Normal clears any mark back to the plain image.
        If BackupModeSelected = BackupMode.Normal Then
            ' Example: a drive marked 8 or 9 goes back to 3, a folder marked 4 or 5 goes back to
            ' 1/0, and a file marked 6 or 7 goes back to 2.
            If e.Node.SelectedImageIndex = 8 Or e.Node.SelectedImageIndex = 9 Or e.Node.SelectedImageIndex = 3 Then
                e.Node.SelectedImageIndex = 3
                e.Node.ImageIndex = 3
            Else
                If (e.Node.SelectedImageIndex = 4 Or e.Node.SelectedImageIndex = 5 Or e.Node.SelectedImageIndex = 0 Or e.Node.SelectedImageIndex = 1) Then
                    e.Node.SelectedImageIndex = 1
                    e.Node.ImageIndex = 0
                End If
                If (e.Node.SelectedImageIndex = 6 Or e.Node.SelectedImageIndex = 7 Or e.Node.SelectedImageIndex = 2) Then
                    e.Node.SelectedImageIndex = 2
                    e.Node.ImageIndex = 2
                End If
            End If
        End If
    End Sub

    Private Sub Treeview1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand

        ' This walks the whole tree and removes a placeholder whose parent's full path matches the
        ' node being expanded.
        removeLoading(TreeView1.Nodes, e.Node.FullPath)

        ' Only placeholders at the start of the child list are removed; the loop stops at the
        ' first real child.
        While (e.Node.Nodes.Count > 0)
            If e.Node.Nodes(0).FullPath.Contains("Loading...") Then
                e.Node.Nodes(0).Remove()
            Else
                Exit While
            End If
        End While

        ' The node's Tag holds its folder path. Drive roots from MakeTree carry no Tag, so for
        ' them AddAllFolders returns at once and keeps the children MakeTree added.
        AddAllFolders(e.Node, e.Node.Tag, "Treeview1_BeforeExpand")
    End Sub

    Private Sub removeLoading(ByVal trNodeCollection As TreeNodeCollection, ByVal mynode As String)
        ' Depth-first search. Once a placeholder is found in a collection, the rest of that level
        ' is not walked.
        For Each node As TreeNode In trNodeCollection
            If node.FullPath.Contains("Loading...") Then
                If node.Parent.FullPath = mynode Then
                    node.Remove()
                End If
                ' Leaving the loop right after Remove means the enumeration never continues over a
                ' collection that has just changed.
                Exit For
            Else
                If node.Nodes.Count > 0 Then
                    removeLoading(node.Nodes, mynode)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds one level of folders and files under TNode without recursing. Reparse-point folders get
    ''' image 10 and no placeholder, so they can't be expanded.
    ''' </summary>
    Private Sub CheckRootFolders(ByVal TNode As TreeNode, ByVal FolderPath As String)
        If FolderPath = Nothing Then Exit Sub
        'This function will when the root nodes to the treeview and will search for files and folders in only the root of 
        'any selected drive or directory. It does not recurse if there are sub-sub folders, it just shows them as unexpanded
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim Ndir As TreeNode
            Dim NFile As TreeNode
            ' An unreadable folder (for example, access denied) throws here or at GetFiles. The
            ' empty Catch leaves whatever was added so far, and the cursor is still reset
            ' afterwards.
            Dim DirList As String() = IO.Directory.GetDirectories(FolderPath)
            For Each dir As String In DirList
                ' A child whose Tag already equals the path is skipped, so calling this again on
                ' the same node adds no duplicates.
                For Each existingDirNode As TreeNode In TNode.Nodes
                    If existingDirNode.Tag = dir Then GoTo dontadd
                Next
                Dim di As New IO.DirectoryInfo(dir)
                If (di.Attributes And FileAttributes.ReparsePoint) <> 0 Then
                    Ndir = TNode.Nodes.Add(IO.Path.GetFileName(dir), IO.Path.GetFileName(dir), 10, 10)
                    Ndir.Tag = dir
                    Ndir.Checked = True
                Else
                    Ndir = TNode.Nodes.Add(IO.Path.GetFileName(dir), IO.Path.GetFileName(dir), 0, 1)
                    Ndir.Tag = dir
                    ' The placeholder gives the folder an expand glyph without reading its
                    ' contents yet; BeforeExpand later swaps it for the real children.
                    Ndir.Nodes.Add("Loading...")
                    Ndir.Checked = True
                End If
dontadd:
            Next
            Dim FileList As String() = IO.Directory.GetFiles(FolderPath)
            For Each filee As String In FileList
                For Each existingFileNode As TreeNode In TNode.Nodes
                    If existingFileNode.Tag = filee Then GoTo dontadd2
                Next
                NFile = TNode.Nodes.Add(IO.Path.GetFileName(filee), IO.Path.GetFileName(filee), 2, 2)
                NFile.Tag = filee
                NFile.Checked = False
dontadd2:
            Next
        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds one level only, like CheckRootFolders, skipping children already present by matching
    ''' Tag. This lets MakeTree, BeforeExpand and AfterSelect all call it on the same node.
    ''' </summary>
    Private Sub AddAllFolders(ByVal TNode As TreeNode, ByVal FolderPath As String, ByVal mysender As String)
        If FolderPath = Nothing Then Exit Sub
        'This function will add the root nodes to the treeview and will search for files and folders in all 
        'subfolders and files and add them to the selected root folder and so on recursively
        'mysender is used to run through this routine twice when the root nodes are selected and clicked
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim Ndir As TreeNode
            Dim NFile As TreeNode
            Dim DirList As String() = IO.Directory.GetDirectories(FolderPath)
            For Each dir As String In DirList
                For Each existingDirNode As TreeNode In TNode.Nodes
                    ' An existing folder node that now turns out to be a reparse point is switched
                    ' to the disabled image 10. Its children are dropped and it is collapsed, so
                    ' NodeMouseClick then ignores it.
                    If existingDirNode.Tag = dir Then
                        Dim di As New IO.DirectoryInfo(dir)
                        If (di.Attributes And FileAttributes.ReparsePoint) <> 0 Then
                            existingDirNode.SelectedImageIndex = 10
                            existingDirNode.ImageIndex = 10
                            existingDirNode.Checked = True
                            existingDirNode.Nodes.Clear()
                            existingDirNode.Collapse(False)
                        End If
                        GoTo dontadd
                    End If
                Next
                Dim di2 As New IO.DirectoryInfo(dir)
                If (di2.Attributes And FileAttributes.ReparsePoint) <> 0 Then
                    Ndir = TNode.Nodes.Add(IO.Path.GetFileName(dir), IO.Path.GetFileName(dir), 10, 10)
                    Ndir.Tag = dir
                    Ndir.Checked = True
                Else
                    Ndir = TNode.Nodes.Add(IO.Path.GetFileName(dir), IO.Path.GetFileName(dir), 0, 1)
                    Ndir.Tag = dir
                    Ndir.Nodes.Add("Loading...")
                    Ndir.Checked = True
                End If
dontadd:
            Next
            ' Files always get image 2 and are added unchecked, whereas folders are added checked.
            Dim FileList As String() = IO.Directory.GetFiles(FolderPath)
            For Each filee As String In FileList
                For Each existingFileNode As TreeNode In TNode.Nodes
                    If existingFileNode.Tag = filee Then GoTo dontadd2
                Next
                NFile = TNode.Nodes.Add(IO.Path.GetFileName(filee), IO.Path.GetFileName(filee), 2, 2)
                NFile.Tag = filee
                NFile.Checked = False
dontadd2:
            Next
        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub Treeview1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Exactly one child usually means only the "Loading..." placeholder, so selecting an
        ' unexpanded folder fills it in. The placeholder stays in place until BeforeExpand removes
        ' it.
        If TreeView1.SelectedNode.Nodes.Count = 1 Then AddAllFolders(TreeView1.SelectedNode, TreeView1.SelectedNode.Tag, "Treeview1_AfterSelect")

        Dim symstring As String = ""
        Dim mydescription As String = ""
        Dim sizekb As Integer = 0
        Dim sizestring As String = ""
        Dim mypath As String = CStr(TreeView1.SelectedNode.Tag)
        ' Uses the late-bound Scripting.FileSystemObject. GetFile throws for a folder or a missing
        ' path, and the Catch treats both cases as "Folder".
        Dim obj As Object = CreateObject("Scripting.FileSystemObject")
        Dim fileObject As Object
        Try
            fileObject = obj.GetFile(mypath)
        Catch
            mydescription = "Folder"
            GoTo isfolder
        End Try
        ' Example: 1,572,864 bytes is 1536 KB, which is 1024 or more, so the label shows 1536/1024
        ' formatted as "1.5 Mb". A 300-byte file rounds to 0 KB and is raised to 1 KB.
        sizekb = CInt(Math.Round(fileObject.Size / 1024, 0))

        If sizekb = 0 Then sizekb = 1
        If sizekb < 1024 Then
            sizestring = Format(sizekb, "##") & " KB"
        Else
            sizestring = Format(sizekb / 1024, "##.0") & " Mb"
        End If

        mydescription = "File"
isfolder:
        ' An empty Tag, as on drive roots, leaves Label2 showing its previous text.
        If mypath <> "" Then
            If mydescription = "Folder" Then
                Dim fDir As New IO.DirectoryInfo(mypath)
                If (fDir.Attributes And FileAttributes.ReparsePoint) <> 0 Then symstring = "[Symbolic Link] "
            End If
            If mypath <> Nothing Then
                ' GetLastWriteTime also accepts a folder path, so the same call serves both kinds
                ' of node.
                Dim creatdate As Date = File.GetLastWriteTime(mypath)
                Dim sDate As String = creatdate.ToString
                If mydescription = "File" Then
                    ' Any doubled backslash in the path is collapsed to one before the path is
                    ' shown.
                    Label2.Text = "File: " & Replace(mypath, "\\", "\", 1, -1, CompareMethod.Text) & "   Size: " & sizestring & "   Modified: " & sDate
                Else
                    Label2.Text = symstring & "Folder: " & Replace(mypath, "\\", "\", 1, -1, CompareMethod.Text) & "   Modified: " & sDate
                End If
            Else
                Label2.Text = ""
            End If
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim dlg As New FolderBrowserDialog
        dlg.ShowNewFolderButton = True
        dlg.Description = "Select a location for backup files to be copied too." & vbCrLf & _
                            "(Right click 'My Network Places' to map a network drive)"
        dlg.SelectedPath = ComboBox1.Text
        ' The dialog result is not checked, so Cancel leaves SelectedPath at the preset combo
        ' text, and that text then goes through the same steps below.
        dlg.ShowDialog()
        If dlg.SelectedPath = "" Then Exit Sub

        ' The loop variable is the form's destination field, so after the loop the field holds the
        ' last entry compared. The comparison ignores case.
        For Each destination In My.Settings.destinations
            If LCase(destination.ToString) = LCase(dlg.SelectedPath) Then
                ComboBox1.Text = dlg.SelectedPath
                Exit Sub
            End If
        Next
        ComboBox1.Items.Add(dlg.SelectedPath)
        ComboBox1.Text = dlg.SelectedPath
        Dim stringCollection As New System.Collections.Specialized.StringCollection()

        For Each item As Object In ComboBox1.Items
            stringCollection.Add(item.ToString)
        Next
        ' The saved list is rebuilt from every combo item, which replaces the setting wholesale.
        My.Settings.destinations = stringCollection
        My.Settings.Save()

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' In scheduled mode the dialog is skipped and dlg stays Nothing, so every later use of dlg
        ' sits behind a scheduledJobName check.
        If Not scheduledJobName = "" Then GoTo doit
        Dim dlg As New OpenFileDialog
        dlg.InitialDirectory = My.Application.Info.DirectoryPath
        dlg.Filter = "Backup Jobs (*.buj)|*.buj"
        dlg.FilterIndex = 1
        dlg.Title = "Select existing backup job..."
        dlg.FileName = ""
        dlg.Multiselect = False
        dlg.ShowDialog()

        If dlg.FileName = "" Then Exit Sub
doit:
        Restoring = False
        ' The flag is cleared before loading, so only a value set while the tree loads can skip
        ' validate_backup_nodes below.
        validate_backup_error = False

        TreeView1.Nodes.Clear()

        If Not scheduledJobName = "" Then
            TreeViewDataAccess.LoadTreeViewData(TreeView1, My.Application.Info.DirectoryPath & "\" & backupjobname)
            GoTo continue1
        End If
        TreeViewDataAccess.LoadTreeViewData(TreeView1, dlg.FileName)

        backupjobname = dlg.FileName
continue1:

        Me.Text = "Backup Folder Sync - " & Path.GetFileNameWithoutExtension(backupjobname)

        If validate_backup_error = False Then validate_backup_nodes()
        ToolStripButton9.Enabled = False
        ToolStripButton2.Enabled = True


        ' Set up a xml document
        Try
            Dim xmlDoc As New XmlDocument
            ' With no resolver, loading the job file fetches no external DTDs or entities.
            xmlDoc.XmlResolver = Nothing
            If Not scheduledJobName = "" Then
                xmlDoc.Load(My.Application.Info.DirectoryPath & "\" & backupjobname)
            Else
                xmlDoc.Load(dlg.FileName)
            End If


            ' Set up a reader
            Dim xmlReader As New XmlNodeReader(xmlDoc)


            ' Loop around reading each node till we reach the end
            While xmlReader.Read
                ' Each XML comment in the job file is read as a destination path. It is added to
                ' the combo and to the saved settings if it is not already listed
                ' (case-insensitive), and the last comment read ends up as the combo text.
                If xmlReader.NodeType = XmlNodeType.Comment Then
                    For Each destination In ComboBox1.Items
                        If LCase(destination.ToString) = LCase(xmlReader.Value) Then GoTo cont
                    Next
                    ComboBox1.Items.Add(xmlReader.Value)
                    Dim stringCollection As New System.Collections.Specialized.StringCollection()

                    For Each item As Object In ComboBox1.Items
                        stringCollection.Add(item.ToString)
                    Next
                    My.Settings.destinations = stringCollection
                    My.Settings.Save()
cont:
                    ComboBox1.Text = xmlReader.Value
                    ' Set after the loop, which uses destination as its variable.
                    If Not scheduledJobName = "" Then destination = xmlReader.Value
                End If
            End While

            ' Clean up our xmlReader
            xmlReader.Close()

        Catch
        End Try
    End Sub

End Class
