' Loads client data into the customize screen when Label10 is clicked. It reads Client.his, where
' each character code of each line must be lowered by 7 to be read, lists the client names, and
' keeps the record whose name matches the file's first line. Fixed choices then go into the combo
' boxes, and the chosen pipe-separated record is split into the shared custom*, lowerlimit and
' upperlimit variables, which are then written into the controls. The monitortype value relabels
' and hides controls, and a non-empty Licensee applies form1's colors and the corporate font.
' Finally, names and their ports are sorted into listnames and listports before Label23_Click
' runs, and every error goes to one handler that can rebuild Client.his from Client.dem.
Partial Public Class Form17
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps run in a fixed order: reset defaults, read the file, fill the lists, parse the chosen
    ''' record, push values to controls, style, sort, then call Label23_Click. The reset comes first
    ''' so that a field a record lacks keeps its default rather than the previous client's value.
    ''' </summary>
    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        ' All runtime errors jump to MyErrorHandler, and most resume at the next statement. So a
        ' record field read when no "|" remains makes Mid get a length of -1 and raise, and that
        ' one assignment is skipped while parsing goes on.
        On Error GoTo MyErrorHandler
        ' The old/save locals hold copies of the seven lower and upper limit pairs while they are
        ' shuffled back into the shared limit variables after parsing.
        Dim old1limit, old2limit, old3limit, old4limit, old5limit, old6limit, old7limit As String
        Dim S As String
        Dim ptr, X As Integer
        Dim clientrecord As String
        Dim field As String
        Dim comma1 As String
        Dim found, count As Integer
        Dim colorvalue As Object

        Dim save1lowerlimit As String
        Dim save1upperlimit As String
        Dim save2lowerlimit As String
        Dim save2upperlimit As String
        Dim save3lowerlimit As String
        Dim save3upperlimit As String
        Dim save4lowerlimit As String
        Dim save4upperlimit As String
        Dim save5lowerlimit As String
        Dim save5upperlimit As String
        Dim save6lowerlimit As String
        Dim save6upperlimit As String
        Dim save7lowerlimit As String
        Dim save7upperlimit As String

        ' These locals start empty, so the later copy-back has a defined value even when no record
        ' is parsed.
        save1lowerlimit = ""
        old1limit = ""
        save1upperlimit = ""

        save2lowerlimit = ""
        old2limit = ""
        save2upperlimit = ""

        save3lowerlimit = ""
        old3limit = ""
        save3upperlimit = ""

        save4lowerlimit = ""
        old4limit = ""
        save4upperlimit = ""

        save5lowerlimit = ""
        old5limit = ""
        save5upperlimit = ""

        save6lowerlimit = ""
        old6limit = ""
        save6upperlimit = ""

        save7lowerlimit = ""
        old7limit = ""
        save7upperlimit = ""

        comma1 = ""
        clientrecord = ""


        Text = zensatix + "- (Customize)"


        'set defaults
        Form18.Close() 'close information about client screen
        ' These defaults stay in force when no record is parsed or a record ends early. For
        ' example, the device type stays "1 Wireless heart monitor", the serial "04", the data
        ' baud rate "1200" and the standard "3".
        customname = ""
        customsocial = ""
        customaddress = ""
        customcare = ""
        customtype = "1 Wireless heart monitor"
        customserial = "04"
        customage = ""
        customsex = ""
        customautomaticphone = ""
        customautomaticprint = ""
        customnumbersearch = "SEARCH"
        customautomaticsearch = "AUTO"

        customnumbersearch = "SEARCH"
        customdatabaudrate = "1200"

        customstandard = "3"
        customalarm = "Duration of breaches"
        customtimebefore = "1"
        customnosignal = "5"
        customtimebetween = "1"
        customdisplay = "1"
        customdisplayunits = "Hours"
        customvariable1 = ""
        customvariable2 = ""
        customvariable3 = ""
        customvariable4 = ""
        customvariable5 = ""
        customvariable6 = ""
        customvariable7 = ""

        lowerlimit1 = ""
        lowerlimit2 = ""
        lowerlimit3 = ""
        lowerlimit4 = ""
        lowerlimit5 = ""
        lowerlimit6 = ""
        lowerlimit7 = ""
        upperlimit1 = ""
        upperlimit2 = ""
        upperlimit3 = ""
        upperlimit4 = ""
        upperlimit5 = ""
        upperlimit6 = ""
        upperlimit7 = ""
        customwindow = "1,1,1"
        customtransform = "01"
        customprint = "0"
        customphoneprefixr = ""
        customphonenumberr = ""
        customphoneprefixL = ""
        customphonenumberL = ""
        custommodem = "03"
        custombaudrate = "19200"
        customfaxprefix = ""
        customfaxnumber = ""
        customemail = ""
        customphoneprefixr2 = ""
        customphonenumberr2 = ""
        customphoneprefixr3 = ""
        customphonenumberr3 = ""
        customphoneprefixr4 = ""
        customphonenumberr4 = ""
        customphoneprefixr5 = ""
        customphonenumberr5 = ""
        customdob = ""

        ' The combo lists are emptied first because the fixed choices below are added with
        ' Items.Add, and a second click would otherwise append them again.
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox7.Items.Clear()
        ComboBox8.Items.Clear()
        ComboBox9.Items.Clear()
        ComboBox10.Items.Clear()
        ComboBox11.Items.Clear()
        ComboBox12.Items.Clear()
        ComboBox13.Items.Clear()

        ' found becomes 1 only when a listed name equals the name on the file's first line.
        found = 0
3:      FileOpen(1, launchdir & "\Client.his", OpenMode.Input)
        If LOF(1) < 23 Then
            MsgBox("You must register the software to add any client. Go to Help and About." & "You have been given two FREE lookups. " & "When they have been used you will need to purchase another 10 simulations." & Chr(13) & "Register by ordering a number from zensatix and then entering the number.")
            FileClose(1)
            Exit Sub

        Else
            ' Closed so that the read below can reopen the file from its first line.
            FileClose(1)
        End If

4:      FileOpen(1, launchdir & "\Client.his", OpenMode.Input)
        S = LineInput(1)
        For I = 1 To Len(S)
            Mid(S, I, 1) = Chr(Asc(Mid(S, I, 1)) - 7)
        Next
        ComboBox1.Text = S
        ' numberofnames counts every line read after the first, including lines with no "|", so it
        ' indexes the social, customername and portnumber arrays. The count is raised before the
        ' read, so the cap ends the loop before a 1001st record line is read.
        numberofnames = 0
        Do While EOF(1) = False
            numberofnames = numberofnames + 1
            If numberofnames > 1000 Then
                MsgBox("The maximum number of 1000 that can be monitored on this computer has been reached.")
                Exit Do
            End If
            S = LineInput(1)
            For I = 1 To Len(S)
                Mid(S, I, 1) = Chr(Asc(Mid(S, I, 1)) - 7)
            Next
            ' Lines without "|" are counted but add no name and fill no array slot for that index.
            If InStr(S, "|") <> 0 Then
                ComboBox1.Items.Add(Mid(S, 1, InStr(S, "|") - 1))
                ' The first listed record stands until one matches the first line.
                If ComboBox1.Items.Count = 1 Then clientrecord = S
                ' Field positions are counted from 1. After the name is dropped, field 2 goes to
                ' social, four more fields are skipped, and field 6 becomes the port. For example,
                ' "N1|S1|A1|C1|T1|04|..." gives social "S1" and port "04", the same field the
                ' record parser reads as customserial.
                field = S
                field = Mid(field, InStr(field, "|") + 1)
                social(numberofnames) = Mid(field, 1, InStr(field, "|") - 1)
                For I = 1 To 4
                    field = Mid(field, InStr(field, "|") + 1)
                Next
                field = Mid(field, 1, InStr(field, "|") - 1)
                customername(numberofnames) = Mid(S, 1, InStr(S, "|") - 1)
                portnumber(numberofnames) = field


                ' The match is an exact string comparison. With duplicate names, the last matching
                ' line wins because clientrecord is overwritten each time.
                If ComboBox1.Text = Mid(S, 1, InStr(S, "|") - 1) Then
                    clientrecord = S
                    found = 1
                End If

            End If
        Loop

5:      FileClose(1)
        ' firstname and lastname mark a window of up to 15 names starting at 1, clipped to the
        ' record count. With 9 records, lastname is 9. With 40, it is 15.
        firstname = 1
        lastname = firstname + 14
        If lastname > numberofnames Then lastname = numberofnames

        ' If no record matched, the first listed name is chosen, with its record. With an empty
        ' list, Items(0) raises an error and the name from the first line stays.
        If found = 0 Then
            ComboBox1.Text = CStr(ComboBox1.Items(0))
        End If

        ' TextBox8 shows the selected name, whether it came from the first line or from the first
        ' listed client.
        TextBox8.Text = ComboBox1.Text
        TextBox1.Text = "General instructions."


        TextBox2.Text = ""
        TextBox4.Text = ""
        TextBox3.Text = ""
        'Choose type of machine being monitored

        ComboBox2.Text = "1 Wireless heart monitor"
        ComboBox2.Items.Add("1 Wireless heart monitor")

        ' The serial list offers "SmartPhone" plus "01" to "60". The loaded record's serial
        ' replaces this Text later, even if it is not in the list.
        ComboBox3.Text = "SmartPhone"
        ComboBox3.Items.Add("SmartPhone")
        ComboBox3.Items.Add("01")
        ComboBox3.Items.Add("02")
        ComboBox3.Items.Add("03")
        ComboBox3.Items.Add("04")
        ComboBox3.Items.Add("05")
        ComboBox3.Items.Add("06")
        ComboBox3.Items.Add("07")
        ComboBox3.Items.Add("08")
        ComboBox3.Items.Add("09")
        ComboBox3.Items.Add("10")
        ComboBox3.Items.Add("11")
        ComboBox3.Items.Add("12")
        ComboBox3.Items.Add("13")
        ComboBox3.Items.Add("14")

        ComboBox3.Items.Add("15")
        ComboBox3.Items.Add("16")
        ComboBox3.Items.Add("17")
        ComboBox3.Items.Add("18")
        ComboBox3.Items.Add("19")
        ComboBox3.Items.Add("20")
        ComboBox3.Items.Add("21")
        ComboBox3.Items.Add("22")
        ComboBox3.Items.Add("23")
        ComboBox3.Items.Add("24")
        ComboBox3.Items.Add("25")
        ComboBox3.Items.Add("26")
        ComboBox3.Items.Add("27")
        ComboBox3.Items.Add("28")
        ComboBox3.Items.Add("29")

        ComboBox3.Items.Add("30")
        ComboBox3.Items.Add("31")
        ComboBox3.Items.Add("32")
        ComboBox3.Items.Add("33")
        ComboBox3.Items.Add("34")
        ComboBox3.Items.Add("35")
        ComboBox3.Items.Add("36")
        ComboBox3.Items.Add("37")
        ComboBox3.Items.Add("38")
        ComboBox3.Items.Add("39")
        ComboBox3.Items.Add("40")
        ComboBox3.Items.Add("41")
        ComboBox3.Items.Add("42")
        ComboBox3.Items.Add("43")
        ComboBox3.Items.Add("44")

        ComboBox3.Items.Add("45")
        ComboBox3.Items.Add("46")
        ComboBox3.Items.Add("47")
        ComboBox3.Items.Add("48")
        ComboBox3.Items.Add("49")
        ComboBox3.Items.Add("50")
        ComboBox3.Items.Add("51")
        ComboBox3.Items.Add("52")
        ComboBox3.Items.Add("53")
        ComboBox3.Items.Add("54")
        ComboBox3.Items.Add("55")
        ComboBox3.Items.Add("56")
        ComboBox3.Items.Add("57")
        ComboBox3.Items.Add("58")
        ComboBox3.Items.Add("59")

        ComboBox3.Items.Add("60")

        ' Age bands start blank. The record's age field sets the Text later.
        ComboBox4.Text = ""
        ComboBox4.Items.Add("Newborn")
        ComboBox4.Items.Add("1 year old")
        ComboBox4.Items.Add("1-2 years old")
        ComboBox4.Items.Add("2-4 years old")
        ComboBox4.Items.Add("4-6 years old")
        ComboBox4.Items.Add("6-10 years old")
        ComboBox4.Items.Add("10-12 years old")
        ComboBox4.Items.Add("12-14 years old")
        ComboBox4.Items.Add("14-16 years old")
        ComboBox4.Items.Add("Over 16 years old")
        ComboBox4.Items.Add("Walk about mode")


        RadioButton1.Checked = False
        RadioButton2.Checked = False

        ' Data baud choices run from 300 to 115200. The record parser also accepts 57600, which
        ' can then appear as Text without being a list item.
        ComboBox13.Text = "1200"
        ComboBox13.Items.Add("300")
        ComboBox13.Items.Add("600")
        ComboBox13.Items.Add("1200")
        ComboBox13.Items.Add("2400")
        ComboBox13.Items.Add("4800")
        ComboBox13.Items.Add("9600")
        ComboBox13.Items.Add("19200")
        ComboBox13.Items.Add("28800")
        ComboBox13.Items.Add("115200")

        ComboBox10.Text = "3"

        ComboBox10.Items.Add("1")
        ComboBox10.Items.Add("2")
        ComboBox10.Items.Add("3")
        ComboBox10.Items.Add("4")
        ComboBox10.Items.Add("5")
        ComboBox10.Items.Add("6")
        ComboBox10.Items.Add("7")
        ComboBox10.Items.Add("8")
        ComboBox10.Items.Add("9")
        ComboBox10.Items.Add("10")
        ComboBox10.Items.Add("100")

        ComboBox5.Text = "Duration of breaches"
        ComboBox5.Items.Add("Number of breaches")
        ComboBox5.Items.Add("Duration of breaches")
        ' At this point only the "Duration of breaches" branch can apply. The same test is
        ' repeated after the record is loaded, so the labels follow the client's alarm mode.
        If ComboBox5.Text = "Number of breaches" Then
            Label13.Text = "No. of breaches before phone/email alarm"
            Label14.Text = "Breaches"
        End If
        If ComboBox5.Text = "Duration of breaches" Then
            Label13.Text = "Time before printer/phone/email alarm"
            Label14.Text = "Minutes"
        End If

        ComboBox7.Text = "1"

        ComboBox7.Items.Add("1")
        ComboBox7.Items.Add("2")
        ComboBox7.Items.Add("3")
        ComboBox7.Items.Add("4")
        ComboBox7.Items.Add("5")
        ComboBox7.Items.Add("6")
        ComboBox7.Items.Add("7")
        ComboBox7.Items.Add("8")
        ComboBox7.Items.Add("9")
        ComboBox7.Items.Add("10")
        ComboBox7.Items.Add("15")
        ComboBox7.Items.Add("20")
        ComboBox7.Items.Add("25")
        ComboBox7.Items.Add("30")

        ComboBox12.Text = "5"

        ComboBox12.Items.Add("5")
        ComboBox12.Items.Add("6")
        ComboBox12.Items.Add("7")
        ComboBox12.Items.Add("8")
        ComboBox12.Items.Add("9")
        ComboBox12.Items.Add("10")

        ComboBox6.Text = "1"

        ComboBox6.Items.Add("1")
        ComboBox6.Items.Add("2")
        ComboBox6.Items.Add("3")
        ComboBox6.Items.Add("4")
        ComboBox6.Items.Add("5")
        ComboBox6.Items.Add("6")
        ComboBox6.Items.Add("7")
        ComboBox6.Items.Add("8")
        ComboBox6.Items.Add("9")
        ComboBox6.Items.Add("10")
        ComboBox6.Items.Add("30")
        ComboBox6.Items.Add("60")

        ' ComboBox8 first gets the minute choices. Once the display units are known, its list is
        ' rebuilt to match them.
        ComboBox8.Text = "1"

        ComboBox8.Items.Add("Most recent data only")
        ComboBox8.Items.Add("10")
        ComboBox8.Items.Add("15")
        ComboBox8.Items.Add("20")
        ComboBox8.Items.Add("25")
        ComboBox8.Items.Add("30")
        ComboBox8.Items.Add("35")
        ComboBox8.Items.Add("40")
        ComboBox8.Items.Add("45")
        ComboBox8.Items.Add("50")
        ComboBox8.Items.Add("55")

        ComboBox9.Text = "Hours"
        ComboBox9.Items.Add("Minutes")
        ComboBox9.Items.Add("Hours")

        ' A monitortype of 11 to 30, read with Val, switches to process-control wording and hides
        ' the patient-only controls. ComboBox2 gets one entry for each number from 11 up to
        ' monitortype, but the If chain stops at 20. For example, "13" gives entries 11, 12 and
        ' 13, and "25" gives 11 to 20.
        If Val(monitortype) >= 11 And Val(monitortype) <= 30 Then

            Label1.Visible = False
            TextBox2.Visible = False

            Label7.Text = "   Machine/Process being monitored"
            Label4.Text = "   Location"
            Label3.Text = "   Quality control specialist"
            Label8.Visible = False
            ComboBox4.Visible = False
            GroupBox3.Visible = False
            RadioButton1.Visible = False
            RadioButton2.Visible = False

            customtype = "11 Statistical Process Control"
            ptr = 7
            customalarm = "Number of breaches"
            ComboBox2.Items.Clear()
            ComboBox2.Text = "11 Statistical Process Control"
            For I = 11 To Val(monitortype)
                If I = 11 Then ComboBox2.Items.Add("11 Statistical Process Control")
                If I = 12 Then ComboBox2.Items.Add("12 Statistical Process Control")
                If I = 13 Then ComboBox2.Items.Add("13 Statistical Process Control")
                If I = 14 Then ComboBox2.Items.Add("14 Statistical Process Control")
                If I = 15 Then ComboBox2.Items.Add("15 Statistical Process Control")
                If I = 16 Then ComboBox2.Items.Add("16 Statistical Process Control")
                If I = 17 Then ComboBox2.Items.Add("17 Statistical Process Control")
                If I = 18 Then ComboBox2.Items.Add("18 Statistical Process Control")
                If I = 19 Then ComboBox2.Items.Add("19 Statistical Process Control")
                If I = 20 Then ComboBox2.Items.Add("20 Statistical Process Control")

            Next I

            ' The breach-count mode and its labels become the starting choice for these monitor
            ' types, unless a loaded record supplies another alarm mode.
            ComboBox5.Text = "Number of breaches"
            Label13.Text = "No. of breaches before phone/email alarm"
            Label14.Text = "Breaches"
        End If

        ' This runs after the 11 to 30 block, so for 21 to 30 its labels replace those, and the
        ' type and serial selectors are hidden.
        If Val(monitortype) >= 21 And Val(monitortype) <= 30 Then
            Label7.Text = "   Client"
            Label4.Text = "   Account"
            Label3.Text = "   Auditor"
            Label5.Visible = False
            ComboBox2.Visible = False
            Label6.Visible = False
            ComboBox3.Visible = False
            customtype = "21 Auditor"
        End If
        ' A record is parsed only when a name is selected and the kept record holds at least one
        ' "|". Otherwise every custom value keeps its default.
        If ComboBox1.Text <> "" Then
            If InStr(clientrecord, "|") <> 0 Then
                S = clientrecord
                ' count is the number of "|" in the record. It decides below whether the optional
                ' no-signal field is present.
                count = 0
                For I = 1 To Len(S)
                    If Mid(S, I, 1) = "|" Then count = count + 1

                Next
                ' Each pair of steps takes the text before the next "|" and then drops everything
                ' up to and including that "|". The fixed leading order is name, social, address,
                ' care, type, serial, age, sex, automatic phone and automatic print.
                customname = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)
                customsocial = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)
                customaddress = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)
                customcare = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)
                customtype = Mid(S, 1, InStr(S, "|") - 1)


                S = Mid(S, InStr(S, "|") + 1)
                customserial = Mid(S, 1, InStr(S, "|") - 1)

                S = Mid(S, InStr(S, "|") + 1)
                customage = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)
                customsex = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)
                customautomaticphone = Mid(S, 1, InStr(S, "|") - 1)

                S = Mid(S, InStr(S, "|") + 1)
                customautomaticprint = Mid(S, 1, InStr(S, "|") - 1)


                S = Mid(S, InStr(S, "|") + 1)

                ' The optional automatic-search and number-search pair is taken as present if
                ' "AUTO", "R" or "T" occurs in the next field.
                field = Mid(S, 1, InStr(S, "|") - 1)
                ' When the test fails, S is not advanced and the defaults "AUTO" and "SEARCH"
                ' stay, so the same field is read next as a possible baud rate.
                If InStr(field, "AUTO") > 0 Or InStr(field, "R") > 0 Or InStr(field, "T") > 0 Then
                    customautomaticsearch = Mid(S, 1, InStr(S, "|") - 1)

                    S = Mid(S, InStr(S, "|") + 1)

                    customnumbersearch = Mid(S, 1, InStr(S, "|") - 1)
                    S = Mid(S, InStr(S, "|") + 1)
                End If

                I = Val(Mid(S, 1, InStr(S, "|") - 1))
                If I = 300 Or I = 600 Or I = 1200 Or I = 2400 Or I = 4800 Or I = 9600 Or I = 19200 Or I = 28800 Or I = 57600 Or I = 115200 Then
                    customdatabaudrate = Mid(S, 1, InStr(S, "|") - 1)
                    S = Mid(S, InStr(S, "|") + 1)

                End If
                customstandard = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customalarm = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customtimebefore = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                ' A record with at least 59 separators carries the no-signal field. A stored "3"
                ' is raised to "5", the lowest choice in ComboBox12.
                If count >= 59 Then
                    customnosignal = Mid(S, 1, InStr(S, "|") - 1)
                    S = Mid(S, InStr(S, "|") + 1)
                    If customnosignal = "3" Then customnosignal = "5"
                End If
                customtimebetween = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customdisplay = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customdisplayunits = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customprint = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customphoneprefixr = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customphonenumberr = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customtoemailr = ""
                field = customphonenumberr
                J = InStr(field, "@")
                If J > 0 Then
                    customtoemailr = field
                    I = InStr(field, " ")
                    If I > 0 And I < J Then customtoemailr = Mid(field, I + 1)
                End If
                customphoneprefixL = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customphonenumberL = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)
                customtoemailL = ""
                field = customphonenumberL
                J = InStr(field, "@")
                If J > 0 Then
                    customtoemailL = field
                    I = InStr(field, " ")
                    If I > 0 And I < J Then customtoemailL = Mid(field, I + 1)
                End If


                customphoneprefixr2 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customphonenumberr2 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)
                customtoemailr2 = ""
                field = customphonenumberr2
                J = InStr(field, "@")
                If J > 0 Then
                    customtoemailr2 = field
                    I = InStr(field, " ")
                    If I > 0 And I < J Then customtoemailr2 = Mid(field, I + 1)
                End If

                customphoneprefixr3 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customphonenumberr3 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)
                customtoemailr3 = ""
                field = customphonenumberr3
                J = InStr(field, "@")
                If J > 0 Then
                    customtoemailr3 = field
                    I = InStr(field, " ")
                    If I > 0 And I < J Then customtoemailr3 = Mid(field, I + 1)
                End If

                customphoneprefixr4 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customphonenumberr4 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)
                customtoemailr4 = ""
                field = customphonenumberr4
                J = InStr(field, "@")
                If J > 0 Then
                    customtoemailr4 = field
                    I = InStr(field, " ")
                    If I > 0 And I < J Then customtoemailr4 = Mid(field, I + 1)
                End If

                customphoneprefixr5 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customphonenumberr5 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)
                customtoemailr5 = ""
                field = customphonenumberr5
                J = InStr(field, "@")
                If J > 0 Then
                    customtoemailr5 = field
                    I = InStr(field, " ")
                    If I > 0 And I < J Then customtoemailr5 = Mid(field, I + 1)
                End If

                ' The remaining fixed order is modem, baud rate, fax prefix, fax number, email,
                ' seven variables, seven lower limits, seven upper limits and the window setting.
                custommodem = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                custombaudrate = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customfaxprefix = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customfaxnumber = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customemail = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customvariable1 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customvariable2 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customvariable3 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customvariable4 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customvariable5 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customvariable6 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customvariable7 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)


                lowerlimit1 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                lowerlimit2 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                lowerlimit3 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                lowerlimit4 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                lowerlimit5 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                lowerlimit6 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                lowerlimit7 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                upperlimit1 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                upperlimit2 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                upperlimit3 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                upperlimit4 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                upperlimit5 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                upperlimit6 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                upperlimit7 = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                customwindow = Mid(S, 1, InStr(S, "|") - 1)
                S = Mid(S, InStr(S, "|") + 1)

                ' The tail is optional. If another "|" remains, the next field is the transform
                ' and all the rest is the date of birth. Otherwise the remainder is the transform
                ' and customdob stays empty.
                If InStr(S, "|") <> 0 Then
                    customtransform = Mid(S, 1, InStr(S, "|") - 1)
                    S = Mid(S, InStr(S, "|") + 1)
                    customdob = S
                Else
                    customtransform = S
                End If
            End If
        End If

        ' Across this copy-out and the two copy-backs below, each lowerlimitN and upperlimitN ends
        ' holding the value it had after parsing.
        old1limit = lowerlimit1
        save1upperlimit = upperlimit1

        old2limit = lowerlimit2
        save2upperlimit = upperlimit2

        old3limit = lowerlimit3
        save3upperlimit = upperlimit3

        old4limit = lowerlimit4
        save4upperlimit = upperlimit4

        old5limit = lowerlimit5
        save5upperlimit = upperlimit5

        old6limit = lowerlimit6
        save6upperlimit = upperlimit6

        old7limit = lowerlimit7
        save7upperlimit = upperlimit7

        ' Both tests are substring checks, so "21 Auditor" matches both. TextBox7 and
        ' ComboBox11.Text are overwritten with the parsed search values just below.
        If InStr(customtype, "1") <> 0 Then
            ptr = 1
            TextBox7.Text = "SEARCH"
        End If

        If InStr(customtype, "2") <> 0 Then
            ptr = 2

            If InStr(customtype, "2") <> 0 Then
                ComboBox11.Items.Clear()
                ComboBox11.Text = comma1
            End If

        End If
        ' Parsed values go straight into the controls' Text, which accepts values that are not
        ' list items.
        TextBox2.Text = customsocial
        TextBox4.Text = customaddress
        TextBox3.Text = customcare
        ComboBox2.Text = customtype
        ComboBox3.Text = customserial
        ComboBox4.Text = customage
        ComboBox11.Text = customautomaticsearch
        ComboBox13.Text = customdatabaudrate

        TextBox7.Text = customnumbersearch

        lowerlimit1 = old1limit
        upperlimit1 = save1upperlimit
        lowerlimit2 = old2limit
        upperlimit2 = save2upperlimit
        lowerlimit3 = old3limit
        upperlimit3 = save3upperlimit
        lowerlimit4 = old4limit
        upperlimit4 = save4upperlimit
        lowerlimit5 = old5limit
        upperlimit5 = save5upperlimit
        lowerlimit6 = old6limit
        upperlimit6 = save6upperlimit
        lowerlimit7 = old7limit
        upperlimit7 = save7upperlimit

        save1lowerlimit = lowerlimit1
        save1upperlimit = upperlimit1
        save2lowerlimit = lowerlimit2
        save2upperlimit = upperlimit2
        save3lowerlimit = lowerlimit3
        save3upperlimit = upperlimit3
        save4lowerlimit = lowerlimit4
        save4upperlimit = upperlimit4
        save5lowerlimit = lowerlimit5
        save5upperlimit = upperlimit5
        save6lowerlimit = lowerlimit6
        save6upperlimit = upperlimit6
        save7lowerlimit = lowerlimit7
        save7upperlimit = upperlimit7



        ' A sex value other than "Male" or "Female" leaves both buttons unchecked, as they were
        ' cleared earlier.
        If customsex = "Male" Then
            RadioButton1.Checked = True
            RadioButton2.Checked = False
        End If
        If customsex = "Female" Then
            RadioButton1.Checked = False
            RadioButton2.Checked = True
        End If

        lowerlimit1 = save1lowerlimit
        upperlimit1 = save1upperlimit
        lowerlimit2 = save2lowerlimit
        upperlimit2 = save2upperlimit
        lowerlimit3 = save3lowerlimit
        upperlimit3 = save3upperlimit
        lowerlimit4 = save4lowerlimit
        upperlimit4 = save4upperlimit
        lowerlimit5 = save5lowerlimit
        upperlimit5 = save5upperlimit
        lowerlimit6 = save6lowerlimit
        upperlimit6 = save6upperlimit
        lowerlimit7 = save7lowerlimit
        upperlimit7 = save7upperlimit
        ' Only "Yes" and "No" change the check boxes. Any other value leaves whatever state they
        ' already had, since this method does not reset them.
        If customautomaticphone = "Yes" Then CheckBox1.Checked = True
        If customautomaticphone = "No" Then CheckBox1.Checked = False
        If customautomaticprint = "Yes" Then CheckBox2.Checked = True
        If customautomaticprint = "No" Then CheckBox2.Checked = False

        ComboBox10.Text = customstandard
        ComboBox5.Text = customalarm
        ComboBox7.Text = customtimebefore
        ComboBox12.Text = customnosignal
        ComboBox6.Text = customtimebetween

        ComboBox9.Text = customdisplayunits

        ' The display-length choices depend on the units: "Minutes" gives "Most recent data only"
        ' and 10 to 55, and "Hours" gives 1 to 8, 12 and 24. Any other unit value keeps the minute
        ' list loaded earlier.
        If ComboBox9.Text = "Minutes" Then
            ComboBox8.Items.Clear()
            ComboBox8.Text = customdisplay
            ComboBox8.Items.Add("Most recent data only")
            ComboBox8.Items.Add("10")
            ComboBox8.Items.Add("15")
            ComboBox8.Items.Add("20")
            ComboBox8.Items.Add("25")
            ComboBox8.Items.Add("30")
            ComboBox8.Items.Add("35")
            ComboBox8.Items.Add("40")
            ComboBox8.Items.Add("45")
            ComboBox8.Items.Add("50")
            ComboBox8.Items.Add("55")
        End If
        If ComboBox9.Text = "Hours" Then
            ComboBox8.Items.Clear()
            ComboBox8.Text = customdisplay
            ComboBox8.Items.Add("1")
            ComboBox8.Items.Add("2")
            ComboBox8.Items.Add("3")
            ComboBox8.Items.Add("4")
            ComboBox8.Items.Add("5")
            ComboBox8.Items.Add("6")
            ComboBox8.Items.Add("7")
            ComboBox8.Items.Add("8")
            ComboBox8.Items.Add("12")
            ComboBox8.Items.Add("24")
        End If

        ' The labels are set again so that they match the alarm mode the record loaded.
        If ComboBox5.Text = "Number of breaches" Then
            Label13.Text = "No. of breaches before phone/email alarm"
            Label14.Text = "Breaches"
        End If
        If ComboBox5.Text = "Duration of breaches" Then
            Label13.Text = "Time before printer/phone/email alarm"
            Label14.Text = "Minutes"
        End If

        ' Styling runs only when Licensee is non-empty. Otherwise the designer's fonts and colors
        ' remain.
        If Licensee <> "" Then


            ' "Brush Script MT" is drawn with the first family in MyFonts. Any other name is built
            ' from Corporatefont directly, both at 24 times rsf.
            If Corporatefont = "Brush Script MT" Then
                Label2.Font = New Font(MyFonts.Families(0).Name, 24 * rsf, Label2.Font.Style)
                Label2.ForeColor = form1.ForeColor
                Label2.BackColor = form1.BackColor


            End If
            If Corporatefont <> "Brush Script MT" Then
                Label2.Font = New Font(Corporatefont, 24 * rsf, Label2.Font.Style)
                Label2.ForeColor = form1.ForeColor
                Label2.BackColor = form1.BackColor


            End If
            Label2.Text = zensatix
            Label27.ForeColor = form1.ForeColor
            Label27.BackColor = form1.BackColor


            Label17.Text = edition
            Label17.ForeColor = form1.ForeColor
            Label17.BackColor = form1.BackColor
            BackColor = form1.BackColor
            Label1.BackColor = form1.BackColor
            Label2.BackColor = form1.BackColor
            Label3.BackColor = form1.BackColor
            Label4.BackColor = form1.BackColor
            Label5.BackColor = form1.BackColor
            Label6.BackColor = form1.BackColor
            Label7.BackColor = form1.BackColor
            Label8.BackColor = form1.BackColor
            Label9.BackColor = form1.BackColor
            Label11.BackColor = form1.BackColor
            Label12.BackColor = form1.BackColor
            Label13.BackColor = form1.BackColor
            Label14.BackColor = form1.BackColor
            Label15.BackColor = form1.BackColor
            Label16.BackColor = form1.BackColor
            Label17.BackColor = form1.BackColor
            Label22.BackColor = form1.BackColor
            CheckBox1.BackColor = form1.BackColor
            CheckBox2.BackColor = form1.BackColor

            GroupBox1.BackColor = form1.BackColor
            GroupBox2.BackColor = form1.BackColor
            GroupBox3.BackColor = form1.BackColor
            TextBox1.BackColor = form1.BackColor
            GroupBox5.BackColor = form1.BackColor
            Label28.BackColor = form1.BackColor
            Label26.BackColor = form1.BackColor
            Label27.BackColor = form1.BackColor


            ' For other corporate colors, text uses &H80000008, which FromOle treats as a system
            ' color because its high byte is set. Label2 and Label17 are not in this branch and
            ' keep form1's ForeColor.
            If CorporateBackColor <> "BLUE" And CorporateBackColor <> "RED" And CorporateBackColor <> "BLACK" And CorporateBackColor <> "LIGHT BLUE" Then
                colorvalue = &H80000008
                ForeColor = ColorTranslator.FromOle(colorvalue)
                Label1.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label3.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label4.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label5.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label6.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label7.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label8.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label9.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label11.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label12.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label13.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label14.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label15.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label16.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label22.ForeColor = ColorTranslator.FromOle(colorvalue)
                CheckBox1.ForeColor = ColorTranslator.FromOle(colorvalue)
                CheckBox2.ForeColor = ColorTranslator.FromOle(colorvalue)

                GroupBox1.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox2.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox3.ForeColor = ColorTranslator.FromOle(colorvalue)
                TextBox1.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox5.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label28.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label26.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label27.ForeColor = ColorTranslator.FromOle(colorvalue)
            End If
            ' FromOle reads &HFFFF in blue-green-red order, so red and green are FF and blue is
            ' 00.
            If CorporateBackColor = "BLUE" Or CorporateBackColor = "RED" Or CorporateBackColor = "BLACK" Or CorporateBackColor = "LIGHT BLUE" Then
                colorvalue = &HFFFF
                ForeColor = ColorTranslator.FromOle(colorvalue)
                Label1.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label3.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label4.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label5.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label6.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label7.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label8.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label9.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label11.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label12.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label13.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label14.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label15.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label16.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label22.ForeColor = ColorTranslator.FromOle(colorvalue)
                CheckBox1.ForeColor = ColorTranslator.FromOle(colorvalue)
                CheckBox2.ForeColor = ColorTranslator.FromOle(colorvalue)

                GroupBox1.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox2.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox3.ForeColor = ColorTranslator.FromOle(colorvalue)
                TextBox1.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label2.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label17.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox5.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label28.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label26.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label27.ForeColor = ColorTranslator.FromOle(colorvalue)
            End If


        End If
        ' The names and ports are copied first so that the sort leaves customername and portnumber
        ' in file order.
        For I = 1 To numberofnames
            listnames(I) = customername(I)
            listports(I) = portnumber(I)
        Next
        ' This is a bubble sort by upper-cased name that swaps ports in step, so each port stays
        ' with its name. X marks that a pass made a swap, and passes repeat until one makes none.
        ' For example, "b", "A", "c" becomes "A", "b", "c" on the first pass, and the second pass
        ' stops the loop. With fewer than two names, no pass compares anything.
        X = 1
        Do While X = 1
            X = 0

            For I = 1 To numberofnames - 1
                If UCase(listnames(I)) > UCase(listnames(I + 1)) Then
                    S = listnames(I)
                    listnames(I) = listnames(I + 1)
                    listnames(I + 1) = S
                    S = listports(I)
                    listports(I) = listports(I + 1)
                    listports(I + 1) = S
                    X = 1
                End If
            Next
        Loop

        ' Label23's click handler runs last, given Nothing for sender and e, once the sorted lists
        ' and custom values are in place.
        Label23_Click(Nothing, Nothing)
        Exit Sub

MyErrorHandler:
        ' Pending window messages are processed before the error is handled.
        System.Windows.Forms.Application.DoEvents()
        ' Erl() gives the last line label passed. Any error after label 3 and before label 4 takes
        ' this path, not only a failed open. Client.dem is copied over Client.his, Button5 is
        ' disabled, and the failing statement runs again on the copy.
        If Erl() = 3 Then
            FileClose(1)
            FileCopy(launchdir & "\Client.dem", launchdir & "\Client.his")
            Button5.Enabled = False
            Resume
        End If

        ' Every other error skips the failing statement and carries on. For example, a record
        ' field read after the last "|" leaves that value at its default.
        Resume Next

    End Sub

End Class
