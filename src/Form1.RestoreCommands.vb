' Turns the nodes of a tree into command lines for zot.exe, and also holds a few toolbar and
' picture click handlers and a node comparer. build_robo walks every node depth first. For nodes
' with image index 4 or 6 it works out a source path and a destination folder, then appends a
' quoted command with switches to the shared sometext string. Nodes with index 5 or 7 append /XD
' or /XF clauses to that same string. An accepted command is stored in RoboArray at robocnt and
' sometext is cleared; both are module fields that this method only advances and clears, so they
' carry over between calls.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub build_robo(ByVal trNodeCollection As TreeNodeCollection, ByVal mynode As TreeNode)
        For Each n As TreeNode In trNodeCollection
            If Not n.Text.Contains("Loading...") Then
                Dim root As Boolean = False
                ' Doubled backslashes in FullPath are collapsed to one; Replace with count -1
                ' replaces every occurrence.
                Dim path As String = Replace(n.FullPath, "\\", "\", 1, -1, CompareMethod.Text)
                Dim parentnode As TreeNode
                ' With an alternative path, every command targets destination unchanged. Otherwise
                ' the destination is rebuilt from the node path by turning "_Drive (BFS)" into ":"
                ' and dropping the leading ComboBox1 text, e.g. path "B\C_Drive (BFS)\Docs" with
                ' ComboBox1 text "B" gives "C:\Docs".
                If alternativeRestorePath Then
                    destfolder = destination
                Else
                    If destination = ComboBox1.Text Then
                        destfolder = Replace(path, "_Drive (BFS)", ":")
                        destfolder = Replace(destfolder, destination & "\", "")
                    Else
                        destfolder = Replace(path, ComboBox1.Text & "\", "")
                        destfolder = Replace(destfolder, "_Drive (BFS)", ":")
                    End If
                End If
                ' Only an index-4 node whose parent is not also index 4 gets its own command, so a
                ' chain of nested index-4 folders yields one command, from the outermost.
                If n.ImageIndex = 4 Then
                    If Not n.Parent.ImageIndex = 4 Then
                        If n.Level = 1 Then
                            ' At level 1 the node's own text is removed from the destination and a
                            ' double backslash is appended.
                            destfolder = Replace(destfolder, n.Text, "") & "\\"
                        End If
                        sometext = sometext & vbCrLf & Chr(34) & My.Application.Info.DirectoryPath & "\zot.exe" & Chr(34) & " " & Chr(34) & path & Chr(34) & " " & Chr(34) & destfolder & Chr(34) & " *.* /E /XX /NJH /NJS /NDL /DST /NP /R:0 /W:0 /XJ"
                        ' The optional switches come after the base switches: /L when
                        ' ToolStripButton4 is checked, /XO when restore_only_older_files is set.
                        If ToolStripButton4.Checked Then sometext = sometext & " /L"
                        If restore_only_older_files Then sometext = sometext & " /XO"
                    End If
                End If
                ' An index-6 node under a non-index-4 parent gets a command naming its parent
                ' folder as the source and its own text as the single file argument.
                If n.ImageIndex = 6 Then
                    If Not n.Parent.ImageIndex = 4 Then
                        ' Only the file name at the end is cut, not the same text in a folder's name.
                        If n.Level = 2 Then
                            ' Example at level 2: path "B\C_Drive (BFS)\a.txt" loses "\a.txt" to
                            ' become "B\C_Drive (BFS)", while destfolder "C:\a.txt" becomes "C:\"
                            ' and then "C:\\".
                            path = path.Substring(0, path.Length - n.Text.Length - 1)
                            destfolder = Replace(destfolder, n.Text, "") & "\"
                        Else
                            path = path.Substring(0, path.Length - n.Text.Length - 1)
                            If destfolder.EndsWith("\" & n.Text) Then destfolder = destfolder.Substring(0, destfolder.Length - n.Text.Length - 1)
                        End If
                        sometext = sometext & vbCrLf & Chr(34) & My.Application.Info.DirectoryPath & "\zot.exe" & Chr(34) & " " & Chr(34) & path & Chr(34) & " " & Chr(34) & destfolder & Chr(34) & " " & Chr(34) & n.Text & Chr(34) & " " & "/XX /NJH /NJS /NDL /DST /NP /R:0 /W:0 /XJ"
                        If ToolStripButton4.Checked Then sometext = sometext & " /L"
                        If restore_only_older_files Then sometext = sometext & " /XO"
                    End If
                End If
                ' These clauses are appended onto whatever command is still pending in sometext.
                If n.ImageIndex = 5 Then sometext = sometext & "/XD " & Chr(34) & path & Chr(34)
                If n.ImageIndex = 7 Then sometext = sometext & "/XF " & Chr(34) & path & Chr(34)
                parentnode = n.Parent
                ' A pending command is kept directly for nodes with index 8, 4 or 6. For any other
                ' node it is kept only if an ancestor has index 4 or 8, and the loop climbs Parent
                ' until it finds one or runs out.
                If sometext <> Nothing Then
                    If n.ImageIndex = 8 Then
                        root = True
                    ElseIf n.ImageIndex = 4 Then
                        root = True
                    ElseIf n.ImageIndex = 6 Then
                        root = True
                    Else
                        Do
                            If parentnode Is Nothing Then Exit Do
                            If parentnode.ImageIndex = 4 Or parentnode.ImageIndex = 8 Then
                                root = True
                                Exit Do
                            End If
                            parentnode = parentnode.Parent
                        Loop
                    End If
                End If
                ' Kept text fills the next RoboArray slot, and writing past index 9999 throws.
                ' Text that is not kept is dropped, so it never reaches RoboArray.
                If sometext <> Nothing Then
                    If root Then
                        RoboArray(robocnt) = sometext
                        robocnt = robocnt + 1
                        sometext = Nothing
                    Else
                        sometext = Nothing
                    End If
                End If
            End If
            ' Children are visited after the node itself is handled, and this happens even for
            ' "Loading..." nodes skipped above.
            If n.Nodes.Count > 0 Then 'drill down into subnote
                build_robo(n.Nodes, mynode)
            End If
        Next n
    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        ' Show opens the options form without blocking this one.
        options.Show()
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        ' Opens a fixed web address with the system's default handler.
        Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_s-xclick&hosted_button_id=YOUR_BUTTON_ID&item_name=BackupFolderSync")
    End Sub

    Public Class NodeSorter
        Implements IComparer
        ''' <summary>
        ''' CShort(True) is -1 and CShort(False) is 0, so a checked node against an unchecked one
        ''' gives -1 and checked nodes sort first. Ties fall to String.Compare, which is
        ''' culture-sensitive and case-sensitive, and arguments that are not TreeNodes make CType
        ''' throw.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim tx As TreeNode = CType(x, TreeNode)
            Dim ty As TreeNode = CType(y, TreeNode)

            ' Sort the nodes by checkd and then text.
            Compare = CShort(tx.Checked) - CShort(ty.Checked)
            If Compare = 0 Then Compare = String.Compare(tx.Text, ty.Text)
        End Function ' Compare
    End Class 'NodeSorter
End Class
