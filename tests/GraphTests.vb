Imports System.Reflection
Imports ZENSATIX
Imports ZENSATIX.Module1

' Charts: Form14 draws the series the caller names and the chart windows (Form12) show them.
<TestFixture>
Public Class GraphTests

    ''' <summary>
    ''' Holds the Form14 under test, so that Field reads its private fields by reflection. Draw sets
    ''' it, the menu-driven tests set it by hand, and CloseCharts clears it.
    ''' </summary>
    Private graph As Form14

    <SetUp>
    Public Sub Prepare()
        WorkFolder()
        ' Prepare runs before every test, so each one starts with graphs = "S" (one window per
        ' series). Tests that want the shared window set graphs = "A", and monitor tests set
        ' monitor, only after this reset.
        graphs = "S" : plottype = "" : fly = "" : printalarm = "" : summarychart = "" : monitortype = ""
        monitor = 0 : monitorwas = 0 : startdate = "" : lastdat = "" : starttime = "" : lasttime = ""
    End Sub

    <TearDown>
    Public Sub CloseCharts()
        ' The monitor and alarm globals are cleared first. Then every open Form14 is closed.
        monitor = 0 : fly = "" : printalarm = "" : monitortype = ""
        ' ToArray takes a copy of OpenForms, because each Close removes a form from that
        ' collection while the loop is still running.
        For Each worker As Form14 In Application.OpenForms.OfType(Of Form14)().ToArray()
            worker.Close()
        Next
        graph = Nothing
        ' The eight chart windows, form120 to form127, are shared instances that outlive each
        ' test. So they are hidden and their pictures dropped rather than closed, and Count in the
        ' next test cannot read an earlier picture.
        For Each chart As Form12 In {form120, form121, form122, form123, form124, form125, form126, form127}
            chart.Hide()
            chart.PictureBox1.Image = Nothing
            chart.TextBox7_Click(Nothing, Nothing)
        Next
        ' Lets the queued close and hide messages be handled before the next test starts.
        Application.DoEvents()
    End Sub

    ' A series file: its title, the row count, then one row "month,day,year,value" a month.
    Private Shared Sub WriteSeries(ByVal name As String, ByVal values As Single())
        ' The header gives the row count twice. Wave(36, ...) gives "36,36,12,0,0".
        Dim lines As New List(Of String) From {"Test series " & name, values.Length & "," & values.Length & ",12,0,0"}
        For k As Integer = 0 To values.Length - 1
            ' For k = 13 the row is "02,01,2001," and then the value. Str puts a leading space
            ' before a value that is not negative.
            lines.Add(Format(k Mod 12 + 1, "00") & ",01," & (2000 + k \ 12) & "," & Str(values(k)))
        Next
        ' The file name is relative, so the series lands in the current directory.
        File.WriteAllLines(name, lines)
    End Sub

    ' "files": the number of series, then their names.
    Private Shared Sub WriteFiles(ByVal ParamArray names As String())
        ' WriteFiles("SPO2.DAT", "HR.DAT") writes three lines: "2", "SPO2.DAT", "HR.DAT".
        File.WriteAllLines("files", {CStr(names.Length)}.Concat(names))
    End Sub

    Private Shared Function Wave(ByVal count As Integer, ByVal level As Single, ByVal period As Single) As Single()
        ' A sine of amplitude 10 around level that repeats every period points. For Wave(36, 100,
        ' 12), k = 0 gives 100, k = 3 gives 110 and k = 9 gives 90.
        Return Enumerable.Range(0, count).Select(Function(k) CSng(level + 10 * Math.Sin(2 * Math.PI * k / period))).ToArray()
    End Function

    ' Creates and shows Form14 as the program does.
    Private Function Draw() As Form14
        ' The field is set before Show, so Field reads this instance. DoEvents lets pending
        ' messages be handled before Shot and the asserts look at the pictures.
        graph = New Form14
        graph.Show()
        Application.DoEvents()
        Shot()
        Return graph
    End Function

    ' Pixels of the chart window's picture that have colour c.
    Private Shared Function Count(ByVal chart As Form12, ByVal c As Color) As Integer
        Dim picture As Bitmap = chart.PictureBox1.Image
        Dim n As Integer = 0
        ' Only every second column and row is sampled, so about a quarter of the matching pixels
        ' are counted. The thresholds in the tests are in these sampled units, and a match must be
        ' the exact ARGB value.
        For x As Integer = 0 To picture.Width - 1 Step 2
            For y As Integer = 0 To picture.Height - 1 Step 2
                If picture.GetPixel(x, y).ToArgb() = c.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    Private Function Field(ByVal name As String) As Object
        ' The field name must exist on Form14; otherwise GetField returns Nothing and GetValue
        ' throws. The result is an Object, so callers index it late-bound, as in
        ' Field("highs")(1).
        Return GetType(Form14).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(graph)
    End Function

    ' With ZENSATIX_SHOTS set, the screen goes into that folder, one picture per test.
    Private Shared Sub Shot()
        Dim folder As String = Environment.GetEnvironmentVariable("ZENSATIX_SHOTS")
        ' Without the variable no picture is taken. With it, the folder must already exist.
        If String.IsNullOrEmpty(folder) Then Return
        ' Form14 starts minimized; with no window manager here it stays up, so it is left out.
        For Each worker As Form14 In Application.OpenForms.OfType(Of Form14)()
            worker.Hide()
        Next
        ' Ten rounds of DoEvents and a 50 ms sleep give the windows about half a second to repaint
        ' before the screen is copied.
        For k As Integer = 1 To 10
            Application.DoEvents() : Threading.Thread.Sleep(50)
        Next
        Dim screenshot As New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        Graphics.FromImage(screenshot).CopyFromScreen(0, 0, 0, 0, screenshot.Size)
        ' The file is named after the test. A test that calls Shot again after Draw overwrites the
        ' earlier picture.
        screenshot.Save(Path.Combine(folder, TestContext.CurrentContext.Test.Name & ".png"))
    End Sub

    <Test>
    Public Sub HistoryOfOneSeriesShowsItsCurveInItsOwnWindow()
        WriteSeries("SALES.DAT", Wave(36, 100, 12))
        WriteFiles("SALES.DAT")
        Draw()
        ' With graphs = "S", the first series in "files" goes to form121, and its title carries
        ' the series name.
        Assert.That(form121.Visible, [Is].True)
        Assert.That(form121.Text, Does.Contain("SALES"))
        Assert.That(Count(form121, Color.Blue), [Is].GreaterThan(100))
        Assert.That(Count(form121, Color.Black), [Is].GreaterThan(200))
    End Sub

    <Test>
    Public Sub TwoSeriesAllOnOneGraphShareTheCombinedWindow()
        WriteSeries("SPO2.DAT", Wave(36, 95, 12))
        WriteSeries("HR.DAT", Wave(36, 70, 6))
        WriteFiles("SPO2.DAT", "HR.DAT")
        ' Set after Prepare, so both series share form120: the first in blue, the second in red.
        ' form121 stays hidden.
        graphs = "A"
        Draw()
        Assert.That(form120.Visible, [Is].True)
        Assert.That(form120.Text, Does.Contain("HISTORY all on one graph"))
        Assert.That(Count(form120, Color.Blue), [Is].GreaterThan(100))
        Assert.That(Count(form120, Color.Red), [Is].GreaterThan(100))
        Assert.That(form121.Visible, [Is].False)
    End Sub

    <Test>
    Public Sub TwoSeriesSeparatelyGetAWindowEach()
        WriteSeries("SPO2.DAT", Wave(36, 95, 12))
        WriteSeries("HR.DAT", Wave(36, 70, 6))
        WriteFiles("SPO2.DAT", "HR.DAT")
        Draw()
        ' In turn, each series gets the next window: SPO2.DAT form121 in blue, HR.DAT form122 in
        ' red.
        Assert.That(form121.Visible And form122.Visible, [Is].True)
        Assert.That(form122.Text, Does.Contain("HR"))
        Assert.That(Count(form121, Color.Blue), [Is].GreaterThan(100))
        Assert.That(Count(form122, Color.Red), [Is].GreaterThan(100))
        Assert.That(form120.Visible, [Is].False)
    End Sub

    <Test>
    Public Sub ForecastPlotDrawsTheSavedForecastAfterTheHistory()
        WriteSeries("SALES.DAT", Wave(25, 100, 12))
        WriteFiles("SALES.DAT")
        ' Twelve forecast values of 200 in WORK1, with twelve matching rows in DATES. For k = 3
        ' the row is "03,01,02".
        File.WriteAllLines("WORK1", Enumerable.Repeat("  200.00000", 12))
        File.WriteAllLines("DATES", Enumerable.Range(1, 12).Select(Function(k) Format(k, "00") & ",01,02"))
        StartMain().mnuReportForecast.PerformClick()
        ' The report opens its own Form14, so the newest one is taken for Field and Shot.
        graph = Application.OpenForms.OfType(Of Form14)().Last()
        Shot()
        Assert.That(form121.Visible, [Is].True)
        Assert.That(plottype, [Is].EqualTo(""))
        ' The forecast, 200, is the top of the value axis; the history stays near 100.
        Assert.That(CDbl(Field("highs")(1)), [Is].EqualTo(200))
        Assert.That(CSng(Field("fc")(1)), [Is].EqualTo(100).Within(0.1))
    End Sub

    <Test>
    Public Sub ResidualsPlotDrawsTheResidualsOfTheLastFitting()
        WriteSeries("SALES.DAT", Wave(24, 100, 12))
        WriteFiles("SALES.DAT")
        ' RESID1 starts with the series name, then 20 values. Wave(20, 0, 5) peaks at k = 1:
        ' 10·sin 72° ≈ 9.51.
        File.WriteAllLines("RESID1", {"SALES.DAT"}.Concat(Wave(20, 0, 5).Select(Function(v) Str(v))))
        StartMain().mnuReportResiduals.PerformClick()
        graph = Application.OpenForms.OfType(Of Form14)().Last()
        Shot()
        Assert.That(form121.Visible, [Is].True)
        Assert.That(Count(form121, Color.Blue), [Is].GreaterThan(100))
        ' The residuals, -9.5 to 9.5, on an axis of four a step.
        Assert.That(CDbl(Field("lows")(1)), [Is].EqualTo(-12))
        Assert.That(CDbl(Field("highs")(1)), [Is].EqualTo(12))
    End Sub

    <Test>
    Public Sub SpectrumFindsThePeriodOfTheSeries()
        ' 64 points with a period of 8 make eight full cycles. The frequency expected below is 1/8
        ' = 0.125.
        WriteSeries("SALES.DAT", Wave(64, 100, 8))
        WriteFiles("SALES.DAT")
        fly = "FFTOM"
        Draw()
        Assert.That(form121.Visible, [Is].True)
        Assert.That(CSng(Field("frequency")(1)), [Is].EqualTo(0.125).Within(0.001))
        Assert.That(CSng(Field("density")(1)), [Is].EqualTo(5).Within(0.1))
    End Sub

    <Test>
    Public Sub HistogramAndPNN50OfHeartRates()
        ' Every fourth beat is at 64 BPM, the others at 60: 19 of the 39 intervals change by
        ' more than 50 ms.
        WriteSeries("HR_(BPM).dat", Enumerable.Range(0, 40).Select(Function(k) If(k Mod 4 = 3, 64.0F, 60.0F)).ToArray())
        WriteFiles("HR_(BPM).dat")
        monitortype = "1"
        fly = "HISTO"
        Draw()
        Assert.That(form121.Visible, [Is].True)
        ' Beats with k Mod 4 = 3 are k = 3, 7, …, 39: ten at 64 and thirty at 60.
        Assert.That(CSng(Field("frequency")(3)), [Is].EqualTo(30))
        Assert.That(CSng(Field("frequency")(6)), [Is].EqualTo(10))
        ' The 19 changing intervals are ten rises into 64 and nine falls back, out of 39. 19 / 39
        ' = 48.72%.
        Assert.That(Field("fifty"), [Is].EqualTo("Time diffs>50ms=48.72%"))
    End Sub

    <Test>
    Public Sub SpectrumWithNoHistorySelectedSaysSoAndDrawsTheHistory()
        WriteSeries("HR_(BPM).dat", Wave(64, 70, 8))
        WriteFiles("HR_(BPM).dat")
        monitortype = "1"
        fly = "FFTOU"
        ' Draw runs inside Answering, so the messages it shows are collected rather than left
        ' waiting. Exactly one is expected, fly comes back as "", and the plain history is drawn
        ' in blue instead.
        Dim said As List(Of String) = Answering(Sub() Draw())
        Assert.That(said.Count, [Is].EqualTo(1))
        Assert.That(said(0), Does.Contain("select a time and date segment of data"))
        Assert.That(fly, [Is].EqualTo(""))
        Assert.That(Count(form121, Color.Blue), [Is].GreaterThan(100))
    End Sub

    <Test>
    Public Sub PrintingAChartMakesAPdfPage()
        Dim pdfs As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' The files are counted first, so the new page shows up as one more file.
        Dim before As Integer = If(Directory.Exists(pdfs), Directory.GetFiles(pdfs).Length, 0)
        WriteSeries("SALES.DAT", Wave(36, 100, 12))
        WriteFiles("SALES.DAT")
        graphs = "A"
        printalarm = "yes"
        Draw()
        Dim waited As Integer = 0
        ' Waits at most 60 × 500 ms, about 30 seconds, for the page to appear.
        Do While (Not Directory.Exists(pdfs) OrElse Directory.GetFiles(pdfs).Length = before) And waited < 60
            Threading.Thread.Sleep(500) : waited += 1
        Loop
        ' The newest file by write time is taken as the page. It must be larger than 10000 bytes.
        Dim page As String = Directory.GetFiles(pdfs).OrderBy(Function(name) File.GetLastWriteTime(name)).Last()
        Assert.That(Directory.GetFiles(pdfs).Length, [Is].EqualTo(before + 1))
        Assert.That(New FileInfo(page).Length, [Is].GreaterThan(10000))
    End Sub

    <Test>
    Public Sub AxisStepRoundsUpToTheNextStepOfTheLadder()
        ' The range 0 to 0.56 in eight steps is 0.07 a step, rounded up to 0.1.
        WriteSeries("SALES.DAT", {0, 0.28, 0.56, 0.1})
        WriteFiles("SALES.DAT")
        Draw()
        Assert.That(CDbl(Field("ys")), [Is].EqualTo(0.1))
        ' 0.56 is rounded up to the next step, 0.6. A tolerance is used because 0.1 has no exact
        ' binary value.
        Assert.That(CDbl(Field("highs")(1)), [Is].EqualTo(0.6).Within(0.0001))
    End Sub

    <Test>
    Public Sub SevenSeriesEachDrawIntoTheirOwnWindow()
        Dim names As String() = Enumerable.Range(1, 7).Select(Function(k) "S" & k & ".DAT").ToArray()
        For Each name As String In names
            WriteSeries(name, Wave(24, 50, 12))
        Next
        WriteFiles(names)
        Draw()
        Dim windows As Form12() = {form121, form122, form123, form124, form125, form126, form127}
        ' Six colours are listed for seven windows. Each of the first six windows must show its
        ' own colour, and the seventh must show none of the six.
        Dim colours As Color() = {Color.Blue, Color.Red, Color.Green, Color.Cyan, Color.Magenta, Color.Yellow}
        For k As Integer = 0 To 5
            Assert.That(Count(windows(k), colours(k)), [Is].GreaterThan(100), names(k))
            Assert.That(Count(windows(6), colours(k)), [Is].EqualTo(0), names(k))
        Next
    End Sub

    <Test>
    Public Sub MonitorChartIsDrawnAgainAsReadingsArrive()
        ' The monitor's series files number their points in the year column.
        Dim rows As Func(Of Integer, String()) = Function(n) {"Most recent history", n & "," & n & ",1,1,1"}.Concat(Enumerable.Range(1, n).Select(Function(k) "01,01," & Format(k, "0000") & "," & (60 + k Mod 5))).ToArray()
        File.WriteAllLines("HR_(BPM).dat", rows(30))
        File.WriteAllLines("SpO2%.dat", rows(30))
        WriteFiles("SpO2%.dat", "HR_(BPM).dat")
        monitor = 1 : monitorwas = 1 : monitortype = "2"
        Draw()
        Assert.That(form121.Visible And form122.Visible, [Is].True)
        ' Before the file grows, the last plotted point is the 30th row.
        Assert.That(LastDataPoint, [Is].EqualTo(30))
        File.WriteAllLines("SpO2%.dat", rows(45))
        Dim waited As Date = Now
        ' Rewriting SpO2%.dat with 45 rows must be picked up by the program's own redraw. Messages
        ' are pumped for up to five seconds while that happens.
        Do While LastDataPoint = 30 And Now < waited.AddSeconds(5)
            Application.DoEvents()
        Loop
        Shot()
        Assert.That(LastDataPoint, [Is].EqualTo(45))
    End Sub

    <Test>
    Public Sub APrintAlarmOfSeparateMonitorChartsLeavesEachWindowItsColour()
        Dim rows As String() = {"Most recent history", "30,30,1,1,1"}.Concat(Enumerable.Range(1, 30).Select(Function(k) "01,01," & Format(k, "0000") & "," & (60 + k Mod 5))).ToArray()
        File.WriteAllLines("HR_(BPM).dat", rows)
        File.WriteAllLines("SpO2%.dat", rows)
        WriteFiles("SpO2%.dat", "HR_(BPM).dat")
        monitor = 1 : monitorwas = 1 : monitortype = "2"
        Draw()
        ' The window's colour before the alarm. It must not be white, so an unchanged colour after
        ' the alarm means something.
        Dim colour As Color = form122.BackColor
        Assert.That(colour.ToArgb(), [Is].Not.EqualTo(Color.White.ToArgb()))
        ' The alarm's one printout is made by the next redraw.
        printalarm = "yes"
        Dim waited As Date = Now
        ' The loop pumps messages for up to ten seconds until the redraw has used the alarm and
        ' set printalarm back to "".
        Do While printalarm <> "" And Now < waited.AddSeconds(10)
            Application.DoEvents()
        Loop
        Assert.That(printalarm, [Is].EqualTo(""))
        Assert.That(form122.BackColor.ToArgb(), [Is].EqualTo(colour.ToArgb()))
    End Sub

    <Test>
    Public Sub MonitorSeriesWithOneDigitDayAndMonthNumberTheirPointsFromTheYearColumn()
        ' Days, months and years are written without leading zeros, for example "1,1,7,62". The
        ' points must still run from 1 to 30.
        File.WriteAllLines("HR_(BPM).dat", {"Most recent history", "30,30,1,1,1"}.Concat(Enumerable.Range(1, 30).Select(Function(k) "1,1," & k & "," & (60 + k Mod 5))))
        WriteFiles("HR_(BPM).dat")
        monitortype = "1"
        Draw()
        Assert.That(form121.Visible, [Is].True)
        Assert.That(StartDataPoint, [Is].EqualTo(1))
        Assert.That(LastDataPoint, [Is].EqualTo(30))
    End Sub
End Class
