Imports System.Reflection

' The data conversion screen form4, opened from the main menu File/Data Conversion.
<TestFixture>
Public Class ConversionTests

    ' The screen opens where monitortype is 0; the shipped SPCALARM makes it 1.
    Private Function Conversion() As ZENSATIX.Form4
        ' The screen only opens while monitortype is "0", so the value is swapped in around the
        ' menu click alone and put back straight after, leaving the module state as the next test
        ' expects it.
        Dim main As ZENSATIX.Form1 = StartMain()
        Dim kept As String = ZENSATIX.Module1.monitortype
        ZENSATIX.Module1.monitortype = "0"
        main.mnuFileConvert.PerformClick()
        ZENSATIX.Module1.monitortype = kept
        ' The menu click creates the screen itself, so it is found through Application.OpenForms;
        ' Last takes the newest Form4 where more than one is open.
        Return Application.OpenForms.OfType(Of ZENSATIX.Form4)().Last()
    End Function

    ' Clicks Start, picks source in the file dialog and answers each question with answer.
    Private Function Convert(ByVal screen As ZENSATIX.Form4, ByVal source As String, Optional ByVal answer As Func(Of String, DialogResult) = Nothing) As List(Of String)
        ' Without an answer function every question gets Yes; the list returned holds the texts of
        ' the dialogs that were raised, which the tests search for expected questions and
        ' messages.
        Return Answering(Sub() screen.Button1.PerformClick(),
                         Choosing(source, Function(dialog As Form, text As String) If(answer Is Nothing, DialogResult.Yes, answer(text))))
    End Function

    Private Function Rows(ByVal file As String) As String()
        ' Converted files are read from the current directory, where the screen writes them.
        Return IO.File.ReadAllLines(Path.Combine(CurDir(), file))
    End Function

    Private Function Value(ByVal row As String) As Double
        ' Field 3 of a data row is the value: "10,15,2000, 150" splits into month, day, year and "
        ' 150", and Val skips the leading space to give 150.
        Return Val(row.Split(","c)(3))
    End Function

    <Test>
    Public Sub MasterAscBecomesDailyWeeklyAndMonthlySeries()
        Dim folder As String = WorkFolder()
        Dim source As String = Path.Combine(folder, "DTU")
        Directory.CreateDirectory(source)
        ' MASTER.ASC names IBM first and DJIA second; the rows of A1.DAT come out as IBM's series
        ' and those of A2.DAT as DJIA's.
        IO.File.WriteAllText(Path.Combine(source, "MASTER.ASC"), "D  IBM     SD  DJIA    O" & vbCrLf)
        ' IBM: 20 days of December 1999, then 15 of September and 15 of October 2000.
        Dim ibm As New List(Of String)
        For i As Integer = 1 To 50
            ' Dates are YYMMDD numbers: i=1 gives 991201, i=21 gives 921 (September 1, 2000), i=36
            ' gives 1001 (October 1); the format pads 921 to 000921.
            Dim day As Integer = If(i <= 20, 991200 + i, If(i <= 35, 900 + i - 20, 1000 + i - 35))
            ' Open, high, low and close all equal 100+i and the volume is 1000*i, so the close on
            ' any day is easy to predict.
            ibm.Add(String.Format("{0:000000},{1},{1},{1},{1},{2},500", day, 100 + i, 1000 * i))
        Next
        IO.File.WriteAllLines(Path.Combine(source, "A1.DAT"), ibm)
        ' DJIA rows carry a volume of 0, which is why no DJIAV.DAT is expected below.
        IO.File.WriteAllLines(Path.Combine(source, "A2.DAT"), Enumerable.Range(1, 25).Select(Function(i) (991200 + i) & ",9,9,9,9,0,0"))

        Dim screen As ZENSATIX.Form4 = Conversion()
        Convert(screen, Path.Combine(source, "MASTER.ASC"))

        Dim daily As String() = Rows("IBM.DAT")
        Assert.That(daily.Take(3), [Is].EqualTo({"IBM- DAILY CLOSING price", "50,50,40,11, 20", "12,01,1999, 101"}))
        ' Row 22 is the 21st data row after the title and count rows: i=21, the first September
        ' day, with close 121.
        Assert.That(daily(22), [Is].EqualTo("09,01,2000, 121"))
        Assert.That(daily.Last(), [Is].EqualTo("10,15,2000, 150"))
        ' 52 rows are the title, the count row and one row for each of the 50 days.
        Assert.That(daily.Length, [Is].EqualTo(52))
        Dim weekly As String() = Rows("IBMW.DAT")
        Assert.That(weekly(1), [Is].EqualTo("10,10,52, 11, 20"))
        Assert.That(weekly.Last(), [Is].EqualTo("10,15,2000, 148"))
        Assert.That(Rows("IBMM.DAT").Skip(1), [Is].EqualTo({"2,2,12, 1a, 20", "09,08,2000, 117.5", "10,15,2000, 139.5"}))
        Assert.That(Rows("IBMV.DAT")(2), [Is].EqualTo("12,01,1999,1"))
        For Each name As String In {"IBMU.DAT", "IBMWV.DAT", "IBMWU.DAT", "IBMMV.DAT", "IBMMU.DAT", "DJIA.DAT", "DJIAW.DAT", "DJIAM.DAT"}
            Assert.That(IO.File.Exists(Path.Combine(folder, name)), name)
        Next
        ' A volume file is written only for a series whose rows carry a volume.
        Assert.That(IO.File.Exists(Path.Combine(folder, "DJIAV.DAT")), [Is].False, "volume file of a series without volume")
        Assert.That(screen.TextBox4.Text, Does.Contain("End of file conversion."))
        ' Button2 closes the screen, as CloseEndsTheScreen checks.
        screen.Button2.PerformClick()
    End Sub

    <Test>
    Public Sub MasterAscSeriesFrom2003KeepTheirCentury()
        Dim folder As String = WorkFolder()
        IO.File.WriteAllText(Path.Combine(folder, "MASTER.ASC"), "D  IBM     S")
        ' The five-digit date 30301 must be read as 2003, not as a year of the 1900s.
        IO.File.WriteAllLines(Path.Combine(folder, "A1.DAT"), {"30301,1,1,1,1,0,0", "30302,2,2,2,2,0,0"})
        Dim screen As ZENSATIX.Form4 = Conversion()
        Convert(screen, Path.Combine(folder, "MASTER.ASC"))
        Assert.That(Rows("IBM.DAT").Skip(2), [Is].EqualTo({"03,01,2003, 1", "03,02,2003, 2"}))
        screen.Button2.PerformClick()
    End Sub

    ' A fixed-column record: ??? symbol, a flag, YYMMDD, then the price columns, then %%%.
    Private Function Record(ByVal symbol As String, ByVal yymmdd As String, ByVal columns As String) As String
        ' The symbol is padded to 9 characters so that the date and the price columns start at
        ' fixed positions.
        Return "???" & symbol.PadRight(9) & "0" & yymmdd & columns & "%%%"
    End Function

    <Test>
    Public Sub DownloadFileOfStocksInThe52ColumnLayoutGivesAllItsSeries()
        Dim folder As String = WorkFolder()
        ' An empty CONVFACT.EXE lists no factors, so the record is read as a stock priced in
        ' 32nds.
        IO.File.WriteAllText(Path.Combine(folder, "CONVFACT.EXE"), "")
        ' Stocks are priced in 32nds: 12316 is 123 16/32. Volume 2,12345 is 12345 x 10^2 / 10000.
        Dim days As String() = {"991229", "991230", "991231", "000103", "000104"}
        ' With the comment's rule, open 12316 is 123 + 16/32 = 123.5 and close 12308 is 123 + 8/32
        ' = 123.25; the first line, PRICES, comes before the records.
        IO.File.WriteAllLines(Path.Combine(folder, "DOWNLOAD"), {"PRICES"}.Concat(days.Select(Function(d) Record("DIBM", d, "12316124001230012308212345100500"))))

        Dim screen As ZENSATIX.Form4 = Conversion()
        Dim asked As List(Of String) = Convert(screen, Path.Combine(folder, "DOWNLOAD"))

        ' The question about the uptic volume series is asked during the conversion.
        Assert.That(asked.Any(Function(t) t.Contains("UPTIC VOLUME")))
        ' The symbol DIBM gives the files IBMDO, IBMDH, IBMDL, IBMDC, IBMDV and IBMDU, each in
        ' lower-case .dat.
        Assert.That(Rows("IBMDO.dat").Take(3), [Is].EqualTo({"IBMDO- OPENING price", "5,5,4,11,20", "12,29,1999, 123.5"}))
        ' The last date, 000104, is written with month and day unpadded and the year 2000.
        Assert.That(Rows("IBMDO.dat").Last(), Does.StartWith("1,4,2000,"))
        Assert.That(Value(Rows("IBMDH.dat").Last()), [Is].EqualTo(124))
        Assert.That(Value(Rows("IBMDL.dat").Last()), [Is].EqualTo(123))
        Assert.That(Value(Rows("IBMDC.dat").Last()), [Is].EqualTo(123.25))
        Assert.That(Value(Rows("IBMDV.dat").Last()), [Is].EqualTo(123.45).Within(0.001))
        Assert.That(Value(Rows("IBMDU.dat").Last()), [Is].EqualTo(0.5).Within(0.001))
        Assert.That(screen.TextBox4.Text, Does.Contain("End of file conversion."))
        screen.Button2.PerformClick()
    End Sub

    <Test>
    Public Sub DownloadFileOfACommodityInThe56ColumnLayoutGivesTheChosenSeries()
        Dim folder As String = WorkFolder()
        ' Each line of CONVFACT.EXE pairs a symbol with its factor; CL's factor is 2.
        IO.File.WriteAllText(Path.Combine(folder, "CONVFACT.EXE"), "GC,1" & vbCrLf & "CL,2" & vbCrLf)
        ' CL's factor 2 gives 2 decimals: 012345 is 123.45.
        Dim days As String() = {"050103", "050104", "050105"}
        IO.File.WriteAllLines(Path.Combine(folder, "download.txt"), days.Select(Function(d) Record("DCL1600", d, "012500013000012000012345300012200500")))

        Dim screen As ZENSATIX.Form4 = Conversion()
        ' No to the questions that mention OPENING or HIGH means those two series are not written;
        ' every other question gets Yes.
        Convert(screen, Path.Combine(folder, "download.txt"),
                Function(text) If(text.Contains("OPENING") OrElse text.Contains("HIGH"), DialogResult.No, DialogResult.Yes))

        Assert.That(IO.File.Exists(Path.Combine(folder, "CLDO.dat")) OrElse IO.File.Exists(Path.Combine(folder, "CLDH.dat")), [Is].False)
        ' Close 012345 with two decimals is 123.45, the same on each of the three days.
        Assert.That(Rows("CLDC.dat"), [Is].EqualTo({"CLDC- CLOSING price", "3,3,4,11,20", "1,3,2005, 123.45", "1,4,2005, 123.45", "1,5,2005, 123.45"}))
        ' The low column 012000 gives 120 with CL's two decimals.
        Assert.That(Value(Rows("CLDL.dat").Last()), [Is].EqualTo(120))
        Assert.That(Value(Rows("CLDV.dat").Last()), [Is].EqualTo(1.2).Within(0.001))
        Assert.That(Value(Rows("CLDI.dat").Last()), [Is].EqualTo(5).Within(0.001))
        screen.Button2.PerformClick()
    End Sub

    <Test>
    Public Sub OtherFilesEndAndMissingDataIsReported()
        Dim folder As String = WorkFolder()
        IO.File.WriteAllText(Path.Combine(folder, "notes.txt"), "no prices here")
        Dim screen As ZENSATIX.Form4 = Conversion()
        ' A file that holds no prices still ends with the closing message rather than an error.
        Convert(screen, Path.Combine(folder, "notes.txt"))
        Assert.That(screen.TextBox4.Text, Does.Contain("End of file conversion."))
        IO.File.WriteAllText(Path.Combine(folder, "BASENAME"), "")
        screen.TextBox4.Text = ""
        ' One text besides the file dialog is counted, so BASENAME raises exactly one message of
        ' its own.
        Assert.That(Convert(screen, Path.Combine(folder, "BASENAME")).Count, [Is].EqualTo(1), "a message besides the file dialog")
        Assert.That(screen.TextBox4.Text, Does.Contain("End of file conversion."))

        IO.File.WriteAllText(Path.Combine(folder, "MASTER.ASC"), "D  IBM     S")
        ' A row of zeros after a real one is taken as missing data, and the message names the file
        ' it came from.
        IO.File.WriteAllLines(Path.Combine(folder, "A1.DAT"), {"991201,1,1,1,1,1,1", "0,0,0,0,0,0,0"})
        Dim said As List(Of String) = Convert(screen, Path.Combine(folder, "MASTER.ASC"))
        ' The joined texts are printed when the assertion fails, to show what was said instead.
        Assert.That(said.Any(Function(t) t.Contains("A1.DAT contains missing data")), String.Join(" | ", said))
        screen.Button2.PerformClick()
    End Sub

    <Test>
    Public Sub CustomizeMenuSavesAndRestoresEachArea()
        WorkFolder()
        Dim screen As ZENSATIX.Form4 = Conversion()
        Assert.That(screen.Menu, [Is].SameAs(screen.MainMenu1))
        Dim clickOn As MethodInfo = GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' OnClick is protected, so it is reached by reflection; the click makes TextBox2 the area
        ' that mnuFormatF and mnuFormatB change, as its restored font and colours show.
        clickOn.Invoke(screen.TextBox2, {EventArgs.Empty})
        ' The dialog's font and colour are set before the menu opens it, so confirming the dialog
        ' applies them.
        screen.FontDialog1.Font = New Font("DejaVu Serif", 10, FontStyle.Bold)
        screen.FontDialog1.Color = Color.Blue
        Answering(Sub() screen.mnuFormatF.PerformClick())
        clickOn.Invoke(screen.TextBox2, {EventArgs.Empty})
        screen.ColorDialog1.Color = Color.FromArgb(200, 220, 240)
        Answering(Sub() screen.mnuFormatB.PerformClick())
        ' mnuS saves the settings; prop4.exe then holds five rows.
        screen.mnuS.PerformClick()
        Dim firstBox As String = screen.TextBox1.Font.Name
        screen.Button2.PerformClick()
        Assert.That(Rows("prop4.exe").Length, [Is].EqualTo(5))

        Dim restored As ZENSATIX.Form4 = Conversion()
        ' mnuFormatA on a new screen restores what mnuS saved.
        restored.mnuFormatA.PerformClick()
        Assert.That(restored.TextBox2.Font.Name, [Is].EqualTo("DejaVu Serif"))
        Assert.That(restored.TextBox2.Font.Bold, [Is].True)
        Assert.That(restored.TextBox2.ForeColor.ToArgb(), [Is].EqualTo(Color.Blue.ToArgb()))
        Assert.That(restored.TextBox2.BackColor.ToArgb(), [Is].EqualTo(Color.FromArgb(200, 220, 240).ToArgb()))
        ' TextBox1 and the form were not changed, so they return with the values they had when
        ' saved.
        Assert.That(restored.TextBox1.BackColor.ToArgb(), [Is].EqualTo(Color.Black.ToArgb()))
        Assert.That(restored.TextBox1.Font.Name, [Is].EqualTo(firstBox))
        Assert.That(restored.BackColor.ToArgb(), [Is].EqualTo(Color.Red.ToArgb()))
        restored.Button2.PerformClick()
    End Sub

    <Test>
    Public Sub CustomizeRestoresTheSizesWhereTheDecimalSeparatorIsAComma()
        WorkFolder()
        Dim screen As ZENSATIX.Form4 = Conversion()
        ' The form's 8.25 and TextBox1's 13.5 points, unscaled, are saved with a period.
        screen.mnuS.PerformClick()
        ' The sizes are taken before closing so the restored screen can be compared with them.
        Dim sizes As Single() = {screen.Font.Size, screen.TextBox1.Font.Size}
        screen.Button2.PerformClick()
        Dim restored As ZENSATIX.Form4 = Conversion()
        ' Restoring runs with a comma as the decimal separator, yet must read the sizes written
        ' with a period; Within(0.1) allows for rounding.
        WithCommaDecimals(Sub() restored.mnuFormatA.PerformClick())
        Assert.That({restored.Font.Size, restored.TextBox1.Font.Size}, [Is].EqualTo(sizes).Within(0.1))
        restored.Button2.PerformClick()
    End Sub

    <Test>
    Public Sub CloseEndsTheScreen()
        Dim screen As ZENSATIX.Form4 = Conversion()
        screen.Button2.PerformClick()
        ' Close disposes the form, and it leaves Application.OpenForms.
        Assert.That(screen.IsDisposed, [Is].True)
        Assert.That(Application.OpenForms.OfType(Of ZENSATIX.Form4)().Contains(screen), [Is].False)
    End Sub
End Class
