''' <summary>
''' Collects the start options for a monitoring session (chart type, start mode, noise filter and a
''' listen-beep flag), checks that no other monitor already holds the same working folder, then
''' prepares that folder and shows PulseMonitor. Form50_Load reads the selected name from rundes,
''' turns it into an 8-character folder name, restores the last choices saved in that folder and the
''' batch list from MyBatch.exe, then fills the combo boxes. Button1_Click does the start itself;
''' the batch buttons edit the MyBatch array and NumberOfMonitors in memory and write them to
''' MyBatch.exe and OurBatch.exe. Button5 writes the batch files and relaunches the program, and
''' when MyPulseBatch is set the load handler calls Button1_Click at once. Both long handlers use On
''' Error with numbered line labels, and Erl() tells the handler which numbered step failed so it
''' can create the missing file, retry, or skip the step.
''' </summary>
Public Class Form50

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Number of seconds the countdown at L11 in Button1_Click waits. It is set to 10, or to 5 when
    ''' a batch list exists, just before the user is asked to confirm.
    ''' </summary>
    Dim wait
    Dim I, J, K, L, M, N, T As Integer
    ''' <summary>
    ''' Holds the first rundes line in Load. It is then reused as the unpermuted copy of the folder
    ''' name and finally as the help text built in GroupBox1_MouseMove.
    ''' </summary>
    Dim generalinstructions As String
    ''' <summary>
    ''' Batch list of names in plain form, kept in slots 1 to NumberOfMonitors. Slot 0 is never
    ''' used, and Button3 fills only slots below 101.
    ''' </summary>
    Dim MyBatch(101) As String
    Dim customchar, customx, customx2, chartype, filtertext, onlinemessage As String
    ''' <summary>
    ''' Seconds since midnight, computed from TimeString, for the start and the current moment of
    ''' the countdown at L11.
    ''' </summary>
    Dim next234, elapsedtimein As Integer

    ''' <summary>
    ''' Runs in this order: close the other forms, make sure the shared list files exist, derive
    ''' customname and Customfolder from rundes, record the length of the folder's download.arc, lay
    ''' out and colour the controls, load Client.his and MyBatch.exe, restore the saved chart
    ''' choices, then fill the lists and show the form. Several early returns leave the form partly
    ''' set up.
    ''' </summary>
    Private Sub Form50_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failure jumps to L4, where Erl() gives the numeric label of the failing step (201,
        ' 204, 30, 60 and so on). Errors at steps without their own branch continue with the next
        ' statement.
        On Error GoTo L4
        form17.Close()
        form51.Close()
        form5.Close()
        ' FileClose with no arguments closes every open file number, so number 1 is free for the
        ' opens that follow.
        FileClose()
        reportchart = ""
        summarychart = ""
        ChartFilter = ""

        ' if hidden files do not exist, create them
201:    FileOpen(1, launchdir & "\folders.exe", OpenMode.Input)
        ' The open only tests that the file exists. If it is missing, error 53 at step 201 makes
        ' L4 create an empty folders.exe, and Resume repeats the open, which then succeeds.
        ' codelist.exe is handled the same way at step 202.
        FileClose(1)

202:    FileOpen(1, launchdir & "\codelist.exe", OpenMode.Input)
        FileClose(1)

203:    FileOpen(1, "rundes", OpenMode.Input)
        ' Only the first line of rundes is used; it carries the selected name between a colon and
        ' "By:".
        generalinstructions = LineInput(1)
        FileClose(1)

        I = InStr(generalinstructions, ":") + 1
        J = InStr(generalinstructions, "By:")
        J = J - I - 4
        ' InStr returns 0 when there is no colon, so I = 1 means no name was chosen. The program
        ' named by zensatix is started minimized, and End stops this process.
        If I = 1 Then
            MsgBox("No name was selected for monitoring. Click on main menu Customize, then make and save the appropriate selections before starting the monitor.", MsgBoxStyle.Critical, zensatix)
            System.Windows.Forms.Application.DoEvents()
            T = Shell(zensatix, AppWinStyle.MinimizedFocus, False)
            End
        End If
        customname = Mid(generalinstructions, I + 1, J)
        Customfolder = customname
        ' Folder names are capped at 8 characters before the permutation below.
        If Len(Customfolder) > 8 Then
            Customfolder = Mid(Customfolder, 1, 8)
        End If
        ' Keeps an unchanged copy, because the loop overwrites Customfolder while it still reads
        ' characters from their old positions.
        generalinstructions = Customfolder
        ' Rebuilds the folder name from the original positions 1,8,2,7,3,6,4,5 in turn, so
        ' "ABCDEFGH" becomes "AHBGCFDE". Each character that cannot stand in a path, or is awkward
        ' there, is then swapped for a letter or digit: space becomes a, "." becomes b, ":"
        ' becomes c, and so on. Every replacement is a letter or digit that no later test looks
        ' for, so a character is substituted at most once.
        For I = 1 To Len(Customfolder)
            If I = 1 Then
                Mid(Customfolder, I, 1) = Mid(generalinstructions, 1, 1)
            End If
            If I = 2 Then
                Mid(Customfolder, I, 1) = Mid(generalinstructions, 8, 1)
            End If
            If I = 3 Then
                Mid(Customfolder, I, 1) = Mid(generalinstructions, 2, 1)
            End If
            If I = 4 Then
                Mid(Customfolder, I, 1) = Mid(generalinstructions, 7, 1)
            End If
            If I = 5 Then
                Mid(Customfolder, I, 1) = Mid(generalinstructions, 3, 1)
            End If
            If I = 6 Then
                Mid(Customfolder, I, 1) = Mid(generalinstructions, 6, 1)
            End If
            If I = 7 Then
                Mid(Customfolder, I, 1) = Mid(generalinstructions, 4, 1)
            End If
            If I = 8 Then
                Mid(Customfolder, I, 1) = Mid(generalinstructions, 5, 1)
            End If
            If Mid(Customfolder, I, 1) = " " Then
                Mid(Customfolder, I, 1) = "a"
            End If
            If Mid(Customfolder, I, 1) = "." Then
                Mid(Customfolder, I, 1) = "b"
            End If
            If Mid(Customfolder, I, 1) = ":" Then
                Mid(Customfolder, I, 1) = "c"
            End If
            If Mid(Customfolder, I, 1) = "," Then
                Mid(Customfolder, I, 1) = "d"
            End If
            If Mid(Customfolder, I, 1) = "?" Then
                Mid(Customfolder, I, 1) = "e"
            End If
            If Mid(Customfolder, I, 1) = "<" Then
                Mid(Customfolder, I, 1) = "f"
            End If
            If Mid(Customfolder, I, 1) = ">" Then
                Mid(Customfolder, I, 1) = "g"
            End If
            If Mid(Customfolder, I, 1) = "/" Then
                Mid(Customfolder, I, 1) = "h"
            End If
            If Mid(Customfolder, I, 1) = "\" Then
                Mid(Customfolder, I, 1) = "i"
            End If
            If Mid(Customfolder, I, 1) = "*" Then
                Mid(Customfolder, I, 1) = "j"
            End If
            If Mid(Customfolder, I, 1) = "+" Then
                Mid(Customfolder, I, 1) = "k"
            End If
            If Mid(Customfolder, I, 1) = "=" Then
                Mid(Customfolder, I, 1) = "l"
            End If
            If Mid(Customfolder, I, 1) = "|" Then
                Mid(Customfolder, I, 1) = "m"
            End If
            If Mid(Customfolder, I, 1) = """" Then
                Mid(Customfolder, I, 1) = "n"
            End If
            If Mid(Customfolder, I, 1) = "]" Then
                Mid(Customfolder, I, 1) = "o"
            End If
            If Mid(Customfolder, I, 1) = "[" Then
                Mid(Customfolder, I, 1) = "p"
            End If
            If Mid(Customfolder, I, 1) = "'" Then
                Mid(Customfolder, I, 1) = "q"
            End If
            If Mid(Customfolder, I, 1) = ";" Then
                Mid(Customfolder, I, 1) = "r"
            End If
            If Mid(Customfolder, I, 1) = "{" Then
                Mid(Customfolder, I, 1) = "s"
            End If
            If Mid(Customfolder, I, 1) = "}" Then
                Mid(Customfolder, I, 1) = "t"
            End If
            If Mid(Customfolder, I, 1) = "!" Then
                Mid(Customfolder, I, 1) = "u"
            End If
            If Mid(Customfolder, I, 1) = "@" Then
                Mid(Customfolder, I, 1) = "v"
            End If
            If Mid(Customfolder, I, 1) = "#" Then
                Mid(Customfolder, I, 1) = "w"
            End If
            If Mid(Customfolder, I, 1) = "$" Then
                Mid(Customfolder, I, 1) = "x"
            End If
            If Mid(Customfolder, I, 1) = "%" Then
                Mid(Customfolder, I, 1) = "y"
            End If
            If Mid(Customfolder, I, 1) = "^" Then
                Mid(Customfolder, I, 1) = "z"
            End If
            If Mid(Customfolder, I, 1) = "&" Then
                Mid(Customfolder, I, 1) = "1"
            End If
            If Mid(Customfolder, I, 1) = "(" Then
                Mid(Customfolder, I, 1) = "2"
            End If
            If Mid(Customfolder, I, 1) = ")" Then
                Mid(Customfolder, I, 1) = "3"
            End If
            If Mid(Customfolder, I, 1) = "-" Then
                Mid(Customfolder, I, 1) = "4"
            End If
            If Mid(Customfolder, I, 1) = "_" Then
                Mid(Customfolder, I, 1) = "5"
            End If
            If Mid(Customfolder, I, 1) = "~" Then
                Mid(Customfolder, I, 1) = "6"
            End If
            If Mid(Customfolder, I, 1) = "`" Then
                Mid(Customfolder, I, 1) = "7"
            End If
        Next I

        ' An empty name can only come from rundes text with nothing between the colon and "By:".
        ' Start is disabled, and Load returns before the controls are laid out.
        If customname = "" Then
            MsgBox("There are no names in the data base. Click on main menu Customize and make the appropriate selections before continuing.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Exit Sub
        End If
        ' The title shows the COM port number from customserial. The value "Sm" instead shows a
        ' smart phone connection, and an empty value adds no suffix.
        If customserial <> "Sm" Then
            Me.Text = (zensatix & " - Start Monitor for " & customname)
            If customserial <> "" Then
                Me.Text = (Me.Text & " (COMport=COM" & customserial & ")")
            End If
        Else
            Me.Text = (zensatix & " - Start Monitor for " & customname)
            If customserial <> "" Then

                Me.Text = (Me.Text & " (COMport=Smart Phone)")
            End If
        End If
' The handler for step 204 resumes here after it creates an empty download.arc, so the length is
' read again from an existing file.
L0:
204:    oldfilelength = (FileLen(launchdir & "\" & Customfolder & "\download.arc"))

        'CHECK FOR DISPLAY VARIABLES AND FONTS
205:    Me.SetBounds(336 * rrsx, 1692 * rrsy, 8940 * rrsx, 5160 * rrsy)
        ' Every control's design position and size are multiplied by rrsx and rrsy, and each font
        ' size by rsf, so the same layout scales with the screen factors set elsewhere.
        Label3.SetBounds(2788 * rrsx, 192 * rrsy, 2988 * rrsx, 228 * rrsy)
        Label3.Font = New Font(MyFonts.Families(2).Name, (7 * rsf), FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline)

        ' The two tests are exact complements, so exactly one font source is used for the product
        ' label.
        If ProductFont = "Brush Script MT" Then
            Label4.SetBounds(96 * rrsx, 100 * rrsy, 2508 * rrsx, 600 * rrsy)
            Label4.Font = New Font(MyFonts.Families(0).Name, 25 * rsf, FontStyle.Italic)
        End If
        If ProductFont <> "Brush Script MT" Then
            Label4.SetBounds(96 * rrsx, 100 * rrsy, 2508 * rrsx, 600 * rrsy)
            Label4.Font = New Font(ProductFont, 25 * rsf, Label4.Font.Style)
        End If

        Label1.SetBounds(96 * rrsx, 960 * rrsy, 2500 * rrsx, 684 * rrsy)
        Label1.Font = New Font(Label1.Font.Name, 6.6 * rsf)
        Label1.Font = New Font(Label1.Font, Label1.Font.Style)

        Label2.SetBounds(96 * rrsx, 1632 * rrsy, 2500 * rrsx, 684 * rrsy)
        Label2.Font = New Font(Label2.Font.Name, 6.6 * rsf)
        Label2.Font = New Font(Label2.Font, Label2.Font.Style)

        ComboBox1.SetBounds(192 * rrsx, 1152 * rrsy, 2450 * rrsx, 10 * rrsy)
        ComboBox1.Font = New Font(ComboBox1.Font.Name, 6.6 * rsf)
        ComboBox1.Font = New Font(ComboBox1.Font, ComboBox1.Font.Style)

        ComboBox2.SetBounds(192 * rrsx, 1824 * rrsy, 2450 * rrsx, 10 * rrsy)
        ComboBox2.Font = New Font(ComboBox2.Font.Name, 6.6 * rsf)
        ComboBox2.Font = New Font(ComboBox2.Font, ComboBox2.Font.Style)

        TextBox1.SetBounds(96 * rrsx, 192 * rrsy, 5860 * rrsx, 4044 * rrsy)
        TextBox1.Font = New Font(TextBox1.Font.Name, 6.6 * rsf)
        TextBox1.Font = New Font(TextBox1.Font, TextBox1.Font.Style)

        GroupBox1.SetBounds(2788 * rrsx, 480 * rrsy, 5960 * rrsx, 4332 * rrsy)
        GroupBox1.Font = New Font(GroupBox1.Font.Name, 6.6 * rsf)
        GroupBox1.Font = New Font(GroupBox1.Font, GroupBox1.Font.Style)

        Button1.SetBounds(192 * rrsx, 4224 * rrsy, 1164 * rrsx, 492 * rrsy)
        Button1.Font = New Font(Button1.Font.Name, 6.6 * rsf)
        Button1.Font = New Font(Button1.Font, Button1.Font.Style)

        Button2.SetBounds(1536 * rrsx, 4224 * rrsy, 875 * rrsx, 492 * rrsy)
        Button2.Font = New Font(Button2.Font.Name, 6.6 * rsf)
        Button2.Font = New Font(Button2.Font, Button2.Font.Style)

        GroupBox2.SetBounds(192 * rrsx, 2400 * rrsy, 1065 * rrsx, 588 * rrsy)
        GroupBox2.Font = New Font(GroupBox2.Font.Name, 6.6 * rsf)
        GroupBox2.Font = New Font(GroupBox2.Font, GroupBox2.Font.Style)

        ComboBox3.SetBounds(0 * rrsx, 192 * rrsy, 972 * rrsx, 10 * rrsy)
        ComboBox3.Font = New Font(ComboBox3.Font.Name, 6.6 * rsf)
        ComboBox3.Font = New Font(ComboBox3.Font, ComboBox3.Font.Style)

        CheckBox1.SetBounds(192 * rrsx, 2976 * rrsy, 1065.5 * rrsx, 396 * rrsy)
        CheckBox1.Font = New Font(CheckBox1.Font.Name, 6.6 * rsf)
        CheckBox1.Font = New Font(CheckBox1.Font, CheckBox1.Font.Style)

        GroupBox3.SetBounds(1344 * rrsx, 2400 * rrsy, 1300 * rrsx, 1330 * rrsy)
        GroupBox3.Font = New Font(GroupBox3.Font.Name, 6.6 * rsf)
        GroupBox3.Font = New Font(GroupBox3.Font, GroupBox3.Font.Style)

        ComboBox4.SetBounds(0 * rrsx, 192 * rrsy, 1300 * rrsx, 10 * rrsy)
        ComboBox4.Font = New Font(ComboBox4.Font.Name, 6.6 * rsf)
        ComboBox4.Font = New Font(ComboBox4.Font, ComboBox4.Font.Style)

        Button3.SetBounds(0 * rrsx, 432 * rrsy, 585 * rrsx, 300 * rrsy)
        Button3.Font = New Font(Button3.Font.Name, 6.6 * rsf)
        Button3.Font = New Font(Button3.Font, Button3.Font.Style)

        Button4.SetBounds(585 * rrsx, 432 * rrsy, 718 * rrsx, 300 * rrsy)
        Button4.Font = New Font(Button4.Font.Name, 6.6 * rsf)
        Button4.Font = New Font(Button4.Font, Button4.Font.Style)

        Button5.SetBounds(0 * rrsx, 1020 * rrsy, 1300 * rrsx, 300 * rrsy)
        Button5.Font = New Font(Button5.Font.Name, 6 * rsf)
        Button5.Font = New Font(Button5.Font, Button5.Font.Style)

        Button6.SetBounds(585 * rrsx, 730 * rrsy, 718 * rrsx, 300 * rrsy)
        Button6.Font = New Font(Button6.Font.Name, 6.6 * rsf)
        Button6.Font = New Font(Button6.Font, Button6.Font.Style)

        Button7.SetBounds(0 * rrsx, 730 * rrsy, 585 * rrsx, 300 * rrsy)
        Button7.Font = New Font(Button7.Font.Name, 6.6 * rsf)
        Button7.Font = New Font(Button7.Font, Button7.Font.Style)


        ' The batch-list group only appears when edition is exactly "PROFESSIONAL EDITION".
        GroupBox3.Visible = False
        If edition = "PROFESSIONAL EDITION" Then
            GroupBox3.Visible = True
        End If

30:     FileOpen(1, launchdir & "\Client.his", OpenMode.Input)
        ' This first open only tests that Client.his exists. A failure at step 30 clears
        ' ComboBox4, tells the user there are no monitors and ends Load.
        FileClose(1)
40:     FileOpen(1, launchdir & "\Client.his", OpenMode.Input)
        ' Stored lines have every character code raised by 7, and subtracting 7 restores the text.
        ' The first line goes into ComboBox3, but that text is replaced later in Load.
        customchar = LineInput(1)
        For I = 1 To Len(customchar)
            Mid(customchar, I, 1) = Chr(Asc(Mid(customchar, I, 1)) - 7)
        Next I
        ComboBox3.Text = customchar
        Do While EOF(1) = False
            customchar = LineInput(1)
            For I = 1 To Len(customchar)
                Mid(customchar, I, 1) = Chr(Asc(Mid(customchar, I, 1)) - 7)
            Next I
            ' Only lines containing "|" count. The part before the bar is listed in ComboBox4, and
            ' for the line matching customname, customdob takes everything from "Age:" onward.
            ' customdob is only cleared on a match, so a match without "Age:" leaves it empty.
            If InStr(customchar, "|") Then
                ComboBox4.Items.Add((Mid(customchar, 1, InStr(customchar, "|") - 1)))      ' goes to the combo box
                If customname = Mid(customchar, 1, InStr(customchar, "|") - 1) Then
                    customdob = ""
                    If InStr(customchar, "Age:") Then
                        customdob = Mid(customchar, InStr(customchar, "Age:"))
                    End If
                End If
            End If
        Loop
50:     FileClose(1)

        ' Clears every slot so that the names left in MyBatch are only those read from the file.
        For I = 1 To 101
            MyBatch(I) = ""
        Next I
60:     FileOpen(1, launchdir & "\MyBatch.exe", OpenMode.Input)
        ' NumberOfMonitors ends up equal to the number of lines in MyBatch.exe. A missing file
        ' fails at step 60, and the handler jumps to L1 with the count left at 0.
        NumberOfMonitors = 0
70:     Do While EOF(1) = False
            NumberOfMonitors = NumberOfMonitors + 1
            customchar = LineInput(1)
            For I = 1 To Len(customchar)
                Mid(customchar, I, 1) = Chr(Asc(Mid(customchar, I, 1)) - 7)
            Next I
            MyBatch(NumberOfMonitors) = customchar
        Loop
L1:
80:     FileClose(1)

        Label4.Text = zensatix
        ' The flags are the strings "True" and "False", so an unset flag matches no test and the
        ' font style is left as set above.
        If Productfontbold = "True" And Productfontitalic = "False" Then
            Label4.Font = New Font(Label4.Font, FontStyle.Bold)
        End If
        If Productfontitalic = "True" And Productfontbold = "False" Then
            Label4.Font = New Font(Label4.Font, FontStyle.Italic)
        End If
        If Productfontbold = "True" And Productfontitalic = "True" Then
            Label4.Font = New Font(Label4.Font, FontStyle.Bold Or FontStyle.Italic)
        End If

        ' With a licensee, this form takes its colours from form1. The two colour tests below are
        ' exact complements on CorporateBackColor, so exactly one foreground value is applied.
        If Licensee <> "" Then
            Label4.ForeColor = form1.ForeColor
            Label4.BackColor = form1.BackColor
            Label4.Text = zensatix
            Label3.ForeColor = form1.ForeColor
            Label3.BackColor = form1.BackColor
            Label3.Text = edition
            Me.BackColor = form1.BackColor
            Label1.BackColor = form1.BackColor
            Label2.BackColor = form1.BackColor
            GroupBox2.BackColor = form1.BackColor
            Label4.BackColor = form1.BackColor
            Label3.BackColor = form1.BackColor
            Label4.BackColor = form1.BackColor
            GroupBox1.BackColor = form1.BackColor
            TextBox1.BackColor = form1.BackColor
            CheckBox1.BackColor = form1.BackColor
            GroupBox3.BackColor = form1.BackColor
            If CorporateBackColor <> "BLUE" And CorporateBackColor <> "RED" And CorporateBackColor <> "BLACK" And CorporateBackColor <> "LIGHT BLUE" Then
                I = &H80000008
                Me.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                GroupBox2.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                GroupBox1.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                TextBox1.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                CheckBox1.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                GroupBox3.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
            End If
            If CorporateBackColor = "BLUE" Or CorporateBackColor = "RED" Or CorporateBackColor = "BLACK" Or CorporateBackColor = "LIGHT BLUE" Then
                I = 65535
                form3.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                GroupBox2.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                GroupBox1.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                TextBox1.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                CheckBox1.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
                GroupBox3.ForeColor = System.Drawing.ColorTranslator.FromOle(I)
            End If
        End If
        'locate first chart selection in the selection box
        TextBox1.Text = "Click for help."
        ' Defaults, replaced at once by the choices saved in this folder's chartype.exe. If that
        ' file is missing, step 206 jumps to L2, which keeps the defaults and skips the listen
        ' update below.
        ComboBox1.Text = "Real-time"
        ComboBox3.Text = "20%"
206:    FileOpen(1, launchdir & "\" & Customfolder & "\chartype.exe", OpenMode.Input)
        inputq = LineInput(1)
        ' The line is "chart,filter,checked", the same format Button1_Click writes. CBool turns
        ' "True" into -1 in the Integer N, and Checked reads any nonzero value as checked.
        myArray = Split(inputq, ",")
        chartype = myArray(0)
        filtertext = myArray(1)
        N = CBool(myArray(2))
        FileClose(1)
        ComboBox1.Text = chartype
        ComboBox3.Text = filtertext
        CheckBox1.Checked = N
        listen = "no"
        If CheckBox1.Checked = True Then
            listen = "yes"
        End If
L2:
207:
L3:
208:    customnosignal = ""
        ' A missing nosignal.exe fails at step 208, and the handler resumes at step 209 with
        ' customnosignal still empty. Val then gives 0, so the user is sent to Customize and Load
        ' ends before the lists are filled or the form is shown.
        FileOpen(1, "nosignal.exe", OpenMode.Input)
        Input(1, customnosignal)
        FileClose(1)
209:    If Val(customnosignal) = 0 Then
            MsgBox("Click on main menu CUSTOMIZE and set the 'Time before no-signal alarm' then click on SAVE then OK. Then restart the monitor.", MsgBoxStyle.Critical, zensatix & " NEW INSTALLATION or UPGRADE")
            Exit Sub
        End If
        ' The order of the chart names matches chartcode 0 to 6 in Button1_Click. The last five
        ' appear only when edition contains "PROFESSIONAL".
        ComboBox1.Items.Add("Real-time")
        ComboBox1.Items.Add("Real-time & Standard deviation")
        If InStr(edition, "PROFESSIONAL") Then
            ComboBox1.Items.Add("Special cause (random)")
            ComboBox1.Items.Add("Common cause (trend)")
            ComboBox1.Items.Add("Real-time & Special cause")
            ComboBox1.Items.Add("Real-time & Common cause")
            ComboBox1.Items.Add("Special + Common cause & Spectrum")
        End If
        ' These three texts are the only start modes that Button1_Click maps to the codes c, s and
        ' r.
        ComboBox2.Text = "Create new chart"
        ComboBox2.Items.Add("Create new chart")
        ComboBox2.Items.Add("Resume")
        ComboBox2.Items.Add("Restore")
        ' Each percentage here has a matching branch in Button1_Click that sets xupper and xlower.
        ComboBox3.Items.Add("10%")
        ComboBox3.Items.Add("20%")
        ComboBox3.Items.Add("30%")
        ComboBox3.Items.Add("40%")
        ComboBox3.Items.Add("50%")
        ComboBox3.Items.Add("60%")
        ComboBox3.Items.Add("70%")
        ComboBox3.Items.Add("80%")
        ComboBox3.Items.Add("90%")
        ComboBox3.Items.Add("100%")

        System.Windows.Forms.Application.DoEvents()
        Me.Show()
        ' In batch mode the start runs at once, without waiting for a click.
        If MyPulseBatch <> "" Then
            Button1_Click(Nothing, Nothing)
        End If
        Exit Sub
' Error dispatcher for Load. Each branch is keyed on the numeric label of the failing step, and
' anything unlisted continues with the next statement.
L4:
        If Erl() = 30 Then
            ComboBox4.Text = ""
            MsgBox("There are no monitors. Click on main menu Customize and make the appropriate selections before continuing.", MsgBoxStyle.Critical, zensatix)
            FileClose(1)
            Exit Sub
        End If
        If Erl() = 60 Then
            FileClose(1)
            Resume L1
        End If
        ' Error 53 means file not found. The empty file is created, and a bare Resume repeats the
        ' failed open.
        If Erl() = 201 And Err().Number = 53 Then
            FileClose(1)
            FileOpen(1, launchdir & "\folders.exe", OpenMode.Output)
            FileClose(1)
            Resume
        End If
        If Erl() = 202 And Err().Number = 53 Then
            FileClose(1)
            FileOpen(1, launchdir & "\codelist.exe", OpenMode.Output)
            FileClose(1)
            Resume
        End If
        ' Creates an empty download.arc in the name's folder, then jumps back to L0 so FileLen
        ' runs against it.
        If Erl() = 204 Then
            FileOpen(1, launchdir & "\" & Customfolder & "\download.arc", OpenMode.Output)
            FileClose(1)
            Resume L0
        End If
        If Erl() = 206 Then
            Resume L2
        End If
        ' Any error reading nosignal.exe jumps to the zero check, which then stops Load.
        If Erl() = 208 And Err().Number Then
            FileClose(1)
            Resume 209
        End If
        System.Windows.Forms.Application.DoEvents()
        Resume Next
    End Sub
    Private Sub combobox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Click
    End Sub
    ''' <summary>
    ''' Opening any drop-down writes pause.exe containing "20" in launchdir. Choosing an item (or
    ''' clicking ComboBox2) deletes it, and errors such as a missing file are ignored.
    ''' </summary>
    Private Sub combobox1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown
        On Error GoTo L0
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
        Exit Sub
L0:
        Resume Next
    End Sub
    Private Sub combobox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        ' Every key with a nonzero code is swallowed, so entries can only be picked from the list,
        ' never typed.
        If Asc(e.KeyChar) <> 0 Then e.Handled = True
    End Sub
    Private Sub combobox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox1.MouseMove
    End Sub
    Private Sub combobox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        On Error GoTo L0
        Kill(launchdir & "\pause.exe")
        Exit Sub
L0:
        Resume Next
    End Sub
    ''' <summary>
    ''' ComboBox2 removes the pause file on Click rather than on a selection change.
    ''' </summary>
    Private Sub combobox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Click
        On Error GoTo L0
        Kill(launchdir & "\pause.exe")
        Exit Sub
