Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Scale factors are relative to 640x480, as the setup program computes them.
        rsx = Screen.PrimaryScreen.Bounds.Width / 640
        rsy = Screen.PrimaryScreen.Bounds.Height / 480
        rsf = 16 / Me.Font.GetHeight * rsy
        rrsx = rsx * 0.067
        rrsy = rsy * 0.067
        zensatix = "ZENSATIX"
        launchdir = My.Application.Info.DirectoryPath
        WinDir = Environ("windir") & "\"
        psize = 1440
        ' The program's files (FILES, LINK, the series) are read from the program's folder.
        ChDir(launchdir)
        ' The fonts that ship with the program, in family order: product script, fixed width, labels.
        For Each fontfile As String In IO.Directory.GetFiles(launchdir, "*.ttf")
            MyFonts.AddFontFile(fontfile)
        Next
        ProductFont = "Brush Script MT"
        ' Chart windows: one per series, the single-series layout, white with black lines.
        graphs = "S"
        plottype = ""
        chartplan = "F" : chartx = 1 : charty = 1 : chartf = 1
        charttop1 = -900 : charttop2 = 0 : chartleft = 0 : chartwidth = 5236 * 2 : chartheight = 2975 * 2
        firsttop = 1200
        Picturebox1Backcolor = Color.White
        Picturebox1Forecolor = Color.Black
        Me.Text = zensatix
        dates.Text = DateString
        times.Text = TimeString
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        Dim fileOperations As New Form3
        fileOperations.Show()
    End Sub

    Private Sub mnuFileConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileConvert.Click
        Dim conversion As New Form4
        conversion.Show()
    End Sub

    ' Report plots: Form14 draws the series listed in FILES with the residuals RESID<n> or the
    ' fitted values FITTED<n> of the last fitting, or with the saved forecast WORK<n>.
    Private Sub mnuReportResiduals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportResiduals.Click
        ReportPlot("residuals")
    End Sub

    Private Sub mnuReportFitted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportFitted.Click
        ReportPlot("fitted")
    End Sub

    Private Sub mnuReportForecast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportForecast.Click
        ReportPlot("forecast")
    End Sub

    Private Sub ReportPlot(ByVal what As String)
        plottype = what
        summarychart = ""
        Dim graph As New Form14
        graph.Show()
        plottype = ""
    End Sub
End Class
