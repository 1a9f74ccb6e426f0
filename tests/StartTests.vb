''' <summary>
''' Starts the main window and checks what it loads: drive roots in the tree and a destination saved
''' to settings beforehand. It also checks that startup fails with one "Error..." dialog when
''' zot.exe is absent from the program folder.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_lists_the_drives_and_the_saved_destinations()
        Run(Sub()
                ' The setting is saved before Start so the new window loads it.
                Global.BFS.My.MySettings.Default.destinations = New Specialized.StringCollection From {"/tmp"}
                Global.BFS.My.MySettings.Default.Save()
                Dim form As Global.BFS.Form1 = Start()
                Assert.True(form.Visible)
                Assert.Equal(My.Computer.FileSystem.Drives.Select(Function(d) d.Name), form.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                Assert.Contains("/tmp", form.ComboBox1.Items.Cast(Of String)())
                Assert.False(form.ToolStripButton6.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub Start_is_refused_without_zot()
        Dim zot As String = Path.Combine(ProgramFolder, "zot.exe")
        File.Move(zot, zot & ".away")
        Try
            Run(Sub()
                    Dim form As Global.BFS.Form1 = Start()
                    Assert.Equal({"Error..."}, Dialogs)
                    Assert.False(form.Visible)
                End Sub)
        Finally
            ' Restoring in Finally puts zot.exe back even when an assertion fails, so later tests
            ' can start.
            File.Move(zot & ".away", zot)
        End Try
    End Sub
End Class
