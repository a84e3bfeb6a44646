' Raises an alarm to up to six contacts read from the LOGON file: by dialling a modem on a serial
' port, by sending e-mail through SMTP, or, for the third contact, by running a batch file.
' TextBox4_Click first archives the alarm once and trims oversized archive files, then works
' through the contacts in order 1 to 6. Around each step it sets XTIMEDelay and then calls
' TextBox17_Click. The shared flags logonce, sentonce and datasent persist between calls, so the
' alarm is logged once and the data file goes out with a single data mail. Errors go to one
' handler, which uses the last line label passed to choose between carrying on, closing the port,
' or ending.
Imports System.Net
Imports System.Net.Mail
Imports System.IO.Ports
Partial Public Class Form14
    Inherits Form


    Private Sub TextBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.Click
        On Error GoTo eventerror4
        Dim dialnumber As String = ""
        Dim ff As String, pos As Integer, telephone As String = ""
        Dim qq$, subjecthead$, senderaddress$
        Dim ll As String
        Dim emailaddress As String = ""
        Dim phone6 As String = "", phone5 As String = "", phone4 As String = "", phone3 As String = "", phone2 As String = "", phone1 As String = ""
        ' The alarm keeps the state it began with until every contact was called: a reading back
        ' within the limits clears Module1.phonealarm meanwhile, which ends the alarm after this.
        Dim phonealarm As String = Module1.phonealarm
        FileOpen(1, "LOGON", OpenMode.Input)
        For I = 1 To 9
            ll = LineInput(1)
            If I >= 4 Then
                If I = 4 Then phone6 = Mid(ll, 17, 17) : customtoemailr5 = Mid(ll, 35, 30)
                If I = 5 Then phone5 = Mid(ll, 17, 17) : customtoemailr4 = Mid(ll, 35, 30)
                If I = 6 Then phone4 = Mid(ll, 17, 17) : customtoemailr3 = Mid(ll, 35, 30)
                If I = 7 Then phone3 = Mid(ll, 17, 17) : customtoemailr2 = Mid(ll, 35, 30)
                If I = 8 Then phone2 = Mid(ll, 17, 17) : customtoemailL = Mid(ll, 35, 30)
                If I = 9 Then phone1 = Mid(ll, 17, 17) : customtoemailr = Mid(ll, 35, 30)
            End If
