Imports System.Collections.Concurrent
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each test on one thread, as My.Forms' default instances need, with the dialogs that it
''' reaches answered from a timer on that thread.
''' </summary>
Module Harness
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Handled As New HashSet(Of Form)
    Private ReadOnly Folders As New List(Of String)
    ''' <summary>
    ''' The captions of the dialogs that opened, in turn.
    ''' </summary>
    Public ReadOnly Dialogs As New List(Of String)

    Sub New()
        Dim worker As New Thread(Sub()
                                     For Each item As Action In Work.GetConsumingEnumerable()
                                         item()
                                     Next
                                 End Sub)
        worker.IsBackground = True
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
    End Sub

    ''' <summary>
    ''' The program's folder, where it keeps zot.exe, its jobs and its report.
    ''' </summary>
    Public ReadOnly Property ProgramFolder As String
        Get
            Return Path.GetDirectoryName(GetType(Global.BFS.Form1).Assembly.Location)
        End Get
    End Property

    Public ReadOnly Property Forms As Global.BFS.My.MyProject.MyForms
        Get
            Return Global.BFS.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Runs the body on the UI thread, then closes every form and drops the default instances.
    ''' </summary>
    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim
        Work.Add(Sub()
                     Dialogs.Clear()
                     Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
                     AddHandler timer.Tick, AddressOf AnswerDialog
                     timer.Start()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     End Try
                     For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                         form.Close()
                     Next
                     Forms.Form1 = Nothing
                     Forms.options = Nothing
                     Forms.restore_options = Nothing
                     timer.Dispose()
                     For Each folder As String In Folders
                         Directory.Delete(folder, True)
                     Next
                     For Each job As String In Directory.GetFiles(ProgramFolder, "test-*.buj")
                         File.Delete(job)
                     Next
                     Folders.Clear()
                     Answers.Clear()
                     Handled.Clear()
                     done.Set()
                 End Sub)
        done.Wait()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' Shows the main window as the program starts it.
    ''' </summary>
    Public Function Start() As Global.BFS.Form1
        Start = Forms.Form1
        Start.Show()
        Pump(0.5)
    End Function

    ''' <summary>
    ''' Closes the main window and shows a new one, as the program's next start does.
    ''' </summary>
    Public Function Restart(ByVal form As Global.BFS.Form1) As Global.BFS.Form1
        form.Close()
        Forms.Form1 = Nothing
        Return Start()
    End Function

    ''' <summary>
    ''' The main window with the source folder included and the target as the destination.
    ''' </summary>
    Public Function StartIncluding(ByVal source As String, ByVal target As String) As Global.BFS.Form1
        StartIncluding = Start()
        StartIncluding.ComboBox1.Text = target
        Mark(StartIncluding, Reveal(StartIncluding, source))
    End Function

    ''' <summary>
    ''' The answers are given in turn to the dialogs that open; a dialog past them is closed with Yes.
    ''' </summary>
    Public Sub Answer(ByVal ParamArray answersInTurn As Action(Of Form)())
        For Each item As Action(Of Form) In answersInTurn
            Answers.Enqueue(item)
        Next
    End Sub

    Private Sub AnswerDialog(ByVal sender As Object, ByVal e As EventArgs)
        ' A default instance shown again is a new dialog.
        Handled.RemoveWhere(Function(f) Not f.Visible)
        Dim dialog As Form = Application.OpenForms.Cast(Of Form)().ToList().LastOrDefault(Function(f) f.Modal And f.Visible And Not Handled.Contains(f))
        If dialog Is Nothing Then Exit Sub
        Handled.Add(dialog)
        Dialogs.Add(dialog.Text)
        Dim reply As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes
        If Answers.Count > 0 Then reply = Answers.Dequeue()
        ' Answered after this tick, so that a dialog that the answer opens gets its own tick.
        dialog.BeginInvoke(reply, dialog)
    End Sub

    ''' <summary>
    ''' An answer that presses the dialog's button with that text.
    ''' </summary>
    Public Function Click(ByVal buttonText As String) As Action(Of Form)
        Return Sub(dialog) Find(Of Button)(dialog).First(Function(b) b.Text = buttonText).PerformClick()
    End Function

    ''' <summary>
    ''' An answer that types the file's path into a file dialog and opens it.
    ''' </summary>
    Public Function ChooseFile(ByVal fileName As String) As Action(Of Form)
        Return Sub(dialog)
                   Find(Of ComboBox)(dialog).First(Function(c) c.GetType() Is GetType(ComboBox) And c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                   Click("Open")(dialog)
               End Sub
    End Function

    Public Function Find(Of T As Control)(ByVal parent As Control) As List(Of T)
        Find = parent.Controls.OfType(Of T)().ToList()
        For Each child As Control In parent.Controls
            Find.AddRange(Find(Of T)(child))
        Next
    End Function

    Public Sub Write(ByVal fileName As String, ByVal text As String)
        Directory.CreateDirectory(Path.GetDirectoryName(fileName))
        File.WriteAllText(fileName, text)
    End Sub

    ''' <summary>
    ''' An answer to the Save Job dialog.
    ''' </summary>
    Public Function SaveAs(ByVal jobname As String) As Action(Of Form)
        Return Sub(dialog)
                   DirectCast(dialog, Global.BFS.SaveJobDialog).TextBox1.Text = jobname
                   DirectCast(dialog, Global.BFS.SaveJobDialog).Button1.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Presses Backup and waits for the report's last line.
    ''' </summary>
    Public Sub Backup(ByVal form As Global.BFS.Form1)
        form.ToolStripButton2.PerformClick()
        Assert.True(WaitFor(Function() form.TextBox2.Text.Contains("Backup Finished") Or form.TextBox2.Text.Contains("Backup Aborted")))
    End Sub

    Public Sub Pump(ByVal seconds As Double)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do While Date.Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Pumps until the condition holds, for a minute at most.
    ''' </summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim until As Date = Date.Now.AddMinutes(1)
        Do Until condition()
            If Date.Now > until Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Calls one of the form's own event handlers or routines, as the event would.
    ''' </summary>
    Public Function Invoke(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(target, args)
    End Function

    ''' <summary>
    ''' A new empty folder under the system's temporary folder.
    ''' </summary>
    Public Function NewFolder() As String
        NewFolder = Path.Combine(Path.GetTempPath(), "bfs-test-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(NewFolder)
        Folders.Add(NewFolder)
    End Function

    ''' <summary>
    ''' The tree's node for a path, expanding the folders down to it as a user does.
    ''' </summary>
    Public Function Reveal(ByVal form As Global.BFS.Form1, ByVal fullPath As String) As TreeNode
        Dim nodes As TreeNodeCollection = form.TreeView1.Nodes(0).Nodes
        Reveal = form.TreeView1.Nodes(0)
        For Each part As String In fullPath.Trim("/"c).Split("/"c)
            Reveal.Expand()
            Reveal = Reveal.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = part)
        Next
    End Function

    ''' <summary>
    ''' A right click on the node, with the keys that choose its mark: none includes, Control
    ''' excludes, Shift clears.
    ''' </summary>
    Public Sub Mark(ByVal form As Global.BFS.Form1, ByVal node As TreeNode, Optional ByVal mode As BackupMode = BackupMode.Include)
        Global.BFS.Module1.BackupModeSelected = mode
        Invoke(form, "TreeView1_NodeMouseClick", form.TreeView1, New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, 0, 0))
    End Sub
End Module
