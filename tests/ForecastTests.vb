Imports ZENSATIX.Module1

' The forecasting chain from the main menu: File/Specify Variables, Calculate/Model Parameters
' and Forecast, and the reports on a saved forecast (intervals, Tabulate, Evaluate, Plot Parameters).
<TestFixture>
Public Class ForecastTests

    Private Shared fittedFolder As String

    ' Two monthly series of 120 points from January 2010, SALES and PRICE, with the program's
    ' shipped LINK, RUNDES and T.EXE: 108 points are history and 18 periods are forecast.
    Private Shared Function Folder(ByVal window As Integer, Optional ByVal priceHistory As Integer = 108) As ZENSATIX.Form1
        Dim main As ZENSATIX.Form1 = StartMain()
        Dim dir As String = WorkFolder()
        launchdir = dir & "/"
        WinDir = dir & "/"
        For Each name As String In {"LINK", "RUNDES", "T.EXE"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), name)
        Next
        File.WriteAllText("FILES", "2" & vbLf & "SALES.DAT" & vbLf & "PRICE.DAT" & vbLf)
        Series("SALES.DAT", "120,108," & window & ",01,18", Function(i) 200 + 0.5 * i + 20 * Math.Sin(i * Math.PI / 6) + 3 * Math.Sin(i * 1.7))
        Series("PRICE.DAT", "120," & priceHistory & "," & window & ",01,18", Function(i) 80 + 0.2 * i + 10 * Math.Cos(i * Math.PI / 6) + 2 * Math.Cos(i * 2.3))
        Return main
    End Function

    Friend Shared Sub Series(ByVal name As String, ByVal control As String, ByVal value As Func(Of Integer, Double))
        Dim text As New System.Text.StringBuilder(name & " monthly" & vbLf & control & vbLf)
        For i As Integer = 1 To 120
            text.Append(((i - 1) Mod 12 + 1).ToString("00") & ",15," & (2010 + (i - 1) \ 12) & "," & Number(value(i)) & vbLf)
        Next
        File.WriteAllText(name, text.ToString())
    End Sub

    Friend Shared Function Number(ByVal value As Double) As String
        Return value.ToString("0.00000", Globalization.CultureInfo.InvariantCulture)
    End Function

    ' A fresh folder holding what Model Parameters leaves for window 15 (factors 3 and 5); the
    ' model is calculated once and copied for each test.
    Private Shared Function Fitted() As ZENSATIX.Form1
        If fittedFolder Is Nothing Then
            Dim first As ZENSATIX.Form1 = Folder(15)
            Answering(Sub() first.mnuCalculateModel.PerformClick())
            fittedFolder = CurDir()
        End If
        Dim main As ZENSATIX.Form1 = StartMain()
        Dim dir As String = WorkFolder()
        launchdir = dir & "/"
        WinDir = dir & "/"
        For Each name As String In Directory.GetFiles(fittedFolder)
            File.Copy(name, Path.GetFileName(name))
        Next
        Return main
    End Function

    ' The forecast of each series as Form9 saves it: nr values in WORKn, override flags in WRKn,
    ' and LINK with the forecast mode.
    Private Shared Sub SavedForecast(ByVal window As Integer)
        For s As Integer = 1 To 2
            Dim rows As String() = File.ReadAllLines(If(s = 1, "SALES.DAT", "PRICE.DAT"))
            Dim work As New System.Text.StringBuilder, flags As New System.Text.StringBuilder
            For k As Integer = 1 To 18
                work.Append(Number(Val(rows(1 + 108 + Math.Min(k, 12)).Split(","c)(3)) + k * 0.5).PadLeft(11) & vbLf)
                flags.Append("0" & vbLf)
            Next
            File.WriteAllText("WORK" & s, work.ToString())
            File.WriteAllText("WRK" & s, flags.ToString())
        Next
        File.WriteAllText("LINK", ",3,0,0,120,108," & window & ",01,18,0,0" & vbLf)
    End Sub

    ' Clicks Open on a file dialog as it opens, taking the file it offers; any other dialog gets OK.
    Private Shared Function TakingTheOffer(ByVal dialog As Form, ByVal text As String) As DialogResult
        Dim open As Button = dialog.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "Open")
        If open Is Nothing Then Return DialogResult.OK
        open.PerformClick()
        Return DialogResult.None
    End Function

    <Test>
    Public Sub ModelParametersShowTheDataWriteTheParametersAndTheAnova()
        Dim main As ZENSATIX.Form1 = Folder(12)
        Assert.That(Answering(Sub() main.mnuCalculateModel.PerformClick()), [Is].Empty)
        Assert.That(errors, [Is].EqualTo(0))
        Assert.That(form02.TextBox3.Text, Does.Contain("I N P U T     D A T A").And.Contain("Standard dev."))
        Dim pw As String() = File.ReadAllLines("SP.PW")
        Assert.That(pw(0), [Is].EqualTo("12,01+01+,SALES.DAT*PRICE.DAT*"))
        ' weights, the matrix W, then what fitting appends: MSE and the antithetic constants
        Assert.That(pw.Length, [Is].EqualTo(1 + 2 * 2 * 7 + 4 + 2 + 2))
        Assert.That(form28.TextBox3.Text, Does.Contain("ANALYSIS OF VARIANCE").And.Contain("SUMMARY OF ACTUAL AND FITTED VALUES"))
        ' output keeps Form6's header, then Form9 appends the fit of each series: window, R squared, F
        Dim output As String() = File.ReadAllLines("output")
        Assert.That(output(0), Does.StartWith("THE RESULTS CONTAINED"))
        Dim fits As String() = output.Where(Function(l) l.StartsWith("012,")).ToArray()
        Assert.That(fits.Length, [Is].EqualTo(2))
        For Each fit As String In fits
            Assert.That(Val(fit.Split(","c)(1)), [Is].GreaterThan(0.9))
        Next
        Assert.That(File.Exists("RESID2") And File.Exists("FITTED2"))
    End Sub

    ' Window 1 of SALES (points 45 to 108) as Form7 leaves it in WORK1: its discrete Fourier
    ' transform, Int(64/2)+1 lines "re,im".
    <Test>
    Public Sub AWindowOf64PointsIsTransformedWhole()
        Dim main As ZENSATIX.Form1 = Folder(64)
        Assert.That(Answering(Sub() main.mnuCalculateModel.PerformClick()), [Is].Empty)
        Dim rows As String() = File.ReadAllLines("SALES.DAT")
        Dim work As String() = File.ReadAllLines("WORK1")
        For k As Integer = 0 To 32
            Dim re As Double = 0, im As Double = 0
            For j As Integer = 0 To 63
                Dim x As Double = Val(rows(2 + 44 + j).Split(","c)(3))
                re += x * Math.Cos(2 * Math.PI * j * k / 64)
                im -= x * Math.Sin(2 * Math.PI * j * k / 64)
            Next
            Dim line As String() = work(k).Split(","c)
            Assert.That(Val(line(0)), [Is].EqualTo(re).Within(1.0), "re " & k)
            Assert.That(Val(line(1)), [Is].EqualTo(im).Within(1.0), "im " & k)
        Next
    End Sub

    ' SALES grows from 201 to 320 with a spread of ten times the fourth root of its level; the code
    ' "0*" asks Model Parameters for the power exponent that steadies the spread, near 1 - 1/4
    ' (0.64 for these 120 points).
    <Test>
    Public Sub AnEstimatedPowerExponentSteadiesTheSpread()
        Dim main As ZENSATIX.Form1 = Folder(12)
        Series("SALES.DAT", "120,108,12,0*,18", Function(i) 200 + i + 10 * (200 + i) ^ 0.25 * Math.Sin(i * 1.7))
        Answering(Sub() main.mnuCalculateModel.PerformClick())
        ' The parameter file's header keeps the code that the model was calculated with.
        Dim code As String = File.ReadAllLines("SP.PW")(0).Split(","c)(1).Split("+"c)(0)
        Assert.That(Val(Mid(code, 2)), [Is].InRange(0.55, 0.8))
    End Sub

    ' PRICE runs from -92 to -44; its code "0t" divides each value, shifted by the offset that
    ' makes it positive, by the square root of its position. The fitted values come back on the
    ' scale of the data (not hundreds below it).
    <Test>
    Public Sub FittedValuesOfANegativeSeriesDividedByPositionAreOnItsScale()
        Dim main As ZENSATIX.Form1 = Folder(12)
        Series("PRICE.DAT", "120,108,12,0t,18", Function(i) -80 + 0.2 * i + 10 * Math.Cos(i * Math.PI / 6) + 2 * Math.Cos(i * 2.3))
        Assert.That(Answering(Sub() main.mnuCalculateModel.PerformClick()), [Is].Empty)
        Dim rows As String() = File.ReadAllLines("PRICE.DAT")
        Dim fitted As String() = File.ReadAllLines("FITTED2")
        ' Fitted value I (after FITTED2's name line) stands at position 12 + 1 + I.
        For I As Integer = 1 To 108 - 12 - 1
            Assert.That(Val(fitted(I)), [Is].EqualTo(Val(rows(1 + 13 + I).Split(","c)(3))).Within(20.0), "position " & (13 + I))
        Next
    End Sub

    ' PRICE crosses zero, so some of its percentage errors run to thousands.
    <Test>
    Public Sub ASeriesCrossingZeroIsFitted()
        Dim main As ZENSATIX.Form1 = Folder(12)
        Series("PRICE.DAT", "120,108,12,01,18", Function(i) -20 + 0.2 * i + 10 * Math.Cos(i * Math.PI / 6) + 2 * Math.Cos(i * 2.3))
        Assert.That(Answering(Sub() main.mnuCalculateModel.PerformClick()), [Is].Empty)
        Assert.That(errors, [Is].EqualTo(0))
        Assert.That(form28.TextBox3.Text, Does.Contain("ANALYSIS OF VARIANCE").And.Contain(" 9999.999"))
    End Sub

    ' A folder named WORK1 stands where the transformed series is written.
    <Test>
    Public Sub AWorkFileThatCannotBeWrittenIsReported()
        Dim main As ZENSATIX.Form1 = Folder(12)
        Directory.CreateDirectory("WORK1")
        Assert.That(Answering(Sub() main.mnuCalculateModel.PerformClick()), Has.Some.Contains("disk drive may be full"))
        Assert.That(errors, [Is].EqualTo(1))
        Assert.That(Directory.GetFiles(".", "*.PW"), [Is].Empty)
    End Sub

    ' A folder named RESID2 stands where the fit writes the residuals of PRICE.
    <Test>
    Public Sub AResidualFileThatCannotBeWrittenIsReported()
        Dim main As ZENSATIX.Form1 = Folder(12)
        Directory.CreateDirectory("RESID2")
        Assert.That(Answering(Sub() main.mnuCalculateModel.PerformClick()), Has.Some.Contains("disk drive may be full"))
        Assert.That(errors, [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub AFileInErrorOpensInFileOperationsWhereItIsCorrectedAndSaved()
        Dim main As ZENSATIX.Form1 = Folder(12)
        ' PRICE.DAT's control line claims 130 points where the file holds 120.
        File.WriteAllText("PRICE.DAT", File.ReadAllText("PRICE.DAT").Replace("120,108,12", "130,108,12"))
        ' The file dialog offers PRICE.DAT: Open takes it.
        Assert.That(Answering(Sub() main.mnuCalculateModel.PerformClick(), AddressOf TakingTheOffer), Has.Some.Contain("Open/Import"))
        Dim update As ZENSATIX.Form3 = Application.OpenForms.OfType(Of ZENSATIX.Form3)().Last()
        update.TextBox1.Text = update.TextBox1.Text.Replace("130,108,12", "120,108,12")
        update.Button1.PerformClick()
        update.Close()
        Assert.That(Answering(Sub() main.mnuCalculateModel.PerformClick()), [Is].Empty)
        Assert.That(errors, [Is].EqualTo(0))
        ' With no file in error, File/Open/Import asks for the file.
        Answering(Sub() main.mnuFileOpen.PerformClick(), Choosing(Path.Combine(CurDir(), "SALES.DAT")))
        update = Application.OpenForms.OfType(Of ZENSATIX.Form3)().Last()
        Assert.That(update.TextBox1.Text, Does.StartWith("SALES.DAT monthly"))
        update.TextBox1.Text = "SALES.DAT changed"
        update.Button1.PerformClick()
        update.Close()
        Assert.That(File.ReadAllText("SALES.DAT"), [Is].EqualTo("SALES.DAT changed"))
    End Sub

    <Test>
    Public Sub FileOpenAfterAFileInErrorLetsAnotherFileBePicked()
        Dim main As ZENSATIX.Form1 = Folder(12, 100)
        Answering(Sub() main.mnuCalculateModel.PerformClick())
        Assert.That(badfile, [Is].EqualTo("PRICE.DAT"))
        Answering(Sub() main.mnuFileOpen.PerformClick(), Choosing(Path.Combine(CurDir(), "SALES.DAT")))
        Assert.That(Application.OpenForms.OfType(Of ZENSATIX.Form3)().Last().TextBox1.Text, Does.StartWith("SALES.DAT monthly"))
    End Sub

    <Test>
    Public Sub FileOperationsOpensWithNothingSelected()
        Dim main As ZENSATIX.Form1 = Folder(12)
        Answering(Sub() main.mnuFileOpen.PerformClick(), Choosing(Path.Combine(CurDir(), "SALES.DAT")))
        Dim update As ZENSATIX.Form3 = Application.OpenForms.OfType(Of ZENSATIX.Form3)().Last()
        Application.DoEvents()
        Assert.That(update.TextBox1.SelectionStart + update.TextBox1.SelectionLength, [Is].EqualTo(0))
        update.Close()
    End Sub

    ' A series file as long as Model Parameters pads it (1442 lines, about 25 kB).
    <Test>
    Public Sub TypingInALongSeriesFileIsSaved()
        Dim main As ZENSATIX.Form1 = Folder(12)
        File.AppendAllText("SALES.DAT", String.Concat(Enumerable.Repeat("01,15,2020,0.00000" & vbLf, 1320)))
        Answering(Sub() main.mnuFileOpen.PerformClick(), Choosing(Path.Combine(CurDir(), "SALES.DAT")))
        Dim update As ZENSATIX.Form3 = Application.OpenForms.OfType(Of ZENSATIX.Form3)().Last()
        ' The key as the window gets it: WM_CHAR.
        GetType(TextBox).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(update.TextBox1, {Message.Create(update.TextBox1.Handle, &H102, New IntPtr(AscW("Z"c)), IntPtr.Zero)})
        update.Button1.PerformClick()
        update.Close()
        Assert.That(File.ReadAllText("SALES.DAT"), Does.StartWith("ZSALES.DAT monthly"))
    End Sub

    <Test>
    Public Sub PlotParametersShowTheFrequencyAndImpulseResponses()
        Dim main As ZENSATIX.Form1 = Fitted()
        Assert.That(File.ReadAllLines("SP.PW")(0), Does.StartWith("15,"))
        Assert.That(Answering(Sub() main.mnuReportParameters.PerformClick()), [Is].Empty)
        Assert.That(form31.TextBox3.Text, Does.Contain("SALES    frequency response to    PRICE"))
        Assert.That(form32.TextBox3.Text, Does.Contain("PRICE    frequency response to    SALES"))
        Assert.That(form41.TextBox3.Text, Does.Contain("SALES    impulse response to    SALES").And.Contain("Lag  11"))
        Assert.That(form42.TextBox3.Text, Does.Contain("PRICE    impulse response to    PRICE"))
        ' PARAM holds T impulse values per pair: the inverse transform of the stored weights
        Assert.That(File.ReadAllLines("PARAM").Length, [Is].EqualTo(4 * 15))
    End Sub

    <Test>
    Public Sub ForecastWithoutActivationStopsAtTheActivationDialog()
        Dim main As ZENSATIX.Form1 = Fitted()
        Dim said As List(Of String) = Answering(Sub() main.mnuCalculateForecast.PerformClick(),
                                                Function(dialog, text) If(text.Contains("ACTIVATION"), DialogResult.Cancel, DialogResult.OK))
        Assert.That(said.Count, [Is].EqualTo(1))
        Assert.That(said(0), Does.Contain("FORECAST FUNCTION ACTIVATION"))
        Assert.That(Application.OpenForms.OfType(Of ZENSATIX.Form9)().Any(Function(f) f.Visible), [Is].False)
        Assert.That(File.Exists("WRK1") Or File.Exists("ANALYSIS"), [Is].False)
    End Sub

    <Test>
    Public Sub IntervalsTabulateAndEvaluateTheSavedForecast()
        Dim main As ZENSATIX.Form1 = Fitted()
        SavedForecast(15)
        File.WriteAllText("DATES", String.Join(vbLf, Enumerable.Range(1, 18).Select(Function(k) ((k - 1) Mod 12 + 1).ToString("00") & ",15," & (2020 + (k - 1) \ 12))) & vbLf)
        ' Saving a forecast runs Form10 for the prediction intervals.
        Dim intervals As New ZENSATIX.Form10
        Assert.That(Answering(Sub()
                                  intervals.Show()
                                  intervals.Close()
                              End Sub), [Is].Empty)
        Dim analysis As String() = File.ReadAllLines("ANALYSIS")
        Assert.That(analysis.Length, [Is].EqualTo(2 * 18 + 1))
        Assert.That(analysis(36), [Is].EqualTo("1"))
        Dim forecast As String() = File.ReadAllLines("WORK1")
        For k As Integer = 0 To 17
            Dim limits As String() = analysis(k).Split(","c)
            Assert.That(Val(limits(0)), [Is].GreaterThan(Val(forecast(k))))
            Assert.That(Val(limits(1)), [Is].LessThan(Val(forecast(k))))
        Next
        Assert.That(Answering(Sub() main.mnuReportTabulate.PerformClick()), [Is].Empty)
        Assert.That(form30.TextBox3.Text, Does.Contain("F O R E C A S T").And.Contain("upi - upper limit of 95% prediction interval"))
        Assert.That(form30.TextBox3.Text, Does.Contain("FORECAST DATE    1/15/2020").And.Contain("   SALES           "))
        Assert.That(Answering(Sub() main.mnuReportEvaluate.PerformClick()), [Is].Empty)
        Assert.That(form29.TextBox3.Text, Does.Contain("Trial forecast error statistics: SALES").And.Contain("Trial forecast error statistics: PRICE"))
        Assert.That(form29.TextBox3.Text, Does.Contain(" 12   12/15/2019"))
    End Sub

    <Test>
    Public Sub ASeriesThatDoesNotExistIsReported()
        Dim main As ZENSATIX.Form1 = Folder(12)
        Answering(Sub() main.mnuFileSpecify.PerformClick(), Typing("SALES.DAT, NOSUCH.DAT"))
        Assert.That(File.ReadAllLines("FILES"), [Is].EqualTo({"2", "SALES.DAT", "NOSUCH.DAT"}))
        Dim said As List(Of String) = Answering(Sub() main.mnuCalculateModel.PerformClick())
        Assert.That(said, Has.Some.Contains("File NOSUCH.DAT not found"))
        Assert.That(errors, [Is].EqualTo(1))
        Assert.That(Directory.GetFiles(".", "*.PW"), [Is].Empty)
    End Sub

    <Test>
    Public Sub MismatchedControlValuesAreReported()
        Dim main As ZENSATIX.Form1 = Folder(12, 100)
        Dim said As List(Of String) = Answering(Sub() main.mnuCalculateModel.PerformClick())
        Assert.That(said, Has.Some.Contains("the control variables are not consistent"))
        Assert.That(badfile, [Is].EqualTo("PRICE.DAT"))
        Assert.That(Directory.GetFiles(".", "*.PW"), [Is].Empty)
    End Sub

    <Test>
    Public Sub ForecastBeforeModelParametersAsksForThem()
        Dim main As ZENSATIX.Form1 = Folder(12)
        Dim said As List(Of String) = Answering(Sub() main.mnuCalculateForecast.PerformClick())
        Assert.That(said, Has.Some.Contains("Parameter file not found"))
        Assert.That(errors, [Is].EqualTo(1))
        ' The window is closed: its Automatic Forecast would pass the activation check.
        Assert.That(Application.OpenForms.OfType(Of ZENSATIX.Form9)().Any(Function(f) f.Visible), [Is].False)
    End Sub

    <Test>
    Public Sub EvaluateAfterAWrongActivationCodeFindsNoForecast()
        Dim main As ZENSATIX.Form1 = Fitted()
        Assert.That(Answering(Sub() main.mnuReportEvaluate.PerformClick()), Has.Some.Contains("Forecast not found"))
        Dim codes As Integer = 0
        Answering(Sub() main.mnuCalculateForecast.PerformClick(),
                  Function(dialog, text)
                      If Not text.Contains("ENTER ACTIVATION CODE") Then Return DialogResult.OK
                      codes += 1
                      Return If(codes = 1, Typing("111111111")(dialog, text), DialogResult.Cancel)
                  End Function)
        Assert.That(codes, [Is].EqualTo(2))
        Assert.That(Answering(Sub() main.mnuReportEvaluate.PerformClick()), Has.Some.Contains("Forecast not found"))
    End Sub

    ' With one series the unlicensed fit leaves no residual file to draw.
    <Test>
    Public Sub AResidualPlotWithNoFileNamesTheMissingFile()
        Dim main As ZENSATIX.Form1 = Folder(12)
        File.WriteAllText("FILES", "1" & vbLf & "SALES.DAT" & vbLf)
        Answering(Sub() main.mnuCalculateModel.PerformClick())
        Assert.That(Answering(Sub() main.mnuReportResiduals.PerformClick()), Has.Some.Contains("RESID1"))
    End Sub

    ' The unlicensed fit deletes RESID1 and FITTED1; the plots still draw series 2.
    <Test>
    Public Sub ResidualAndFittedPlotsLeaveOutAMissingSeries()
        Dim main As ZENSATIX.Form1 = Fitted()
        Assert.That(File.Exists("RESID1") Or File.Exists("FITTED1"), [Is].False)
        For Each plot As MenuItem In {main.mnuReportResiduals, main.mnuReportFitted}
            Assert.That(Answering(Sub() plot.PerformClick()), [Is].Empty)
            Assert.That(form122.Visible, [Is].True)
        Next
    End Sub
End Class
