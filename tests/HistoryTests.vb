Imports System.Reflection
Imports ZENSATIX

' Review data history (Form51), opened from main menu Report, and what the main window shows
' once it closes.
<TestFixture>
Public Class HistoryTests

    ' Customize keeps names of at least 8 characters; Form51 files a name under its first 8,
    ' reordered: "Pat Rowe" lives in the folder "PeawtoaR".
    Const Person As String = "Pat Rowe"
    Private L, F As String

    ' Writes lines with every character code raised by 7, as the program stores Client.his,
    ' client.exe and download.arc.
    Private Shared Sub WriteStored(ByVal file As String, ByVal ParamArray lines() As String)
        FileOpen(9, file, OpenMode.Output)
        For Each line As String In lines
            For i As Integer = 1 To Len(line)
                Mid(line, i, 1) = Chr(Asc(Mid(line, i, 1)) + 7)
            Next
            PrintLine(9, line)
        Next
        FileClose(9)
    End Sub

    ' The archive a recorded monitor session leaves: a start, 30 heart beats a second apart, an
    ' alarm, 10 more beats.
    Private Shared Function Archive(ByVal day As String) As String()
        Dim lines As New List(Of String) From {"", "Start recording"}
        For s As Integer = 1 To 40
            If s = 31 Then lines.AddRange({"", "Alarm initiated"})
            lines.Add("10:00:" & Format(s, "00") & " " & day & " 60")
        Next
        Return lines.ToArray()
    End Function

    ' The files that Customize and a recorded monitor session leave for Person, with password
    ' (empty: none) kept in client.exe.
    Private Sub Session(Optional ByVal password As String = "")
        L = WorkFolder()
        F = Path.Combine(L, "PeawtoaR")
        Directory.CreateDirectory(F)
        Module1.monitortype = Str(1)
        Module1.password = ""
        Module1.ChartScroll = 0
        File.WriteAllText(Path.Combine(L, "rundes"), "ZENSATIX.  Monitoring: " & Person & ".  By: Dr Ames" & vbCrLf)
        File.Copy(Path.Combine(L, "rundes"), Path.Combine(F, "rundes"))
        File.WriteAllText(Path.Combine(L, "FILES"), "1" & vbCrLf & "HR_(BPM).dat" & vbCrLf)
        WriteStored(Path.Combine(L, "Client.his"), Person, Person & "|Male|Age: 40", "Sam Smith|Male|Age: 51")
        WriteStored(Path.Combine(L, "client.exe"), password)
        WriteStored(Path.Combine(F, "download.arc"), Archive("03-01-2024"))
        File.WriteAllText(Path.Combine(F, "HR_(BPM).dat"), "HR_(BPM)" & vbCrLf & "0,0,1,1,1" & vbCrLf)
    End Sub

    ' Opens Review data HISTORY from the main menu as the user does.
    Private Function OpenHistory(Optional ByVal reply As Func(Of Form, String, DialogResult) = Nothing) As Form51
        Dim main As Form1 = StartMain()
        Answering(Sub() main.mnuReportHistory.PerformClick(), reply)
        Return Application.OpenForms.OfType(Of Form51)().Last()
    End Function

    ' A click on a label, as the user gives it.
    Private Shared Sub Click(ByVal control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {EventArgs.Empty})
    End Sub

    <TearDown>
    Public Sub CloseWindows()
        FileClose()
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf window IsNot Form1 Then window.Dispose()
        Next
    End Sub

    <Test>
    Public Sub OpensWithTheNamesAndDecodesThePickedNamesArchive()
        Session()
        Directory.CreateDirectory(Path.Combine(L, "StaimmaS"))
        WriteStored(Path.Combine(L, "StaimmaS", "download.arc"), "", "Start recording", "08:30:01 02-14-2024 71", "08:30:02 02-14-2024 70")
        Dim history As Form51 = OpenHistory()
        Assert.That(history.Visible, [Is].True)
        Assert.That(history.ComboBox3.Text, [Is].EqualTo(Person))
        Assert.That(history.ComboBox3.Items.Cast(Of String)(), [Is].EqualTo({Person, "Sam Smith"}))
        Assert.That(history.TextBox1.Text, Does.Contain("contains  42 records"))
        Assert.That(history.TextBox1.Text, Does.Contain("Mar-01-2024 10:00:40  60"))

        history.ComboBox3.SelectedIndex = 1
        Assert.That(Module1.Customfolder, [Is].EqualTo("StaimmaS"))
        Assert.That(history.TextBox1.Text, Does.Contain("contains  3 records"))
        Assert.That(history.TextBox1.Text, Does.Contain("Feb-14-2024 08:30:02"))
    End Sub
End Class
