Imports ZENSATIX.Module1

' The forecasting chain: File/Specify Variables, Calculate/Model Parameters and Forecast, and the
' reports on a saved forecast (Tabulate, Evaluate, Plot Parameters).
<TestFixture>
Public Class ForecastTests

    ' Two monthly series of 120 points from January 2010: SALES with trend and season, and PRICE.
    ' 108 points are history, the window is 12 and 18 periods are forecast.
    Private Shared Function Folder(Optional ByVal window As Integer = 12) As ZENSATIX.Form1
        Dim main As ZENSATIX.Form1 = StartMain()
        Dim dir As String = WorkFolder()
        WinDir = dir & "/"
        File.WriteAllText("FILES", "2" & vbLf & "SALES.DAT" & vbLf & "PRICE.DAT" & vbLf)
        File.WriteAllText("LINK", ",0,0,0,0,0,0,0,0,0,0" & vbLf)
        File.WriteAllText("RUNDES", "Test run" & vbLf)
        Series("SALES.DAT", "120,108," & window & ",01,18", Function(i) 200 + 0.5 * i + 20 * Math.Sin(i * Math.PI / 6) + 3 * Math.Sin(i * 1.7))
        Series("PRICE.DAT", "120,108," & window & ",01,18", Function(i) 80 + 0.2 * i + 10 * Math.Cos(i * Math.PI / 6) + 2 * Math.Cos(i * 2.3))
        Return main
    End Function

    Private Shared Sub Series(ByVal name As String, ByVal control As String, ByVal value As Func(Of Integer, Double))
        Dim text As New System.Text.StringBuilder(name & " monthly" & vbLf & control & vbLf)
        For i As Integer = 1 To 120
            text.Append(((i - 1) Mod 12 + 1).ToString("00") & ",15," & (2010 + (i - 1) \ 12) & "," & value(i).ToString("0.000", Globalization.CultureInfo.InvariantCulture) & vbLf)
        Next
        File.WriteAllText(name, text.ToString())
    End Sub

    <Test>
    Public Sub ModelParametersShowTheDataWriteTheParametersAndFitTheModel()
        Dim main As ZENSATIX.Form1 = Folder()
        Dim said As List(Of String) = Answering(Sub() main.mnuCalculateModel.PerformClick())
        Assert.That(said, [Is].Empty)
        Assert.That(errors, [Is].EqualTo(0))
        Assert.That(form02.TextBox3.Text, Does.Contain("I N P U T     D A T A").And.Contain("Standard dev."))
        Dim pw As String() = File.ReadAllLines("SP.PW")
        Assert.That(pw(0), [Is].EqualTo("12,01+01+,SALES.DAT*PRICE.DAT*"))
        Assert.That(pw.Length, [Is].EqualTo(1 + 2 * 2 * 7 + 4 + 2 + 2))
        Assert.That(form28.TextBox3.Text, Does.Contain("ANALYSIS OF VARIANCE"))
        Console.WriteLine(form28.TextBox3.Text)
        Console.WriteLine(File.ReadAllText("output"))
    End Sub
End Class
