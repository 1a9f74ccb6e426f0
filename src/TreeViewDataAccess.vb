Imports System.Xml

''' <summary>
''' Writes and reads backup jobs (.buj): the tree as XML, with the backup destination as an XML
''' comment. Saving also appends the backup commands for the included items to RoboArray, the
''' mirror image of build_robo's restore commands.
''' </summary>
Public Class TreeViewDataAccess

    Public Shared Sub SaveTreeViewData(ByVal treeView As TreeView, ByVal fileName As String)
        Dim form As Form1 = treeView.FindForm()
        Dim settings As New XmlWriterSettings
        settings.Indent = True
        Using writer As XmlWriter = XmlWriter.Create(fileName, settings)
            writer.WriteStartElement("TreeView")
            writer.WriteComment(form.ComboBox1.Text)
            SaveNodes(treeView.Nodes, writer, form.ToolStripButton4.Checked)
            writer.WriteEndElement()
        End Using
    End Sub

    Private Shared Sub SaveNodes(ByVal nodes As TreeNodeCollection, ByVal writer As XmlWriter, ByVal simulate As Boolean)
        For Each n As TreeNode In nodes
            writer.WriteStartElement("Node")
            writer.WriteAttributeString("Text", n.Text)
            writer.WriteAttributeString("Name", n.Name)
            If n.Tag IsNot Nothing Then writer.WriteAttributeString("Tag", n.Tag)
            writer.WriteAttributeString("ImageIndex", n.ImageIndex)
            writer.WriteAttributeString("SelectedImageIndex", n.SelectedImageIndex)
            writer.WriteAttributeString("Checked", n.Checked)
            writer.WriteAttributeString("Expanded", n.IsExpanded)

            ' An included drive (8), folder (4) or file (6) gets its own command unless an included
            ' item above it already copies it. The exclusions beneath it follow at once, so that
            ' ToolStripButton2_Click attaches them to this command.
            If (n.ImageIndex = 4 Or n.ImageIndex = 6 Or n.ImageIndex = 8) And Not IncludedAbove(n) Then
                ' A file is copied by itself from its folder; a folder or drive with all beneath it,
                ' purging from the backup what the source no longer has.
                Dim folder As TreeNode = n
                Dim filter As String = "*.* /MIR"
                If n.ImageIndex = 6 Then
                    folder = n.Parent
                    filter = Chr(34) & n.Text & Chr(34)
                End If
                Dim path As String = Replace(folder.FullPath, "\\", "\", 1, -1, CompareMethod.Text)
                ' A closing quote straight after a backslash would be read as a quote, so a drive
                ' root such as C:\ is written C:\\.
                If path.EndsWith("\") Then path = path & "\"
                Dim target As String = BackupFolder(folder)
                Dim command As String = vbCrLf & Chr(34) & My.Application.Info.DirectoryPath & "\zot.exe" & Chr(34) & " " & Chr(34) & path & Chr(34) & " " & Chr(34) & target & Chr(34) & " " & filter & " /NJH /NJS /NDL /DST /NP /R:0 /W:0 /XJ"
                If simulate Then command = command & " /L"
                ' Copying a drive's root gives the folder the root's hidden and system attributes,
                ' which FixHidden takes off after the backup.
                If n.ImageIndex = 8 Then
                    hiddenArray(hiddenArrayCnt) = target
                    hiddenArrayCnt = hiddenArrayCnt + 1
                End If
                RoboArray(robocnt) = command
                robocnt = robocnt + 1
                AddExclusions(n.Nodes)
            End If

            SaveNodes(n.Nodes, writer, simulate)
            writer.WriteEndElement()
        Next
    End Sub

    ''' <summary>
    ''' Adds "/XD path" or "/XF path" for each excluded folder (5) or file (7) beneath an included
    ''' item, down to the next excluded folder.
    ''' </summary>
    Private Shared Sub AddExclusions(ByVal nodes As TreeNodeCollection)
        For Each n As TreeNode In nodes
            Dim path As String = Replace(n.FullPath, "\\", "\", 1, -1, CompareMethod.Text)
            If n.ImageIndex = 5 Then
                RoboArray(robocnt) = "/XD " & Chr(34) & path & Chr(34)
                robocnt = robocnt + 1
            Else
                If n.ImageIndex = 7 Then
                    RoboArray(robocnt) = "/XF " & Chr(34) & path & Chr(34)
                    robocnt = robocnt + 1
                End If
                AddExclusions(n.Nodes)
            End If
        Next
    End Sub

    ''' <summary>
    ''' True when the nearest marked folder or drive above the node is included (4 or 8) rather
    ''' than excluded (5 or 9).
    ''' </summary>
    Private Shared Function IncludedAbove(ByVal n As TreeNode) As Boolean
        Dim parentnode As TreeNode = n.Parent
        Do Until parentnode Is Nothing
            If parentnode.ImageIndex = 4 Or parentnode.ImageIndex = 8 Then Return True
            If parentnode.ImageIndex = 5 Or parentnode.ImageIndex = 9 Then Return False
            parentnode = parentnode.Parent
        Loop
        Return False
    End Function

    ''' <summary>
    ''' Where a folder of the tree is kept in the backup: C:\Data\x goes to
    ''' destination\C_Drive (BFS)\Data\x, which build_robo turns back into C:\Data\x.
    ''' </summary>
    Private Shared Function BackupFolder(ByVal n As TreeNode) As String
        Dim root As TreeNode = n
        Do Until root.Parent Is Nothing
            root = root.Parent
        Loop
        Dim rest As String = Replace(n.FullPath, "\\", "\", 1, -1, CompareMethod.Text).Substring(root.Text.Length).Trim("\"c)
        BackupFolder = destination & "\" & root.Text.Substring(0, 1) & "_Drive (BFS)"
        If rest <> "" Then BackupFolder = BackupFolder & "\" & rest
    End Function

    Public Shared Sub LoadTreeViewData(ByVal treeView As TreeView, ByVal fileName As String)
        Try
            Dim xmlDoc As New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(fileName)
            ' The job's destination is in place before validation, which may save the job again.
            Dim form As Form1 = treeView.FindForm()
            For Each comment As XmlNode In xmlDoc.SelectNodes("//comment()")
                form.ComboBox1.Text = comment.Value
            Next
            LoadNodes(treeView.Nodes, xmlDoc.DocumentElement)
        Catch ex As Exception
            treeView.Nodes.Clear()
            validate_backup_error = True
            MsgBox("Unable to open the backup job " & fileName & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Error...")
        End Try
    End Sub

    Private Shared Sub LoadNodes(ByVal nodes As TreeNodeCollection, ByVal element As XmlElement)
        For Each child As XmlElement In element.SelectNodes("Node")
            Dim n As TreeNode = nodes.Add(child.GetAttribute("Name"), child.GetAttribute("Text"), CInt(child.GetAttribute("ImageIndex")), CInt(child.GetAttribute("SelectedImageIndex")))
            If child.HasAttribute("Tag") Then n.Tag = child.GetAttribute("Tag")
            n.Checked = CBool(child.GetAttribute("Checked"))
            LoadNodes(n.Nodes, child)
            ' Expanding after the children are in lets Treeview1_BeforeExpand add only what is
            ' new on the disk.
            If CBool(child.GetAttribute("Expanded")) Then n.Expand()
        Next
    End Sub

End Class
