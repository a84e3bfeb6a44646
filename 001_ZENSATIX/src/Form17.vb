Partial Public Class Form17
    Inherits System.Windows.Forms.Form

    Private Sub Form17_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' Runs after this window closes, so the main window returns maximized.
        My.Forms.form1.WindowState = FormWindowState.Maximized
    End Sub

End Class
