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
        confidence = 95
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

    Private Sub mnuFileSpecify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSpecify.Click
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
        names = InputBox("Enter the data files of the variables in order, separated by commas.", "Specify Variables", names)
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
        LinkMode(0)
        forecast = ""
        Dim forecasting As New Form9
        ' Form9 closes itself while it loads when the forecast is refused; Mono then reports the
        ' closed form from Show.
        Try
            forecasting.Show()
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    ' LINK field 2 tells Form9 to fit the model (1) or to forecast (0).
    Private Sub LinkMode(ByVal mode As Integer)
        FileOpen(3, "LINK", OpenMode.Input)
        Dim fields() As String = Split(LineInput(3), ",")
        FileClose(3)
        fields(2) = mode
        FileOpen(3, "LINK", OpenMode.Output)
        PrintLine(3, Join(fields, ","))
        FileClose(3)
    End Sub

    Private Sub mnuReportTabulate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportTabulate.Click
        Dim tabulation As New Form15
        tabulation.Show()
        tabulation.Close()
    End Sub

    Private Sub mnuReportEvaluate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportEvaluate.Click
        Dim evaluation As New Form13
        evaluation.Show()
        evaluation.Close()
    End Sub

    Private Sub mnuReportParameters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportParameters.Click
        Dim parameters As New Form11
        parameters.Show()
        parameters.Close()
    End Sub
End Class
