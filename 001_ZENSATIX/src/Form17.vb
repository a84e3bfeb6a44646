Partial Public Class Form17
    Inherits System.Windows.Forms.Form

    Private Sub Form17_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs after this window closes, so the main window returns maximized.
        My.Forms.form1.WindowState = FormWindowState.Maximized
    End Sub

    ''' <summary>
    ''' Picking a name makes it the current client: it is written, shifted up by 7 as every line of
    ''' Client.his is, over the first line, and the screen is reloaded with its settings. While
    ''' Label10_Click reloads (customname is then empty) a change of the list is passed over;
    ''' Delete and the batch start call this directly.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        On Error GoTo 999
        Dim p As String
        If ComboBox1.Text = customname Or (sender IsNot Nothing And customname = "") Then Exit Sub
        p = ComboBox1.Text
        For I = 1 To Len(p) : Mid(p, I, 1) = Chr(Asc(Mid(p, I, 1)) + 7) : Next I
        FileOpen(1, launchdir & "\Client.his", OpenMode.Input)
        FileOpen(2, launchdir & "\temporar", OpenMode.Output)
        PrintLine(2, p)
        p = LineInput(1)
        Do While Not EOF(1)
            PrintLine(2, LineInput(1))
        Loop
        FileClose(1, 2)
        FileCopy(launchdir & "\temporar", launchdir & "\Client.his")
        Kill(launchdir & "\temporar")
        Label10_Click(Nothing, Nothing)
        Exit Sub
999:
        FileClose(1, 2)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' OK: close this screen and return to the main menu.
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK on the password panel. Line 1 of client.exe holds the password with every character
    ''' shifted up by 7, so the entry is shifted the same way and compared in that form.
    ''' "Enter your password:" (locked screen) and "Enter old password..." check the entry; a
    ''' right old password then asks for the new one. "Enter new password..." stores the entry
    ''' once TextBox6 repeats it; "no" turns the password off (fewer than 4 characters).
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim entry, stored As String
        entry = TextBox5.Text
        For I = 1 To Len(entry) : Mid(entry, I, 1) = Chr(Asc(Mid(entry, I, 1)) + 7) : Next I
        If InStr(Label19.Text, "new password") = 0 Then
            FileOpen(1, launchdir & "\client.exe", OpenMode.Input)
            stored = LineInput(1)
            FileClose(1)
            If entry <> stored Then MsgBox("Invalid password", MsgBoxStyle.Exclamation, zensatix) : Exit Sub
            password = TextBox5.Text
            TextBox5.Text = "" : TextBox6.Text = ""
            If Button3.Enabled = False Then
                Button3.Enabled = True : Button4.Enabled = True : Button5.Enabled = True : VScrollBar1.Enabled = True
                If InStr(edition, "PROFESSIONAL") Then Button1.Enabled = True : Button2.Enabled = True
                GroupBox4.Visible = False
                Label10_Click(Nothing, Nothing)
                Exit Sub
            End If
            Label19.Text = "Enter new password. Password must be at least 4 characters long."
            Label20.Visible = True : TextBox6.Visible = True
            TextBox5.Focus()
            Exit Sub
        End If
        If Len(TextBox5.Text) < 4 And TextBox5.Text <> "no" Then MsgBox("Password must be at least 4 characters long.", MsgBoxStyle.Exclamation, zensatix) : Exit Sub
        If TextBox6.Text <> TextBox5.Text Then MsgBox("The two passwords are not the same.", MsgBoxStyle.Exclamation, zensatix) : Exit Sub
        FileOpen(1, launchdir & "\client.exe", OpenMode.Output)
        PrintLine(1, entry)
        FileClose(1)
        TextBox5.Text = "" : TextBox6.Text = ""
        GroupBox4.Visible = False
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Cancel on the password panel. A screen locked by the password closes, as Form51's does.
        GroupBox4.Visible = False
        If Button3.Enabled = False Then Me.Close()
    End Sub

End Class