5582:
        Next I
        Dim previousdelay As Single
        Dim nashit As Long
        Dim dd As String
        FileClose(1)

        ' emailadd.exe is read as text. Its first line holds the SMTP host, sender address, user
        ' id and password, separated by spaces and parsed further below. Its second line is an
        ' address block that is placed in the first contact's message.
        FileOpen(1, "emailadd.exe", OpenMode.Input)
        customemail = LineInput(1)
        customaddress = LineInput(1)
        FileClose(1)
        I = 0
        Do While I < 6
            I = I + 1
            If I = 1 Then telephone = phone1 : emailaddress = customtoemailr
            If I = 2 Then telephone = phone2 : emailaddress = customtoemailL
            If I = 3 Then
                telephone = phone3 : emailaddress = customtoemailr2
                ' For contact 3, a phone field naming a .bat file runs that file from launchdir
                ' instead of dialling. Clearing telephone keeps the port from being opened for
                ' that contact.
                If InStr(telephone, ".bat") <> 0 Then
                    T = Shell(launchdir & "\" & telephone, AppWinStyle.MinimizedFocus)
                    telephone = ""
                End If
            End If
            If I = 4 Then telephone = phone4 : emailaddress = customtoemailr3
            If I = 5 Then telephone = phone5 : emailaddress = customtoemailr4
            If I = 6 Then telephone = phone6 : emailaddress = customtoemailr5
            ' Only the text before the first space is kept, which drops the padding of the
            ' fixed-width field.
            If InStr(emailaddress, " ") > 0 Then emailaddress = Mid(emailaddress, 1, InStr(emailaddress, " ") - 1)
            ' Val reads leading digits, so only fields that start with a number are cleaned.
            ' Leading, trailing and inner spaces are removed, so " 12 34 " becomes "1234".
            If Val(telephone) > 0 Then
                Do While Mid(telephone, 1, 1) = " "
                    telephone = Mid(telephone, 2, Len(telephone) - 1)
                Loop
                Do While Mid(telephone, Len(telephone), 1) = " "
                    telephone = Mid(telephone, 1, Len(telephone) - 1)
                Loop
                Do While InStr(telephone, " ") > 0
                    J = InStr(telephone, " ")
                    telephone = Mid(telephone, 1, J - 1) & Mid(telephone, J + 1, Len(telephone))
                Loop
            End If
            ' Example: with online = 8 and SmartPhoneDelay = 0 the limit is 1 + 10 * 2 = 21, so an
            ' updatetime of 22 counts as overdue. In alarm or overdue cases every contact except 2
            ' is handled, with XTIMEDelay 35. Otherwise only contact 2 is handled, with 10.
            If (phonealarm = "yes" Or updatetime > 1 + 10 * online ^ (1 / 3) + SmartPhoneDelay) Then
                If I = 2 Then GoTo 5581
                XTIMEDelay = 35
            Else
                If I <> 2 Then GoTo 5581
                If I = 2 Then XTIMEDelay = 10
            End If
10303:
            ' Only the first contact writes the archive entries, trims the archives and plays the
            ' announcement.
            If I = 1 Then
                FileOpen(1, "rundes", OpenMode.Input)
                ll = LineInput(1)
                FileClose(1)
                ' The run description is the text after the first colon of the first line of
                ' rundes.
                M = InStr(ll, ":") + 1
                J = InStr(ll, "By:") - 2
                ll = "     " & Mid(ll, M) & " "
                ll = ll & "HIGH/LOW DATA "
                If phonealarm = "no" Then ll = "     NO-SIGNAL     "
                ' After logonce is set to yes below, later passes and later calls skip this
                ' logging while it stays yes.
                If logonce = "no" Then
                    ll = ll & "alarm initiated " & DateString & " " & TimeString
                    FileOpen(1, "alarm.arc", OpenMode.Append)
                    PrintLine(1, ll)
                    FileClose(1)
                    ll = "Alarm initiated"
                    L = Len(ll)
                    For pos = 1 To L
                        ' Each character code is raised by 7 before the line is appended to
                        ' download.arc; for example "A" (65) becomes "H" (72).
                        Mid(ll, pos, 1) = Chr(Asc(Mid$(ll, pos, 1)) + 7)
                    Next
                    FileOpen(1, "download.arc", OpenMode.Append)
                    PrintLine(1, vbCrLf & ll)
                    FileClose(1)
                    logonce = "yes"
                End If
                Dim dir As String = CurDir()
                Dim FreeBytesAvailableToCaller As Long, TotalNumberOfBytes As Long, TotalNumberOfFreeBytes As Long
                ' The free space on the drive holding the current directory; each archive's size
                ' is compared against it.
                TotalNumberOfFreeBytes = New IO.DriveInfo(IO.Path.GetPathRoot(dir)).AvailableFreeSpace
                If IO.File.Exists("alarm.arc") Then
                    ' When alarm.arc is over 1,000,000 bytes or larger than the free space, the
                    ' mean length of its first 100 lines is used to estimate its line count, and
                    ' the oldest quarter is dropped. For example, 1,200,000 bytes with lines
                    ' averaging 60 characters gives an estimate of 20,000 lines, so the first
                    ' 5,000 are skipped and the rest are copied through download.his back over the
                    ' file. Line ends are left out of the mean, so the line count comes out high.
                    If FileLen("alarm.arc") > 1000000 Or FileLen("alarm.arc") > TotalNumberOfFreeBytes Then
                        FileOpen(91, "alarm.arc", OpenMode.Input)
                        x = 0
                        For K = 1 To 100
                            ll = LineInput(91)
                            x = x + Len(ll) / 100
                        Next K
                        FileClose(91)
                        ' N is 0 when the first 100 lines average under one character. The file is
                        ' then left whole, which avoids dividing by zero.
                        N = Int(x)
                        If N > 0 Then
                            N = Int(0.25 * Int(FileLen("alarm.arc") / N))
                            FileOpen(91, "alarm.arc", OpenMode.Input)
                            For K = 1 To N
                                ll = LineInput(91)
                            Next K
                            FileOpen(90, "download.his", OpenMode.Output)
                            Do While EOF(91) = False
                                ll = LineInput(91)
                                PrintLine(90, ll)
                            Loop
                            FileClose(90)
                            FileClose(91)
                            FileCopy("download.his", "alarm.arc")
                            Kill("download.his")
                        End If
                    End If
                End If
                ' start.arc is trimmed the same way as alarm.arc.
                If IO.File.Exists("start.arc") Then
                    If FileLen("start.arc") > 1000000 Or FileLen("start.arc") > TotalNumberOfFreeBytes Then
                        FileOpen(91, "start.arc", OpenMode.Input)
                        x = 0
                        For K = 1 To 100
                            ll = LineInput(91)
                            x = x + Len(ll) / 100
                        Next K
                        FileClose(91)
                        N = Int(x)
                        If N > 0 Then
                            N = Int(0.25 * Int(FileLen("start.arc") / N))
                            FileOpen(91, "start.arc", OpenMode.Input)
                            For K = 1 To N
                                ll = LineInput(91)
                            Next K
                            FileOpen(90, "download.his", OpenMode.Output)
                            Do While EOF(91) = False
                                ll = LineInput(91)
                                PrintLine(90, ll)
                            Loop
                            FileClose(90)
                            FileClose(91)
                            FileCopy("download.his", "start.arc")
                            Kill("download.his")
                        End If
                    End If
                End If
                ' lap.arc is trimmed the same way as alarm.arc.
                If IO.File.Exists("lap.arc") Then
                    If FileLen("lap.arc") > 1000000 Or FileLen("lap.arc") > TotalNumberOfFreeBytes Then
                        FileOpen(91, "lap.arc", OpenMode.Input)
                        x = 0
                        For K = 1 To 100
                            ll = LineInput(91)
                            x = x + Len(ll) / 100
                        Next K
                        FileClose(91)
                        N = Int(x)
                        If N > 0 Then
                            N = Int(0.25 * Int(FileLen("lap.arc") / N))
                            FileOpen(91, "lap.arc", OpenMode.Input)
                            For K = 1 To N
                                ll = LineInput(91)
                            Next K
                            FileOpen(90, "download.his", OpenMode.Output)
                            Do While EOF(91) = False
                                ll = LineInput(91)
                                PrintLine(90, ll)
                            Loop
                            FileClose(90)
                            FileClose(91)
                            FileCopy("download.his", "lap.arc")
                            Kill("download.his")
                        End If
                    End If
                End If
10304:
                ' The sound plays in the background while TextBox17_Click runs with XTIMEDelay 5.
                ' The contact's delay is then restored for the steps that follow.
                My.Computer.Audio.Play(launchdir & "\announce.wav", AudioPlayMode.Background)
                previousdelay = XTIMEDelay
                XTIMEDelay = 5
                Call TextBox17_Click(Nothing, Nothing)
                XTIMEDelay = previousdelay
            End If
10306:
            If Val(telephone) <> 0 Then
                Dim port As String

                port = "COM" + custommodem
                ' A leading zero in custommodem is dropped, so "03" gives COM3 rather than COM03.
                If Mid(port, 4, 1) = "0" Then
                    port = "COM" + Mid(port, 5)
                End If
                If Not TELEPHONEport.IsOpen Then
                    TELEPHONEport.PortName = port
                    ' custombaudrate codes 1 to 9 select rates from 300 up to 115200. Any other
                    ' code, like an unknown byte-size or stop-bit code, leaves that port setting
                    ' as it was.
                    If custombaudrate = "1" Then TELEPHONEport.BaudRate = 300
                    If custombaudrate = "2" Then TELEPHONEport.BaudRate = 600
                    If custombaudrate = "3" Then TELEPHONEport.BaudRate = 1200
                    If custombaudrate = "4" Then TELEPHONEport.BaudRate = 2400
                    If custombaudrate = "5" Then TELEPHONEport.BaudRate = 4800
                    If custombaudrate = "6" Then TELEPHONEport.BaudRate = 9600
                    If custombaudrate = "7" Then TELEPHONEport.BaudRate = 19200
                    If custombaudrate = "8" Then TELEPHONEport.BaudRate = 28800
                    If custombaudrate = "9" Then TELEPHONEport.BaudRate = 115200
                    ' 7 data bits are paired with even parity and 8 data bits with no parity.
                    If custombytesize = "7" Then ff = "E" : TELEPHONEport.DataBits = 7 : TELEPHONEport.Parity = Parity.Even
                    If custombytesize = "8" Then ff = "N" : TELEPHONEport.DataBits = 8 : TELEPHONEport.Parity = Parity.None
                    If customstopbits = "1" Then TELEPHONEport.StopBits = StopBits.One
                    If customstopbits = "2" Then TELEPHONEport.StopBits = StopBits.Two
                    TELEPHONEport.ReadTimeout = 2000
                    TELEPHONEport.WriteTimeout = 2000
                    TELEPHONEport.ReadBufferSize = 4096
                    TELEPHONEport.Open()
                End If
            End If
            ' The commas are Hayes pause characters that hold the call after dialling. This write
            ' runs even when there is no number; if the port is not open it raises an error, and
            ' the handler sends that error to 10307.
            dialnumber = "ATDT" + telephone + ",,,,,,,,,,,,,,," & vbCr
            TELEPHONEport.Write(dialnumber)
            Call TextBox17_Click(Nothing, Nothing)
10307:
            ' Closing after each contact lets the next pass reopen the port with the current
            ' settings.
            TELEPHONEport.Close()
5583:
            XTIMEDelay = 0
            Call TextBox17_Click(Nothing, Nothing)
            ' Mail is sent only when the address contains "@". A contact without a number gets one
            ' more TextBox17_Click call, with XTIMEDelay 40, before its mail.
            If InStr(emailaddress, "@") > 0 Then
                If Val(telephone) = 0 Then
                    XTIMEDelay = 40
                    Call TextBox17_Click(Nothing, Nothing)
                End If
                ' The sender is the second space-separated field of customemail; for example "host
                ' from user pw" gives "from".
                senderaddress = Mid(customemail, InStr(customemail, " ") + 1)
                senderaddress = Mid(senderaddress, 1, InStr(senderaddress, " ") - 1)
                ' The subject prefix is ALARM unless contact 1 qualifies for another. That is
                ' NoSignal without a signal, and for an address containing forwardemail, Data on
                ' the first mail and Repeat afterwards.
                subjecthead = "[" & zensatix & " ALARM] "
                If phonealarm = "no" And I = 1 Then
                    subjecthead = "[NoSignal] "
                End If
                If phonealarm = "yes" And I = 1 And InStr(emailaddress, forwardemail) > 0 And sentonce = "no" Then 'send up to max 3600 lines when 1st event data reaches limits
                    subjecthead = "[" & zensatix & " Data] "
                End If
                If phonealarm = "yes" And I = 1 And InStr(emailaddress, forwardemail) > 0 And sentonce = "yes" Then 'send later telephone header message as repeat
                    subjecthead = "[" & zensatix & " Repeat] "
                End If
                dd = GPS
                ' The GPS text is joined onto one line so that it fits in the Subject header.
                Do While InStr(dd, vbCrLf) <> 0
                    M = InStr(dd, vbCrLf)
                    If M <> 0 Then dd = Mid(dd, 1, M - 1) & " " & Mid(dd, M + 2)
                Loop
                FileOpen(1, "rundes", OpenMode.Input)
                ll = LineInput(1)
                FileClose(1)
                M = InStr(ll, ":") + 1
                J = InStr(ll, "By:") - 2
                ' qq becomes message.txt, which is sent as the attachment; the mail's own subject
                ' comes from the subject variable set below.
                qq = "To: " & emailaddress & vbCrLf & "From: " & senderaddress & vbCrLf & "Subject: " & subjecthead & Mid(ll, M) & " " & Battery & " " & dd
                If I = 1 Then qq = qq & vbCrLf & vbCrLf & customaddress & vbCrLf & vbCrLf
                subject = subjecthead & Mid(ll, M) & " " & Battery & " " & dd
                If phonealarm = "yes" And I = 1 And sentonce = "no" Then
                    ' Mid(ll, M, J - M) takes the run name from just after the colon. It stops
                    ' before the two characters that come right ahead of "By:".
                    qq = qq & "Retrieval of the following data applies to " & zensatix & " professional edition only." & vbCrLf & vbCrLf & "On this day " & DateString & " at this time " & TimeString & vbCrLf & "The data are outside specified limits." & vbCrLf & "Copy the data." & vbCrLf & "Click on " & zensatix & " CUSTOMIZE MENU and select " & Mid(ll, M, J - M) & vbCrLf & "Click SAVE then OK" & vbCrLf & "Click on " & zensatix & " main menu 'File/Look at' and open file:" & zensatix & "\" & Customfolder & "\DOWNLOAD.arc." & vbCrLf & "Paste the data into file: " & zensatix & "\" & Customfolder & "\DOWNLOAD.arc and click Save" & vbCrLf & "Click on REVIEW DATA HISTORY." & vbCrLf & vbCrLf
                End If
                If phonealarm = "yes" And I = 1 And sentonce = "yes" Then
                    qq = qq & "Data were last sent automatically by " & zensatix & " " & datasent
                End If
                FileOpen(1, "message.txt", OpenMode.Output)
                PrintLine(1, qq)
                ' The data mail appends the last 3600 lines of download.arc. One pass counts the
                ' lines, then the file is reopened and the excess is skipped. For example, 5000
                ' lines skips 1400 and copies 3600, while 2000 lines copies all of them. sentonce
                ' and datasent are set before the send, and the handler resets sentonce if the
                ' SMTP send fails.
                If phonealarm = "yes" And I = 1 And InStr(emailaddress, forwardemail) > 0 And sentonce = "no" Then
                    sentonce = "yes"
                    datasent = "on day " & DateString & " at time " & TimeString
                    K = 0
                    FileOpen(3, "download.arc", OpenMode.Input)
                    Do While EOF(3) = False
                        K = K + 1
                        ff = LineInput(3)
                    Loop
                    FileClose(3)
                    FileOpen(3, "download.arc", OpenMode.Input)
                    N = 60 * 60
                    If K > N Then
                        J = K - N
                        For M = 1 To J
                            ff = LineInput(3)
                        Next M
                    Else
                        N = K
                    End If
                    For M = 1 To N
                        If EOF(3) > 0 Then Exit For
                        ff = LineInput(3)
                        PrintLine(1, ff)
                    Next M
                End If
5586:
                ' Closing file 1 writes out message.txt before it is attached.
                FileClose(1, 3)
                Dim SmtpMail As New MailMessage
                Dim SmtpServer As New SmtpClient
                ' The first field of customemail is the host, with optional ":port" and ":SSL"
                ' suffixes; ":SSL" is matched regardless of case. "host:465:SSL" turns on SSL with
                ' host "host" and port 465, while a bare "host" uses port 587 without SSL.
                smtpp = Mid(customemail, 1, InStr(customemail, " ") - 1)
                SmtpServer.Host = smtpp
                SmtpServer.EnableSsl = False
                If InStr(smtpp, ":SSL", CompareMethod.Text) <> 0 Then
                    SmtpServer.EnableSsl = True
                    smtpp = Mid(smtpp, 1, InStr(smtpp, ":SSL", CompareMethod.Text) - 1)
                    SmtpServer.Host = smtpp
                End If
                SmtpServer.Port = 587
                If InStr(smtpp, ":") <> 0 Then SmtpServer.Host = Mid(smtpp, 1, InStr(smtpp, ":") - 1) : SmtpServer.Port = Mid(smtpp, InStr(smtpp, ":") + 1)
                ' The sender, user id and password are the second, third and remaining fields; the
                ' password keeps any spaces it contains.
                ff = Mid(customemail, InStr(customemail, " ") + 1)
                fromaddress = Mid(ff, 1, InStr(ff, " ") - 1)
                ff = Mid(ff, InStr(ff, " ") + 1)
                userid = Mid(ff, 1, InStr(ff, " ") - 1)
                ff = Mid(ff, InStr(ff, " ") + 1)
                psswrd = ff
                SmtpMail.To.Add(emailaddress)
                SmtpMail.From = New MailAddress(fromaddress)
                SmtpMail.Subject = subject
                ' The readable alarm text travels in the attachment; the body is a fixed line.
                SmtpMail.Body = "High, Low or no data received."
                SmtpMail.IsBodyHtml = True
                SmtpServer.Credentials = New System.Net.NetworkCredential(userid, psswrd)
                Dim attachment As System.Net.Mail.Attachment
                attachment = New System.Net.Mail.Attachment("message.txt")
                SmtpMail.Attachments.Add(attachment)
                SmtpServer.Send(SmtpMail)
                ' Disposing the attachment releases message.txt (under Mono disposing the message
                ' does not), so it can be rewritten for the next contact.
                SmtpMail.Dispose()
                attachment.Dispose()
            End If
5581:
        Loop
        Exit Sub
' Errors after labels 10303, 10304, 5583 or 5586 skip the failing statement and carry on; a data
' mail that the server refuses or cannot take leaves the data to be sent again. An error after
' 10306 jumps to 10307 so the port is closed. Any other error, such as a missing or short LOGON
' or emailadd.exe, ends the method with file 1 closed. The error is read before events run: a
' timer's routine run by DoEvents clears it.
eventerror4:
        If Erl() = 5586 And TypeOf Err.GetException() Is SmtpException And subjecthead = "[" & zensatix & " Data] " Then sentonce = "no"
        If Erl() = 10303 Or Erl() = 10304 Or Erl() = 5583 Or Erl() = 5586 Then Resume Next
        If Erl() = 10306 Then Resume 10307
        Application.DoEvents()
        FileClose(1)
    End Sub

End Class
