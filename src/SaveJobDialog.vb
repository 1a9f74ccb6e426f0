''' <summary>
''' Asks the name of a new backup job. Its own DialogResult, OK only from the OK button and Cancel
''' however else it is closed, is what ShowDialog returns to Form1, which keeps it as its own
''' DialogResult, the way options takes taskconfig's.
''' </summary>
Public Class SaveJobDialog
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim jobname As String = Trim(TextBox1.Text)
        ' Program-folder paths are joined with a backslash, so it cannot stand in a name either.
        If jobname = "" Or jobname.IndexOfAny(IO.Path.GetInvalidFileNameChars()) >= 0 Or jobname.Contains("\") Then
            MsgBox("Enter a backup job name that can be a file name.", MsgBoxStyle.Exclamation, "Invalid job name...")
            TextBox1.Focus()
            Exit Sub
        End If
        ' Jobs are kept in the program folder, where the schedule window lists them and a scheduled
        ' run opens them.
        backupjobname = My.Application.Info.DirectoryPath & "\" & jobname & ".buj"
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
