Partial Public Class Form9
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuF = New System.Windows.Forms.MenuItem
        Me.mnuFA = New System.Windows.Forms.MenuItem
        Me.mnuFbar1 = New System.Windows.Forms.MenuItem
        Me.mnuFI = New System.Windows.Forms.MenuItem
        Me.mnuFO = New System.Windows.Forms.MenuItem
        Me.mnuFOt = New System.Windows.Forms.MenuItem
        Me.mnuFbar2 = New System.Windows.Forms.MenuItem
        Me.mnuFT = New System.Windows.Forms.MenuItem
        Me.mnuFP = New System.Windows.Forms.MenuItem
        Me.mnuFbar3 = New System.Windows.Forms.MenuItem
        Me.mnuFC = New System.Windows.Forms.MenuItem
        Me.mnuFbar4 = New System.Windows.Forms.MenuItem
        Me.mnuFS = New System.Windows.Forms.MenuItem
        Me.mnuFE = New System.Windows.Forms.MenuItem
        Me.mnuEnd1 = New System.Windows.Forms.MenuItem
        Me.mnuEnd2 = New System.Windows.Forms.MenuItem
        Me.mnuEnd3 = New System.Windows.Forms.MenuItem
        Me.mnuEnd4 = New System.Windows.Forms.MenuItem
        Me.mnuEnd5 = New System.Windows.Forms.MenuItem
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.Aqua
        Me.TextBox2.Font = New System.Drawing.Font("Courier New", 7.8!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(0, 0)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox2.Size = New System.Drawing.Size(553, 333)
        Me.TextBox2.TabIndex = 0
        Me.TextBox2.Text = "TextBox2"
        Me.TextBox2.WordWrap = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextBox1.Font = New System.Drawing.Font("Times New Roman", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(127, 229)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(340, 83)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "TextBox1"
        Me.TextBox1.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(13, 55)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(60, 20)
        Me.TextBox3.TabIndex = 2
        Me.TextBox3.Text = "TextBox3"
        Me.TextBox3.Visible = False
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(73, 55)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(60, 20)
        Me.TextBox4.TabIndex = 3
        Me.TextBox4.Text = "TextBox4"
        Me.TextBox4.Visible = False
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(133, 55)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(60, 20)
        Me.TextBox5.TabIndex = 4
        Me.TextBox5.Text = "TextBox5"
        Me.TextBox5.Visible = False
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(193, 55)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(60, 20)
        Me.TextBox6.TabIndex = 5
        Me.TextBox6.Text = "TextBox6"
        Me.TextBox6.Visible = False
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(253, 55)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(60, 20)
        Me.TextBox7.TabIndex = 6
        Me.TextBox7.Text = "TextBox7"
        Me.TextBox7.Visible = False
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(313, 55)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(60, 20)
        Me.TextBox8.TabIndex = 7
        Me.TextBox8.Text = "TextBox8"
        Me.TextBox8.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(20, 125)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(60, 28)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Button1"
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(87, 125)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(53, 28)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "Button2"
        Me.Button2.Visible = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuF})
        '
        'mnuF
        '
        Me.mnuF.Index = 0
        Me.mnuF.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFA, Me.mnuFbar1, Me.mnuFI, Me.mnuFO, Me.mnuFOt, Me.mnuFbar2, Me.mnuFT, Me.mnuFP, Me.mnuFbar3, Me.mnuFC, Me.mnuFbar4, Me.mnuFS, Me.mnuFE, Me.mnuEnd1, Me.mnuEnd2, Me.mnuEnd3, Me.mnuEnd4, Me.mnuEnd5})
        Me.mnuF.Text = "Select &Forecasting Option"
        '
        'mnuFA
        '
        Me.mnuFA.Index = 0
        Me.mnuFA.Text = "Automatic Forecast"
        '
        'mnuFbar1
        '
        Me.mnuFbar1.Index = 1
        Me.mnuFbar1.Text = "-"
        '
        'mnuFI
        '
        Me.mnuFI.Index = 2
        Me.mnuFI.Text = "&Interactive Forecast"
        '
        'mnuFO
        '
        Me.mnuFO.Index = 3
        Me.mnuFO.Text = "Specify &Overrides (constraints)"
        '
        'mnuFOt
        '
        Me.mnuFOt.Enabled = False
        Me.mnuFOt.Index = 4
        Me.mnuFOt.Text = "      in time periods t=(1, 2, . . . . )"
        '
        'mnuFbar2
        '
        Me.mnuFbar2.Index = 5
        Me.mnuFbar2.Text = "-"
        '
        'mnuFT
        '
        Me.mnuFT.Index = 6
        Me.mnuFT.Text = "&Tabulate current trial forecast"
        '
        'mnuFP
        '
        Me.mnuFP.Index = 7
        Me.mnuFP.Text = "&Plot current trial forecast"
        '
        'mnuFbar3
        '
        Me.mnuFbar3.Index = 8
        Me.mnuFbar3.Text = "-"
        '
        'mnuFC
        '
        Me.mnuFC.Index = 9
        Me.mnuFC.Text = "&Change number of forecast periods"
        '
        'mnuFbar4
        '
        Me.mnuFbar4.Index = 10
        Me.mnuFbar4.Text = "-"
        '
        'mnuFS
        '
        Me.mnuFS.Index = 11
        Me.mnuFS.Text = "&Save current forecast and exit."
        '
        'mnuFE
        '
        Me.mnuFE.Index = 12
        Me.mnuFE.Text = "&Exit forecasting mode"
        '
        'mnuEnd1
        '
        Me.mnuEnd1.Enabled = False
        Me.mnuEnd1.Index = 13
        Me.mnuEnd1.Text = "     The above tabulate and plot selections"
        '
        'mnuEnd2
        '
        Me.mnuEnd2.Enabled = False
        Me.mnuEnd2.Index = 14
        Me.mnuEnd2.Text = "     create temporary worksheets only."
        '
        'mnuEnd3
        '
        Me.mnuEnd3.Enabled = False
        Me.mnuEnd3.Index = 15
        Me.mnuEnd3.Text = "     To generate final reports,"
        '
        'mnuEnd4
        '
        Me.mnuEnd4.Enabled = False
        Me.mnuEnd4.Index = 16
        Me.mnuEnd4.Text = "     save the forecast and exit,"
        '
        'mnuEnd5
        '
        Me.mnuEnd5.Enabled = False
        Me.mnuEnd5.Index = 17
        Me.mnuEnd5.Text = "     then Click on  MAIN MENU Report."
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(379, 55)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(117, 20)
        Me.TextBox9.TabIndex = 10
        Me.TextBox9.Text = "TextBox9 Time Delay"
        Me.TextBox9.Visible = False
        '
        'Form9
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 392)
        Me.ControlBox = False
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form9"
        Me.Text = "ZENSATIX - (Automatic/Interactive Forecasting)"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    Private Sub mnuF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuF.Click

    End Sub

    Private Sub mnuFA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFA.Click
        ' The new Form2 is shown only when monitor is 0, but it is closed at the end either way.
        Dim frm2 As New Form2
        If monitor = 0 Then frm2.Show()
        forecast = "F"
        forecasting = "a"
        ' Form9_Load runs first with forecast set to "F". The next call then sets forecast to "T"
        ' and loads again to tabulate, so forecast reads "T" when this returns.
        Form9_Load(Nothing, Nothing)
        mnuFT_Click(Nothing, Nothing)
        frm2.Close()
    End Sub

    Private Sub mnuFI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFI.Click
        Dim frm2 As New Form2
        If monitor = 0 Then frm2.Show()
        forecast = "I"
        forecasting = "i"
        ' The steps run in the same order as the automatic run, and "I" is replaced by "T" before
        ' returning.
        Form9_Load(Nothing, Nothing)
        mnuFT_Click(Nothing, Nothing)
        frm2.Close()
    End Sub

    Private Sub mnuFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFO.Click
        forecast = "O"
        Form9_Load(Nothing, Nothing)
    End Sub

    Private Sub mnuFT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFT.Click
        forecast = "T"
        Form9_Load(Nothing, Nothing)
    End Sub

    Private Sub mnuFP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFP.Click
        forecast = "P"
        Form9_Load(Nothing, Nothing)
    End Sub

    Private Sub mnuFC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFC.Click
        forecast = "C"
        Form9_Load(Nothing, Nothing)
    End Sub

    Private Sub mnuFS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFS.Click
        ' Any error in the steps below jumps to L0 and ends the sub quietly. Me.Close is then
        ' skipped and the window stays open.
        On Error GoTo L0
        forecast = "Q"
        Form9_Load(Nothing, Nothing)
        ' This closes the form2 field, not a local Form2 like the ones the forecast handlers
        ' create.
        form2.Close()
        Me.Close()
        Exit Sub
L0:
    End Sub

End Class
