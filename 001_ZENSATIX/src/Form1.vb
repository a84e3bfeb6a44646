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
        ' The fonts that ship with the program: three fixed-width families, so that family 1, which the
        ' reports take, lines up their columns in whatever order the collection lists them. The
        ' screens draw them by family name: Mono draws no private font family.
        For Each fontfile As String In IO.Directory.GetFiles(launchdir, "*.ttf")
            MyFonts.AddFontFile(fontfile)
        Next
        ProductFont = "Brush Script MT"
        ' The monitor type is the eighth field of SPCALARM, as Save on the Customize screen writes it.
        If Dir("SPCALARM") <> "" Then
            FileOpen(1, "SPCALARM", OpenMode.Input)
            Dim alarmfields() As String = Split(LineInput(1), ",")
            FileClose(1)
            If UBound(alarmfields) >= 7 Then monitortype = Trim(alarmfields(7))
        End If
        ' Chart windows: one per series, the single-series layout, white with black lines.
        graphs = "S"
        plottype = ""
        chartplan = "F" : chartx = 1 : charty = 1 : chartf = 1
        charttop1 = -900 : charttop2 = 0 : chartleft = 0 : chartwidth = 5236 * 2 : chartheight = 2975 * 2
        firsttop = 1200
        Picturebox1Backcolor = Color.White
        Picturebox1Forecolor = Color.Black
        confidence = 95
        ' The monitor's start values: each alarm is logged once, the data are mailed once, a
        ' no-signal check lapses each minute, and the data port runs at Customize's default rate.
        logonce = "no"
        sentonce = "no"
        checklapse = 1
        customdatabaudrate = "1200"
        Me.Text = zensatix
        dates.Text = DateString
        times.Text = TimeString
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        ChDir(launchdir)
        Dim fileOperations As New Form3
        ' The dialog offers the data file that Form6 has just found in error; the user may pick another.
        Dim pick As New OpenFileDialog
        pick.InitialDirectory = launchdir
        pick.FileName = badfile
        If pick.ShowDialog() <> DialogResult.OK Then Exit Sub
        fileOperations.dataFile = pick.FileName
        fileOperations.Show()
    End Sub

    Private Sub mnuFileConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileConvert.Click
        ' Form4 lays itself out and shows itself only where monitortype is 0.
        If Val(monitortype) <> 0 Then Exit Sub
        ChDir(launchdir)
        Dim conversion As New Form4
        conversion.Show()
    End Sub

    Private Sub mnuFileLook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileLook.Click
        ChDir(launchdir)
        ' Shows the text of a chosen file in an output window.
        Dim lookAt As New OpenFileDialog
        lookAt.InitialDirectory = CurDir()
        If lookAt.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim fileWindow As New Form2
        fileWindow.Show()
        fileWindow.WindowState = FormWindowState.Normal
        fileWindow.Text = zensatix & " - " & lookAt.FileName
        fileWindow.TextBox3.Text = IO.File.ReadAllText(lookAt.FileName)
    End Sub

    Private Sub mnuFilePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrint.Click
        ' After a click on the display area of an output window, prints all output windows displayed.
        If Mid(savetext, 1, 5) <> "form2" Then Exit Sub
        Dim allWindows As New Form2
        allWindows.TextBox3.Text = OutputWindowsText()
        allWindows.mnuPrintPrint.PerformClick()
        allWindows.Dispose()
    End Sub

    Private Sub mnuEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCopy.Click
        ' After a click on the display area of an output window, copies all output windows displayed.
        If Mid(savetext, 1, 5) <> "form2" Then Exit Sub
        Clipboard.SetDataObject(OutputWindowsText())
    End Sub

    ' The caption and text of every output window displayed.
    Private Function OutputWindowsText() As String
        Dim allText As String = ""
        For Each window As Form In Application.OpenForms
            If TypeOf window Is Form2 AndAlso window.Visible Then allText = allText & window.Text & vbCrLf & CType(window, Form2).TextBox3.Text & vbCrLf & vbCrLf
        Next
        Return allText
    End Function

    Private Sub mnuReportHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportHistory.Click
        ChDir(launchdir)
        continuereport = ""
        Dim history As New Form51
        AddHandler history.FormClosed, AddressOf History_FormClosed
        history.Show()
        ' Opened by a chart's scroll bar, it has plotted the new range at load and is done.
        If ChartScroll <> 0 Then history.Close()
    End Sub

    ' Once Review data history closes, shows what it prepared: the chart ("P"), or the list
    ' ("L") or the alarm, start or lap times ("A") that it left in download.his.
    Private Sub History_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If continuereport = "P" Then
            Dim graph As New Form14
            graph.Show()
        ElseIf continuereport = "L" Or continuereport = "A" Then
            Dim list As New Form2
            list.Show()
            list.TextBox3.Text = My.Computer.FileSystem.ReadAllText(launchdir & "\" & Customfolder & "\download.his")
        End If
    End Sub

    Private Sub mnuCustomize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustomize.Click
        ChDir(launchdir)
        ' Form17_Load lays the screen out and shows it.
        Form17.Show()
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
        ChDir(launchdir)
        plottype = what
        summarychart = ""
        Dim graph As New Form14
        graph.Show()
        plottype = ""
    End Sub

    Private Sub mnuFileSpecify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSpecify.Click
        ChDir(launchdir)
        ' FILES holds the number of variables, then the name of each one's data file, one a line.
        Dim names As String = ""
        Dim name As String = ""
        Dim count, i As Integer
        If Dir("FILES") <> "" Then
            FileOpen(4, "FILES", OpenMode.Input)
            Input(4, count)
            For i = 1 To count
                Input(4, name)
                If i > 1 Then names = names & ","
                names = names & name
            Next i
            FileClose(4)
        End If
        names = InputBox("Data files in order, separated by commas", "Specify Variables", names)
        If names = "" Then Exit Sub
        Dim list() As String = Split(names, ",")
        FileOpen(4, "FILES", OpenMode.Output)
        PrintLine(4, CStr(UBound(list) + 1))
        For i = 0 To UBound(list)
            PrintLine(4, Trim(list(i)))
        Next i
        FileClose(4)
    End Sub

    Private Sub mnuCalculateModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCalculateModel.Click
        ChDir(launchdir)
        Dim statistics As New Form6
        statistics.Show()
        statistics.Close()
        ' Form6 names the data file it could not use, which is opened for update.
        If badfile <> "" Then mnuFileOpen_Click(Nothing, Nothing)
        If errors <> 0 Then Exit Sub
        Dim transformation As New Form7
        transformation.Show()
        transformation.Close()
        If errors <> 0 Then Exit Sub
        EstimateTransferWeights()
        If errors <> 0 Then Exit Sub
        LinkMode(1)
        forecast = ""
        Dim fitting As New Form9
        fitting.Show()
        fitting.Close()
    End Sub

    Private Sub mnuCalculateForecast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCalculateForecast.Click
        ChDir(launchdir)
        Dim was As Integer = LinkMode(0)
        forecast = ""
        errors = 0
        Dim forecasting As New Form9
        ' Form9 closes itself while it loads when the forecast is refused; Mono then reports the
        ' closed form from Show.
        Try
            forecasting.Show()
        Catch ex As ObjectDisposedException
        End Try
        ' A forecast refused or stopped before it began leaves LINK as it was and no window open.
        If forecast = "" And (errors <> 0 Or forecasting.IsDisposed) Then LinkMode(was)
        If errors <> 0 Then forecasting.Close()
    End Sub

    ' LINK field 2 tells Form9 to fit the model (1) or to forecast (0); the mode it held is returned.
    Private Function LinkMode(ByVal mode As Integer) As Integer
        FileOpen(3, "LINK", OpenMode.Input)
        Dim fields() As String = Split(LineInput(3), ",")
        FileClose(3)
        LinkMode = Val(fields(2))
        fields(2) = mode
        FileOpen(3, "LINK", OpenMode.Output)
        PrintLine(3, Join(fields, ","))
        FileClose(3)
    End Function

    Private Sub mnuReportTabulate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportTabulate.Click
        ChDir(launchdir)
        Dim tabulation As New Form15
        tabulation.Show()
        tabulation.Close()
    End Sub

    Private Sub mnuReportEvaluate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportEvaluate.Click
        ChDir(launchdir)
        Dim evaluation As New Form13
        evaluation.Show()
        evaluation.Close()
    End Sub

    Private Sub mnuReportParameters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportParameters.Click
        ChDir(launchdir)
        Dim parameters As New Form11
        parameters.Show()
        parameters.Close()
    End Sub

    Private Sub mnuStartMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartMonitor.Click
        ChDir(launchdir)
        Form50.Show()
    End Sub

    Private Sub mnuStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStop.Click
        ' Closing the monitor writes "Stop recording" and ends the recording.
        PulseMonitor.Close()
        Me.Text = zensatix
    End Sub

    Private Sub mnuResetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetAll.Click
        ' Clears the names of the monitors listed as running and closes every other window; the
        ' chart and text windows that the program shows again and again are only hidden.
        On Error Resume Next
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf window Is Form2 Or TypeOf window Is Form12 Then
                window.Hide()
            ElseIf window IsNot Me Then
                window.Close()
            End If
        Next
        FileOpen(1, launchdir & "\folders.exe", OpenMode.Output)
        FileClose(1)
        FileOpen(1, launchdir & "\codelist.exe", OpenMode.Output)
        FileClose(1)
        Me.Text = zensatix
    End Sub
End Class
