Partial Public Class Form17
    Inherits System.Windows.Forms.Form
    Dim I, N, Deletename As Integer
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox12 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Deletes every record whose first field equals the name typed in TextBox8, after a Yes/No
    ''' prompt. Answering No leaves Deletename at 0 and touches nothing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' On a runtime error outside the rewrite of Client.his, pending window messages are
        ' processed and execution continues with the statement after the one that failed.
        On Error GoTo err_Renamed
        Deletename = 0 : ComboBox1.Text = TextBox8.Text
        Dim find, clientline As String : Dim found As Integer : Dim Answer As Single : Dim namefind As String
        Answer = MsgBox("Are you sure that you want to delete " + ComboBox1.Text + "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical, Module1.zensatix)
        If Answer = MsgBoxResult.No Then Exit Sub
        Deletename = 1 : find = ComboBox1.Text + "|" : namefind = Mid(find, 1, 1)
        ' Appending '|' makes an empty entry start with '|', so an empty name and a name beginning
        ' with a space both stop here.
        If namefind = " " Or namefind = "|" Then MsgBox("No name was selected", MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        ' The name to match is the text before the first '|'. For example, 'Ann|x' gives 'Ann',
        ' and a name without '|' is used whole.
        namefind = Mid(find, 1, InStr(find, "|") - 1) : found = 0
        ' Until Client.his is replaced, an error leaves it and the client's folder as they are.
        On Error GoTo unchanged
        ' temporar is a relative path, so it is created in the current working directory, not in
        ' Launchdir.
        FileOpen(1, Launchdir + "\Client.his", OpenMode.Input) : FileOpen(2, "temporar", OpenMode.Output)
        ' The first line is copied without decoding. If the file is empty, LineInput raises an
        ' error and control goes to unchanged.
        clientline = LineInput(1) : PrintLine(2, clientline)
        While EOF(1) = 0 : clientline = LineInput(1)
            ' Decodes by lowering each code by 7, so a stored 'H' (72) becomes 'A' (65). Any
            ' character with a code below 7 makes Chr fail and ends at unchanged.
            For I = 1 To Len(clientline) : Mid(clientline, I, 1) = Chr(Asc(Mid(clientline, I, 1)) - 7) : Next I
            ' Lines with no '|' are never written out, so the rewrite drops them.
            If InStr(clientline, "|") Then
                ' The whole first field is compared, so 'Ann' does not match 'Anne'. Every
                ' matching line is dropped, not just the first one.
                If namefind = Mid(clientline, 1, InStr(clientline, "|") - 1) Then found = 1
                If namefind <> Mid(clientline, 1, InStr(clientline, "|") - 1) Then
                    For I = 1 To Len(clientline) : Mid(clientline, I, 1) = Chr(Asc(Mid(clientline, I, 1)) + 7) : Next I
                    PrintLine(2, clientline)
                End If
            End If
        End While
        ' Both files must be closed before the copy. The handler is switched back before Kill,
        ' because Client.his has already been replaced and a failure to remove temporar must not
        ' report that nothing was deleted.
        FileClose(1, 2) : FileCopy("temporar", Launchdir + "\Client.his") : On Error GoTo err_Renamed : Kill("temporar")
        If found = 0 Then MsgBox("Name '" + namefind + "' was not found and no name was deleted.", MsgBoxStyle.Information, Module1.zensatix)
        Label23_Click(Nothing, Nothing)
        ' Only a deleted name's folder goes; a name not found shares at most its folder name.
        If found = 1 Then Kill(Launchdir + "\" + Customfolder + "\*.*")
        ' RmDir needs an empty folder, so the files are killed first. A subfolder or a missing
        ' folder raises an error, which err_Renamed skips.
        If found = 1 Then RmDir(Launchdir + "\" + Customfolder)
        Label10_Click(Nothing, Nothing)
        ComboBox1_SelectedIndexChanged(Nothing, Nothing)
        ComboBox2_SelectedIndexChanged(Nothing, Nothing)
        Exit Sub
unchanged:
        FileClose(1, 2) : MsgBox(Err.Description + Chr(13) + Chr(10) + "No name was deleted.", MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
err_Renamed:
        Windows.Forms.Application.DoEvents() : Resume Next
    End Sub
    Private Sub Button1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseMove
        ' While the pointer moves over the delete button, TextBox1 shows what the button does.
        TextBox1.Text = "Delete." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "This name will be deleted from the list of names."
    End Sub
    ''' <summary>
    ''' Adds the name typed in TextBox8 as a new record. The name needs at least 8 characters and no
    ''' '|', and each listed field is checked before Client.his is opened.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error GoTo err_Renamed
        Dim add As String, found As Integer, namefind As String
        ComboBox1.Text = TextBox8.Text : If Len(ComboBox1.Text) < 8 Then MsgBox("Name '" + ComboBox1.Text + "' must be at least 8 characters long", MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(ComboBox1.Text, "|") Then MsgBox("Remove '|' from " + Label7.Text + ": " + ComboBox1.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(TextBox2.Text, "|") Or InStr(TextBox2.Text, ",") Then MsgBox("Remove '|' or comma(s) from " + Label1.Text + ": " + TextBox2.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(TextBox4.Text, "|") Then MsgBox("Remove '|' from " + Label3.Text + ": " + TextBox4.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(TextBox3.Text, "|") Then MsgBox("Remove '|' from " + Label3.Text + ": " + TextBox3.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(ComboBox2.Text, "|") Or InStr(ComboBox2.Text, ",") Then MsgBox("Remove '|' or comma(s) from " + Label5.Text + ": " + ComboBox2.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(ComboBox3.Text, "|") Or InStr(ComboBox3.Text, ",") Then MsgBox("Remove '|' or comma(s) from " + Label6.Text + ": " + ComboBox3.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(ComboBox4.Text, "|") Or InStr(ComboBox4.Text, ",") Then MsgBox("Remove '|' or comma(s) from " + Label8.Text + ": " + ComboBox4.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(ComboBox10.Text, "|") Or InStr(ComboBox10.Text, ",") Then MsgBox("Remove '|' or comma(s) from " + Label16.Text + ": " + ComboBox10.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(ComboBox5.Text, "|") Or InStr(ComboBox5.Text, ",") Then MsgBox("Remove '|' or comma(s) from " + Label9.Text + ": " + ComboBox5.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(ComboBox7.Text, "|") Or InStr(ComboBox7.Text, ",") Then MsgBox("Remove '|' or comma(s) from " + Label13.Text + ": " + ComboBox7.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(ComboBox12.Text, "|") Or InStr(ComboBox12.Text, ",") Then MsgBox("Remove '|' or comma(s) from " + Label26.Text + ": " + ComboBox12.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(ComboBox6.Text, "|") Or InStr(ComboBox6.Text, ",") Then MsgBox("Remove '|' or comma(s) from " + Label11.Text + ": " + ComboBox6.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If InStr(ComboBox8.Text, "|") Or InStr(ComboBox8.Text, ",") Then MsgBox("Remove '|' or comma(s) from " + Label15.Text + ": " + ComboBox8.Text, MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        ' Each test reads as (Text = value) = False, meaning "not equal", so only exactly
        ' 'Minutes' or 'Hours' passes and an empty box is rejected.
        If ComboBox9.Text = "Minutes" = False And ComboBox9.Text = "Hours" = False Then MsgBox(Label15.Text + " must be in time units of Minutes or Hours.", MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        ' Age group and sex are required only when Val(monitortype) is 1 to 10. Text that is not
        ' numeric gives 0 and skips both checks.
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            If ComboBox4.Text = "Newborn" = False And ComboBox4.Text = "1 year old" = False And ComboBox4.Text = "1-2 years old" = False And ComboBox4.Text = "2-4 years old" = False And ComboBox4.Text = "4-6 years old" = False And ComboBox4.Text = "6-10 years old" = False And ComboBox4.Text = "10-12 years old" = False And ComboBox4.Text = "12-14 years old" = False And ComboBox4.Text = "14-16 years old" = False And ComboBox4.Text = "Over 16 years old" = False And ComboBox4.Text = "Walk about mode" = False Then MsgBox("No age group was selected.", MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
            If RadioButton1.Checked = False And RadioButton2.Checked = False Then MsgBox("No sex category was selected", MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        End If
        N = ComboBox1.Items.Count
        For I = 1 To N
            ' This is an exact match on the whole text against every list item. A name that
            ' differs only by leading spaces passes here, and the file scan below catches it.
            If ComboBox1.Text = ComboBox1.Items.Item(I - 1) Then
                MsgBox("The name: " + ComboBox1.Text + " already exists in the database. Two names may not be the same.", MsgBoxStyle.Critical, Module1.zensatix) : Exit Sub
            End If
        Next I
        namefind = ComboBox1.Text + "|"
        If namefind = "|" Then Exit Sub
        ' Leading spaces are stripped before the trailing '|' is cut, so '  Jonathan Smith|'
        ' becomes 'Jonathan Smith'. The length is then checked again on the trimmed name.
        While Mid(namefind, 1, 1) = " " : namefind = Mid(namefind, 2) : End While
        If Len(namefind) > 1 Then namefind = Mid(namefind, 1, Len(namefind) - 1) Else namefind = ""
        If namefind = "" Then MsgBox("No name was selected", MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        If Len(namefind) < 8 Then MsgBox("Name must be at least 8 characters long", MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
        ' Until Client.his is replaced, an error leaves it as it is.
        On Error GoTo unchanged
        found = 0 : add = "" : FileOpen(1, Launchdir + "\Client.his", OpenMode.Input) : FileOpen(2, "temporar", OpenMode.Output)
        Dim clientline As String = namefind
        For I = 1 To Len(clientline) : Mid(clientline, I, 1) = Chr(Asc(Mid(clientline, I, 1)) + 7) : Next I
        ' The encoded new name is written as the first line, and the old first line read next is
        ' discarded. Once the copy completes, Client.his therefore starts with this name.
        PrintLine(2, clientline)
        clientline = LineInput(1)
        While EOF(1) = 0 : clientline = LineInput(1)
            For I = 1 To Len(clientline) : Mid(clientline, I, 1) = Chr(Asc(Mid(clientline, I, 1)) - 7) : Next I
            If InStr(clientline, "|") Then
                If namefind = Mid(clientline, 1, InStr(clientline, "|") - 1) Then
                    found = 1
                ElseIf Mid(namefind, 1, 8) = Mid(clientline, 1, 8) Then
                    MsgBox("The First 8 characters of two names:" + Chr(13) + Chr(10) + namefind + Chr(13) + Chr(10) + Mid(clientline, 1, InStr(clientline, "|") - 1) + Chr(13) + Chr(10) + "may not be the same.", MsgBoxStyle.Exclamation, Module1.zensatix)
                    FileClose(1, 2) : Exit Sub
                End If
                ' Every line that contains '|' is kept, including an exact match of the new name;
                ' in that case found stops the append.
                For I = 1 To Len(clientline) : Mid(clientline, I, 1) = Chr(Asc(Mid(clientline, I, 1)) + 7) : Next I : PrintLine(2, clientline)
            End If
        End While
        ' The order is the same as in the delete handler: close, copy, restore the skip-on-error
        ' handler, then remove temporar.
        FileClose(1, 2) : FileCopy("temporar", Launchdir + "\Client.his") : On Error GoTo err_Renamed : Kill("temporar")
        If found = 0 Then
            ' The template is picked by the range of Val(monitortype): 1-10 heart monitor, 11-20
            ' statistical process control, 21-30 audit download. For example, 15 gives the second
            ' template, with 'Number of breaches', and customserial, custommodem and
            ' custombaudrate go into their fields.
            If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then namefind = namefind + "||||1 Wireless heart monitor|" + customserial + "|||Yes|Yes|3|Duration of breaches|1|1|Most recent data only|Minutes|0|||||||||||||" + custommodem + "|" + custombaudrate + "|||||||||||||||||||||||||1,1,1|0a"
            If Val(monitortype) >= 11 And Val(monitortype) <= 20 Then namefind = namefind + "||||11 Statistical Process Control|" + customserial + "|||Yes|Yes|3|Number of breaches|1|1|Most recent data only|Minutes|0|||||||||||||" + custommodem + "|" + custombaudrate + "|||||||||||||||||||||||||1,1,1|0a"
            If Val(monitortype) >= 21 And Val(monitortype) <= 30 Then namefind = namefind + "||||21 Audit download file|" + customserial + "|||Yes|Yes|3|Number of breaches|1|1|Most recent data only|Minutes|0|||||||||||||" + custommodem + "|" + custombaudrate + "|||||||||||||||||||||||||1,1,1|0a"
            ' addaccept is set only when a new record is built, and nothing here reads it.
            addaccept = 1
            clientline = namefind
            For I = 1 To Len(clientline) : Mid(clientline, I, 1) = Chr(Asc(Mid(clientline, I, 1)) + 7) : Next I
            ' File 1 is reopened for append after the rewrite, so the new encoded record becomes
            ' the last line of Client.his.
            FileOpen(1, Launchdir + "\Client.his", OpenMode.Append) : PrintLine(1, clientline) : FileClose(1)
        End If
        ' Label10_Click is called whether or not a record was appended.
        Label10_Click(Nothing, Nothing)
        Exit Sub
unchanged:
        ' Closes whichever of files 1 and 2 are open, so the next attempt can open those numbers
        ' again.
        FileClose(1, 2) : MsgBox(Err.Description + Chr(13) + Chr(10) + "No name was added.", MsgBoxStyle.Exclamation, Module1.zensatix) : Exit Sub
err_Renamed:
        ' As in the delete handler, later errors are skipped, and execution resumes after the
        ' failing statement.
        Windows.Forms.Application.DoEvents() : Resume Next

    End Sub
    Private Sub Button2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseDown
    End Sub
End Class
