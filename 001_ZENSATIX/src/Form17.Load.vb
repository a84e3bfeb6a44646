Partial Public Class Form17
    Inherits System.Windows.Forms.Form

    Private Sub Form17_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error GoTo L1
        ' The form stays hidden while controls are sized and styled; Me.Show is called only after
        ' the password check below decides which buttons stay enabled.
        Me.Hide()
        ' Label23's click handler runs before any layout, with Nothing for sender and e, so that
        ' handler must not read its arguments.
        Label23_Click(Nothing, Nothing)

        ' InStr returns 0 when the text is absent, so any edition string that does not contain
        ' "PROFESSIONAL" disables Button1 and Button2. Nothing later in this load enables them
        ' again.
        If InStr(edition, "PROFESSIONAL") = 0 Then
            Button1.Enabled = False
            Button2.Enabled = False
        End If
        ' Chr(13) + Chr(10) is a carriage return and line feed, so the label shows two lines. With
        ' the default UseMnemonic, the & underlines the P instead of being displayed.
        Label18.Text = "Double click to set &PASSWORD" + Chr(13) + Chr(10) + "(optional)"
        TextBox5.Text = "" : TextBox6.Text = ""
        ' GroupBox4 holds the password prompt. It is made visible again only when a stored
        ' password has to be entered.
        GroupBox4.Visible = False
        Form50.Close()
        Form51.Close()
        ' Kill raises an error when history.tmp does not exist. The handler at L1 then resumes at
        ' the next statement, so a missing file does not stop the load.
        Kill(launchdir + "\" + Customfolder + "\history.tmp")
        ' Every position and size is written in one fixed design unit and scaled by rrsx
        ' (horizontal) and rrsy (vertical); font sizes are scaled by rsf. For example, with rrsx =
        ' 0.1 the left edge 210 becomes 21 pixels. Each Double product is rounded when SetBounds
        ' converts it to Integer.
        TextBox8.SetBounds(210 * rrsx, 1070 * rrsy, 2000 * rrsx, 228 * rrsy)
        ' TextBox8 takes its font name from TextBox2, while the other controls keep their own font
        ' names.
        TextBox8.Font = New Font(TextBox2.Font.Name, 7.5 * rsf)
        GroupBox4.SetBounds(1200 * rrsx, 650 * rrsy, 3276 * rrsx, 2220 * rrsy)
        GroupBox4.Font = New Font(GroupBox4.Font.Name, 6.6 * rsf)
        Label19.SetBounds(96 * rrsx, 192 * rrsy, 2770 * rrsx, 684 * rrsy)
        Label19.Font = New Font(Label19.Font.Name, 6.6 * rsf)
        TextBox5.SetBounds(96 * rrsx, 1000 * rrsy, 1836 * rrsx, 228 * rrsy)
        TextBox5.Font = New Font(TextBox5.Font.Name, 6.6 * rsf)
        Label20.SetBounds(96 * rrsx, 1440 * rrsy, 1836 * rrsx, 204 * rrsy)
        Label20.Font = New Font(Label20.Font.Name, 6.6 * rsf)
        TextBox6.SetBounds(96 * rrsx, 1728 * rrsy, 1836 * rrsx, 228 * rrsy)
        TextBox6.Font = New Font(TextBox6.Font.Name, 6.6 * rsf)
        Button6.SetBounds(2304 * rrsx, 1000 * rrsy, 684 * rrsx, 300 * rrsy)
        Button6.Font = New Font(Button6.Font.Name, 6.6 * rsf)
        Button7.SetBounds(2304 * rrsx, 1728 * rrsy, 684 * rrsx, 300 * rrsy)
        Button7.Font = New Font(Button7.Font.Name, 6.6 * rsf)
        Label17.SetBounds(3460 * rrsx, 250 * rrsy, 2988 * rrsx, 228 * rrsy)
        ' This needs at least three families in MyFonts. If the index fails, the handler skips
        ' this line and Label17 keeps its current font.
        Label17.Font = New Font(MyFonts.Families(2).Name, 7 * rsf, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline)
        ' This test and the one below are complementary, so exactly one runs. "Brush Script MT" is
        ' taken from MyFonts.Families(0) rather than by name; any other ProductFont is created by
        ' its name.
        If ProductFont = "Brush Script MT" Then
            Label2.SetBounds(160 * rrsx, 100 * rrsy, 2508 * rrsx, 600 * rrsy)
            Label2.Font = New Font(MyFonts.Families(0).Name, 24 * rsf, FontStyle.Italic)
        End If
        If ProductFont <> "Brush Script MT" Then
            Label2.SetBounds(160 * rrsx, 100 * rrsy, 2508 * rrsx, 600 * rrsy)
            Label2.Font = New Font(ProductFont, 24 * rsf)
        End If
        Label18.SetBounds(7000 * rrsx, 96 * rrsy, 2500 * rrsx, 305 * rrsy)
        Label18.Font = New Font(Label18.Font.Name, 6.6 * rsf)
        Label7.SetBounds(96 * rrsx, 864 * rrsy, 2508 * rrsx, 588 * rrsy)
        Label7.Font = New Font(Label7.Font.Name, 6.6 * rsf)
        ' A ComboBox that is not in Simple style sizes its height from its font, so the height of
        ' 10 set here and on the other combo boxes has little effect.
        ComboBox1.SetBounds(192 * rrsx, 1056 * rrsy, 2220 * rrsx, 10 * rrsy)
        ComboBox1.Font = New Font(ComboBox1.Font.Name, 6.6 * rsf)
        Label1.SetBounds(96 * rrsx, 1440 * rrsy, 2520 * rrsx, 588 * rrsy)
        Label1.Font = New Font(Label1.Font.Name, 6.6 * rsf)
        TextBox2.SetBounds(192 * rrsx, 1632 * rrsy, 2220 * rrsx, 228 * rrsy)
        TextBox2.Font = New Font(TextBox2.Font.Name, 6.6 * rsf)
        Label4.SetBounds(96 * rrsx, 2016 * rrsy, 2412 * rrsx, 492 * rrsy)
        Label4.Font = New Font(Label4.Font.Name, 6.6 * rsf)
        TextBox4.SetBounds(192 * rrsx, 2208 * rrsy, 2220 * rrsx, 228 * rrsy)
        TextBox4.Font = New Font(TextBox4.Font.Name, 6.6 * rsf)
        Label3.SetBounds(96 * rrsx, 2496 * rrsy, 2412 * rrsx, 588 * rrsy)
        Label3.Font = New Font(Label3.Font.Name, 6.6 * rsf)
        TextBox3.SetBounds(192 * rrsx, 2688 * rrsy, 2220 * rrsx, 228 * rrsy)
        TextBox3.Font = New Font(TextBox3.Font.Name, 6.6 * rsf)
        Label5.SetBounds(96 * rrsx, 3072 * rrsy, 2508 * rrsx, 492 * rrsy)
        Label5.Font = New Font(Label5.Font.Name, 6.6 * rsf)
        ComboBox2.SetBounds(192 * rrsx, 3264 * rrsy, 2220 * rrsx, 10 * rrsy)
        ComboBox2.Font = New Font(ComboBox2.Font.Name, 6.6 * rsf)
        Label6.SetBounds(96 * rrsx, 3552 * rrsy, 2508 * rrsx, 396 * rrsy)
        Label6.Font = New Font(Label6.Font.Name, 6.6 * rsf)
        ComboBox3.SetBounds(1700 * rrsx, 3552 * rrsy, 712 * rrsx, 10 * rrsy)
        ComboBox3.Font = New Font(ComboBox3.Font.Name, 6.6 * rsf)
        GroupBox5.SetBounds(2496 * rrsx, 2016 * rrsy, 780 * rrsx, 780 * rrsy)
        GroupBox5.Font = New Font(GroupBox5.Font.Name, 6.6 * rsf)
        ComboBox11.SetBounds(0 * rrsx, 192 * rrsy, 684 * rrsx, 10 * rrsy)
        ComboBox11.Font = New Font(ComboBox11.Font.Name, 6.6 * rsf)
        TextBox7.SetBounds(0 * rrsx, 480 * rrsy, 780 * rrsx, 204 * rrsy)
        TextBox7.Font = New Font(TextBox7.Font.Name, 6.6 * rsf)
        Label22.SetBounds(2592 * rrsx, 2976 * rrsy, 588 * rrsx, 1068 * rrsy)
        Label22.Font = New Font(Label22.Font.Name, 6.6 * rsf)
        VScrollBar1.SetBounds(2688 * rrsx, 3168 * rrsy, 395 * rrsx, 780 * rrsy)
        Label8.SetBounds(96 * rrsx, 3936 * rrsy, 2412 * rrsx, 1068 * rrsy)
        Label8.Font = New Font(Label8.Font.Name, 6.6 * rsf)
        ComboBox4.SetBounds(192 * rrsx, 4128 * rrsy, 2220 * rrsx, 10 * rrsy)
        ComboBox4.Font = New Font(ComboBox4.Font.Name, 6.6 * rsf)
        GroupBox3.SetBounds(192 * rrsx, 4512 * rrsy, 2220 * rrsx, 492 * rrsy)
        GroupBox3.Font = New Font(GroupBox3.Font.Name, 6.6 * rsf)
        RadioButton1.SetBounds(576 * rrsx, 192 * rrsy, 684 * rrsx, 204 * rrsy)
        RadioButton1.Font = New Font(RadioButton1.Font.Name, 6.6 * rsf)
        RadioButton2.SetBounds(1344 * rrsx, 192 * rrsy, 780 * rrsx, 204 * rrsy)
        RadioButton2.Font = New Font(RadioButton2.Font.Name, 6.6 * rsf)
        CheckBox1.SetBounds(192 * rrsx, 4992 * rrsy, 2412 * rrsx, 300 * rrsy)
        CheckBox1.Font = New Font(CheckBox1.Font.Name, 6.6 * rsf)
        ' This test needs an exact match with "MOBILE EDITION", while the edition check above only
        ' looks for a substring.
        If edition = "MOBILE EDITION" Then CheckBox1.Visible = False

        CheckBox2.SetBounds(192 * rrsx, 5280 * rrsy, 2412 * rrsx, 204 * rrsy)
        CheckBox2.Font = New Font(CheckBox2.Font.Name, 6.6 * rsf)
        If edition = "MOBILE EDITION" Then CheckBox2.Visible = False

        Button4.SetBounds(192 * rrsx, 5568 * rrsy, 1452 * rrsx, 300 * rrsy)
        Button4.Font = New Font(Button4.Font.Name, 6.6 * rsf)

        Button3.SetBounds(192 * rrsx, 5952 * rrsy, 1452 * rrsx, 396 * rrsy)
        Button3.Font = New Font(Button3.Font.Name, 6.6 * rsf)
        Button5.SetBounds(1728 * rrsx, 5568 * rrsy, 684 * rrsx, 780 * rrsy)
        Button5.Font = New Font(Button5.Font.Name, 6.6 * rsf)
        Button2.SetBounds(2592 * rrsx, 864 * rrsy, 684 * rrsx, 300 * rrsy)
        Button2.Font = New Font(Button2.Font.Name, 6.6 * rsf)
        Button1.SetBounds(2592 * rrsx, 1248 * rrsy, 684 * rrsx, 230 * rrsy)
        Button1.Font = New Font(Button1.Font.Name, 6.6 * rsf)
        GroupBox1.SetBounds(3456 * rrsx, 480 * rrsy, 5964 * rrsx, 3468 * rrsy)
        GroupBox1.Font = New Font(GroupBox1.Font.Name, 6.6 * rsf)
        TextBox1.SetBounds(96 * rrsx, 192 * rrsy, 5865 * rrsx, 3180 * rrsy)
        TextBox1.Font = New Font(TextBox1.Font.Name, 6.6 * rsf)
        GroupBox2.SetBounds(3456 * rrsx, 3936 * rrsy, 5964 * rrsx, 2424 * rrsy)
        GroupBox2.Font = New Font(GroupBox2.Font.Name, 6.6 * rsf)
        Label16.SetBounds(96 * rrsx, 192 * rrsy, 5580 * rrsx, 396 * rrsy)
        Label16.Font = New Font(Label16.Font.Name, 6.6 * rsf)
        ComboBox10.SetBounds(2976 * rrsx, 192 * rrsy, 1932 * rrsx, 10 * rrsy)
        ComboBox10.Font = New Font(ComboBox10.Font.Name, 6.6 * rsf)
        Label9.SetBounds(96 * rrsx, 576 * rrsy, 5580 * rrsx, 396 * rrsy)
        Label9.Font = New Font(Label9.Font.Name, 6.6 * rsf)
        ComboBox5.SetBounds(2976 * rrsx, 576 * rrsy, 1932 * rrsx, 10 * rrsy)
        ComboBox5.Font = New Font(ComboBox5.Font.Name, 6.6 * rsf)
        Label13.SetBounds(96 * rrsx, 960 * rrsy, 5580 * rrsx, 396 * rrsy)
        Label13.Font = New Font(Label13.Font.Name, 6.6 * rsf)
        ComboBox7.SetBounds(2976 * rrsx, 960 * rrsy, 1932 * rrsx, 10 * rrsy)
        ComboBox7.Font = New Font(ComboBox7.Font.Name, 6.6 * rsf)
        Label14.SetBounds(4992 * rrsx, 960 * rrsy, 780 * rrsx, 396 * rrsy)
        Label14.Font = New Font(Label14.Font.Name, 6.6 * rsf)
        Label26.SetBounds(96 * rrsx, 1344 * rrsy, 5580 * rrsx, 396 * rrsy)
        Label26.Font = New Font(Label26.Font.Name, 6.6 * rsf)
        ComboBox12.SetBounds(2976 * rrsx, 1344 * rrsy, 1932 * rrsx, 10 * rrsy)
        ComboBox12.Font = New Font(ComboBox12.Font.Name, 6.6 * rsf)
        Label27.SetBounds(4992 * rrsx, 1344 * rrsy, 780 * rrsx, 396 * rrsy)
        Label27.Font = New Font(Label27.Font.Name, 6.6 * rsf)
        Label11.SetBounds(96 * rrsx, 1728 * rrsy, 5580 * rrsx, 396 * rrsy)
        Label11.Font = New Font(Label11.Font.Name, 6.6 * rsf)
        ComboBox6.SetBounds(2976 * rrsx, 1728 * rrsy, 1932 * rrsx, 10 * rrsy)
        ComboBox6.Font = New Font(ComboBox6.Font.Name, 6.6 * rsf)
        Label12.SetBounds(4992 * rrsx, 1728 * rrsy, 780 * rrsx, 396 * rrsy)
        Label12.Font = New Font(Label12.Font.Name, 6.6 * rsf)
        Label15.SetBounds(96 * rrsx, 2112 * rrsy, 5580 * rrsx, 300 * rrsy)
        Label15.Font = New Font(Label15.Font.Name, 6.6 * rsf)
        ComboBox8.SetBounds(2976 * rrsx, 2112 * rrsy, 1932 * rrsx, 10 * rrsy)
        ComboBox8.Font = New Font(ComboBox8.Font.Name, 6.6 * rsf)
        ComboBox9.SetBounds(4992 * rrsx, 2112 * rrsy, 780 * rrsx, 10 * rrsy)
        ComboBox9.Font = New Font(ComboBox9.Font.Name, 6.6 * rsf)
        ' 489.5 * rrsy is rounded to a whole pixel like the other values.
        Label28.SetBounds(2496 * rrsx, 4032 * rrsy, 876 * rrsx, 489.5 * rrsy)
        Label28.Font = New Font(Label28.Font.Name, 6.6 * rsf)
        ComboBox13.SetBounds(2496 * rrsx, 4224 * rrsy, 780 * rrsx, 10 * rrsy)
        ComboBox13.Font = New Font(ComboBox13.Font.Name, 6.6 * rsf)
        Dim storedpassword As String
        Dim colorvalue As Object
        ' Back and fore colours are changed only when Licensee is non-empty. Only the controls
        ' named in this block follow form1's back colour; all other controls keep their own
        ' colours.
        If Licensee <> "" Then
            Me.BackColor = form1.BackColor : Label1.BackColor = form1.BackColor : Label4.BackColor = form1.BackColor : Label5.BackColor = form1.BackColor
            Label6.BackColor = form1.BackColor : Label7.BackColor = form1.BackColor : Label9.BackColor = form1.BackColor
            Label11.BackColor = form1.BackColor : Label12.BackColor = form1.BackColor : Label13.BackColor = form1.BackColor
            Label14.BackColor = form1.BackColor : Label15.BackColor = form1.BackColor : Label16.BackColor = form1.BackColor
            Label22.BackColor = form1.BackColor : Label26.BackColor = form1.BackColor : Label27.BackColor = form1.BackColor : Label28.BackColor = form1.BackColor
            GroupBox1.BackColor = form1.BackColor : GroupBox2.BackColor = form1.BackColor
            GroupBox3.BackColor = form1.BackColor
            GroupBox5.BackColor = form1.BackColor : CheckBox1.BackColor = form1.BackColor : CheckBox2.BackColor = form1.BackColor
            ' This condition and the one below cover every possible value of CorporateBackColor,
            ' so exactly one fore colour is applied. Any value outside the four listed, including
            ' an empty one, gets the OLE value &H80000008 through ColorTranslator.FromOle.
            If CorporateBackColor <> "BLUE" And CorporateBackColor <> "RED" And CorporateBackColor <> "BLACK" And CorporateBackColor <> "LIGHT BLUE" Then
                colorvalue = &H80000008 : Me.ForeColor = ColorTranslator.FromOle(colorvalue) : Label1.ForeColor = ColorTranslator.FromOle(colorvalue) : Label4.ForeColor = ColorTranslator.FromOle(colorvalue) : Label5.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label6.ForeColor = ColorTranslator.FromOle(colorvalue) : Label7.ForeColor = ColorTranslator.FromOle(colorvalue) : Label9.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label11.ForeColor = ColorTranslator.FromOle(colorvalue) : Label12.ForeColor = ColorTranslator.FromOle(colorvalue) : Label13.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label14.ForeColor = ColorTranslator.FromOle(colorvalue) : Label15.ForeColor = ColorTranslator.FromOle(colorvalue) : Label16.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label22.ForeColor = ColorTranslator.FromOle(colorvalue) : Label26.ForeColor = ColorTranslator.FromOle(colorvalue) : Label27.ForeColor = ColorTranslator.FromOle(colorvalue) : Label28.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox1.ForeColor = ColorTranslator.FromOle(colorvalue) : GroupBox2.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox3.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox5.ForeColor = ColorTranslator.FromOle(colorvalue) : CheckBox1.ForeColor = ColorTranslator.FromOle(colorvalue) : CheckBox2.ForeColor = ColorTranslator.FromOle(colorvalue)
            End If
            If CorporateBackColor = "BLUE" Or CorporateBackColor = "RED" Or CorporateBackColor = "BLACK" Or CorporateBackColor = "LIGHT BLUE" Then
                ' RGB puts red in the low byte, so RGB(255, 255, 0) = 65535 = &H00FFFF. FromOle
                ' reads bytes in the same order, which gives yellow text on the four listed
                ' backgrounds.
                colorvalue = RGB(255, 255, 0) : Me.ForeColor = ColorTranslator.FromOle(colorvalue) : Label1.ForeColor = ColorTranslator.FromOle(colorvalue) : Label4.ForeColor = ColorTranslator.FromOle(colorvalue) : Label5.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label6.ForeColor = ColorTranslator.FromOle(colorvalue) : Label7.ForeColor = ColorTranslator.FromOle(colorvalue) : Label9.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label11.ForeColor = ColorTranslator.FromOle(colorvalue) : Label12.ForeColor = ColorTranslator.FromOle(colorvalue) : Label13.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label14.ForeColor = ColorTranslator.FromOle(colorvalue) : Label15.ForeColor = ColorTranslator.FromOle(colorvalue) : Label16.ForeColor = ColorTranslator.FromOle(colorvalue)
                Label22.ForeColor = ColorTranslator.FromOle(colorvalue) : Label26.ForeColor = ColorTranslator.FromOle(colorvalue) : Label27.ForeColor = ColorTranslator.FromOle(colorvalue) : Label28.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox1.ForeColor = ColorTranslator.FromOle(colorvalue) : GroupBox2.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox3.ForeColor = ColorTranslator.FromOle(colorvalue)
                GroupBox5.ForeColor = ColorTranslator.FromOle(colorvalue) : CheckBox1.ForeColor = ColorTranslator.FromOle(colorvalue) : CheckBox2.ForeColor = ColorTranslator.FromOle(colorvalue)
            End If
        End If
        previousname = ""
' The next statement carries line label 8, which Erl reports. If client.exe cannot be opened for
' input, the handler creates it and jumps back here to read it again.
L0:
8:      FileOpen(1, launchdir & "\client.exe", OpenMode.Input)
        storedpassword = LineInput(1)
        FileClose(1)
        ' Each stored character code is lowered by 7 in place; for example, a character with code
        ' 72 becomes code 65. Mid assignment keeps the string the same length.
        For I = 1 To Len(storedpassword)
            Mid(storedpassword, I, 1) = Chr(Asc(Mid(storedpassword, I, 1)) - 7)
        Next I

        ' A password is required only when the decoded value has at least 4 characters and differs
        ' from password. An empty line, which is what the handler writes, has length 0 and so
        ' leads to the Else branch. A value of 1 to 3 characters is never asked for.
        If Len(storedpassword) >= 4 And storedpassword <> password Then
            ' While the prompt is shown, all five buttons and the scroll bar are disabled, and
            ' only the first entry box is visible (Label20 and TextBox6 are hidden).
            Button1.Enabled = False
            Button2.Enabled = False : Button3.Enabled = False : Button4.Enabled = False : Button5.Enabled = False
            VScrollBar1.Enabled = False
            Label19.Text = "Enter your password:"
            Me.Show()
            GroupBox4.Visible = True
            TextBox5.Focus() : Label20.Visible = False : TextBox6.Visible = False
        Else
            ' Label10's click handler is called only when no password is required, again with
            ' Nothing for its arguments.
            Label10_Click(Nothing, Nothing)
            ' These buttons are made visible, but their Enabled state is not changed, so Button2
            ' stays disabled if the edition check turned it off.
            Button2.Visible = True : Button3.Visible = True : Button4.Visible = True : Button5.Visible = True
            Me.Show()
        End If
        ' The three flags are reset to 0 whichever branch ran.
        accept = 0 : nameaccept = 0 : anyaccept = 0
        ' DoEvents processes pending window messages, so the newly shown form can paint before any
        ' batch steps run.
        System.Windows.Forms.Application.DoEvents() : Me.Show()
        ' When MyPulseBatch is non-empty, three handlers run in order without user input. This
        ' test comes after the password branch, so it also runs while the password prompt is
        ' showing.
        If MyPulseBatch <> "" Then
            ComboBox1_SelectedIndexChanged(Nothing, Nothing) : Button3_Click(Nothing, Nothing) : Button5_Click(Nothing, Nothing)
        End If
        Me.Show()
        ' Exit Sub keeps a normal run from falling into the error handler.
        Exit Sub
L1:
        System.Windows.Forms.Application.DoEvents()

        ' Erl returns the last line label reached before the error. No statement after label 8 has
        ' a label, so an error anywhere after that open, not only in FileOpen, also takes this
        ' path.
        If Erl() = 8 Then
            ' Output mode creates client.exe, or empties it if it exists, and writes one empty
            ' line. The retry at L0 then reads a value of length 0, so no password is asked for.
            FileOpen(1, launchdir & "\client.exe", OpenMode.Output)
            PrintLine(1, "")
            FileClose(1)
            Resume L0
        End If
        ' Every other error resumes at the statement after the one that failed, so that step is
        ' skipped and the rest of the load continues.
        Resume Next
        System.Windows.Forms.Application.DoEvents()
    End Sub

End Class
