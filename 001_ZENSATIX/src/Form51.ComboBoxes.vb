' Handles the combo boxes and one label on this form: each combo box rejects typed characters, and
' opening any drop-down writes the line "20" to pause.exe in the launch folder. Choosing an item
' in ComboBox3 deletes that file, resets the shared record range, re-enables the navigation
' buttons and scroll bars, and then searches the encoded Client.his for a record whose first field
' matches the chosen text. When no record matches, or the file cannot be opened, the same message
' is shown and those controls are disabled again. A matching record's text from "Age:" onward is
' kept in customdob.
Partial Public Class Form51
    Inherits System.Windows.Forms.Form

    Dim I, TotalRecords As Integer
    ''' <summary>
    ''' Both are cleared on every ComboBox3 selection, together with StartRecord and EndRecord.
    ''' </summary>
    Dim StartData, EndData As String

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents VScrollBar2 As System.Windows.Forms.VScrollBar
    Friend WithEvents VScrollBar4 As System.Windows.Forms.VScrollBar
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label

    ''' <summary>
    ''' Sets dd to 1 before calling GroupBox4_Click, and sets the gray background only after that
    ''' call returns.
    ''' </summary>
    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click
        dd = 1
        GroupBox4_Click(Nothing, Nothing)
        Label14.BackColor = Color.LightGray
    End Sub

    Private Sub ComboBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Click

    End Sub
    ''' <summary>
    ''' Overwrites pause.exe with the single line "20" each time the list opens. Any error jumps to
    ''' the label and resumes at the following statement, so the handler never raises one. It uses
    ''' file number 1, as the other handlers do.
    ''' </summary>
    Private Sub ComboBox1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown
        On Error GoTo hell
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
        Exit Sub
hell:
        Resume Next
    End Sub
    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        ' Only the null character gets through, so every typed key is swallowed and the text can
        ' change only by picking from the list.
        If Asc(e.KeyChar) <> 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub ComboBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Click

    End Sub
    ''' <summary>
    ''' Works the same way as the ComboBox1 drop-down handler and shares file number 1 with it.
    ''' </summary>
    Private Sub ComboBox2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.DropDown
        On Error GoTo hell
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
        Exit Sub
hell:
        Resume Next
    End Sub
    Private Sub ComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox2.KeyPress
        If Asc(e.KeyChar) <> 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub ComboBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.Click

    End Sub
    Private Sub ComboBox3_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.DropDown
        On Error GoTo hell
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
        Exit Sub
hell:
        Resume Next
    End Sub
    Private Sub ComboBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox3.KeyPress
        If Asc(e.KeyChar) <> 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub ComboBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.Click

    End Sub
    Private Sub ComboBox4_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.DropDown
        On Error GoTo hell
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
        Exit Sub
hell:
        Resume Next
    End Sub
    Private Sub ComboBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox4.KeyPress
        If Asc(e.KeyChar) <> 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub ComboBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox5.Click

    End Sub
    Private Sub ComboBox5_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox5.DropDown
        On Error GoTo hell
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
        Exit Sub
hell:
        Resume Next
    End Sub
    Private Sub ComboBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox5.KeyPress
        If Asc(e.KeyChar) <> 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged

        ' Errors are skipped line by line, so deleting files that don't exist does not stop the
        ' handler. A missing Client.his is reported under label 30 below.
        On Error Resume Next
        Dim b As String
        b = ""

        ' Deletes the file that the drop-down handlers write, so making a choice undoes the
        ' opening of the list.
        Kill(launchdir & "\pause.exe")
        Customfolder = ComboBox3.Text
        Label9_Click(Nothing, Nothing)
        ' The path is built from the folder name set two lines above.
        Kill(launchdir & "\" & Customfolder & "\history.tmp")
        StartRecord = 0
        StartData = ""
        EndRecord = 0
        EndData = ""
        TotalRecords = 0
        ' The controls are enabled here and disabled again below when no record matches.
        Button1.Enabled = True
        Button5.Enabled = True
        Button6.Enabled = True
        VScrollBar2.Enabled = True
        VScrollBar4.Enabled = True
        Label10_Click(Nothing, Nothing)

        If GroupBox4.Visible = True Then
            ' The comparison is case-sensitive. A caption that contains both "Start" and "End"
            ' runs both Label7_Click and Label8_Click.
            If InStr(GroupBox4.Text, "Start", CompareMethod.Binary) <> 0 Then
                Label7_Click(Nothing, Nothing)
            End If
            If InStr(GroupBox4.Text, "End", CompareMethod.Binary) <> 0 Then
                Label8_Click(Nothing, Nothing)
            End If
        End If
        Dim x As Integer
        x = 0
        ' From this point errors go to the handler, where Erl tells an open failure at label 30
        ' apart from any other error.
        On Error GoTo hell
30:     FileOpen(1, launchdir & "\Client.his", OpenMode.Input)
        Dim c As String
        ' The first open and close only test that the file exists. A failure there jumps to the
        ' label-30 branch.
        FileClose(1)
40:     FileOpen(1, launchdir & "\Client.his", OpenMode.Input)
        ' The first line is read and discarded. A file with only that line never enters the loop,
        ' so x stays 0 and the message is shown.
        c = LineInput(1)
        Do While EOF(1) = False
            c = LineInput(1)
            For I = 1 To Len(c)
                ' Each character is shifted down by 7 code points to decode it, so a stored code
                ' 72 becomes 65. A code below 7 gives an invalid Chr argument, and the handler's
                ' Resume Next skips that character unchanged.
                Mid(c, I, 1) = Chr(Asc(Mid(c, I, 1)) - 7)
            Next
            If InStr(c, "|", CompareMethod.Binary) <> 0 Then
                ' A line such as "Smith|..." matches only when the selected text is exactly
                ' "Smith". Because b is overwritten on each match, the last matching line wins.
                If ComboBox3.Text = Mid(c, 1, InStr(c, "|", CompareMethod.Binary) - 1) Then
                    b = c
                    x = 1
                End If
            End If
        Loop

        customdob = ""
        If InStr(b, "Age:", CompareMethod.Binary) <> 0 Then
            ' The kept text starts with "Age:" itself, so "A|x Age: 40" gives "Age: 40".
            customdob = Mid(b, InStr(b, "Age:", CompareMethod.Binary))
        End If
        If x = 0 Then
            MsgBox("There are no items to review. Click on main menu Customize and make the appropriate selections before continuing.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            ' File 1 is closed on both branches before leaving.
            FileClose(1)
            Exit Sub
        Else
            FileClose(1)
            Exit Sub
        End If

hell:
        ' This branch clears ComboBox1's text, not ComboBox3's, before disabling the controls.
        If Erl() = 30 Then
            ComboBox1.Text = ""
            MsgBox("There are no items to review. Click on main menu Customize and make the appropriate selections before continuing.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            FileClose(1)
            Exit Sub

        End If
        ' Any other error, such as a character below code 7 in the decoding loop, resumes at the
        ' next statement.
        Resume Next
    End Sub
End Class
