<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuPrint = New System.Windows.Forms.MenuItem()
        Me.mnuPrintPrint = New System.Windows.Forms.MenuItem()
        Me.mnuPrintAll1 = New System.Windows.Forms.MenuItem()
        Me.mnuPrintAll2 = New System.Windows.Forms.MenuItem()
        Me.mnuPrintAll3 = New System.Windows.Forms.MenuItem()
        Me.mnuBar = New System.Windows.Forms.MenuItem()
        Me.mnuPrintNP3 = New System.Windows.Forms.MenuItem()
        Me.mnuPrintNP4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuPrintPreview = New System.Windows.Forms.MenuItem()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuEditCut = New System.Windows.Forms.MenuItem()
        Me.mnuEditCopy = New System.Windows.Forms.MenuItem()
        Me.mnuEdit1 = New System.Windows.Forms.MenuItem()
        Me.mnuEdit2 = New System.Windows.Forms.MenuItem()
        Me.mnuEdit3 = New System.Windows.Forms.MenuItem()
        Me.mnuEditBar2 = New System.Windows.Forms.MenuItem()
        Me.mnuEditPaste = New System.Windows.Forms.MenuItem()
        Me.mnuFormat = New System.Windows.Forms.MenuItem()
        Me.mnuFormatA = New System.Windows.Forms.MenuItem()
        Me.mnuBar1 = New System.Windows.Forms.MenuItem()
        Me.mnuFormatF = New System.Windows.Forms.MenuItem()
        Me.mnuFormatB = New System.Windows.Forms.MenuItem()
        Me.mnuBar2 = New System.Windows.Forms.MenuItem()
        Me.mnuF01 = New System.Windows.Forms.MenuItem()
        Me.mnuF02 = New System.Windows.Forms.MenuItem()
        Me.mnuF03 = New System.Windows.Forms.MenuItem()
        Me.mnuBar3 = New System.Windows.Forms.MenuItem()
        Me.mnuFormatS = New System.Windows.Forms.MenuItem()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.SuspendLayout()
        Me.TextBox3.BackColor = System.Drawing.Color.White
        Me.TextBox3.Font = New System.Drawing.Font("MS LineDraw", 10.2!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(0, 0)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox3.Size = New System.Drawing.Size(500, 263)
        Me.TextBox3.TabIndex = 2
        Me.TextBox3.WordWrap = False
        Me.TextBox2.BackColor = System.Drawing.Color.Black
        Me.TextBox2.Font = New System.Drawing.Font("Times New Roman", 15.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.ForeColor = System.Drawing.Color.White
        Me.TextBox2.Location = New System.Drawing.Point(13, 14)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(467, 30)
        Me.TextBox2.TabIndex = 3
        Me.TextBox2.Visible = False
        Me.TextBox2.WordWrap = False
        Me.TextBox1.Font = New System.Drawing.Font("Courier New", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(13, 62)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(467, 188)
        Me.TextBox1.TabIndex = 4
        Me.TextBox1.Visible = False
        Me.TextBox1.WordWrap = False
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPrint, Me.mnuEdit, Me.mnuFormat})
        Me.mnuPrint.Index = 0
        Me.mnuPrint.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPrintPrint, Me.mnuPrintAll1, Me.mnuPrintAll2, Me.mnuPrintAll3, Me.mnuBar, Me.mnuPrintNP3, Me.mnuPrintNP4, Me.MenuItem2, Me.mnuPrintPreview})
        Me.mnuPrint.Text = "&Print"
        Me.mnuPrintPrint.Index = 0
        Me.mnuPrintPrint.Text = "&Print this window only"
        Me.mnuPrintAll1.Enabled = False
        Me.mnuPrintAll1.Index = 1
        Me.mnuPrintAll1.Text = "  To print  ALL OUTPUT WINDOWS displayed"
        Me.mnuPrintAll2.Enabled = False
        Me.mnuPrintAll2.Index = 2
        Me.mnuPrintAll2.Text = "  click on the display area below, then"
        Me.mnuPrintAll3.Enabled = False
        Me.mnuPrintAll3.Index = 3
        Me.mnuPrintAll3.Text = "  click on the MAIN MENU FILE then PRINT"
        Me.mnuBar.Index = 4
        Me.mnuBar.Text = "-"
        Me.mnuPrintNP3.Enabled = False
        Me.mnuPrintNP3.Index = 5
        Me.mnuPrintNP3.Text = "  OUTPUT may be copied and pasted into a"
        Me.mnuPrintNP4.Enabled = False
        Me.mnuPrintNP4.Index = 6
        Me.mnuPrintNP4.Text = "  word processor for integration editing/printing."
        Me.MenuItem2.Index = 7
        Me.MenuItem2.Text = "-"
        Me.mnuPrintPreview.Index = 8
        Me.mnuPrintPreview.Text = "Print Previe&w"
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEdit1, Me.mnuEdit2, Me.mnuEdit3, Me.mnuEditBar2, Me.mnuEditPaste})
        Me.mnuEdit.Text = "&Edit"
        Me.mnuEditCut.Index = 0
        Me.mnuEditCut.Text = "Cu&t this window only"
        Me.mnuEditCopy.Index = 1
        Me.mnuEditCopy.Text = "&Copy this window only"
        Me.mnuEdit1.Enabled = False
        Me.mnuEdit1.Index = 2
        Me.mnuEdit1.Text = "   To copy ALL WINDOWS displayed"
        Me.mnuEdit2.Enabled = False
        Me.mnuEdit2.Index = 3
        Me.mnuEdit2.Text = "   click on the display area below, then"
        Me.mnuEdit3.Enabled = False
        Me.mnuEdit3.Index = 4
        Me.mnuEdit3.Text = "   click on the MAIN MENU EDIT"
        Me.mnuEditBar2.Index = 5
        Me.mnuEditBar2.Text = "-"
        Me.mnuEditPaste.Index = 6
        Me.mnuEditPaste.Text = "&Paste"
        Me.mnuFormat.Index = 2
        Me.mnuFormat.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFormatA, Me.mnuBar1, Me.mnuFormatF, Me.mnuFormatB, Me.mnuBar2, Me.mnuF01, Me.mnuF02, Me.mnuF03, Me.mnuBar3, Me.mnuFormatS})
        Me.mnuFormat.Text = "&Customize"
        Me.mnuFormatA.Index = 0
        Me.mnuFormatA.Text = "&As before in last session(this window)"
        Me.mnuBar1.Index = 1
        Me.mnuBar1.Text = "-"
        Me.mnuFormatF.Index = 2
        Me.mnuFormatF.Text = "&Font Style/Color"
        Me.mnuFormatB.Index = 3
        Me.mnuFormatB.Text = "&Background color"
        Me.mnuBar2.Index = 4
        Me.mnuBar2.Text = "-"
        Me.mnuF01.Enabled = False
        Me.mnuF01.Index = 5
        Me.mnuF01.Text = "   The font type and size (regular and"
        Me.mnuF01.Visible = False
        Me.mnuF02.Enabled = False
        Me.mnuF02.Index = 6
        Me.mnuF02.Text = "   italics) are fixed."
        Me.mnuF02.Visible = False
        Me.mnuF03.Enabled = False
        Me.mnuF03.Index = 7
        Me.mnuF03.Text = "   Inappropriate selections are ignored."
        Me.mnuF03.Visible = False
        Me.mnuBar3.Index = 8
        Me.mnuBar3.Text = "-"
        Me.mnuBar3.Visible = False
        Me.mnuFormatS.Index = 9
        Me.mnuFormatS.Text = "&Save for next session"
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(600, 382)
        Me.ControlBox = False
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox3)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form2"
        Me.Text = "ZENSATIX - (OUTPUT)"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuPrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintAll1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintAll2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintAll3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBar As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintNP3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintNP4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditBar2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFormat As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFormatA As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFormatF As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFormatB As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBar2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFormatS As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintPrint As System.Windows.Forms.MenuItem
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents mnuEditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBar3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuF03 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuF02 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuF01 As System.Windows.Forms.MenuItem
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintPreview As System.Windows.Forms.MenuItem
End Class
