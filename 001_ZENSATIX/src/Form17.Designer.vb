<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form17
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'The Load code (Form17_Load) sets every bound and font in twips times rrsx/rrsy/rsf.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ComboBox11 = New System.Windows.Forms.ComboBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.ComboBox13 = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.ComboBox12 = New System.Windows.Forms.ComboBox()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.TextBox5)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.TextBox6)
        Me.GroupBox4.Controls.Add(Me.Button6)
        Me.GroupBox4.Controls.Add(Me.Button7)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Password"
        '
        'Label19
        '
        Me.Label19.Name = "Label19"
        '
        'TextBox5
        '
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.PasswordChar = "*"c
        '
        'Label20
        '
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "Enter it again:"
        '
        'TextBox6
        '
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.PasswordChar = "*"c
        '
        'Button6
        '
        Me.Button6.Name = "Button6"
        Me.Button6.Text = "OK"
        '
        'Button7
        '
        Me.Button7.Name = "Button7"
        Me.Button7.Text = "Cancel"
        '
        'TextBox8
        '
        Me.TextBox8.Name = "TextBox8"
        '
        'ComboBox1
        '
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'Button2
        '
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Add"
        '
        'Button1
        '
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Delete"
        '
        'TextBox2
        '
        Me.TextBox2.Name = "TextBox2"
        '
        'TextBox4
        '
        Me.TextBox4.Name = "TextBox4"
        '
        'TextBox3
        '
        Me.TextBox3.Name = "TextBox3"
        '
        'ComboBox2
        '
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'ComboBox3
        '
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ComboBox11)
        Me.GroupBox5.Controls.Add(Me.TextBox7)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Code"
        '
        'ComboBox11
        '
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'TextBox7
        '
        Me.TextBox7.Name = "TextBox7"
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Name = "VScrollBar1"
        '
        'ComboBox4
        '
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButton1)
        Me.GroupBox3.Controls.Add(Me.RadioButton2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'RadioButton1
        '
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Text = "Male"
        '
        'RadioButton2
        '
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Text = "Female"
        '
        'ComboBox13
        '
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'CheckBox1
        '
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Text = "Automatic phone/email alarm"
        '
        'CheckBox2
        '
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Text = "Automatic print alarm"
        '
        'Button4
        '
        Me.Button4.Name = "Button4"
        Me.Button4.Text = "Advanced..."
        '
        'Button3
        '
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "Save"
        '
        'Button5
        '
        Me.Button5.Name = "Button5"
        Me.Button5.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "General instructions"
        '
        'TextBox1
        '
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Multiline = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboBox10)
        Me.GroupBox2.Controls.Add(Me.ComboBox5)
        Me.GroupBox2.Controls.Add(Me.ComboBox7)
        Me.GroupBox2.Controls.Add(Me.ComboBox12)
        Me.GroupBox2.Controls.Add(Me.ComboBox6)
        Me.GroupBox2.Controls.Add(Me.ComboBox8)
        Me.GroupBox2.Controls.Add(Me.ComboBox9)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Alarm settings"
        '
        'ComboBox10
        '
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'ComboBox5
        '
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'ComboBox7
        '
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'ComboBox12
        '
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'ComboBox6
        '
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'ComboBox8
        '
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'ComboBox9
        '
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        '
        'Label14
        '
        Me.Label14.Name = "Label14"
        '
        'Label27
        '
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "Minutes"
        '
        'Label12
        '
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Seconds"
        '
        'Label16
        '
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Standard deviation alarm threshold"
        '
        'Label9
        '
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Alarm criterion"
        '
        'Label13
        '
        Me.Label13.Name = "Label13"
        '
        'Label26
        '
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "Time before no-signal alarm"
        '
        'Label11
        '
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Time between chart updates"
        '
        'Label15
        '
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Display data"
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "ZENSATIX"
        '
        'Label17
        '
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        Me.Label18.Name = "Label18"
        '
        'Label7
        '
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "   Person being monitored"
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "   Social security number"
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "   Contact information"
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "   Care giver"
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "   Type of sensor/monitor"
        '
        'Label6
        '
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "   Serial COMport"
        '
        'Label22
        '
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "List"
        '
        'Label8
        '
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "   Age group and sex"
        '
        'Label28
        '
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "Baud rate"
        '
        'Label10
        '
        Me.Label10.Name = "Label10"
        Me.Label10.Visible = False
        '
        'Label21
        '
        Me.Label21.Name = "Label21"
        Me.Label21.Visible = False
        '
        'Label24
        '
        Me.Label24.Name = "Label24"
        Me.Label24.Visible = False
        '
        'Label25
        '
        Me.Label25.Name = "Label25"
        Me.Label25.Visible = False
        '
        'Form17
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1270, 915)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ComboBox13)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label25)
        Me.Name = "Form17"
        Me.Text = "ZENSATIX - (Customize)"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Location = New System.Drawing.Point(0, 0)
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
End Class
