Imports Microsoft.VisualBasic.ControlChars

Partial Public Class Form17
    Inherits System.Windows.Forms.Form

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Later file names such as client.num, nosignal.exe and the FileCopy sources are relative,
        ' so they resolve against launchdir only while it is the current directory.
        ChDir(launchdir)
        ' Until the handler changes below, any runtime error goes to oops, which processes pending
        ' events and resumes at the next statement, so a failing line is skipped rather than
        ' ending the save.
        On Error GoTo oops
        Dim record, kfiles, alarm, runitdes As String
        Dim a, r, swapped, numberoffiles As Integer
        ' onumber holds the numeric port of each client at indexes 1 to numberofnames so the ports
        ' can be sorted and their distinct values counted.
        Dim onumber(1000), countnumbers, seperate As Integer
        Dim phonefield, phonenumber, p, lower, upper As String
        Dim recordname As String
        Dim replaced As Integer
        kfiles = "" : lower = "" : upper = "" : alarm = ""
        ' Button5 is enabled again only near the end of a save that gets through every check and
        ' write.
        Button5.Enabled = False
        ' The form's controls are copied into the shared custom* values, which later build the
        ' Client.his record and the SPCALARM, codesrch, rundes, emailadd.exe and nosignal.exe
        ' files.
        customname = TextBox8.Text
        customsocial = TextBox2.Text
        customaddress = TextBox4.Text
        customcare = TextBox3.Text
        customtype = ComboBox2.Text
        customserial = ComboBox3.Text
        ' Both Ifs sit on one line, so the second runs only when the first matched: "3" becomes
        ' "03" and "" becomes "00".
        If Len(customserial) < 2 Then customserial = "0" & customserial : If Len(customserial) < 2 Then customserial = "0" & customserial
        customage = ComboBox4.Text
        ' If neither button is checked, customsex keeps whatever value it held before this save.
        If RadioButton1.Checked = True Then customsex = "Male"
        If RadioButton2.Checked = True Then customsex = "Female"
        ' The checkboxes are stored as the strings "Yes" and "No", which are written into the
        ' record and tested again further down.
        If CheckBox1.Checked = True Then customautomaticphone = "Yes"
        If CheckBox1.Checked = False Then customautomaticphone = "No"
        If CheckBox2.Checked = True Then customautomaticprint = "Yes"
        If CheckBox2.Checked = False Then customautomaticprint = "No"
        customautomaticsearch = ComboBox11.Text
        customnumbersearch = TextBox7.Text
        customdatabaudrate = ComboBox13.Text
        customstandard = ComboBox10.Text
        customalarm = ComboBox5.Text
        customtimebefore = ComboBox7.Text
        customnosignal = ComboBox12.Text
        customtimebetween = ComboBox6.Text
        customdisplay = ComboBox8.Text
        customdisplayunits = ComboBox9.Text
        ' Unless the code field is "SEARCH" or "0", it must start with a nonzero number. "ABC"
        ' gives Val 0 and is rejected, while "12A" gives 12 and passes. Only a type containing "1"
        ' or "2" shows a message.
        If customnumbersearch <> "SEARCH" And customnumbersearch <> "0" Then
            If Val(customnumbersearch) = 0 Then
                If InStr(customtype, "1") Then
                    MsgBox("Enter the sensor/transmitter or repeater CODE or select 'AUTO'matic or 'T'ransmitter to search for the code.", MsgBoxStyle.Exclamation, zensatix)
                    Exit Sub
                ElseIf InStr(customtype, "2") Then
                    MsgBox("Enter the PID code", MsgBoxStyle.Exclamation, zensatix)
                    Exit Sub
                End If
            End If
        End If
        If edition = "ADVANCED EDITION" Or _
                edition = "PROFESSIONAL EDITION" Then
            ' The ports are compared by value, so a serial port of "03" and a modem port of "3"
            ' count as the same port.
            If Val(customserial) = Val(custommodem) Then
                MsgBox("The serial input data communication port and the modem phone communications port cannot be the same. Click on Automatic phone/email alarm to review the settings.", MsgBoxStyle.Exclamation, zensatix)
                Exit Sub
            End If
        End If

        ' Only these two exact texts are accepted; further down they become the letter "t" or "n"
        ' at the end of the SPCALARM line.
        If customalarm <> "Number of breaches" And customalarm <> "Duration of breaches" Then
            MsgBox("The alarm criterion must be 'Number of breaches' or 'Duration of breaches'", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If

        ' Empty, zero, negative or non-numeric text becomes "1". The emptiness check further down
        ' still reads ComboBox6 itself, not this value.
        If Val(customtimebetween) <= 0 Then customtimebetween = "1"
        ' The social number must be unique among the other clients; the entry with the same name
        ' is skipped, so re-saving a client does not clash with itself. Both text and numeric
        ' equality count, so "0123" matches "123".
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            For I = 1 To numberofnames
                If customname <> customername(I) Then
                    If Val(customsocial) <> 0 Then
                        If customsocial = social(I) Or Val(customsocial) = Val(social(I)) Then
                            MsgBox("Social security number " & customsocial & " has already been assigned to:" & vbCrLf & vbCrLf & _
                                customername(I) & vbCrLf & vbCrLf & _
                                "The social security number must be corrected before it can be saved", MsgBoxStyle.Critical, zensatix)
                            Exit Sub
                        End If
                    End If
                End If
            Next I
        End If

        seperate = 0
        For I = 1 To numberofnames
            If customname <> customername(I) Then
                If customserial = portnumber(I) Then seperate = 1
            End If
        Next I
        ' The ports are copied, sorted with a bubble sort that repeats passes until one makes no
        ' swap, and then counted as distinct values.
        For I = 1 To numberofnames
            onumber(I) = Val(portnumber(I))
        Next I
        swapped = 1
        While swapped = 1
            swapped = 0
            For I = 1 To numberofnames - 1
                If onumber(I) > onumber(I + 1) Then
                    J = onumber(I)
                    onumber(I) = onumber(I + 1)
                    onumber(I + 1) = J
                    swapped = 1
                End If
            Next I
        End While
        ' After sorting, equal ports are adjacent, so each change of value adds one to the count,
        ' which starts at 1 for the first value.
        countnumbers = 1
        r = onumber(1)
        For I = 1 To numberofnames
            If r <> onumber(I) Then
                r = onumber(I)
                countnumbers = countnumbers + 1
            End If
        Next I
        ' For example, ports "3", "1" and "3" sort to 1, 3, 3, giving 2 distinct values and
        ' 2*2+200 = 204. With no clients onumber(1) is 0, the count stays 1 and the result is 202.
        countnumbers = countnumbers * 2 + 200
        ' client.num is written before the name and field checks below, so it changes even when
        ' the save is then rejected.
        FileOpen(1, "client.num", OpenMode.Output)
        PrintLine(1, countnumbers)
        FileClose(1)

        ' Names are compared further down by their first 8 characters, and the name is the key
        ' before the first '|' in each Client.his line, so it must be long enough and free of '|'.
        If Len(customname) < 8 Then
            MsgBox("Name '" & customname & "' must be at least 8 characters long", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If InStr(customname, "|") Then
            MsgBox("Remove '|' from " & Label7.Text & ": " & customname, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        ' '|' separates the record's fields, so no field may contain it. This field and the combo
        ' fields below also reject commas; the name, address and care fields do not.
        If InStr(TextBox2.Text, "|") Or _
            InStr(TextBox2.Text, ",") Then
            MsgBox("Remove '|' or comma(s) from " & Label1.Text & ": " & TextBox2.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If InStr(TextBox4.Text, "|") Then
            MsgBox("Remove '|' from " & Label4.Text & ": " & TextBox4.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If InStr(TextBox3.Text, "|") Then
            MsgBox("Remove '|' from " & Label3.Text & ": " & TextBox3.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If InStr(ComboBox2.Text, "|") Or _
            InStr(ComboBox2.Text, ",") Then
            MsgBox("Remove '|' or comma(s) from " & Label5.Text & ": " & ComboBox2.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        ' Only these two exact types pass. Each contains just one of the digits "1" and "2", and
        ' that digit picks the FILES layout, the number of data files and the value stored in
        ' monitortype.
        If ComboBox2.Text <> "1 Wireless heart monitor" And _
            ComboBox2.Text <> "2 Wireless pulse oximeter" Then
            MsgBox("Type of monitor must be specified ")
            Exit Sub
        End If
        If InStr(ComboBox3.Text, "|") Or _
            InStr(ComboBox3.Text, ",") Then
            MsgBox("Remove '|' or comma(s) from " & Label6.Text & ": " & ComboBox3.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If InStr(ComboBox4.Text, "|") Or _
            InStr(ComboBox4.Text, ",") Then
            MsgBox("Remove '|' or comma(s) from " & Label8.Text & ": " & ComboBox4.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If InStr(ComboBox10.Text, "|") Or _
     InStr(ComboBox10.Text, ",") Then
            MsgBox("Remove '|' or comma(s) from " & Label16.Text & ": " & ComboBox10.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        ' The fields checked from here on must be non-empty as well as free of '|' and commas.
        If ComboBox10.Text = "" Then
            MsgBox(Label16.Text & " must be specified", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If InStr(ComboBox5.Text, "|") Or _
    InStr(ComboBox5.Text, ",") Then
            MsgBox("Remove '|' or comma(s) from " & Label9.Text & ": " & ComboBox5.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If ComboBox5.Text = "" Then
            MsgBox(Label9.Text & " must be specified", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If

        If InStr(ComboBox7.Text, "|") Or _
    InStr(ComboBox7.Text, ",") Then
            MsgBox("Remove '|' or comma(s) from " & Label13.Text & ": " & ComboBox7.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If ComboBox7.Text = "" Then
            MsgBox(Label13.Text & " must be specified", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If

        If InStr(ComboBox12.Text, "|") Or _
            InStr(ComboBox12.Text, ",") Then
            MsgBox("Remove '|' or comma(s) from " & Label26.Text & ": " & ComboBox12.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If ComboBox12.Text = "" Then
            MsgBox(Label26.Text & " must be specified", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If


        If InStr(ComboBox6.Text, "|") Or _
 InStr(ComboBox6.Text, ",") Then
            MsgBox("Remove '|' or comma(s) from " & Label11.Text & ": " & ComboBox6.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If ComboBox6.Text = "" Then
            MsgBox(Label11.Text & " must be specified", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If


        If InStr(ComboBox8.Text, "|") Or _
    InStr(ComboBox8.Text, ",") Then
            MsgBox("Remove '|' or comma(s) from " & Label15.Text & ": " & ComboBox8.Text, MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If ComboBox8.Text = "" Then
            MsgBox(Label15.Text & " must be specified", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        ' Only Minutes or Hours are accepted because the SPCALARM step converts the display time
        ' to minutes from these two words alone.
        If ComboBox9.Text <> "Minutes" And _
            ComboBox9.Text <> "Hours" Then
            MsgBox(Label15.Text & " must be in time units of Minutes or Hours.", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        If ComboBox9.Text = "" Then
            MsgBox(Label15.Text & " must be specified", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If

        '******************CANADIANS CELL PHONE EXCEPTION!*****************************************************
        phonefield = customphonenumberr
        phonenumber = phonefield
        I = InStr(phonefield, "@")
        If I > 0 Then
            phonenumber = ""
            J = InStr(phonefield, Chr(32))
            If J > 0 Then
                phonenumber = Mid(phonefield, 1, J)
            End If
        End If
        If I > 0 And J = 0 Then phonenumber = ""
        '******************CANADIANS CELL PHONE EXCEPTION!*****************************************************

        If MyPulseBatch = "" Then
            ' The warnings appear only when MyPulseBatch is empty and the edition is Advanced or
            ' Professional. Answering No to any of them stops the save before Client.his is
            ' touched.
            If edition = "ADVANCED EDITION" Or _
                edition = "PROFESSIONAL EDITION" Then
                ' I = 0 means the field held no '@'. Turning the phone alarm off here also makes
                ' the next check true, so the user is asked a second time.
                If phonenumber = "" And I = 0 Then
                    customautomaticphone = "No"
                    CheckBox1.Checked = False
                    a = MsgBox("WARNING! Neither a remote phone number nor a remote email address was specified, therefore the automatic phone/email alarm is off. Continue to save?", vbCritical + vbYesNo + vbQuestion, zensatix)
                    If a = vbNo Then Exit Sub
                End If
                If customautomaticphone = "No" Then
                    CheckBox1.Checked = False
                    a = MsgBox("WARNING! The automatic phone/email alarm is off. Continue to save?", vbCritical + vbYesNo + vbQuestion, zensatix)
                    If a = vbNo Then Exit Sub
                End If
                If customautomaticprint = "No" Then
                    CheckBox2.Checked = False
                    a = MsgBox("WARNING! The automatic print alarm is off. Continue to save?", vbCritical + vbYesNo + vbQuestion, zensatix)
                    If a = vbNo Then Exit Sub
                End If

            End If
        End If

        ' Age group and sex are required only when monitortype, set by the previous save, is from
        ' 1 to 10. This save updates monitortype only further down.
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            If ComboBox4.Text <> "Newborn" And _
                ComboBox4.Text <> "1 year old" And _
                ComboBox4.Text <> "1-2 years old" And _
                ComboBox4.Text <> "2-4 years old" And _
                ComboBox4.Text <> "4-6 years old" And _
                ComboBox4.Text <> "6-10 years old" And _
                ComboBox4.Text <> "10-12 years old" And _
                ComboBox4.Text <> "12-14 years old" And _
                ComboBox4.Text <> "14-16 years old" And _
                ComboBox4.Text <> "Over 16 years old" And _
                ComboBox4.Text <> "Walk about mode" Then
                MsgBox("No age group was selected. An age group must be selected", MsgBoxStyle.Critical, zensatix)
                Exit Sub
            End If
            If RadioButton1.Checked = False And RadioButton2.Checked = False Then
                MsgBox("No sex category was selected", MsgBoxStyle.Exclamation, zensatix)
                Exit Sub
            End If
        End If
        ' When the date-of-birth text holds "Age:", everything through "Sex:" is kept and the
        ' current sex is appended, so an old sex value is replaced.
        If InStr(customdob, "Age:") <> 0 Then
            customdob = Mid(customdob, 1, InStr(customdob, "Sex:") + 3) & customsex
        End If

        '******************UPDATE INTERNAL CLIENTS LIST****************************************
        N = ComboBox1.Items.Count
        ' ComboBox1 lists the existing names. A name of a different length that shares the first 8
        ' characters is rejected, while a name of the same length, such as the one being re-saved,
        ' is not checked.
        For I = 1 To N
            If Len(customname) <> Len(ComboBox1.Items(I - 1)) Then
                If Mid(customname, 1, 8) = Mid(ComboBox1.Items(I - 1), 1, 8) Then
                    MsgBox("The first 8 characters in two names:" & vbCr & vbLf & customname & vbCr & vbLf & ComboBox1.Items(I - 1) & vbCr & vbLf & "may not be the same.", MsgBoxStyle.Exclamation, zensatix)
                    Exit Sub
                End If
            End If
        Next I

        ' Only the SmartPhone port needs the per-client Dropbox folder. Any COM port skips
        ' straight to ENDEXE.
        If customserial <> "SmartPhone" Then GoTo ENDEXE
        ' The Documents path is cut back to its parent folder. Then "<parent>\DropBox" is tried
        ' first and "<parent>\Documents\DropBox" second, and the first one that exists gets
        ' "\Apps\<zensatix>\<name>\" added.
        DropboxFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\"
        If InStr(DropboxFolder, "\My Documents\") <> 0 Then
            DropboxFolder = Mid(DropboxFolder, 1, InStr(DropboxFolder, "\My Documents\") - 1)
            If IO.Directory.Exists(DropboxFolder & "\DropBox") Then
                DropboxFolder = DropboxFolder & "\DropBox\Apps\" & zensatix & "\" & customname & "\"
            ElseIf IO.Directory.Exists(DropboxFolder & "\My Documents\DropBox") Then
                DropboxFolder = DropboxFolder & "\My Documents\DropBox\Apps\" & zensatix & "\" & customname & "\"
            End If
        ElseIf InStr(DropboxFolder, "\Documents\") <> 0 Then
            DropboxFolder = Mid(DropboxFolder, 1, InStr(DropboxFolder, "\Documents\") - 1)
            If IO.Directory.Exists(DropboxFolder & "\DropBox") Then
                DropboxFolder = DropboxFolder & "\DropBox\Apps\" & zensatix & "\" & customname & "\"
            ElseIf IO.Directory.Exists(DropboxFolder & "\Documents\DropBox") Then
                DropboxFolder = DropboxFolder & "\Documents\DropBox\Apps\" & zensatix & "\" & customname & "\"
            End If
        End If
        '**************************************************************************
        If Not IO.Directory.Exists(Mid(DropboxFolder, 1, InStr(DropboxFolder, "\DropBox") + 7)) Then
            MsgBox("SmartPhone was selected for the serial port, but DropBox has not been installed on this computer. DropBox is required to save data from the Smart Phone. Either install DropBox (the Dropbox folder must be in the default root directory or in the documents folder) or change the serial port to the COMport number where " & zensatix & " is installed.", MsgBoxStyle.Critical, zensatix)
            Exit Sub
        End If
        ' The client's Dropbox folder is created when missing, so later saves reuse it.
        If Not (IO.Directory.Exists(DropboxFolder)) Then MkDir(DropboxFolder)

' The SmartPhone path and the COM-port path meet here to build the record.
ENDEXE:

        '******************UPDATE EXTERNAL CLIENTS LIST****************************************
        record = customname & "|" _
    & customsocial & "|" _
    & customaddress & "|" _
    & customcare & "|" _
    & customtype & "|" _
    & customserial & "|" _
    & customage & "|" _
    & customsex & "|" _
    & customautomaticphone & "|" _
    & customautomaticprint & "|" _
    & customautomaticsearch & "|" _
    & customnumbersearch & "|" _
    & customdatabaudrate & "|" _
    & customstandard & "|" _
    & customalarm & "|" _
    & customtimebefore & "|" _
    & customnosignal & "|" _
    & customtimebetween & "|" _
    & customdisplay & "|" _
    & customdisplayunits
        ' Fields are appended in a fixed order after the name. Lines in Client.his are matched
        ' only by the text before the first '|', so the name must stay the first field.
        record = record & "|" & customprint

        '********************customphonnumbers********************************

        record = record & "|" & customphoneprefixr & "|" _
    & customphonenumberr & "|" _
    & customphoneprefixL & "|" _
    & customphonenumberL

        record = record & "|" & customphoneprefixr2 & "|" _
     & customphonenumberr2
        record = record & "|" & customphoneprefixr3 & "|" _
     & customphonenumberr3
        record = record & "|" & customphoneprefixr4 & "|" _
     & customphonenumberr4
        record = record & "|" & customphoneprefixr5 & "|" _
     & customphonenumberr5

        '********************************************modemphone numbers****************************
        record = record & "|" & custommodem & "|" _
            & custombaudrate & "|" _
             & customfaxprefix & "|" _
              & customfaxnumber & "|" _
               & customemail
        record = record & "|" & customvariable1 _
& "|" & customvariable2 _
& "|" & customvariable3 _
& "|" & customvariable4 _
& "|" & customvariable5 _
  & "|" & customvariable6 _
    & "|" & customvariable7 _
      & "|" & lowerlimit1 _
         & "|" & lowerlimit2 _
            & "|" & lowerlimit3 _
               & "|" & lowerlimit4 _
                  & "|" & lowerlimit5 _
                     & "|" & lowerlimit6 _
                     & "|" & lowerlimit7 _
                        & "|" & upperlimit1 _
                          & "|" & upperlimit2 _
                             & "|" & upperlimit3 _
                              & "|" & upperlimit4 _
                                & "|" & upperlimit5 _
                                  & "|" & upperlimit6 _
                                & "|" & upperlimit7 _
                        & "|" & customwindow _
                        & "|" & customtransform _
                        & "|" & customdob

        '***********PREVENTING 'client.his' from beging contaminated inside*************
        recordname = Mid(record, 1, 1)
        ' A leading space or '|' (Chr(124)) means the name field is blank or starts with a space,
        ' so no record is written.
        If recordname = Chr(32) Or recordname = Chr(124) Then
            MsgBox("No name was selected", MsgBoxStyle.Exclamation, zensatix)
            Exit Sub
        End If
        '***********PREVENTING 'client.his' from beging contaminated inside*************
        recordname = Mid(record, 1, InStr(record, "|") - 1)

        ' replaced becomes 1 when an existing line for this name is overwritten; otherwise the
        ' record is appended after the rewrite.
        replaced = 0

        ' From here until the client's folder is made, an error stops the save, and the files
        ' not yet written are left as they are.
        On Error GoTo unsaved
        ' Client.his is rebuilt into temporar and then copied back. Channels 1 and 2 are closed by
        ' the unsaved handler if an error occurs.
        FileOpen(1, launchdir & "\Client.his", OpenMode.Input)
        FileOpen(2, launchdir & "\temporar", OpenMode.Output)

        ' The first line written is the current name with every character code raised by 7, so 'A'
        ' (65) becomes 'H' (72).
        p = customname
        For I = 1 To Len(p)
            Mid(p, I, 1) = Chr(Asc(Mid(p, I, 1)) + 7)
        Next I
        PrintLine(2, p)

        ' Only in the Professional edition are the old lines carried over; their first line, the
        ' previous name header, is read and dropped. In other editions temporar holds only the
        ' header, so Client.his keeps just that and the appended record.
        If InStr(edition, "PROFESSIONAL") Then
            p = LineInput(1)
            Do While Not EOF(1)
                p = LineInput(1)
                '***********DECYPTING THE LINES************************************************
                For I = 1 To Len(p)
                    ' Each line is shifted back by 7 to plain text before its name is compared.
                    Mid(p, I, 1) = Chr(Asc(Mid(p, I, 1)) - 7)
                Next I

                ' Lines without '|' are dropped. The line whose name matches is replaced by the
                ' new record, and every kept line is shifted by +7 again before it is written.
                If InStr(p, "|") Then
                    If recordname = Mid(p, 1, InStr(p, "|") - 1) Then
                        p = record
                        replaced = 1
                    End If
                    '*********ENCRYPTING the line that is going to be inserted into client.his**************
                    For I = 1 To Len(p)
                        Mid(p, I, 1) = Chr(Asc(Mid(p, I, 1)) + 7)
                    Next I
                    PrintLine(2, p)
                End If
            Loop
        End If
        ' Both files are closed before the copy so that temporar is complete when it overwrites
        ' Client.his.
        FileClose(1, 2)
        FileCopy(launchdir & "\temporar", launchdir & "\Client.his")
        Kill(launchdir & "\temporar")
        '******************UPDATE EXTERNAL CLIENTS LIST****************************************
        If replaced = 0 Then
            ' A client not found above is appended with the same +7 shift.
            p = record
            For I = 1 To Len(p)
                Mid(p, I, 1) = Chr(Asc(Mid(p, I, 1)) + 7)
            Next I
            FileOpen(1, launchdir & "\Client.his", OpenMode.Append)
            PrintLine(1, p)
            FileClose(1)
        End If
        '******************UPDATE EXTERNAL CLIENTS LIST****************************************
        ' FILES is written for the type first, so the limits below go to this type's data files.
        If InStr(customtype, "1") <> 0 Then
            ' The first line gives the number of data files and the following lines name them in
            ' order. On Windows this is the same file as "files", which is read below.
            FileOpen(1, launchdir & "\" & "FILES", OpenMode.Output)
            PrintLine(1, "1")
            PrintLine(1, "HR_(BPM)" & ".dat")
            FileClose(1)
        End If

        If InStr(customtype, "2") <> 0 Then
            FileOpen(1, launchdir & "\" & "FILES", OpenMode.Output)
            PrintLine(1, "2")
            PrintLine(1, "SpO2%" & ".dat")
            PrintLine(1, "HR_(BPM)" & ".dat")
            FileClose(1)
        End If
        FileOpen(1, launchdir & "\files", OpenMode.Input)
        Input(1, numberoffiles)
        FileClose(1)
        ' The count read from the file is overwritten by the type, and it is then read again from
        ' the file on channel 3, which the loop uses.
        If InStr(customtype, "1") <> 0 Then numberoffiles = 1
        If InStr(customtype, "2") <> 0 Then numberoffiles = 2

        FileOpen(3, launchdir & "\files", OpenMode.Input)
        Input(3, numberoffiles)

        ' The a-th data file name gets the a-th limit pair: for type 2, "SpO2%.dat" gets limits 1
        ' and "HR_(BPM).dat" gets limits 2.
        For a = 1 To numberoffiles
            Input(3, kfiles)

            ' The extension is removed, so "SpO2%.dat" becomes "SpO2%", the key used in
            ' limits.lim.
            kfiles = Mid(kfiles, 1, InStr(kfiles, ".") - 1)
            If a = 1 Then lower = lowerlimit1 : upper = upperlimit1
            If a = 2 Then lower = lowerlimit2 : upper = upperlimit2
            If a = 3 Then lower = lowerlimit3 : upper = upperlimit3
            If a = 4 Then lower = lowerlimit4 : upper = upperlimit4
            If a = 5 Then lower = lowerlimit5 : upper = upperlimit5
            If a = 6 Then lower = lowerlimit6 : upper = upperlimit6
            If a = 7 Then lower = lowerlimit7 : upper = upperlimit7

            ' Limits are written only when both bounds are present. Every line containing the key
            ' anywhere is replaced by "key lower upper", and the line is appended if no line
            ' matched.
            If kfiles <> "" And lower <> "" And upper <> "" Then
                replaced = 0
                FileOpen(1, launchdir & "\limits.lim", OpenMode.Input)
                FileOpen(2, launchdir & "\temporar", OpenMode.Output)
                Do While Not EOF(1)
                    p = LineInput(1)
                    If InStr(p, kfiles) Then
                        p = kfiles & " " & lower & " " & upper
                        replaced = 1
                    End If
                    PrintLine(2, p)
                Loop
                FileClose(1, 2)
                FileCopy(launchdir & "\temporar", launchdir & "\limits.lim")
                Kill(launchdir & "\temporar")
                If replaced = 0 Then
                    FileOpen(1, launchdir & "\limits.lim", OpenMode.Append)
                    PrintLine(1, kfiles & " " & lower & " " & upper)
                    FileClose(1)
                End If
            End If
        Next a

        FileClose(3)

        FileOpen(1, launchdir & "\SPCALARM", OpenMode.Input)
        ' Input reads only up to the first comma, so just the first field of the old SPCALARM line
        ' is kept and the rest is rebuilt below.
        Input(1, alarm)
        FileClose(1)

        If customdisplayunits = "Minutes" Then alarm = alarm & "," & customdisplay
        ' Hours are stored as minutes: "2" gives Str(120) = " 120", and Mid from position 2 drops
        ' the leading space to give "120".
        If customdisplayunits = "Hours" Then alarm = alarm & "," & Mid(Str(Val(customdisplay) * 60), 2)

        alarm = alarm & "," & customtimebetween
        alarm = alarm & "," & customwindow
        alarm = alarm & "," & customtransform
        ' Str adds a leading space, so type 1 gives " 1". monitortype receives the same text, and
        ' Val still reads it as 1.
        alarm = alarm & "," & Str(Val(customtype))
        monitortype = Str(Val(customtype))
        alarm = alarm & "," & customstandard

        ' Letter flags follow the standard: for Number of breaches with printing on and a time
        ' before of 5, the line ends "...,<standard>nph5s5c5".
        If customalarm = "Duration of breaches" Then
            alarm = alarm & "t"
        End If

        If customalarm = "Number of breaches" Then
            alarm = alarm & "n"
        End If
        If customautomaticprint = "Yes" Then
            alarm = alarm & "p"
        End If
        alarm = alarm & "h" & customtimebefore & "s" & customtimebefore & "c" & customtimebefore

        FileOpen(1, launchdir & "\SPCALARM", OpenMode.Output)
        PrintLine(1, alarm)
        FileClose(1)

        ' codesrch holds the search mode and the code as one comma-separated line.
        FileOpen(1, launchdir & "\codesrch", OpenMode.Output)
        PrintLine(1, customautomaticsearch & "," & customnumbersearch)
        FileClose(1)

        runitdes = zensatix & ".  Monitoring: " & customname & ".  By: " & customcare
        FileOpen(1, launchdir & "\rundes", OpenMode.Output)
        PrintLine(1, runitdes)
        FileClose(1)

        ' Label24_Click, Label25_Click and Label23_Click run in that order, each between the file
        ' writes, and are called directly with no sender.
        Label24_Click(Nothing, Nothing)
        '*************HERE NEW FILE IS OPENED*********************************
        FileOpen(1, launchdir & "\emailadd.exe", OpenMode.Output)
        PrintLine(1, customemail)
        PrintLine(1, customaddress)
        FileClose(1)

        Label25_Click(Nothing, Nothing)
        ' The title shows the stored port, so serial "03" appears as "COM03".
        If customserial <> "SmartPhone" Then
            form1.Text = zensatix & " - " & customname & " (COMport=COM" & customserial & ")"
        Else
            form1.Text = zensatix & " - " & customname & " (COMport=Smart Phone)"
        End If

        ' This file is opened by a relative name, so it lands in whatever directory is current at
        ' this point.
        FileOpen(1, "nosignal.exe", OpenMode.Output)
        PrintLine(1, customnosignal)
        FileClose(1)

        Label23_Click(Nothing, Nothing)

        ' The folder of a client saved before is already there.
        On Error GoTo oops
90:
        ' With oops active again, the error from a folder that already exists resumes at the next
        ' statement, so the copies still run.
        MkDir(launchdir & "\" & Customfolder)
93:
        '*************COPYING THE FILES TO THE SUBORDINATE DIRECTORY**********
        If CurDir() = launchdir Then
            ' The copy sources are relative names, so the copies run only when the current
            ' directory is launchdir. Each copy overwrites the client folder's file, and a failed
            ' copy is skipped through oops.
            FileCopy("link", launchdir & "\" & Customfolder & "\link")
            FileCopy("rundes", launchdir & "\" & Customfolder & "\rundes")
            FileCopy("spcalarm", launchdir & "\" & Customfolder & "\spcalarm")
            FileCopy("codesrch", launchdir & "\" & Customfolder & "\codesrch")
            FileCopy("files", launchdir & "\" & Customfolder & "\files")
            FileCopy("history.exe", launchdir & "\" & Customfolder & "\history.exe")
            FileCopy("logon", launchdir & "\" & Customfolder & "\logon")
            FileCopy("limits.lim", launchdir & "\" & Customfolder & "\limits.lim")
            FileCopy("f.exe", launchdir & "\" & Customfolder & "\f.exe")
            FileCopy("t.exe", launchdir & "\" & Customfolder & "\t.exe")
            FileCopy("emailadd.exe", launchdir & "\" & Customfolder & "\emailadd.exe")
            FileCopy("nosignal.exe", launchdir & "\" & Customfolder & "\nosignal.exe")
        End If


94:
        '****************************CONTINUES CHDIRing*************************************************
        ChDir(launchdir & "\" & Customfolder)

        form1.WindowState = FormWindowState.Maximized

        ' Label10_Click runs once the current directory is the client's folder.
        Label10_Click(Nothing, Nothing)

        Form18.Close()
        Form19.Close()

        ' The accept flags are cleared only when the save has run through to this point.
        accept = 0
        nameaccept = 0
        anyaccept = 0
        Button5.Enabled = True

        ChangeMonitorType = 1
        ' On a new installation with a nonzero monitor type, the program restores launchdir,
        ' processes pending events, starts the program named by zensatix minimized and then ends
        ' this instance with End.
        If NewInstallation And Val(monitortype) Then

            ChDir(launchdir)

            Application.DoEvents()

            T = Shell(zensatix, vbMinimizedFocus)

            End
        End If

        ' Exit Sub keeps the success path out of the two handlers below.
        Exit Sub
unsaved:
        ' Closing channels 1, 2 and 3 releases whichever were open when the error struck. Files
        ' already written by this point keep their new contents.
        FileClose(1, 2, 3)
        MsgBox(Err.Description & vbCrLf & "The settings were not saved.", MsgBoxStyle.Exclamation, zensatix)
        Exit Sub
oops:
        ' Pending events are processed, then execution continues after the failing statement, so
        ' the save goes on without it.
        Application.DoEvents()
        Resume Next
    End Sub
End Class
