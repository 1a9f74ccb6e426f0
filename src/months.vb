''' <summary>
''' Both buttons close this window straight away, doing nothing else, so either click dismisses it
''' the same way.
''' </summary>
Public Class months
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
