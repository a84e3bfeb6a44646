Imports ZENSATIX.Module1

' The reports on a saved forecast: the prediction intervals that saving runs (Form10), Tabulate
' (Form15) and Evaluate (Form13), on one monthly series SALES of 120 points, 108 of them history,
' window 12 and 18 forecast periods.
<TestFixture>
Public Class ForecastOutputTests

    ' The files that saving a forecast leaves, with the series at level and lag field p2 in LINK.
    Private Shared Function Saved(Optional ByVal level As Double = 200, Optional ByVal lag As Integer = 0) As ZENSATIX.Form1
        Dim main As ZENSATIX.Form1 = StartMain()
        Dim dir As String = WorkFolder()
        launchdir = dir & "/"
        WinDir = dir & "/"
        For Each name As String In {"RUNDES", "T.EXE"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), name)
        Next
        Dim value As Func(Of Integer, Double) = Function(i) level + level / 100 * Math.Sin(i * Math.PI / 6) + i
        ForecastTests.Series("SALES.DAT", "120,108,12,01,18", value)
        Dim work As New System.Text.StringBuilder, flags As New System.Text.StringBuilder
        For k As Integer = 1 To 18
            work.Append(ForecastTests.Number(value(108 + k) + 3).PadLeft(11) & vbLf)
            flags.Append("0" & vbLf)
        Next
        File.WriteAllText("WORK1", work.ToString())
        File.WriteAllText("WRK1", flags.ToString())
        File.WriteAllText("FILES", "1" & vbLf & "SALES.DAT" & vbLf)
        File.WriteAllText("DUMMY", " 0" & vbLf)
        File.WriteAllText("LINK", ",3,0," & lag & ",120,108,12,01,18,0,0" & vbLf)
        File.WriteAllText("DATES", String.Join(vbLf, Enumerable.Range(1, 18).Select(Function(k) ((k - 1) Mod 12 + 1).ToString("00") & ",15," & (2019 + (k - 1) \ 12))) & vbLf)
        ' The parameters: 7 weights, the matrix W and the mean square error.
        File.WriteAllText("SALES.PW", "12,01+,SALES.DAT*" & vbLf & String.Concat(Enumerable.Repeat("0.1,0" & vbLf, 7)) & "0" & vbLf & ForecastTests.Number(level / 10) & vbLf)
        Return main
    End Function

    ' Form10 as saving a forecast runs it; the texts of its dialogs.
    Private Shared Function Intervals() As List(Of String)
        Dim form As New ZENSATIX.Form10
        Return Answering(Sub()
                             form.Show()
                             form.Close()
                         End Sub)
    End Function

    ' T.EXE with its first 10 values only.
    Private Shared Sub ShortTable()
        File.WriteAllLines("T.EXE", File.ReadAllLines("T.EXE").Take(10))
    End Sub

    <Test, Timeout(60000)>
    Public Sub AShortTableEndsTheIntervalsWithAMessage()
        Saved()
        ShortTable()
        errors = 0
        Assert.That(Intervals(), Has.Some.Contains("An unknown error has occurred"))
        Assert.That(errors, [Is].EqualTo(1))
        Assert.That(File.Exists("ANALYSIS"), [Is].False)
    End Sub

    <Test>
    Public Sub AShortForecastFileSetsErrors()
        Saved()
        File.WriteAllLines("WORK1", File.ReadAllLines("WORK1").Take(10))
        errors = 0
        Assert.That(Intervals(), [Is].Empty)
        Assert.That(errors, [Is].EqualTo(1))
    End Sub

    ' While the monitor runs, an error ends the intervals without a message; the next run works.
    <Test>
    Public Sub AnErrorWhileMonitoringLeavesNoFileOpen()
        Saved()
        File.Copy("T.EXE", "T.KEEP")
        ShortTable()
        errors = 0
        monitor = 1
        Try
            Assert.That(Intervals(), [Is].Empty)
            Assert.That(errors, [Is].EqualTo(1))
            File.Copy("T.KEEP", "T.EXE", True)
            Assert.That(Intervals(), [Is].Empty)
        Finally
            monitor = 0
        End Try
        Assert.That(errors, [Is].EqualTo(0))
        Assert.That(File.ReadAllLines("ANALYSIS").Length, [Is].EqualTo(19))
    End Sub

    ' A forecast in the millions, its intervals alike.
    <Test>
    Public Sub TabulateAndEvaluateShowMillions()
        Dim main As ZENSATIX.Form1 = Saved(1200000)
        Assert.That(Intervals(), [Is].Empty)
        Assert.That(Answering(Sub() main.mnuReportTabulate.PerformClick()), [Is].Empty)
        Assert.That(form30.TextBox3.Text, Does.Contain("   SALES        1206124.000 1210517.000"))
        Assert.That(Answering(Sub() main.mnuReportEvaluate.PerformClick()), [Is].Empty)
        Assert.That(form29.TextBox3.Text, Does.Contain("  1    1/15/2019   1206109.000   1206112.000"))
    End Sub

    <Test>
    Public Sub EvaluateKeepsLink()
        Dim main As ZENSATIX.Form1 = Saved(lag:=2)
        Assert.That(Answering(Sub() main.mnuReportEvaluate.PerformClick()), [Is].Empty)
        Assert.That(form29.TextBox3.Text, Does.Contain("Trial forecast error statistics: SALES"))
        Assert.That(File.ReadAllText("LINK").Split(","c)(3), [Is].EqualTo("2"))
    End Sub

    <Test, Timeout(60000)>
    Public Sub EvaluateWithAnEmptyDummyEndsWithAMessage()
        Dim main As ZENSATIX.Form1 = Saved()
        File.WriteAllText("DUMMY", "")
        Assert.That(Answering(Sub() main.mnuReportEvaluate.PerformClick()), Has.Some.Contains("line  120"))
        File.WriteAllText("DUMMY", " 0" & vbLf)
        Assert.That(Answering(Sub() main.mnuReportEvaluate.PerformClick()), [Is].Empty)
        Assert.That(form29.TextBox3.Text, Does.Contain("Trial forecast error statistics: SALES"))
    End Sub
End Class
