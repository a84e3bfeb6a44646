Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Form51
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Lays out and initializes the data-history review form. The steps run in this order: scale
    ''' and place every control, fill the choice lists, read the selected name from the "rundes"
    ''' file, apply colours and captions from shared settings, then use the value read from
    ''' client.exe to either lock the form behind GroupBox2 or run the Label6, Label10 and (with
    ''' ChartScroll) Button1 handlers directly. I, J and T are not declared here, so assigning them
    ''' changes state that lives outside this method.
    ''' </summary>
    Private Sub Form51_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Any runtime error jumps to err_Renamed, and every branch there ends in Resume Next. A
        ' failing statement is therefore skipped and loading carries on, so a bad font, a missing
        ' control value or a missing file never stops the form from opening.
        On Error GoTo err_Renamed
        ' readin is reused. It first holds the first line of "rundes" and later the field read
        ' from client.exe, which the loop below shifts in place.
        Dim readin As String = ""
        ' Holds an OLE colour number, which ColorTranslator.FromOle turns into a Color for the
        ' foreground assignments further down.
        Dim textcolor As Object
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Text = "Review data history"
        Label2.Visible = False
        ComboBox2.Visible = False
        GroupBox2.Visible = False
        ComboBox3.Text = ""

        ' Every position and size is written in fixed design units, multiplied by rrsx
        ' (horizontal) or rrsy (vertical) and rounded by CInt. For example, with rrsx = 0.5 the
        ' left edge 2000 becomes 1000 pixels. Small offsets such as 96,192 are relative to the
        ' container that holds the control, not to the form.
        GroupBox2.SetBounds(CInt(2000 * rrsx), CInt(1176 * rrsy), CInt(2796 * rrsx), CInt(972 * rrsy))
        ' The first Font call sets the face and a size of 6.6 times rsf. The second builds a font
        ' from that prototype with the style passed in, so size and face carry over.
        GroupBox2.Font = New System.Drawing.Font(GroupBox2.Font.Name, 6.6 * rsf)
        GroupBox2.Font = New System.Drawing.Font(GroupBox2.Font, GroupBox2.Font.Style)
        TextBox2.SetBounds(CInt(96 * rrsx), CInt(192 * rrsy), CInt(1836 * rrsx), CInt(228 * rrsy))
        TextBox2.Font = New System.Drawing.Font(TextBox2.Font.Name, 6.6 * rsf)
        TextBox2.Font = New System.Drawing.Font(TextBox2.Font, TextBox2.Font.Style)
        Button3.SetBounds(CInt(2016 * rrsx), CInt(192 * rrsy), CInt(684 * rrsx), CInt(300 * rrsy))
        Button3.Font = New System.Drawing.Font(Button3.Font.Name, 6.6 * rsf)
        Button3.Font = New System.Drawing.Font(Button3.Font, Button3.Font.Style)
        Button4.SetBounds(CInt(2016 * rrsx), CInt(576 * rrsy), CInt(684 * rrsx), CInt(300 * rrsy))
        Button4.Font = New System.Drawing.Font(Button4.Font.Name, 6.6 * rsf)
        Button4.Font = New System.Drawing.Font(Button4.Font, Button4.Font.Style)
        Button6.SetBounds(CInt(1344 * rrsx), CInt(4032 * rrsy), CInt(1068 * rrsx), CInt(492 * rrsy))
        Button6.Font = New System.Drawing.Font(Button6.Font.Name, 6.6 * rsf)
        Button6.Font = New System.Drawing.Font(Button6.Font, Button6.Font.Style)

        ' Button10, Button11 and Button7 form one row at design y 4896, with left edges 2000 units
        ' apart (3104, 5104, 7104).
        Button7.SetBounds(CInt(7104 * rrsx), CInt(4896 * rrsy), CInt(1670 * rrsx), CInt(492 * rrsy))
        Button7.Font = New System.Drawing.Font(Button7.Font.Name, 6.6 * rsf)
        Button7.Font = New System.Drawing.Font(Button7.Font, Button7.Font.Style)
        Button10.SetBounds(CInt(3104 * rrsx), CInt(4896 * rrsy), CInt(1670 * rrsx), CInt(492 * rrsy))
        Button10.Font = New System.Drawing.Font(Button10.Font.Name, 6.6 * rsf)
        Button10.Font = New System.Drawing.Font(Button10.Font, Button7.Font.Style)
        Button11.SetBounds(CInt(5104 * rrsx), CInt(4896 * rrsy), CInt(1670 * rrsx), CInt(492 * rrsy))
        Button11.Font = New System.Drawing.Font(Button11.Font.Name, 6.6 * rsf)
        Button11.Font = New System.Drawing.Font(Button11.Font, Button7.Font.Style)


        ' The form itself is sized to 8940 by 5800 design units, so every child layout above and
        ' below is scaled against the same rrsx/rrsy factors.
        Me.SetBounds(CInt(336 * rrsx), CInt(1050 * rrsy), CInt(8940 * rrsx), CInt(5800 * rrsy))

        Label3.SetBounds(CInt(2800 * rrsx), CInt(192 * rrsy), CInt(2988 * rrsx), CInt(228 * rrsy))

        ' Uses the third family of the MyFonts collection, so that collection must hold at least
        ' three families. An out-of-range index is skipped silently by the error handler.
        Label3.Font = New System.Drawing.Font(MyFonts.Families(2).Name, 7 * rsf, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline)

        ' The two tests are complementary and both give Label4 the same bounds. The only
        ' difference is the font: "Brush Script MT" takes the first family from MyFonts, while any
        ' other name is passed straight to the Font constructor as an installed face.
        If ProductFont = "Brush Script MT" Then
            Label4.SetBounds(CInt(96 * rrsx), CInt(100 * rrsy), CInt(2508 * rrsx), CInt(600 * rrsy))
            Label4.Font = New System.Drawing.Font(MyFonts.Families(0).Name, 25 * rsf, Label4.Font.Style)
        End If
        If ProductFont <> "Brush Script MT" Then
            Label4.SetBounds(CInt(96 * rrsx), CInt(100 * rrsy), CInt(2508 * rrsx), CInt(600 * rrsy))
            Label4.Font = New System.Drawing.Font(ProductFont, 25 * rsf, Label4.Font.Style)
        End If

        ' Label5, Label1 and Label2 sit at x 0 as captions for ComboBox3 (y 960), ComboBox1 (y
        ' 2976) and ComboBox2 (y 3552) respectively, each caption placed just above its box.
        Label5.SetBounds(CInt(0 * rrsx), CInt(768 * rrsy), CInt(2700 * rrsx), CInt(588 * rrsy))
        Label5.Font = New System.Drawing.Font(Label5.Font.Name, 6.6 * rsf)
        Label5.Font = New System.Drawing.Font(Label5.Font, Label5.Font.Style)

        Label1.SetBounds(CInt(0 * rrsx), CInt(2784 * rrsy), CInt(2580 * rrsx), CInt(684 * rrsy))
        Label1.Font = New System.Drawing.Font(Label1.Font.Name, 6.6 * rsf)
        Label1.Font = New System.Drawing.Font(Label1.Font, Label1.Font.Style)

        Label2.SetBounds(CInt(0 * rrsx), CInt(3360 * rrsy), CInt(2580 * rrsx), CInt(588 * rrsy))
        Label2.Font = New System.Drawing.Font(Label2.Font.Name, 6.6 * rsf)
        Label2.Font = New System.Drawing.Font(Label2.Font, Label2.Font.Style)
        Label7.SetBounds(CInt(0 * rrsx), CInt(1344 * rrsy), CInt(1260 * rrsx), CInt(1449.6# * rrsy))
        Label7.Font = New System.Drawing.Font(Label7.Font.Name, 6.6 * rsf)
        Label7.Font = New System.Drawing.Font(Label7.Font, Label7.Font.Style)

        Label8.SetBounds(CInt(1248 * rrsx), CInt(1344 * rrsy), CInt(1452 * rrsx), CInt(1449.6# * rrsy))
        Label8.Font = New System.Drawing.Font(Label8.Font.Name, 6.6 * rsf)
        Label8.Font = New System.Drawing.Font(Label8.Font, Label8.Font.Style)

        ComboBox3.SetBounds(CInt(192 * rrsx), CInt(960 * rrsy), CInt(2220 * rrsx), CInt(10 * rrsy))
        ComboBox3.Font = New System.Drawing.Font(ComboBox3.Font.Name, 6.6 * rsf)
        ComboBox3.Font = New System.Drawing.Font(ComboBox3.Font, ComboBox3.Font.Style)
        ComboBox1.SetBounds(CInt(192 * rrsx), CInt(2976 * rrsy), CInt(2220 * rrsx), CInt(10 * rrsy))
        ComboBox1.Font = New System.Drawing.Font(ComboBox1.Font.Name, 6.6 * rsf)
        ComboBox1.Font = New System.Drawing.Font(ComboBox1.Font, ComboBox1.Font.Style)
        ComboBox2.SetBounds(CInt(192 * rrsx), CInt(3552 * rrsy), CInt(2220 * rrsx), CInt(10 * rrsy))
        ComboBox2.Font = New System.Drawing.Font(ComboBox2.Font.Name, 6.6 * rsf)
        ComboBox2.Font = New System.Drawing.Font(ComboBox2.Font, ComboBox2.Font.Style)
        ' VScrollBar2 and VScrollBar4 line up under Label7 and Label8 (x 192 and 1344, inside
        ' their 1260 and 1452 widths). They are enabled or disabled together with Button1, Button5
        ' and Button6 further down.
        VScrollBar2.SetBounds(CInt(192 * rrsx), CInt(1536 * rrsy), CInt(586 * rrsx), CInt(1162 * rrsy))
        VScrollBar4.SetBounds(CInt(1344 * rrsx), CInt(1536 * rrsy), CInt(586 * rrsx), CInt(1162 * rrsy))

        TextBox1.SetBounds(CInt(96 * rrsx), CInt(192 * rrsy), CInt(5870 * rrsx), CInt(3660 * rrsy))
        TextBox1.Font = New System.Drawing.Font(TextBox1.Font.Name, 6.4 * rsf)
        TextBox1.Font = New System.Drawing.Font(TextBox1.Font, TextBox1.Font.Style)


        GroupBox1.SetBounds(CInt(2784 * rrsx), CInt(864 * rrsy), CInt(5964 * rrsx), CInt(3948 * rrsy))
        GroupBox1.Font = New System.Drawing.Font(GroupBox1.Font.Name, 6.6 * rsf)
        GroupBox1.Font = New System.Drawing.Font(GroupBox1.Font, GroupBox1.Font.Style)

        GroupBox3.SetBounds(CInt(192 * rrsx), CInt(3936 * rrsy), CInt(1068 * rrsx), CInt(588 * rrsy))
        GroupBox3.Font = New System.Drawing.Font(GroupBox4.Font.Name, 6.6 * rsf)
        GroupBox4.Font = New System.Drawing.Font(GroupBox4.Font, GroupBox4.Font.Style)

        ComboBox4.SetBounds(CInt(96 * rrsx), CInt(192 * rrsy), CInt(900 * rrsx), CInt(10 * rrsy))
        ComboBox4.Font = New System.Drawing.Font(ComboBox3.Font.Name, 6.6 * rsf)
        ComboBox3.Font = New System.Drawing.Font(ComboBox3.Font, ComboBox3.Font.Style)

        Button1.SetBounds(CInt(192 * rrsx), CInt(4608 * rrsy), CInt(1068 * rrsx), CInt(300 * rrsy))
        Button1.Font = New System.Drawing.Font(Button1.Font.Name, 6.6 * rsf)
        Button1.Font = New System.Drawing.Font(Button1.Font, Button1.Font.Style)
        Button5.SetBounds(CInt(1344 * rrsx), CInt(4608 * rrsy), CInt(1068 * rrsx), CInt(300 * rrsy))
        Button5.Font = New System.Drawing.Font(Button5.Font.Name, 6.6 * rsf)
        Button5.Font = New System.Drawing.Font(Button5.Font, Button5.Font.Style)
        Button2.SetBounds(CInt(192 * rrsx), CInt(4992 * rrsy), CInt(2220 * rrsx), CInt(300 * rrsy))
        Button2.Font = New System.Drawing.Font(Button2.Font.Name, 6.6 * rsf)
        Button2.Font = New System.Drawing.Font(Button2.Font, Button2.Font.Style)

        ' GroupBox4 uses a 5-point italic font rather than the 6.6 used by most other controls.
        GroupBox4.SetBounds(CInt(0 * rrsx), CInt(1536 * rrsy), CInt(2793.6# * rrsx), CInt(3753.6# * rrsy))
        GroupBox4.Font = New System.Drawing.Font(GroupBox4.Font.Name, 5 * rsf, FontStyle.Italic)

        ComboBox5.SetBounds(CInt(700 * rrsx), CInt(300 * rrsy), CInt(600 * rrsx), CInt(20 * rrsy))
        ComboBox5.Font = New System.Drawing.Font(ComboBox3.Font.Name, 6 * rsf)
        ComboBox5.Font = New System.Drawing.Font(ComboBox5.Font, ComboBox5.Font.Style)


        ' Label13 and VScrollBar5 sit on the same line as ComboBox5 (design y 300 to 325), to the
        ' right of it at x 1370 and 1850.
        Label13.SetBounds(CInt(1370 * rrsx), CInt(325 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label13.Font = New System.Drawing.Font(Label13.Font.Name, 6 * rsf, FontStyle.Bold)
        VScrollBar5.SetBounds(CInt(1850 * rrsx), CInt(300 * rrsy), CInt(150 * rrsx), CInt(200 * rrsy))


        ' The labels form a grid with seven columns 300 units apart (x 400 to 2200) and rows 200
        ' units apart. The first row (Label45, Label50 to Label55, y 600) is bold. The rows at y
        ' 800 to 1400 have seven cells each, and the last row at y 1600 has only three (Label42 to
        ' Label44).
        Label45.SetBounds(CInt(400 * rrsx), CInt(600 * rrsy), CInt(330 * rrsx), CInt(190 * rrsy))
        Label45.Font = New System.Drawing.Font(Label45.Font.Name, 6 * rsf, FontStyle.Bold)
        Label50.SetBounds(CInt(700 * rrsx), CInt(600 * rrsy), CInt(330 * rrsx), CInt(190 * rrsy))
        Label50.Font = New System.Drawing.Font(Label50.Font.Name, 6 * rsf, FontStyle.Bold)
        Label51.SetBounds(CInt(1000 * rrsx), CInt(600 * rrsy), CInt(330 * rrsx), CInt(190 * rrsy))
        Label51.Font = New System.Drawing.Font(Label51.Font.Name, 6 * rsf, FontStyle.Bold)
        Label52.SetBounds(CInt(1300 * rrsx), CInt(600 * rrsy), CInt(330 * rrsx), CInt(190 * rrsy))
        Label52.Font = New System.Drawing.Font(Label52.Font.Name, 6 * rsf, FontStyle.Bold)
        Label53.SetBounds(CInt(1600 * rrsx), CInt(600 * rrsy), CInt(330 * rrsx), CInt(190 * rrsy))
        Label53.Font = New System.Drawing.Font(Label53.Font.Name, 6 * rsf, FontStyle.Bold)
        Label54.SetBounds(CInt(1900 * rrsx), CInt(600 * rrsy), CInt(330 * rrsx), CInt(190 * rrsy))
        Label54.Font = New System.Drawing.Font(Label54.Font.Name, 6 * rsf, FontStyle.Bold)
        Label55.SetBounds(CInt(2200 * rrsx), CInt(600 * rrsy), CInt(330 * rrsx), CInt(190 * rrsy))
        Label55.Font = New System.Drawing.Font(Label55.Font.Name, 6 * rsf, FontStyle.Bold)

        Label14.SetBounds(CInt(400 * rrsx), CInt(800 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label14.Font = New System.Drawing.Font(Label14.Font.Name, 6 * rsf)
        Label15.SetBounds(CInt(700 * rrsx), CInt(800 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label15.Font = New System.Drawing.Font(Label15.Font.Name, 6 * rsf)
        Label16.SetBounds(CInt(1000 * rrsx), CInt(800 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label16.Font = New System.Drawing.Font(Label16.Font.Name, 6 * rsf)
        Label17.SetBounds(CInt(1300 * rrsx), CInt(800 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label17.Font = New System.Drawing.Font(Label17.Font.Name, 6 * rsf)
        Label18.SetBounds(CInt(1600 * rrsx), CInt(800 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label18.Font = New System.Drawing.Font(Label18.Font.Name, 6 * rsf)
        Label19.SetBounds(CInt(1900 * rrsx), CInt(800 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label19.Font = New System.Drawing.Font(Label19.Font.Name, 6 * rsf)
        Label20.SetBounds(CInt(2200 * rrsx), CInt(800 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label20.Font = New System.Drawing.Font(Label20.Font.Name, 6 * rsf)

        Label21.SetBounds(CInt(400 * rrsx), CInt(1000 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label21.Font = New System.Drawing.Font(Label21.Font.Name, 6 * rsf)
        Label22.SetBounds(CInt(700 * rrsx), CInt(1000 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label22.Font = New System.Drawing.Font(Label22.Font.Name, 6 * rsf)
        Label23.SetBounds(CInt(1000 * rrsx), CInt(1000 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label23.Font = New System.Drawing.Font(Label23.Font.Name, 6 * rsf)
        Label24.SetBounds(CInt(1300 * rrsx), CInt(1000 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label24.Font = New System.Drawing.Font(Label24.Font.Name, 6 * rsf)
        Label25.SetBounds(CInt(1600 * rrsx), CInt(1000 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label25.Font = New System.Drawing.Font(Label25.Font.Name, 6 * rsf)
        Label26.SetBounds(CInt(1900 * rrsx), CInt(1000 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label26.Font = New System.Drawing.Font(Label26.Font.Name, 6 * rsf)
        Label27.SetBounds(CInt(2200 * rrsx), CInt(1000 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label27.Font = New System.Drawing.Font(Label27.Font.Name, 6 * rsf)

        Label28.SetBounds(CInt(400 * rrsx), CInt(1200 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label28.Font = New System.Drawing.Font(Label28.Font.Name, 6 * rsf)
        Label29.SetBounds(CInt(700 * rrsx), CInt(1200 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label29.Font = New System.Drawing.Font(Label29.Font.Name, 6 * rsf)
        Label30.SetBounds(CInt(1000 * rrsx), CInt(1200 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label30.Font = New System.Drawing.Font(Label30.Font.Name, 6 * rsf)
        Label31.SetBounds(CInt(1300 * rrsx), CInt(1200 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label31.Font = New System.Drawing.Font(Label31.Font.Name, 6 * rsf)
        Label32.SetBounds(CInt(1600 * rrsx), CInt(1200 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label32.Font = New System.Drawing.Font(Label32.Font.Name, 6 * rsf)
        Label33.SetBounds(CInt(1900 * rrsx), CInt(1200 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label33.Font = New System.Drawing.Font(Label33.Font.Name, 6 * rsf)
        Label34.SetBounds(CInt(2200 * rrsx), CInt(1200 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label34.Font = New System.Drawing.Font(Label34.Font.Name, 6 * rsf)

        Label35.SetBounds(CInt(400 * rrsx), CInt(1400 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label35.Font = New System.Drawing.Font(Label35.Font.Name, 6 * rsf)
        Label36.SetBounds(CInt(700 * rrsx), CInt(1400 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label36.Font = New System.Drawing.Font(Label36.Font.Name, 6 * rsf)
        Label37.SetBounds(CInt(1000 * rrsx), CInt(1400 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label37.Font = New System.Drawing.Font(Label37.Font.Name, 6 * rsf)
        Label38.SetBounds(CInt(1300 * rrsx), CInt(1400 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label38.Font = New System.Drawing.Font(Label38.Font.Name, 6 * rsf)
        Label39.SetBounds(CInt(1600 * rrsx), CInt(1400 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label39.Font = New System.Drawing.Font(Label39.Font.Name, 6 * rsf)
        Label40.SetBounds(CInt(1900 * rrsx), CInt(1400 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label40.Font = New System.Drawing.Font(Label40.Font.Name, 6 * rsf)
        Label41.SetBounds(CInt(2200 * rrsx), CInt(1400 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label41.Font = New System.Drawing.Font(Label41.Font.Name, 6 * rsf)

        Label42.SetBounds(CInt(400 * rrsx), CInt(1600 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label42.Font = New System.Drawing.Font(Label42.Font.Name, 6 * rsf)
        Label43.SetBounds(CInt(700 * rrsx), CInt(1600 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label43.Font = New System.Drawing.Font(Label43.Font.Name, 6 * rsf)
        Label44.SetBounds(CInt(1000 * rrsx), CInt(1600 * rrsy), CInt(250 * rrsx), CInt(200 * rrsy))
        Label44.Font = New System.Drawing.Font(Label44.Font.Name, 6 * rsf)

        ' Button9 and Button8 sit side by side at design y 2600 (x 450 and 1500) and use a bold
        ' 6.6-point font.
        Button9.SetBounds(CInt(450 * rrsx), CInt(2600 * rrsy), CInt(800 * rrsx), CInt(400 * rrsy))
        Button9.Font = New System.Drawing.Font(Button9.Font.Name, 6.6 * rsf)
        Button9.Font = New System.Drawing.Font(Button9.Font, System.Drawing.FontStyle.Bold)
        Button8.SetBounds(CInt(1500 * rrsx), CInt(2600 * rrsy), CInt(800 * rrsx), CInt(400 * rrsy))
        Button8.Font = New System.Drawing.Font(Button8.Font.Name, 6.6 * rsf)
        Button8.Font = New System.Drawing.Font(Button8.Font, System.Drawing.FontStyle.Bold)

        ' Label12, Label58 and Label59 share one row at y 1850, with left edges 500 and then 550
        ' units apart.
        Label12.SetBounds(CInt(625 * rrsx), CInt(1850 * rrsy), CInt(600 * rrsx), CInt(238 * rrsy))
        Label12.Font = New System.Drawing.Font(Label12.Font.Name, 6.6 * rsf)
        Label12.Font = New System.Drawing.Font(Label12.Font, Label12.Font.Style)

        Label58.SetBounds(CInt(1125 * rrsx), CInt(1850 * rrsy), CInt(600 * rrsx), CInt(238 * rrsy))
        Label58.Font = New System.Drawing.Font(Label58.Font.Name, 6.6 * rsf)
        Label58.Font = New System.Drawing.Font(Label58.Font, Label58.Font.Style)
        Label59.SetBounds(CInt(1675 * rrsx), CInt(1850 * rrsy), CInt(600 * rrsx), CInt(238 * rrsy))
        Label59.Font = New System.Drawing.Font(Label59.Font.Name, 6.6 * rsf)
        Label59.Font = New System.Drawing.Font(Label59.Font, Label59.Font.Style)

        ' Each of Label47, Label48 and Label49 has a VScrollBar (6, 7, 8) on the same line at y
        ' 2100. Each scroll bar's left edge is 260 units right of its label's left edge, so the
        ' pairs repeat every 450 units.
        Label47.SetBounds(CInt(740 * rrsx), CInt(2100 * rrsy), CInt(350 * rrsx), CInt(238 * rrsy))
        Label47.Font = New System.Drawing.Font(Label47.Font.Name, 6.6 * rsf)
        Label48.SetBounds(CInt(1190 * rrsx), CInt(2100 * rrsy), CInt(350 * rrsx), CInt(238 * rrsy))
        Label48.Font = New System.Drawing.Font(Label47.Font.Name, 6.6 * rsf)
        Label49.SetBounds(CInt(1640 * rrsx), CInt(2100 * rrsy), CInt(350 * rrsx), CInt(238 * rrsy))
        Label49.Font = New System.Drawing.Font(Label47.Font.Name, 6.6 * rsf)

        VScrollBar6.SetBounds(CInt(1000 * rrsx), CInt(2100 * rrsy), CInt(150 * rrsx), CInt(200 * rrsy))
        VScrollBar7.SetBounds(CInt(1450 * rrsx), CInt(2100 * rrsy), CInt(150 * rrsx), CInt(200 * rrsy))
        VScrollBar8.SetBounds(CInt(1900 * rrsx), CInt(2100 * rrsy), CInt(150 * rrsx), CInt(200 * rrsy))

        Button12.SetBounds(CInt(8050 * rrsx), CInt(4992 * rrsy), CInt(700 * rrsx), CInt(300 * rrsy))
        Button12.Font = New System.Drawing.Font(Button12.Font.Name, 6.6 * rsf)
        Button12.Font = New System.Drawing.Font(Button12.Font, Button12.Font.Style)

        ' Month abbreviations are added in calendar order, so list index 0 is "Jan" and index 11
        ' is "Dec".
        ComboBox5.Items.Add("Jan")
        ComboBox5.Items.Add("Feb")
        ComboBox5.Items.Add("Mar")
        ComboBox5.Items.Add("Apr")
        ComboBox5.Items.Add("May")
        ComboBox5.Items.Add("Jun")
        ComboBox5.Items.Add("Jul")
        ComboBox5.Items.Add("Aug")
        ComboBox5.Items.Add("Sep")
        ComboBox5.Items.Add("Oct")
        ComboBox5.Items.Add("Nov")
        ComboBox5.Items.Add("Dec")

        Label4.Text = zensatix

        ' The flags are strings compared case-sensitively with "True" and "False". Each match
        ' replaces Label4's whole style. When both are "False", or hold any other text, Label4
        ' keeps the style set above.
        If Productfontbold = "True" And Productfontitalic = "False" Then
            Label4.Font = New System.Drawing.Font(Label4.Font, FontStyle.Bold)
        End If
        If Productfontitalic = "True" And Productfontbold = "False" Then
            Label4.Font = New System.Drawing.Font(Label4.Font, FontStyle.Italic)
        End If
        If Productfontbold = "True" And Productfontitalic = "True" Then
            Label4.Font = New System.Drawing.Font(Label4.Font, FontStyle.Bold Or FontStyle.Italic)
        End If

        ' The path "rundes" has no folder, so it resolves against the current working directory,
        ' unlike client.exe below, which is read from launchdir. Only the first line is read.
        FileOpen(1, "rundes", OpenMode.Input)
        readin = LineInput(1)
        FileClose(1)


        I = InStr(readin, ":") + 1

        J = InStr(readin, "By:")

        ' J is set to the start of "By:" minus the position after the first colon, minus 4. For
        ' "Name:ABC By:XY", I = 6 and InStr finds "By:" at 10, so J = 10 - 6 - 4 = 0.
        J = J - I - 4

        If I = 1 Then 'No name on file.
            ' With no name selected, a critical message is shown, a program named by zensatix is
            ' launched minimized, and End terminates this application at once. End skips the
            ' form's closing events, so nothing after this point runs.
            MsgBox("No name was selected for review. Click on main menu Customize, then make and save the appropriate selections before reviewing data.", MsgBoxStyle.Critical, zensatix)
            Windows.Forms.Application.DoEvents()
            T = Shell(zensatix, AppWinStyle.MinimizedFocus)
            End
        End If

        FileClose(1)

        ' The colour block runs only when Licensee is non-empty. Back colours are copied from
        ' form1 for the form and its main labels and boxes; without a licensee, the designer
        ' colours remain.
        If Licensee <> "" Then
            Label4.ForeColor = form1.ForeColor
            Label4.BackColor = form1.BackColor

            Label4.Text = zensatix
            Label3.ForeColor = form1.ForeColor
            Label3.BackColor = form1.BackColor
            Label3.Text = edition

            Me.BackColor = form1.BackColor
            Label5.BackColor = form1.BackColor
            Label1.BackColor = form1.BackColor
            Label2.BackColor = form1.BackColor
            Label3.BackColor = form1.BackColor
            Label4.BackColor = form1.BackColor
            Label7.BackColor = form1.BackColor
            Label8.BackColor = form1.BackColor
            GroupBox1.BackColor = form1.BackColor
            TextBox1.BackColor = form1.BackColor
            GroupBox3.BackColor = form1.BackColor

            ' The two conditions are exact opposites, so exactly one branch runs. OLE value
            ' &H80000008 has the high bit set, which FromOle reads as a system colour. &HFFFF is
            ' stored blue-green-red, giving red 255, green 255, blue 0: yellow.
            If CorporateBackColor <> "BLUE" And CorporateBackColor <> "RED" And CorporateBackColor <> "BLACK" And CorporateBackColor <> "LIGHT BLUE" Then
                textcolor = &H80000008
                Me.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                GroupBox1.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                TextBox1.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                GroupBox3.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
            End If
            ' Only the BLUE, RED, BLACK and LIGHT BLUE branch recolours Label3 and Label4. In the
            ' other branch those two keep the ForeColor copied from form1 just above.
            If CorporateBackColor = "BLUE" Or CorporateBackColor = "RED" Or CorporateBackColor = "BLACK" Or CorporateBackColor = "LIGHT BLUE" Then
                textcolor = &HFFFF
                Me.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                GroupBox1.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                TextBox1.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
                GroupBox3.ForeColor = System.Drawing.ColorTranslator.FromOle(textcolor)
            End If
        End If
        ' Val reads the leading number of monitortype, so "" gives 0. Values outside 1 to 30 match
        ' no range and leave Label5 with its designer caption.
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            Label5.Text = "    Name of person to be reviewed"
        Else
            If Val(monitortype) >= 11 And Val(monitortype) <= 20 Then
                Label5.Text = "    Machine/Process to be reviewed"
            Else
                If Val(monitortype) >= 21 And Val(monitortype) <= 30 Then
                    Label5.Text = "    Client to be reviewed"
                End If
            End If
        End If

        TextBox1.Text = "General instructions."

        ' Text is set from reportchart before the items are added, so a saved value that is not
        ' one of the five entries still shows as typed. An empty value falls back to "Most recent
        ' history".
        ComboBox1.Text = reportchart
        If ComboBox1.Text = "" Then
            ComboBox1.Text = "Most recent history"
        End If
        ComboBox1.Items.Add("Most recent history")
        ComboBox1.Items.Add("Minutely history")
        ComboBox1.Items.Add("5 Minutely history")
        ComboBox1.Items.Add("Hourly history")
        ComboBox1.Items.Add("Daily history")

        ComboBox2.Items.Clear()
        ComboBox2.Text = summarychart
        If ComboBox2.Text = "" Then
            ComboBox2.Text = "Recorded data"
        End If
        ' The ComboBox2 choices depend on ComboBox1's text at load time. "Most recent history"
        ' offers the recorded-data pair; any other text offers average, maximum and minimum
        ' values.
        If ComboBox1.Text = "Most recent history" Then
            ComboBox2.Items.Add("Recorded data")
            ComboBox2.Items.Add("Time between records")
        Else
            ComboBox2.Items.Add("Average values")
            ComboBox2.Items.Add("Maximum values")
            ComboBox2.Items.Add("Minimum values")
        End If
        ' Label2 and ComboBox2 were hidden at the top and become visible only for monitortype 1 to
        ' 10.
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            Label2.Visible = True
            ComboBox2.Visible = True
        End If

        ' ComboBox4 starts at "None", followed by percentage steps of 1 to 5 and then 10 to 50 in
        ' tens.
        ComboBox4.Items.Clear()
        ComboBox4.Text = "None"
        ComboBox4.Items.Add("None")
        ComboBox4.Items.Add("1%")
        ComboBox4.Items.Add("2%")
        ComboBox4.Items.Add("3%")
        ComboBox4.Items.Add("4%")
        ComboBox4.Items.Add("5%")
        ComboBox4.Items.Add("10%")
        ComboBox4.Items.Add("20%")
        ComboBox4.Items.Add("30%")
        ComboBox4.Items.Add("40%")
        ComboBox4.Items.Add("50%")

        ' DoEvents lets pending painting run. When ChartScroll is 0 the form is shown before the
        ' file check below, so the user sees it while the rest of loading runs.
        Windows.Forms.Application.DoEvents()
        If ChartScroll = 0 Then
            Show()
        End If
        ' Input reads one delimited field from the file's start, not a whole line, and reuses file
        ' number 1 now that "rundes" is closed.
        FileOpen(1, launchdir & "\client.exe", OpenMode.Input)
        Input(1, readin)
        FileClose(1)

        ' The Mid statement overwrites each character in place with the character whose code is 7
        ' lower. For example, "H" (72) becomes "A" (65), and the string keeps its length.
        For I = 1 To Len(readin)
            Mid(readin, I, 1) = Chr(Asc(Mid(readin, I, 1)) - 7)
        Next I
        ' The form is locked only when the shifted text is longer than 4 characters and differs
        ' from password. Then GroupBox2 is shown with TextBox2 focused and the navigation buttons
        ' and scroll bars are disabled. Empty or short text, or a match, takes the Else branch.
        If Len(readin) > 4 And readin <> password Then
            GroupBox2.Visible = True
            TextBox2.Focus()
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
        Else
            ' Label6_Click and Label10_Click are called directly with Nothing for sender and
            ' arguments. The navigation controls are enabled between the two calls.
            Label6_Click(Nothing, Nothing)
            Button1.Enabled = True
            Button5.Enabled = True
            Button6.Enabled = True
            VScrollBar2.Enabled = True
            VScrollBar4.Enabled = True
            Label10_Click(Nothing, Nothing)
        End If
        ' When ChartScroll is non-zero, Button1_Click is invoked directly after the check above. A
        ' direct call is not stopped by Button1.Enabled being False.
        If ChartScroll <> 0 Then
            Button1_Click(Nothing, Nothing)
        End If
        Exit Sub
err_Renamed:
        ' Error 6 is Overflow and 380 is Invalid property value; both produce the font message.
        ' Both paths end in Resume Next, which continues at the statement after the one that
        ' failed, so other errors pass with no message at all.
        If Err.Number = 6 Or Err.Number = 380 Then
            MsgBox("Fonts may not be installed correctly. Restart your computer to complete the installaion of fonts.", MsgBoxStyle.OkOnly, zensatix)
            Windows.Forms.Application.DoEvents()
            Resume Next
        End If
        Windows.Forms.Application.DoEvents()
        Resume Next
    End Sub

End Class
