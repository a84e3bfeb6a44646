' Asks for an install folder and accepts only a drive letter, colon and backslash followed by
' letters, spaces and backslashes. An accepted path is handed on through the Tag of inDrive,
' outPath and outButton, and then the dialog hides. Cancelling marks outButton "exit" and ends the
' program.
Imports System.IO
Public Class PathDlg

    Private Sub PathDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Scale factors against a 640 by 480 screen: at 1280 by 960, rsx and rsy are 2 and rrsx is
        ' 0.134.
        rsx = Screen.PrimaryScreen.Bounds.Width / 640
        rsy = Screen.PrimaryScreen.Bounds.Height / 480
        rsf = 16 / Me.Font.GetHeight * rsy
        rrsx = rsx * 0.067
        rrsy = rsy * 0.067
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' An empty box makes Asc fail, so the click returns with no message and the dialog stays
        ' open.
        On Error GoTo vberror 'Abort validation on error.

        Dim Temp_Path As String
        IsValidPath = True
        Temp_Path = TextBox1.Text
        If Asc(UCase(Mid(Temp_Path, 1, 1))) < Asc("A") Or Asc(UCase(Mid(Temp_Path, 1, 1))) > Asc("Z") Then IsValidPath = False
        If Mid(Temp_Path, 2, 2) <> ":\" Then IsValidPath = False
        If Len(Temp_Path) > 3 Then
            If Mid(Temp_Path, Len(Temp_Path), 1) = "\" Then
                ' One trailing backslash is dropped so that exactly one is added back on
                ' acceptance, as c:\Games\ becomes c:\Games and then DestPath c:\Games\.
                Temp_Path = Mid(Temp_Path, 1, Len(Temp_Path) - 1)
            End If
        Else
            ' The message comes once, from the refusal below.
            IsValidPath = False
        End If
        ' Character checks start at position 4, just after the drive prefix.
        I = 3
        Do While I < Len(Temp_Path)
            I = I + 1
            If Asc(UCase(Mid(Temp_Path, I, 1))) < Asc("A") Or Asc(UCase(Mid(Temp_Path, I, 1))) > Asc("Z") Then
                If Asc(UCase(Mid(Temp_Path, I, 1))) <> Asc(" ") And Asc(UCase(Mid(Temp_Path, I, 1))) <> Asc("\") Then
                    IsValidPath = False
                End If
            End If
        Loop
        ' Program Files directly under the root is refused in any letter case.
        If UCase(Mid(Temp_Path, 4)) = "PROGRAM FILES" Then IsValidPath = False
        If IsValidPath = True Then
            DestPath = Temp_Path & "\"
            ' The drive part, such as c: from c:\Games\.
            inDrive.Tag = Strings.Left(DestPath, 2)
            outPath.Tag = DestPath
            outButton.Tag = "continue"
            Me.Hide()
        Else
            MsgBox("Not a valid path." & vbCrLf & "Format is: c:\FolderName where foldername is constructed from the letters a-z.", MsgBoxStyle.Exclamation, Me.Text)
            TextBox1.Focus()
            TextBox1.SelectionStart = 0
            TextBox1.SelectionLength = Len(TextBox1.Text)
            Exit Sub
        End If
        Exit Sub
vberror:
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        outButton.Tag = "exit"
        Me.Close()
        End
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        On Error GoTo vberror 'Abort validation on error.

        Exit Sub
vberror:
    End Sub
End Class
