' Handles the review form's Email data and alarm-history buttons and the help text shown when the
' pointer is over them. Email data checks the chosen client against Client.his and reads its
' settings from files. It writes message.txt from a range of recorded history lines and sends it
' by SMTP. Both buttons first save the scroll bar values and TotalRecords to scrolbar.his. The On
' Error handler picks its message from the last numbered label passed.
Imports System.Math
Imports System.Globalization.CultureInfo
Imports System.IO
Imports System.Net.Mail

Partial Public Class Form51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' J and M hold character positions in the first line of rundes, set and used only within
    ''' Button6_Click.
    ''' </summary>
    Private J As Integer
    Private M As Integer

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Errors jump to ender, which branches on Erl(), the last numbered label passed. Keep the
        ' labels 600, 900, 1100 and 1201 in front of the statements they guard.
        On Error GoTo ender
        Dim tim As Single, t As Single, toaddress As String = ""
        ' EndRecord of zero means no range of records is available to send.
        If EndRecord = 0 Then
            MsgBox("There are no recorded data. If the data have not been fully loaded, wait and try again.", , zensatix)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If
        FileOpen(1, launchdir & "\" & Customfolder & "\scrolbar.his", OpenMode.Output)
        ' Each scroll bar value is written twice, followed by TotalRecords, as one comma-separated
        ' line.
        PrintLine(1, VScrollBar2.Value & "," & VScrollBar2.Value & "," & VScrollBar4.Value & "," & VScrollBar4.Value & "," & TotalRecords)
        FileClose(1)
        FileClose(2)
        Application.DoEvents()
        Dim foundnode As Integer = 0, msgg As String
        Dim tries As Integer
600:    FileOpen(1, launchdir & "\" & "Client.his", OpenMode.Input)
        FileClose(1)
700:    FileOpen(1, launchdir & "\" & "Client.his", OpenMode.Input)
        ' The first line is decoded like the rest but not matched, so only later lines can name
        ' the client.
        msgg = LineInput(1)
        For I = 1 To Len(msgg)
            ' Each character's code is lowered by 7 before the text is compared.
            Mid(msgg, I, 1) = Chr(Asc(Mid(msgg, I, 1)) - 7)
        Next I
        Do While EOF(1) = 0
            msgg = LineInput(1)
            For I = 1 To Len(msgg)
                Mid(msgg, I, 1) = Chr(Asc(Mid(msgg, I, 1)) - 7)
            Next I
            If InStr(msgg, "|") Then
                ' A line matches when its text before the first "|" equals the selected client
                ' name exactly.
                If ComboBox3.Text = Mid(msgg, 1, InStr(msgg, "|") - 1) Then
                    foundnode = 1
                End If
            End If
        Loop
800:    FileClose(1)
        If foundnode = 0 Then
            MsgBox(ComboBox3.Text & " is not in the data base. Click on main menu Customize and make the appropriate selections before continuing.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If
        customname = ComboBox3.Text
        ' Later files are opened by relative names, so they are read and written in the custom
        ' folder.
        ChDir(launchdir & "\" & Customfolder)
900:    FileOpen(1, "Download.arc", OpenMode.Input)
        FileClose(1)
1000:   Me.Cursor = Cursors.WaitCursor
        FileOpen(1, "LOGON", OpenMode.Input)
        For I = 1 To 9
            msgg = LineInput(1)
            If I = 9 Then
                ' The receiving address is taken from columns 35 to 64 of the ninth line of LOGON
                ' and cut at its first space.
                toaddress = Mid(msgg, 35, 30)
                If InStr(toaddress, " ") > 0 Then toaddress = Mid(toaddress, 1, InStr(toaddress, " ") - 1)
            End If
        Next I
        FileClose(1)
        FileOpen(1, "emailadd.exe", OpenMode.Input)
        ' The first line of emailadd.exe holds space-separated fields: server, sender address,
        ' user id, then the password.
        customemail = LineInput(1)
        customaddress = LineInput(1)
        FileClose(1)
        If InStr(toaddress, "@") = 0 Or InStr(customemail, "@") = 0 Then
            MsgBox("Either the receiving email address: " & toaddress & " or the sending email address is invalid. Click on main menu CUSTOMIZE and make corrections", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        Dim sendaddress As String = customemail
        If InStr(sendaddress, " ") > 0 Then
            ' The header's From address is the second space-separated field of that line.
            sendaddress = Mid(sendaddress, InStr(sendaddress, " ") + 1)
            If InStr(sendaddress, " ") > 0 Then sendaddress = Mid(sendaddress, 1, InStr(sendaddress, " ") - 1)
        End If
        FileOpen(1, "Download.arc", OpenMode.Input)
        FileOpen(2, "message.txt", OpenMode.Output)
        FileOpen(3, "rundes", OpenMode.Input)
        msgg = LineInput(3)
        FileClose(3)
        ' M points just past the first colon and J two characters before "By:". The subject takes
        ' all text from M, and the menu selection takes J - M characters from M.
        M = InStr(msgg, ":") + 1
        J = InStr(msgg, "By:") - 2
        PrintLine(2, "To: " & toaddress & vbCrLf & "From:" & sendaddress & vbCrLf & "Subject: [" & zensatix & " MANUAL TRANSMISSION] " & Mid(msgg, M) & vbCrLf & vbCrLf & "Retrieval of the following data applies to " & zensatix & " professional edition only." & vbCrLf & vbCrLf & "On this day " & DateString & " at this time " & TimeString & " the data are for the above subject located at " _
            & customaddress & vbCrLf & vbCrLf & "Copy the data." & vbCrLf & "Click on " & zensatix & " CUSTOMIZE MENU and select " & Mid(msgg, M, J - M) & vbCrLf & "Click SAVE then OK" & vbCrLf & "Click on " & zensatix & " main menu 'File/Look at' and open file: " & zensatix & "\" & Customfolder & "\DOWNLOAD.arc." & vbCrLf & "Paste the data into file: " _
            & zensatix & "\" & Customfolder & "\DOWNLOAD.arc and click Save" & vbCrLf & "Click on REVIEW DATA HISTORY." & vbCrLf & vbCrLf)
        subject = "[" & zensatix & " MANUAL TRANSMISSION] " & Mid(msgg, M)
        I = 0
        Do While EOF(1) = 0
            I = I + 1
            msgg = LineInput(1)
            If I >= StartRecord And I <= EndRecord Then PrintLine(2, msgg)
        Loop
        FileClose()
        ' emailout.exe is emptied before sending, so an empty first line at 1202 means no message
        ' is shown.
        FileOpen(1, "emailout.exe", OpenMode.Output)
        FileClose(1)
        Dim M1 As New System.Net.Mail.MailMessage()
        Dim SMTP As New SmtpClient()
        ' The server field may end in ":SSL" in any case, which turns SSL on and is removed, and
        ' then in ":port". For example, "mailhost:465:SSL" gives host mailhost, port 465 and SSL
        ' on. Without a port, 587 is used.
        smtpp = Mid(customemail, 1, InStr(customemail, " ") - 1)
        SMTP.Host = smtpp
        SMTP.EnableSsl = False
        If InStr(smtpp, ":SSL", CompareMethod.Text) Then
            SMTP.EnableSsl = True
            smtpp = Mid(smtpp, 1, InStr(smtpp, ":SSL", CompareMethod.Text) - 1)
            SMTP.Host = smtpp
        End If
        SMTP.Port = 587
        If InStr(smtpp, ":") Then
            SMTP.Host = Mid(smtpp, 1, InStr(smtpp, ":") - 1)
            SMTP.Port = Mid(smtpp, InStr(smtpp, ":") + 1)
        End If
        a = Mid(customemail, InStr(customemail, " ") + 1)
        fromaddress = Mid(a, 1, InStr(a, " ") - 1)
        a = Mid(a, InStr(a, " ") + 1)
        userid = Mid(a, 1, InStr(a, " ") - 1)
        a = Mid(a, InStr(a, " ") + 1)
        ' The password is everything after the third space, so it may itself contain spaces.
        psswrd = a
        ' When the recipient's domain does not appear in Website, ignoring case, message.txt is
        ' overwritten with a notice. The data are then not attached.
        If InStr(UCase(Website), UCase(Mid(toaddress, InStr(toaddress, "@") + 1))) = 0 Then
            FileOpen(1, launchdir & "\" & Customfolder & "\" & "message.txt", OpenMode.Output)
            PrintLine(1, "This is a manual transmission." & vbCrLf & "Data can be included if sent to a remote " & Mid(Website, InStr(Website, "www.") + 4) & " email address." & vbCrLf & "Contact " & Licensee & " at " & Mid(VendorTelephone, InStr(VendorTelephone, "email:") + 6) & " to obtain a subscription email address.")
            FileClose(1)
        End If
        M1.To.Add(toaddress)
        M1.From = New System.Net.Mail.MailAddress(fromaddress)
        M1.Subject = subject
        M1.Body = "Historical review data."
        M1.IsBodyHtml = True
        SMTP.Credentials = New System.Net.NetworkCredential(userid, psswrd)
        M1.Attachments.Add(New System.Net.Mail.Attachment("message.txt"))
1100:   SMTP.Send(M1)
        ' Disposing the attachments releases message.txt for the next Email data.
        M1.Attachments.Dispose()
        tries = 0
1201:   msgg = ""
        tries = tries + 1
        ' The wait loop returns to 1202. With t at zero, it ends once the clock has moved on by
        ' one second; the difference is counted modulo a day, so midnight does not stop it.
        GoTo 5581
1202:   FileOpen(1, "emailout.exe", OpenMode.Input)
        msgg = LineInput(1)
        FileClose(1)
        If msgg <> "" Then
            MsgBox(msgg, MsgBoxStyle.Information, zensatix)
        End If
        Me.Cursor = Cursors.Arrow
        Button6.Enabled = False
        Exit Sub
        Dim duration As Single
5581:   duration = (Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2)))
5591:   Do
5601:       tim = (Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2)))
5611:       If (tim - duration + 86400) Mod 86400 > t Then Exit Do
5621:       Application.DoEvents()
5631:   Loop
5641:   GoTo 1202

' An error after label 1201 is retried from there, closing file 1 first, up to ten times as
' counted by tries.
ender:  If Erl() = 1201 And tries < 10 Then
            FileClose(1)
            Resume 1201
        End If
        Me.Cursor = Cursors.Arrow
        ' A mail that was not sent is reported, its attachment released, and Email data stays
        ' on offer.
        If Erl() = 1100 Then
            M1.Attachments.Dispose()
            MsgBox("The data were not emailed: " & Err().Description & " Click on main menu CUSTOMIZE and check the email addresses.", MsgBoxStyle.Critical, zensatix)
            Exit Sub
        End If
        If Erl() = 600 Then
            MsgBox("There are no items to review. Click on main menu Customize and make the appropriate selections before continuing.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Exit Sub
        End If
        If Erl() = 900 Then
            MsgBox("There are no historical data for " & customname & ". Click on main menu Start Monitor to generate historical data.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Exit Sub
        End If
        If Erl() = 600 Or Erl() = 900 Then
            FileClose()
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Exit Sub
        End If
        ' Any other error continues at the statement after the one that failed.
        Resume Next
    End Sub

    Private Sub Button6_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button6.MouseMove
        Dim s As String = "Email data." & vbCrLf & vbCrLf
        ' forwardemail is only shown here; the address actually used comes from LOGON.
        s = s & "Data will be emailed to the remote email address @" & forwardemail & " from the sending address listed on the customize screen." & vbCrLf
        TextBox1.Text = s
    End Sub


    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Any error, such as a missing alarm.arc, ends at the message that the client has no alarm
        ' dates.
        On Error GoTo ender
        FileClose(1, 2)
        FileOpen(1, launchdir & "\" & Customfolder & "\scrolbar.his", OpenMode.Output)
        PrintLine(1, VScrollBar2.Value & "," & VScrollBar2.Value & "," & VScrollBar4.Value & "," & VScrollBar4.Value & "," & TotalRecords)
        FileClose(1)

        ChDir(launchdir & "\" & Customfolder)
        ' The alarm history replaces download.his. continuereport "A" is left for whatever reads
        ' it next.
        FileCopy(launchdir & "\" & Customfolder & "\" & "alarm.arc", launchdir & "\" & Customfolder & "\" & "download.his")
        continuereport = "A"

        FileClose()
        Exit Sub

ender:  MsgBox("There are no alarm dates and times for " & ComboBox3.Text, MsgBoxStyle.Critical, zensatix)
        Exit Sub
        Resume Next
    End Sub

    Private Sub Button7_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button7.MouseMove
        TextBox1.Text = "List the historical dates and times when the " & zensatix & " alarm was initiated."
    End Sub
End Class
