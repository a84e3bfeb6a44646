<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.MenuItem()
        Me.mnuFileConvert = New System.Windows.Forms.MenuItem()
        Me.mnuFileSpecify = New System.Windows.Forms.MenuItem()
        Me.mnuFileLook = New System.Windows.Forms.MenuItem()
        Me.mnuFileBar = New System.Windows.Forms.MenuItem()
        Me.mnuFilePrint = New System.Windows.Forms.MenuItem()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuEditCopy = New System.Windows.Forms.MenuItem()
        Me.mnuCalculate = New System.Windows.Forms.MenuItem()
        Me.mnuCalculateModel = New System.Windows.Forms.MenuItem()
        Me.mnuCalculateForecast = New System.Windows.Forms.MenuItem()
        Me.mnuReport = New System.Windows.Forms.MenuItem()
        Me.mnuReportTabulate = New System.Windows.Forms.MenuItem()
        Me.mnuReportEvaluate = New System.Windows.Forms.MenuItem()
        Me.mnuReportParameters = New System.Windows.Forms.MenuItem()
        Me.mnuReportResiduals = New System.Windows.Forms.MenuItem()
        Me.mnuReportFitted = New System.Windows.Forms.MenuItem()
        Me.mnuReportForecast = New System.Windows.Forms.MenuItem()
        Me.mnuReportBar = New System.Windows.Forms.MenuItem()
        Me.mnuReportHistory = New System.Windows.Forms.MenuItem()
        Me.mnuAdvanced = New System.Windows.Forms.MenuItem()
        Me.mnuAdvancedReport = New System.Windows.Forms.MenuItem()
        Me.mnuAdvancedSpecial = New System.Windows.Forms.MenuItem()
        Me.mnuAdvancedCommon = New System.Windows.Forms.MenuItem()
        Me.mnuCustomize = New System.Windows.Forms.MenuItem()
        Me.mnuStartMonitor = New System.Windows.Forms.MenuItem()
        Me.mnuStop = New System.Windows.Forms.MenuItem()
        Me.mnuReset = New System.Windows.Forms.MenuItem()
        Me.mnuResetAll = New System.Windows.Forms.MenuItem()
        Me.dates = New System.Windows.Forms.Label()
        Me.times = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuCalculate, Me.mnuReport, Me.mnuAdvanced, Me.mnuCustomize, Me.mnuStartMonitor, Me.mnuStop, Me.mnuReset})
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileOpen, Me.mnuFileConvert, Me.mnuFileSpecify, Me.mnuFileLook, Me.mnuFileBar, Me.mnuFilePrint})
        Me.mnuFile.Text = "&File"
        Me.mnuFileOpen.Index = 0
        Me.mnuFileOpen.Text = "&Open/Import (List/UPDATE input data)"
        Me.mnuFileConvert.Index = 1
        Me.mnuFileConvert.Text = "&Data Conversion to ZENSATIX files"
        Me.mnuFileSpecify.Index = 2
        Me.mnuFileSpecify.Text = "&Specify Variables"
        Me.mnuFileLook.Index = 3
        Me.mnuFileLook.Text = "&Look at"
        Me.mnuFileBar.Index = 4
        Me.mnuFileBar.Text = "-"
        Me.mnuFilePrint.Index = 5
        Me.mnuFilePrint.Text = "&Print"
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditCopy})
        Me.mnuEdit.Text = "&Edit"
        Me.mnuEditCopy.Index = 0
        Me.mnuEditCopy.Text = "&Copy ALL WINDOWS displayed"
        Me.mnuCalculate.Index = 2
        Me.mnuCalculate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCalculateModel, Me.mnuCalculateForecast})
        Me.mnuCalculate.Text = "&Calculate"
        Me.mnuCalculateModel.Index = 0
        Me.mnuCalculateModel.Text = "&Model Parameters"
        Me.mnuCalculateForecast.Index = 1
        Me.mnuCalculateForecast.Text = "&Forecast"
        Me.mnuReport.Index = 3
        Me.mnuReport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReportTabulate, Me.mnuReportEvaluate, Me.mnuReportParameters, Me.mnuReportResiduals, Me.mnuReportFitted, Me.mnuReportForecast, Me.mnuReportBar, Me.mnuReportHistory})
        Me.mnuReport.Text = "&Report"
        Me.mnuReportTabulate.Index = 0
        Me.mnuReportTabulate.Text = "&Tabulate Forecast"
        Me.mnuReportEvaluate.Index = 1
        Me.mnuReportEvaluate.Text = "&Evaluate Forecast"
        Me.mnuReportParameters.Index = 2
        Me.mnuReportParameters.Text = "Plot &Parameters"
        Me.mnuReportResiduals.Index = 3
        Me.mnuReportResiduals.Text = "Plot &Residuals"
        Me.mnuReportFitted.Index = 4
        Me.mnuReportFitted.Text = "Plot &Fitted Values"
        Me.mnuReportForecast.Index = 5
        Me.mnuReportForecast.Text = "Plot F&orecast"
        Me.mnuReportBar.Index = 6
        Me.mnuReportBar.Text = "-"
        Me.mnuReportHistory.Index = 7
        Me.mnuReportHistory.Text = "Review data &HISTORY"
        Me.mnuAdvanced.Index = 4
        Me.mnuAdvanced.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdvancedReport})
        Me.mnuAdvanced.Text = "&Advanced"
        Me.mnuAdvanced.Visible = False
        Me.mnuAdvancedReport.Index = 0
        Me.mnuAdvancedReport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdvancedSpecial, Me.mnuAdvancedCommon})
        Me.mnuAdvancedReport.Text = "&Report"
        Me.mnuAdvancedSpecial.Index = 0
        Me.mnuAdvancedSpecial.Text = "Plot &special cause chart"
        Me.mnuAdvancedCommon.Index = 1
        Me.mnuAdvancedCommon.Text = "Plot &common cause chart"
        Me.mnuCustomize.Index = 5
        Me.mnuCustomize.Text = "C&ustomize"
        Me.mnuStartMonitor.Index = 6
        Me.mnuStartMonitor.Text = "Start &Monitor"
        Me.mnuStop.Index = 7
        Me.mnuStop.Text = "S&TOP"
        Me.mnuReset.Index = 8
        Me.mnuReset.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuResetAll})
        Me.mnuReset.Text = "re&set"
        Me.mnuResetAll.Index = 0
        Me.mnuResetAll.Text = "&Clear/Close ALL WINDOWS"
        Me.dates.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dates.Location = New System.Drawing.Point(8, 352)
        Me.dates.Name = "dates"
        Me.dates.Size = New System.Drawing.Size(100, 20)
        Me.dates.TabIndex = 0
        Me.times.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.times.Location = New System.Drawing.Point(112, 352)
        Me.times.Name = "times"
        Me.times.Size = New System.Drawing.Size(100, 20)
        Me.times.TabIndex = 1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(600, 382)
        Me.Controls.Add(Me.dates)
        Me.Controls.Add(Me.times)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.Text = "ZENSATIX"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileConvert As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSpecify As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileLook As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileBar As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilePrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCalculate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCalculateModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCalculateForecast As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportTabulate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportEvaluate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportParameters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportResiduals As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportFitted As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportForecast As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportBar As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportHistory As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdvanced As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdvancedReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdvancedSpecial As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdvancedCommon As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustomize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStartMonitor As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStop As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReset As System.Windows.Forms.MenuItem
    Friend WithEvents mnuResetAll As System.Windows.Forms.MenuItem
    Friend WithEvents dates As System.Windows.Forms.Label
    Friend WithEvents times As System.Windows.Forms.Label
End Class