L0:
        Resume Next

    End Sub
    Private Sub combobox2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.DropDown
        On Error GoTo L0
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
        Exit Sub
L0:
        Resume Next
    End Sub
    Private Sub combobox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox2.KeyPress
        If Asc(e.KeyChar) <> 0 Then e.Handled = True
    End Sub
    Private Sub combobox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox2.MouseMove
    End Sub
    Private Sub combobox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
    End Sub
    Private Sub combobox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.Click
    End Sub
    Private Sub combobox4_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.DropDown
        On Error GoTo L0
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
        Exit Sub
L0:
        Resume Next
    End Sub
    Private Sub combobox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox4.KeyPress
        If Asc(e.KeyChar) <> 0 Then e.Handled = True
    End Sub
    Private Sub ComboBox4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox4.MouseMove
    End Sub
    Private Sub combobox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        On Error GoTo L0
        Kill(launchdir & "\pause.exe")
        Exit Sub
L0:
        Resume Next
    End Sub


    ''' <summary>
    ''' Keeps the shared listen flag equal to the checkbox. Load sets the same flag from the saved
    ''' settings.
    ''' </summary>
    Private Sub CheckBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.Click

        If CheckBox1.Checked Then
            listen = "yes"
        End If

        If CheckBox1.Checked = False Then
            listen = "no"
        End If

    End Sub
    Private Sub CheckBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckBox1.MouseMove
        TextBox1.Text = "Listen to data." & vbCrLf & vbCrLf & _
            "Check this box to listen to the data. " & zensatix & " will beep each time a data value is received."
    End Sub


    Private Sub combobox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.Click
    End Sub
    Private Sub combobox3_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.DropDown
        On Error GoTo L0
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
        Exit Sub
