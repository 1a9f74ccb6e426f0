''' <summary>
''' Restore choices, read by build_robo: whether newer files at the target are kept, and whether
''' the items go back to their original places or into another folder. Its own DialogResult, OK
''' only from the OK button and Cancel however else it is closed, is what ShowDialog returns to
''' Form1, which keeps it as its own DialogResult, the way options takes taskconfig's.
''' </summary>
Public Class restore_options
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If RadioButton2.Checked Then
            If TextBox1.Text = "" Or Not My.Computer.FileSystem.DirectoryExists(TextBox1.Text) Then
                MsgBox("Select an existing folder to restore to.", MsgBoxStyle.Exclamation, "Error...")
                Exit Sub
            End If
            ' build_robo copies every selected item into destination.
            destination = TextBox1.Text
        End If
        alternativeRestorePath = RadioButton2.Checked
        restore_only_older_files = CheckBox1.Checked
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim dlg As New FolderBrowserDialog
        dlg.Description = "Select the folder to restore to."
        dlg.SelectedPath = TextBox1.Text
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = dlg.SelectedPath
            RadioButton2.Checked = True
        End If
    End Sub
End Class
