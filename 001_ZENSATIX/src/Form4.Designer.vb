Partial Class Form4
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFormat As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFormatA As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFormatAA As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFormatAB As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFormatF As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFormatB As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBar2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuF01 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuF02 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuF03 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuf04 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBar3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuS As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFormat = New System.Windows.Forms.MenuItem
        Me.mnuFormatA = New System.Windows.Forms.MenuItem
        Me.mnuFormatAA = New System.Windows.Forms.MenuItem
        Me.mnuFormatAB = New System.Windows.Forms.MenuItem
        Me.mnuBar1 = New System.Windows.Forms.MenuItem
        Me.mnuFormatF = New System.Windows.Forms.MenuItem
        Me.mnuFormatB = New System.Windows.Forms.MenuItem
        Me.mnuBar2 = New System.Windows.Forms.MenuItem
        Me.mnuF01 = New System.Windows.Forms.MenuItem
        Me.mnuF02 = New System.Windows.Forms.MenuItem
        Me.mnuF03 = New System.Windows.Forms.MenuItem
        Me.mnuf04 = New System.Windows.Forms.MenuItem
        Me.mnuBar3 = New System.Windows.Forms.MenuItem
        Me.mnuS = New System.Windows.Forms.MenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.Black
        Me.TextBox1.Font = New System.Drawing.Font("Times New Roman", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.White
        Me.TextBox1.Location = New System.Drawing.Point(11, 13)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(383, 32)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "TextBox1"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.Black
        Me.TextBox2.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.ForeColor = System.Drawing.Color.White
        Me.TextBox2.Location = New System.Drawing.Point(11, 83)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(383, 83)
        Me.TextBox2.TabIndex = 4
        Me.TextBox2.Text = "TextBox2"
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.White
        Me.TextBox3.Location = New System.Drawing.Point(11, 173)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(492, 32)
        Me.TextBox3.TabIndex = 5
        Me.TextBox3.Text = "TextBox3"
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.White
        Me.TextBox4.Location = New System.Drawing.Point(11, 211)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(492, 103)
        Me.TextBox4.TabIndex = 6
        Me.TextBox4.Text = "TextBox4"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(11, 45)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(383, 19)
        Me.TextBox5.TabIndex = 2
        Me.TextBox5.Text = "TextBox5"
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.Color.Blue
        Me.TextBox6.ForeColor = System.Drawing.Color.White
        Me.TextBox6.Location = New System.Drawing.Point(11, 64)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Size = New System.Drawing.Size(383, 19)
        Me.TextBox6.TabIndex = 3
        Me.TextBox6.Text = "TextBox6"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(406, 13)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(97, 51)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "&Start"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(406, 77)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(97, 89)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "C&lose"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFormat})
        '
        'mnuFormat
        '
        Me.mnuFormat.Index = 0
        Me.mnuFormat.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFormatA, Me.mnuFormatAA, Me.mnuFormatAB, Me.mnuBar1, Me.mnuFormatF, Me.mnuFormatB, Me.mnuBar2, Me.mnuF01, Me.mnuF02, Me.mnuF03, Me.mnuf04, Me.mnuBar3, Me.mnuS})
        Me.mnuFormat.Text = "&Customize"
        '
        'mnuFormatA
        '
        Me.mnuFormatA.Index = 0
        Me.mnuFormatA.Text = "&As before in last session(this windoow)"
        '
        'mnuFormatAA
        '
        Me.mnuFormatAA.Index = 1
        Me.mnuFormatAA.Text = "    To change all windows simultaneously"
        '
        'mnuFormatAB
        '
        Me.mnuFormatAB.Index = 2
        Me.mnuFormatAB.Text = "    click on main menu customize."
        '
        'mnuBar1
        '
        Me.mnuBar1.Index = 3
        Me.mnuBar1.Text = "-"
        '
        'mnuFormatF
        '
        Me.mnuFormatF.Index = 4
        Me.mnuFormatF.Text = "&Font  color"
        '
        'mnuFormatB
        '
        Me.mnuFormatB.Index = 5
        Me.mnuFormatB.Text = "&Background Color"
        '
        'mnuBar2
        '
        Me.mnuBar2.Index = 6
        Me.mnuBar2.Text = "-"
        '
        'mnuF01
        '
        Me.mnuF01.Index = 7
        Me.mnuF01.Text = "  To customize click on screen area then"
        '
        'mnuF02
        '
        Me.mnuF02.Index = 8
        Me.mnuF02.Text = "  select Font Style/Color, Background."
        '
        'mnuF03
        '
        Me.mnuF03.Index = 9
        Me.mnuF03.Text = "  Font type/style and size are fixed."
        '
        'mnuf04
        '
        Me.mnuf04.Index = 10
        Me.mnuf04.Text = "  Inappropriate selections are ignored."
        '
        'mnuBar3
        '
        Me.mnuBar3.Index = 11
        Me.mnuBar3.Text = "-"
        '
        'mnuS
        '
        Me.mnuS.Index = 12
        Me.mnuS.Text = "&Save for next session"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'Form4
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(720, 400)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Menu = Me.MainMenu1
        Me.Name = "Form4"
        Me.Text = "ZENSATIX - (Data Conversion to ZENSATIX files )"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