L0:
        Resume Next
    End Sub
    Private Sub combobox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox3.KeyPress
        If Asc(e.KeyChar) <> 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Start sequence: look for this folder in folders.exe, and refuse if download.arc has grown
    ''' since Load. A stale entry is removed from folders.exe and codelist.exe only after a
    ''' countdown and a second length check. Then the folder is created, settings files are copied
    ''' in, the choices are saved and turned into chartcode, startcode and the filter limits, start
    ''' records are written, and PulseMonitor is shown.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' L12 routes each failure by its numeric step label. The shared-list steps retry up to K
        ' times, and most file-copy failures are skipped.
        On Error GoTo L12
        FileClose()
        Dim firstline As String
        ' Removes any TempDataFile left in the current directory before the start.
        If System.IO.File.Exists("TempDataFile") Then
            FileClose("TempDataFile")
            Kill("TempDataFile")
        End If
        form1.Text = zensatix & " - " & customname

        'check to see if the chart folder exists for some other monitor
        K = 10
L0:
112:    K = K - 1
        ' Cleared on each pass, so it is still empty after the loop only if no folders.exe line
        ' matches.
        onlinemessage = ""
        FileOpen(1, launchdir & "\folders.exe", OpenMode.Input)
113:    Do While EOF(1) = False
            online = online + 1
            customx = LineInput(1)
            ' Lines are "folder,…", and only the text before the first comma is compared. Lines
            ' without a comma are skipped.
            If InStr(customx, ",") Then
                If Mid(customx, 1, InStr(customx, ",") - 1) = Customfolder Then
                    ' In batch mode a folder that is already listed ends this instance. N counts
                    ' the lines of ourbatch.exe; for example, NumberOfMonitors 3 and N 2 give 0,
                    ' so a new instance is started before ending, while any nonzero result just
                    ' ends.
                    If MyPulseBatch <> "" Then
                        FileOpen(2, launchdir & "\ourbatch.exe", OpenMode.Input)
                        N = 0
                        Do While EOF(2) = False
                            customx2 = LineInput(2)
                            N = N + 1
                        Loop
                        FileClose(2)
                        If NumberOfMonitors - N - 1 Then
                            End
                        Else
                            System.Windows.Forms.Application.DoEvents()
                            ChDir(launchdir)
                            T = Shell(launchdir & "\" & zensatix, AppWinStyle.MinimizedFocus, False)
                            End
                        End If
                    End If
                    onlinemessage = (customname & " is already being monitored. The current monitor must be stopped before a new one can be started." & vbCrLf & "To make a new selection, click on main menu CUSTOMIZE. ")

                End If
            End If
        Loop
        FileClose(1)
        K = 10
L1:
1204:   K = K - 1
        ' Any change in download.arc length since Load is taken as a monitor writing to it now,
        ' since each start appends a record to that file. The form closes and form1's title and
        ' advanced menu are restored.
        If oldfilelength <> (FileLen(launchdir & "\" & Customfolder & "\download.arc")) Then
            MsgBox(onlinemessage, MsgBoxStyle.Critical, zensatix)
            form1.Text = zensatix
            form1.mnuAdvanced.Visible = True

            Me.Close()
            Exit Sub
        End If
1205:   If onlinemessage = "" Then GoTo L10
        ' Reached when an entry was found but download.arc did not change. The user is told the
        ' entry may be left from an aborted run and will be removed.
        onlinemessage = customname & " is already being monitored. The current monitor must be stopped before a new one can be started."
        onlinemessage = onlinemessage & vbCrLf & vbCrLf & "If in fact " & customname & " is not already being monitored, then an abnormal termination of the monitor (example: power cut, forced computer restart, etc.) must have occured while " & customname & " was being monitored. In that case, the aborted name " & customname & " is still in memory on disk and will be removed by " & zensatix & " before continuing."
        onlinemessage = onlinemessage & vbCrLf & vbCrLf & "If absolutely necessary, all names can be deleted by stopping all monitors, then clicking on Main menu 'reset' then 'Clear/Close ALL WINDOWS'. "
        ' The countdown is shorter (5 seconds) when a batch list exists.
        wait = 10
        If NumberOfMonitors Then
            wait = 5
        End If
        ' Cancel closes the form. Any other answer continues to the countdown at L11, which
        ' returns to L2.
        If MsgBox(onlinemessage & vbCrLf & vbCrLf & vbCrLf & zensatix & " will now check to see if the monitor for " & customname & " has been stopped. This will take " & Str(wait) & " seconds. To avoid this delay in the future, do not attempt to start two monitors for " & customname & ".", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, zensatix) = MsgBoxResult.Cancel Then
            Me.Close()
            Exit Sub
        End If
12051:  GoTo L11

' Resumed after the countdown. The length of download.arc is checked once more before the entry is
' treated as stale.
L2:
12052:  onlinemessage = (customname & " is already being monitored. The current monitor must be stopped before a new one can be started." & vbCrLf & "To make a different selection, click on main menu CUSTOMIZE. ")
        K = 10
L3:
1206:   K = K - 1
        If oldfilelength <> (FileLen(launchdir & "\" & Customfolder & "\download.arc")) Then
            MsgBox(onlinemessage, MsgBoxStyle.Critical, zensatix)
            form1.Text = zensatix
            form1.mnuAdvanced.Visible = True

            Me.Close()
            Exit Sub
        End If
1207:
119:    K = 10
' Copies folders.exe to temp, leaving out the lines whose first field is this folder. online
' counts the lines kept.
L4:
114:    K = K - 1
        FileOpen(1, launchdir & "\folders.exe", OpenMode.Input)
        FileOpen(2, "temp", OpenMode.Output)
116:    online = 0
        Do While EOF(1) = False
            customx = LineInput(1)
            If Mid(customx, 1, InStr(customx, ",") - 1) = Customfolder Then
            Else
                PrintLine(2, customx)
                online = online + 1
            End If
        Loop
        ' Both files must be closed before temp is copied over folders.exe at L6.
        FileClose(1, 2)
        K = 10
' If no other folders remain, codelist.exe is emptied as well.
L5:
120:    If online = 0 Then
            FileOpen(1, launchdir & "\codelist.exe", OpenMode.Output)
            FileClose(1)
        End If
121:    K = 10
' The filtered copy replaces folders.exe and temp is deleted. A failure here retries from L6
' through the handler.
L6:
117:    K = K - 1
        FileCopy("temp", launchdir & "\folders.exe")
        Kill("temp")
1119:   K = 10
' codelist.exe lines are dropped if Customfolder appears anywhere in them, not only in a first
' field. For example, folder "ABCD" also removes a line containing "xABCDy".
L7:
1114:   K = K - 1
        FileOpen(1, launchdir & "\codelist.exe", OpenMode.Input)
        FileOpen(2, "temp", OpenMode.Output)
1116:   online = 0
        Do While EOF(1) = False
            customx = LineInput(1)
            If InStr(customx, Customfolder) = 0 Then
                PrintLine(2, customx)
                online = online + 1
            End If
        Loop
        FileClose(1, 2)
        K = 10
L8:
1120:   If online = 0 Then
            FileOpen(1, launchdir & "\codelist.exe", OpenMode.Output)
            FileClose(1)
        End If
1121:   K = 10
L9:
1117:   K = K - 1
        ' The filtered list replaces codelist.exe, and temp is removed.
        FileCopy("temp", launchdir & "\codelist.exe")
        Kill("temp")

' Reached directly when no entry matched, or after the stale entry has been removed.
L10:
118:
        'CREATE SUBDIRECTORIES & COPY FILES TO SUBDIRECTORIES
90:     MkDir(launchdir & "\" & Customfolder)
101:    If CurDir() = launchdir Then
102:        FileCopy("link", launchdir & "\" & Customfolder & "\link")
103:        FileCopy("rundes", launchdir & "\" & Customfolder & "\rundes")
104:        FileCopy("spcalarm", launchdir & "\" & Customfolder & "\spcalarm")
105:        FileCopy("codesrch", launchdir & "\" & Customfolder & "\codesrch")
106:        FileCopy("files", launchdir & "\" & Customfolder & "\files")
107:        FileCopy("history.exe", launchdir & "\" & Customfolder & "\history.exe")
108:        FileCopy("logon", launchdir & "\" & Customfolder & "\logon")
109:        FileCopy("limits.lim", launchdir & "\" & Customfolder & "\limits.lim")
110:        FileCopy("f.exe", launchdir & "\" & Customfolder & "\f.exe")
111:        FileCopy("t.exe", launchdir & "\" & Customfolder & "\t.exe")
115:        FileCopy("emailadd.exe", launchdir & "\" & Customfolder & "\emailadd.exe")
122:        FileCopy("nosignal.exe", launchdir & "\" & Customfolder & "\nosignal.exe")
1111:
        End If

94:     ChDir(launchdir & "\" & Customfolder)
91:     FileOpen(1, "download", OpenMode.Input)
        ' From here on, relative names refer to the name's folder. A missing download or
        ' download.bak fails at step 91 or 92, and the handler creates it empty and continues. A
        ' failed MkDir (folder already there) and failed copies at steps 102 to 111, 115 and 122
        ' are skipped. Files are copied only when the current directory is launchdir.
        FileClose(1)
92:     FileOpen(1, "download.bak", OpenMode.Input)
        FileClose(1)
95:     chartcode = -1
        ' In batch mode the chart, filter and listen choices come from Ourchart.exe, written by
        ' Button5, rather than from this form.
        If MyPulseBatch <> "" Then
            FileOpen(1, launchdir & "\Ourchart.exe", OpenMode.Input)
            inputq = LineInput(1)
            FileClose(1)
            myArray = Split(inputq, ",")
            chartype = myArray(0)
            filtertext = myArray(1)
            N = CBool(myArray(2))
            ComboBox1.Text = chartype
            ComboBox3.Text = filtertext
            CheckBox1.Checked = N
        End If
        ' Saves the choices in the folder's chartype.exe, which the next Load reads back in the
        ' same comma-separated order.
        FileOpen(1, "chartype.exe", OpenMode.Output)
        PrintLine(1, ComboBox1.Text & "," & ComboBox3.Text & "," & CheckBox1.Checked)
        FileClose(1)

        ' chartcode stays -1 unless the text matches one of the seven names, so hand-edited or
        ' stale text is rejected.
        If ComboBox1.Text = "Real-time" Then chartcode = 0
        If ComboBox1.Text = "Real-time & Standard deviation" Then chartcode = 1
        If ComboBox1.Text = "Special cause (random)" Then chartcode = 2
        If ComboBox1.Text = "Common cause (trend)" Then chartcode = 3
        If ComboBox1.Text = "Real-time & Special cause" Then chartcode = 4
        If ComboBox1.Text = "Real-time & Common cause" Then chartcode = 5
        If ComboBox1.Text = "Special + Common cause & Spectrum" Then chartcode = 6
        If chartcode < 0 Or chartcode > 6 Then
            MsgBox("The chart selection is not valid", MsgBoxStyle.Critical, zensatix)
            Exit Sub
        End If

        startcode = ""
        If ComboBox2.Text = "Create new chart" Then
            startcode = "c"
        End If
        If ComboBox2.Text = "Resume" Then
            startcode = "s"
        End If
        If ComboBox2.Text = "Restore" Then
            startcode = "r"
        End If
        If startcode <> "c" And startcode <> "s" And startcode <> "r" Then
            startcode = ""
            MsgBox("The start mode selection is not valid", MsgBoxStyle.Critical, zensatix)
            Exit Sub
        End If
1:      If startcode = "s" And FileLen("download") = 0 Then
            ' Resume needs existing data. A missing download file raises an error at this step
            ' instead, and L12 shows the same message for Erl 1; Restore works the same way with
            ' download.bak.
            MsgBox("No data file exists at this time. A new chart must be created.", MsgBoxStyle.Critical, zensatix)
            startcode = ""
            Exit Sub
        End If
2:      If startcode = "r" And FileLen("download.bak") = 0 Then
            MsgBox("No backup file exists at this time.", MsgBoxStyle.Critical, zensatix)
            startcode = ""
            Exit Sub
        End If
3:      FileOpen(1, "history.exe", OpenMode.Input)
        ' The first line is kept as it is. The second holds the last name with each character code
        ' raised by 7 and is decoded here.
        firstline = LineInput(1)
        lastname = LineInput(1)
        FileClose(1)
        L = Len(lastname)
        For J = 1 To L
            Mid(lastname, J, 1) = Chr(Asc(Mid(lastname, J, 1)) - 7)
        Next J
4:      FileOpen(1, "rundes", OpenMode.Input)
        customchar = LineInput(1)
        FileClose(1)
        ' A blank stored name is replaced with the current rundes line, re-encoded with +7. Create
        ' new chart always rewrites it, so both writes can happen with the same content.
        If lastname = "" Then
            lastname = customchar
            L = Len(lastname)
            For J = 1 To L
                Mid(lastname, J, 1) = Chr(Asc(Mid(lastname, J, 1)) + 7)
            Next J
            FileOpen(1, "history.exe", OpenMode.Output)
            PrintLine(1, firstline)
            PrintLine(1, lastname)
            FileClose(1)
        End If
        If startcode = "c" Then
            lastname = customchar
            L = Len(lastname)
            For J = 1 To L
                Mid(lastname, J, 1) = Chr(Asc(Mid(lastname, J, 1)) + 7)
            Next J
            FileOpen(1, "history.exe", OpenMode.Output)
            PrintLine(1, firstline)
            PrintLine(1, lastname)
            FileClose(1)
        End If

        ' The limits are 1 plus or minus the fraction, so "30%" gives 1.3 and 0.7. "None" gives
        ' very wide limits. Text matching no branch leaves xupper and xlower unchanged.
        If ComboBox3.Text = "None" Then
            xupper = 1000000000 : xlower = -1000000000
        End If
        If ComboBox3.Text = "10%" Then
            xupper = 1.1 : xlower = 0.9
        End If
        If ComboBox3.Text = "20%" Then
            xupper = 1.2 : xlower = 0.8
        End If
        If ComboBox3.Text = "30%" Then
            xupper = 1.3 : xlower = 0.7
        End If
        If ComboBox3.Text = "40%" Then
            xupper = 1.4 : xlower = 0.6
        End If
        If ComboBox3.Text = "50%" Then
            xupper = 1.5 : xlower = 0.5
        End If
        If ComboBox3.Text = "60%" Then
            xupper = 1.6 : xlower = 0.4
        End If
        If ComboBox3.Text = "70%" Then
            xupper = 1.7 : xlower = 0.3
        End If
        If ComboBox3.Text = "80%" Then
            xupper = 1.8 : xlower = 0.2
        End If
        If ComboBox3.Text = "90%" Then
            xupper = 1.9 : xlower = 0.1
        End If
        If ComboBox3.Text = "100%" Then
            xupper = 2 : xlower = 0
        End If

        'to write "download.arc" select header extras from spcalarm
        FileOpen(1, "spcalarm", OpenMode.Input)
        ' Only the text after the first comma is checked for "p". With no comma, InStr gives 0 and
        ' the whole line is checked.
        customx = LineInput(1)
        FileClose(1)
        PrintAlarmStatus = "ON"
        customx = Mid(customx, InStr(customx, ",") + 1)
        If InStr(customx, "p") = 0 Then
            PrintAlarmStatus = "OFF"
        End If

        'get sms/celluar phone and e-mail selection from logon file
        FileOpen(1, "LOGON", OpenMode.Input)
        FileOpen(2, "temporar", OpenMode.Output)
        For I = 1 To 9
            customx = LineInput(1)
            If I = 1 Then
                customserial = Mid(customx, 66, 2)
            End If
            If I = 8 Then
                customphonenumberL = Mid(customx, 17, 17)
                custommodem = Mid(customx, 66, 2)
                custombaudrate = Mid(customx, 68, 1)
                custombytesize = Mid(customx, 69, 1)
                customstopbits = Mid(customx, 70, 1)
            End If
            If I = 9 Then
                customphonenumberr = customx
                customtoemailr = Mid(customx, 35, 30)
                custommodem = Mid(customx, 66, 2)
                custombaudrate = Mid(customx, 68, 1)
                custombytesize = Mid(customx, 69, 1)
                customstopbits = Mid(customx, 70, 1)
                customx = Mid(customx, 17, 17)
            End If
        Next I
        FileClose(1)
        ' Spaces are trimmed only when the field reads as a nonzero number, so the loops always
        ' work on a non-empty string.
        If Not Val(customphonenumberL) = 0 Then
            Do While (Mid(customphonenumberL, 1, 1) = " ")
                customphonenumberL = Mid(customphonenumberL, 2)
            Loop
            Do While (Mid(customphonenumberL, Len(customphonenumberL), 1) = " ")
                customphonenumberL = Mid(customphonenumberL, 1, Len(customphonenumberL) - 1)
            Loop
        End If
        If Not Val(customx) = 0 Then
            Do While (Mid(customx, 1, 1) = " ")
                customx = Mid(customx, 2)
            Loop
            Do While (Mid(customx, Len(customx), 1) = " ")
                customx = Mid(customx, 1, Len(customx) - 1)
            Loop
        End If
        customphonenumberr = customx
        ' The automatic alarm is off only when there is no numeric phone number and the e-mail
        ' field has no "@".
        AutoAlarmStatus = "ON"
        If Val(customx) = 0 And InStr((customtoemailr), "@") = 0 Then
            AutoAlarmStatus = "OFF"
        End If

        ' event.his is overwritten with one line: the time, a space, then the date followed
        ' directly by the text.
        customx = "Start recording"
        FileOpen(33, launchdir & "\" & Customfolder & "\event.his", OpenMode.Output)
        PrintLine(33, TimeString & " " & DateString & customx)
        FileClose(33)
        ' The record is encoded with +7 and appended after a blank line. The append grows
        ' download.arc, which is what another instance's length check detects.
        L = Len(customx)
        For J = 1 To L
            Mid(customx, J, 1) = Chr(Asc(Mid(customx, J, 1)) + 7)
        Next J

        FileOpen(1, "download.arc", OpenMode.Append)
        PrintLine(1, vbCrLf & customx)
        FileClose(1)
        form120.Button5.Enabled = True
        form120.Button6.Enabled = False
        form120.Button7.Enabled = False
        ' PulseMonitor is closed and then shown again for this start.
        PulseMonitor.Close()
        PulseMonitor.Show()
        ' The form stays open in batch mode. Otherwise it closes, and all files are closed either
        ' way.
        If MyPulseBatch = "" Then
            Me.Close()
        End If
        FileClose()
        Exit Sub

' Counts seconds since midnight from the hh:mm:ss in TimeString. Adding 86400 before Mod handles
' midnight: a start at 86398 and a current value of 2 give (2-86398+86400) Mod 86400 = 4. DoEvents
' keeps the window painting during the busy wait.
L11:    ' end of special wait error trap
34467:  next234 = Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2))
        elapsedtimein = next234
        Do While (elapsedtimein - next234 + 86400) Mod 86400 < wait
            TextBox1.Text = "Checking to see if a monitor for " & customname & " is running " & Str(wait - (elapsedtimein - next234 + 86400) Mod 86400) & " seconds." & vbCrLf
            elapsedtimein = Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2))
            System.Windows.Forms.Application.DoEvents()
        Loop
        GoTo L2
' Error dispatcher for Button1_Click. Each branch is keyed on the numeric label of the failing
' step.
L12:
        System.Windows.Forms.Application.DoEvents()
        If Erl() = 1 Then
            MsgBox("No data file exists at this time. A new chart must be created.", MsgBoxStyle.Critical, zensatix)
            startcode = ""
            Exit Sub
        End If
        If Erl() = 2 Then
            MsgBox("No backup file exists at this time.", MsgBoxStyle.Critical, zensatix)
            startcode = ""
            Exit Sub
        End If
        ' The missing file is created empty, and execution continues with the FileClose after the
        ' failed open.
        If Erl() = 91 Then
            FileOpen(1, "download", OpenMode.Output)
            FileClose(1)
            Resume Next
        End If
        If Erl() = 92 Then
            FileOpen(1, "download.bak", OpenMode.Output)
            FileClose(1)
            Resume Next
        End If
        If Erl() = 90 Then
            Resume Next
        End If

        ' Copy failures are skipped, so a missing settings file just leaves it out of the folder.
        If Erl() >= 102 And Erl() <= 111 Then
            Resume Next
        End If
        If Erl() = 115 Then
            Resume Next
        End If
        If Erl() = 122 Then
            Resume Next
        End If

        ' Labels 112, 114, 117, 120, 1114, 1117, 1120, 1204 and 1206 all follow this pattern. While K is
        ' nonzero, the step retries from its label. Then the user is asked: Cancel closes the
        ' form, and any other answer resets K to 10 for another round.
        If Erl() = 112 And K Then
            Resume L0
        End If
        If Erl() = 112 Then
            ' Only a Cancel result closes the form. Any other answer gives ten more tries.
            If MsgBox("The system is busy serving other monitors. ", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo + MsgBoxStyle.Question, zensatix) = MsgBoxResult.Cancel Then
                Me.Close()
                Exit Sub
            End If
        End If
        If Erl() = 112 Then
            K = 10
            Resume L0
        End If

        If Erl() = 114 And K Then
            Resume L4
        End If
        If Erl() = 114 Then
            If MsgBox("The system is busy serving other monitors. ", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo + MsgBoxStyle.Question, zensatix) = MsgBoxResult.Cancel Then
                Me.Close()
                Exit Sub
            End If
        End If
        If Erl() = 114 Then
            K = 10
            Resume L4
        End If

        If Erl() = 117 And K Then
            Resume L6
        End If
        If Erl() = 117 Then
            If MsgBox("The system is busy serving other monitors. ", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo + MsgBoxStyle.Question, zensatix) = MsgBoxResult.Cancel Then
                Me.Close()
                Exit Sub
            End If
        End If
        If Erl() = 117 Then
            K = 10
            Resume L6

        End If

        ' Steps 120 and 1120 start at a label with no decrement of their own, so the handler
        ' decrements K itself; without this the retry would never reach the prompt.
        If Erl() = 120 And K Then
            K = K - 1
            Resume L5
        End If
        If Erl() = 120 Then
            If MsgBox("The system is busy serving other monitors. ", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo + MsgBoxStyle.Question, zensatix) = MsgBoxResult.Cancel Then
                Me.Close()
                Exit Sub
            End If
        End If
        If Erl() = 120 Then
            K = 10
            Resume L5
        End If

        If Erl() = 1114 And K Then
            Resume L7
        End If
        If Erl() = 1114 Then
            If MsgBox("The system is busy serving other monitors. ", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo + MsgBoxStyle.Question, zensatix) = MsgBoxResult.Cancel Then
                Me.Close()
                Exit Sub
            End If
        End If
        If Erl() = 1114 Then
            K = 10
            Resume L7
        End If

        If Erl() = 1117 And K Then
            Resume L9
        End If
        If Erl() = 1117 Then
            If MsgBox("The system is busy serving other monitors. ", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo + MsgBoxStyle.Question, zensatix) = MsgBoxResult.Cancel Then
                Me.Close()
                Exit Sub
            End If
        End If
        If Erl() = 1117 Then
            K = 10
            Resume L9
        End If

        If Erl() = 1120 And K Then
            K = K - 1
            Resume L8
        End If
        If Erl() = 1120 Then
            If MsgBox("The system is busy serving other monitors. ", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo + MsgBoxStyle.Question, zensatix) = MsgBoxResult.Cancel Then
                Me.Close()
                Exit Sub
            End If
        End If
        If Erl() = 1120 Then
            K = 10
            Resume L8
        End If
        If Erl() = 1204 And K Then
            Resume L1
        End If
        If Erl() = 1204 Then
            If MsgBox("The system is busy serving other monitors. ", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo + MsgBoxStyle.Question, zensatix) = MsgBoxResult.Cancel Then
                Me.Close()
                Exit Sub
            End If
        End If
        If Erl() = 1204 Then
            K = 10
            Resume L1
        End If
        If Erl() = 1206 And K Then
            Resume L3
        End If
        If Erl() = 1206 Then
            If MsgBox("The system is busy serving other monitors. ", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo + MsgBoxStyle.Question, zensatix) = MsgBoxResult.Cancel Then
                Me.Close()
                Exit Sub
            End If
        End If
        If Erl() = 1206 Then
            K = 10
            Resume L3
        End If
        ' Errors at any other step close every file and carry on with the next statement.
        FileClose()
        System.Windows.Forms.Application.DoEvents()
        Resume Next

    End Sub
    ''' <summary>
    ''' Steps above the hover help, this and the other help handlers build text in TextBox1.
    ''' monitortype 1 to 20 adds the warning, and 1 to 10 adds the biological wording to it.
    ''' </summary>
    Private Sub Button1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseMove
        Dim helptext As String = "Start Monitor." & vbCrLf & vbCrLf & _
            "Accept the above selections and start the monitor for " & customname & "." & vbCrLf & vbCrLf & _
            "A new window will appear showing progress in detecting the Sensor/Transmitter. If it does not appear, stop and restart the monitor" & vbCrLf & vbCrLf & _
            "To stop the monitor click on the main menu STOP."
        If Val(monitortype) >= 1 And Val(monitortype) <= 20 Then
            helptext = helptext & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & _
                "WARNING! By using this "
            If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
                helptext = helptext & "reference-device "
            End If
            helptext = helptext & "product, the user accepts full and complete responsibility for the proper operation of the user's computer system to alarm when "
            If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
                helptext = helptext & "biological vital signs "
            End If
            helptext = helptext & "data fall outside any predetermined user specified range."
            If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
                helptext = helptext & " In case of illness consult a physician."
            End If
        End If
        TextBox1.Text = helptext
    End Sub
    ''' <summary>
    ''' Cancel stamps form1's date and time fields, sets startcode to "cancel" and closes this form
    ''' and form5.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        form1.dates.Text = DateString : form1.times.Text = TimeString
        startcode = "cancel"
        form5.Close()
        Me.Close()
    End Sub
    Private Sub Button2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseMove
        TextBox1.Text = "Cancel."
    End Sub
    ''' <summary>
    ''' Scans slots 1 to NumberOfMonitors+1. A name already present just clears the box, and
    ''' otherwise the first empty slot (normally N+1) takes it. An empty box matches the empty slot
    ''' N+1 first, so nothing is added.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error Resume Next
        For I = 1 To NumberOfMonitors + 1
            If MyBatch(I) = ComboBox4.Text Then
                ComboBox4.Text = ""
                Exit Sub
            End If
            If MyBatch(I) = "" And I < 101 Then
                MyBatch(I) = ComboBox4.Text
                ComboBox4.Text = ""
                NumberOfMonitors = NumberOfMonitors + 1
                Exit Sub
            End If
        Next I
    End Sub
    Private Sub Button3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button3.MouseDown
    End Sub
    Private Sub Button3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button3.MouseMove
        On Error Resume Next
        Dim helptext As String = "Multiple Start List" & vbCrLf & vbCrLf
        helptext = helptext & "Add a name to the list to be monitored simultaneously when the monitor is started. If no names are selected, a monitor will be started for " & customname & " only." & vbCrLf & vbCrLf
        helptext = helptext & "The current list is:" & vbCrLf
        For I = 1 To NumberOfMonitors
            helptext = helptext & MyBatch(I) & vbCrLf
        Next I
        TextBox1.Text = helptext
    End Sub
    ''' <summary>
    ''' Removes the first slot matching the box and shifts every later name down one. For A,B,C,
    ''' deleting B leaves A,C with slot 3 emptied and the count at 2.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        For I = 1 To NumberOfMonitors       'delete name from list
            If MyBatch(I) = ComboBox4.Text Then
                For J = I To NumberOfMonitors
                    MyBatch(J) = MyBatch(J + 1)
                    MyBatch(J + 1) = ""
                Next J
                ComboBox4.Text = ""
                NumberOfMonitors = NumberOfMonitors - 1
                Exit Sub
            End If
        Next
        ComboBox4.Text = ""
    End Sub
    Private Sub Button4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button4.MouseMove
        On Error Resume Next
        Dim helptext As String = "Multiple Start List" & vbCrLf & vbCrLf
        helptext = helptext & "Delete a name from the list to be monitored simultaneously when the monitor is started. If no names are selected, a monitor will be started for " & customname & " only." & vbCrLf & vbCrLf
        helptext = helptext & "The current list is:" & vbCrLf
        For I = 1 To NumberOfMonitors
            helptext = helptext & MyBatch(I) & vbCrLf
        Next I
        TextBox1.Text = helptext
    End Sub
    ''' <summary>
    ''' Sorts the list with NumberOfMonitors bubble passes, then writes it encoded with +7 to both
    ''' MyBatch.exe and OurBatch.exe. The current choices go to Ourchart.exe, which the new instance
    ''' reads in batch mode.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        On Error Resume Next
        ChDir(launchdir)
        Dim batchname, swap, answer As String
        For J = 1 To NumberOfMonitors       'rearrange MyBatch into alphabetical order
            For I = 1 To NumberOfMonitors - 1
                If MyBatch(I) > MyBatch(I + 1) Then
                    swap = MyBatch(I)
                    MyBatch(I) = MyBatch(I + 1)
                    MyBatch(I + 1) = swap
                End If
            Next I
        Next J
        ' A zero count skips the save and launch and shows the empty-list message.
        If NumberOfMonitors Then
            answer = MsgBox("Save names and start ALL monitors?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, zensatix)
            If answer = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            FileOpen(1, launchdir & "\MyBatch.exe", OpenMode.Output)
            FileOpen(2, launchdir & "\OurBatch.exe", OpenMode.Output) 'Write OurBatch file
            For J = 1 To NumberOfMonitors
                batchname = MyBatch(J)
                For I = 1 To Len(batchname)
                    Mid(batchname, I, 1) = Chr(Asc(Mid(batchname, I, 1)) + 7)
                Next I
                PrintLine(1, batchname)
                PrintLine(2, batchname)
            Next J
            FileClose(1)
            FileClose(2)

            FileOpen(1, launchdir & "\Ourchart.exe", OpenMode.Output)
            PrintLine(1, ComboBox1.Text & "," & ComboBox3.Text & "," & CheckBox1.Checked)
            FileClose(1)
            ' Starts launchdir's zensatix executable minimized, then End stops this process.
            T = Shell(launchdir & "\" & zensatix & ".exe", AppWinStyle.MinimizedFocus, False)
            End
        End If
        MsgBox("The list of names to be monitored is empty.", MsgBoxStyle.Critical, zensatix)
    End Sub
    Private Sub Button5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button5.MouseMove
        Dim helptext As String = "Start ALL Monitors." & vbCrLf & vbCrLf
        helptext = helptext & "Accept the above selections and all selections on the CUSTOMIZE screen, and start all " & Str(NumberOfMonitors) & " monitors."
        helptext = helptext & "Only short range monitors or long range monitors with coded repeaters may be used. "
        helptext = helptext & "To stop a monitor click on the main menu STOP for the particular monitor." & vbCrLf & vbCrLf
        helptext = helptext & "(NOTE: Click CONTINUE to start a single monitor for " & customname & " only.) "
        If Val(monitortype) >= 1 And Val(monitortype) <= 20 Then
            helptext = helptext & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & _
                "WARNING! By using this "
            If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
                helptext = helptext & "reference-device "
            End If
            helptext = helptext & "product, the user accepts full and complete responsibility for the proper operation of the user's computer system to alarm when "
            If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
                helptext = helptext & "biological vital signs "
            End If
            helptext = helptext & "data fall outside any predetermined user specified range."
            If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
                helptext = helptext & " In case of illness consult a physician."
            End If
        End If
        TextBox1.Text = helptext
    End Sub
    ''' <summary>
    ''' After confirmation, empties the list in memory and deletes both batch files. A missing file
    ''' is ignored.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        On Error Resume Next
        Dim answer As Object
        answer = MsgBox("Are you sure that you want to delete all names?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, zensatix)
        If answer = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        For I = 1 To NumberOfMonitors
            MyBatch(I) = ""
        Next I
        Kill(launchdir & "\MyBatch.exe")
        Kill(launchdir & "\OurBatch.exe")
        NumberOfMonitors = 0
    End Sub
    Private Sub Button6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button6.MouseMove
        Dim helptext As String = "Multiple Start List" & vbCrLf & vbCrLf
        helptext = helptext & "Clear/delete all names from the list to be monitored simultaneously when the monitor is started. If no names are selected, a monitor will be started for " & customname & " only." & vbCrLf & vbCrLf
        helptext = helptext & "The current list is:" & vbCrLf
        For I = 1 To NumberOfMonitors
            helptext = helptext & MyBatch(I) & vbCrLf
        Next I
        TextBox1.Text = helptext
    End Sub
    ''' <summary>
    ''' Saves the list to MyBatch.exe only, encoded with +7 per character. OurBatch.exe is left as
    ''' it was.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error Resume Next
        FileOpen(1, launchdir & "\MyBatch.exe", OpenMode.Output)
        For J = 1 To NumberOfMonitors
            customchar = MyBatch(J)
            For I = 1 To Len(customchar)
                Mid(customchar, I, 1) = Chr(Asc(Mid(customchar, I, 1)) + 7)
            Next I
            PrintLine(1, customchar)
        Next J
        FileClose(1)
    End Sub
    Private Sub Button7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button7.MouseMove
        Dim helptext As String = "Multiple Start List" & vbCrLf & vbCrLf
        helptext = helptext & "Save the list of names that are to be monitored simultaneously when the monitor is started. If no names are selected, a monitor will be started for " & customname & " only." & vbCrLf & vbCrLf
        helptext = helptext & "The current list is:" & vbCrLf
        For I = 1 To NumberOfMonitors
            helptext = helptext & MyBatch(I) & vbCrLf
        Next I
        TextBox1.Text = helptext
    End Sub

    ''' <summary>
    ''' Clears the help box when the pointer is over the form background.
    ''' </summary>
    Private Sub Form50_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        TextBox1.Text = ""
    End Sub
    Private Sub combobox3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox3.MouseMove

    End Sub
    ''' <summary>
    ''' Builds the chart help. The edition note, the report hints when advanced is set, and the
    ''' examples chosen by monitortype or product name change the text.
    ''' </summary>
    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        Dim helptext, heading As String
        heading = "Select the chart to be displayed."
        helptext = ""
        helptext = helptext & vbCrLf & vbCrLf & "A real-time chart is a simple chart of actual data. "
        helptext = helptext & vbCrLf & vbCrLf & "A standard deviation chart depicts the data in terms of standard deviations. It detects changes in the data that are sudden and unusual when compared to earlier changes."
        Dim editionnote As String = ""
        If InStr(edition, "PROFESSIONAL") = 0 Then
            editionnote = "(Professional Edition only)"
        End If
        helptext = helptext & vbCrLf & vbCrLf & vbCrLf & zensatix & " supports dual chart process control " & editionnote & " as follows:"
        helptext = helptext & vbCrLf
        helptext = helptext & vbCrLf & "A special cause chart "
        If advanced Then
            helptext = helptext & "(Click on Report then Plot special cause chart) "
        End If
        helptext = helptext & "depicts random effects. For example:"
        If Val(monitortype) >= 11 And Val(monitortype) <= 20 Or zensatix = "SPControl" Then helptext = helptext & vbCrLf & "Industry: A one of kind breach of raw material specifications."
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Or zensatix = "BioMediControl" Or zensatix = "SleepAnalyzer" Then helptext = helptext & vbCrLf & "Biomedical: Irregular pulse rate or brain wave fluctuations due to external environmental stimulation."
        helptext = helptext & vbCrLf
        helptext = helptext & vbCrLf & "A common cause chart "
        If advanced Then
            helptext = helptext & "(Click on Report then Plot common cause chart) "
        End If
        helptext = helptext & "depicts systematic effects. For example:"
        If Val(monitortype) >= 11 And Val(monitortype) <= 20 Or zensatix = "SPControl" Then helptext = helptext & vbCrLf & "Industry: Recurring systematic deviations due to a worn machine part."
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Or zensatix = "BioMediControl" Or zensatix = "SleepAnalyzer" Then helptext = helptext & vbCrLf & "Biomedical: Systematic internal biological changes in heart rate or oxygen saturation."
        helptext = helptext & vbCrLf
        helptext = helptext & vbCrLf & "This promotes corrective action for the right reasons."
        helptext = helptext & vbCrLf
        helptext = helptext & vbCrLf
        helptext = helptext & vbCrLf & "Spectrum is a chart of spectral density versus frequency. It includes density and alpha log ratios."
        TextBox1.Text = heading + helptext
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        Dim helptext As String = "Select the starting mode." & vbCrLf & vbCrLf & "All incoming data are save in a file named download."
        helptext = helptext & vbCrLf & vbCrLf & "If 'Create new chart' is selected, new charts will be created and updated continuously. "
        helptext = helptext & "If the monitor is already running, but must be stopped for any reason, you may select 'Resume' to restart monitoring where it was previously stopped. The charts from the previous monitoring session, before the monitor was stopped, will be updated once more. "
        helptext = helptext & "If 'Create new chart' is inadvertently selected, and the monitor is started, you may recover by stopping the monitor, selecting 'Restore' and starting the monitor once again. "
        helptext = helptext & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & "WARNING! If the source of the data being monitored is changed, the previous charts will no longer apply. In that case, a new chart must be created. "
        TextBox1.Text = helptext
    End Sub

    Private Sub TextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Click
    End Sub
    Private Sub TextBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseMove
    End Sub
    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter
    End Sub
    Private Sub GroupBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox2.MouseMove
        TextBox1.Text = "Select a noise filter." & vbCrLf & vbCrLf & "The filter eliminates any incoming data value that is different from the immediately preceding data value by more than the percentage specified. The filter is useful in a wireles environment where incoming data could be from an extraneous source other than that being monitored." & vbCrLf & vbCrLf & "Select 100% to capture all data. In cases where this is desirable, the wireless environment must be secure, that is, both the receiver and the source being monitored must be in close proximity and within a secure perimeter, such as a room that is shielded from external signals."

    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
    End Sub
    Private Sub GroupBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Enter
    End Sub
    ''' <summary>
    ''' Besides showing help, this sorts MyBatch in place, so hovering reorders the list before it
    ''' is listed.
    ''' </summary>
    Private Sub GroupBox3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox3.MouseMove
        On Error Resume Next
        Dim helptext As String = "Multiple Start List" & vbCrLf & vbCrLf
        helptext = helptext & "Select the names that are to be monitored simultaneously when the monitor is started. If no names are selected, a monitor will be started for " & customname & " only." & vbCrLf & vbCrLf
        helptext = helptext & "The number of simultaneous monitors is limited by the amount of computer memory and resources." & vbCrLf & vbCrLf
        helptext = helptext & "The current list is:" & vbCrLf
        Dim swap As String
        For J = 1 To NumberOfMonitors       'rearrange MyBatch into alphabetical order
            For I = 1 To NumberOfMonitors - 1
                If MyBatch(I) > MyBatch(I + 1) Then
                    swap = MyBatch(I)
                    MyBatch(I) = MyBatch(I + 1)
                    MyBatch(I + 1) = swap
                End If
            Next I
        Next J
        For I = 1 To NumberOfMonitors
            helptext = helptext & MyBatch(I) & vbCrLf
        Next I
        TextBox1.Text = helptext
    End Sub
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        On Error GoTo L0
        Kill(launchdir & "\pause.exe")
        Exit Sub
L0:
        Resume Next
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
    End Sub
    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter
    End Sub
    ''' <summary>
    ''' Assembles the general help. advanced adds the numbered setup steps and changes the ending
    ''' punctuation, and a current directory other than launchdir adds a restart hint.
    ''' </summary>
    Private Sub GroupBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox1.MouseMove
        Dim helptext As String
        Dim heading As String = zensatix & " reads data from a designated remote device/sensor via the serial port."
        If advanced Then
            heading = heading & " Data collected will be split from left to right into separate files, in the same order as specified in the list of variables(Example: SpO2%, HR_(BPM), ...  Click on File/Specify Variables)."
        End If
        helptext = vbCrLf & vbCrLf & "Before proceeding, click on Customize to select and save the appropriate monitor and monitor settings automatically"
        If CurDir() <> launchdir Then
            helptext = helptext & " (if Customize does not appear on the main menu bar, stop " & zensatix & " and restart it)"
        End If
        If advanced = 0 Then
            helptext = helptext & " ."
        Else
            helptext = helptext & " :"
        End If
        helptext = helptext & vbCrLf
        If advanced Then
            helptext = helptext & vbCrLf & "1) Specify a legend to appear below each chart."
            helptext = helptext & vbCrLf & ""
            helptext = helptext & vbCrLf & "2) Specify the remote device/sensor variables to be monitored (to review these click on main menu File/Specify Variables)."
            helptext = helptext & vbCrLf & ""
            helptext = helptext & vbCrLf & "3) Specify the absolute and standardized lower & upper control limits, enable the automatic alarm and specify the criteria for print chart alarm & telephone/email-CallerID alert."
            helptext = helptext & vbCrLf & ""
            helptext = helptext & vbCrLf & "4) Specify whether exceptional charts are to be printed."
            helptext = helptext & vbCrLf & "Your word processor (WORD) may be used to manually fax/email (click on " & zensatix & " chart Edit/Copy then WORD Edit/Paste then WORD File/Send to fax/email)."
            helptext = helptext & vbCrLf & ""
            helptext = helptext & vbCrLf & "5) Specify the telephone number for the Phone/email alert/CallerID."
            helptext = helptext & vbCrLf & ""
        End If
        helptext = helptext & vbCrLf & zensatix & " is a graduated sound color print phone/email alarm system. If the chart values exceed the user specified threshold, the chart color changes to:" & vbCrLf & "Blue (for 1 breach)." & vbCrLf & "Yellow (for 2 consecutive breaches)." & vbCrLf & "Red (for 3 consecutive breaches). "
        helptext = helptext & vbCrLf & "If any chart remains red for a user specified period of time, the print and phone/email alarms are initiated. "
        helptext = helptext & "Once initiated, the phone/email alarm will continue to ring until the charts are no longer red. To stop & reset the alarm click on STOP."
        If advanced = 0 Then
            helptext = helptext & vbCrLf & vbCrLf & "Your word processor (WORD) may be used to manually fax/email (click on the " & zensatix & " chart Edit/Copy then WORD Edit/Paste then WORD File/Send to fax/email)."
        End If
        If advanced = 0 Then
            helptext = helptext & vbCrLf & vbCrLf
        End If
        If advanced Then
            helptext = helptext & vbCrLf & vbCrLf & vbCrLf & vbCrLf
        End If
        helptext = helptext & "WARNING! By using this "
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            helptext = helptext & "reference-device "
        End If
        helptext = helptext & "product, the user accepts full and complete responsibility for the proper operation of the user's computer system to alarm when "
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            helptext = helptext & "biological vital signs "
        End If
        helptext = helptext & "data fall outside any predetermined user specified range."
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            helptext = helptext & " In case of illness consult a physician."
        End If
        ' The text is also kept in generalinstructions, replacing the value Load left there.
        generalinstructions = heading & helptext
        TextBox1.Text = generalinstructions

    End Sub


End Class
