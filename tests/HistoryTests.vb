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
    Private Shared Function Archive() As String()
        Dim lines As New List(Of String) From {"", "Start recording"}
        For s As Integer = 1 To 40
            If s = 31 Then lines.AddRange({"", "Alarm initiated"})
            lines.Add("10:05:" & Format(s, "00") & " 03-01-2024 60")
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
        Module1.StartRecord = 0
        Module1.EndRecord = 0
        Module1.reportchart = "" : Module1.summarychart = ""
        File.WriteAllText(Path.Combine(L, "rundes"), "ZENSATIX.  Monitoring: " & Person & ".  By: Dr Ames" & vbCrLf)
        File.Copy(Path.Combine(L, "rundes"), Path.Combine(F, "rundes"))
        File.WriteAllText(Path.Combine(L, "FILES"), "1" & vbCrLf & "HR_(BPM).dat" & vbCrLf)
        WriteStored(Path.Combine(L, "Client.his"), Person, Person & "|Male|Age: 40", "Sam Smith|Male|Age: 51")
        WriteStored(Path.Combine(L, "client.exe"), password)
        WriteStored(Path.Combine(F, "download.arc"), Archive())
        File.WriteAllText(Path.Combine(F, "HR_(BPM).dat"), "HR_(BPM)" & vbCrLf & "0,0,1,1,1" & vbCrLf)
    End Sub

    ' Opens Review data HISTORY from the main menu as the user does.
    Private Function OpenHistory() As Form51
        Dim main As Form1 = StartMain()
        Answering(Sub() main.mnuReportHistory.PerformClick())
        Return Application.OpenForms.OfType(Of Form51)().Last()
    End Function

    ' A click on a label, as the user gives it.
    Private Shared Sub Click(ByVal control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {EventArgs.Empty})
    End Sub

    ' The window of the given type that was opened last.
    Private Shared Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().LastOrDefault(Function(window) window.Visible)
    End Function

    <TearDown>
    Public Sub CloseWindows()
        FileClose()
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            ' The program's chart and output windows live as long as it does: they are only hidden.
            If TypeOf window Is Form12 Or TypeOf window Is Form2 Then
                window.Hide()
            ElseIf TypeOf window IsNot Form1 Then
                window.Dispose()
            End If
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
        Assert.That(history.TextBox1.Text, Does.Contain("Mar-01-2024 10:05:40  60"))

        history.ComboBox3.SelectedIndex = 1
        Assert.That(Module1.Customfolder, [Is].EqualTo("StaimmaS"))
        Assert.That(history.TextBox1.Text, Does.Contain("contains  3 records"))
        Assert.That(history.TextBox1.Text, Does.Contain("Feb-14-2024 08:30:02"))
    End Sub

    <Test, Timeout(20000)>
    Public Sub AClientWithNoRecordsOpensWithTheJobsThatNeedThemLocked()
        Session()
        ' Start Monitor cancelled on a new client leaves an empty archive.
        WriteStored(Path.Combine(F, "download.arc"))
        Dim history As Form51 = OpenHistory()
        Assert.That(history.Visible, [Is].True)
        Assert.That(history.Button1.Enabled Or history.Button5.Enabled Or history.Button6.Enabled Or history.VScrollBar2.Enabled, [Is].False)
    End Sub

    <Test>
    Public Sub ChoosesTheRangeWithTheScrollBarsAndTheCalendar()
        Session()
        Dim history As Form51 = OpenHistory()
        history.VScrollBar2.Value = 5
        history.VScrollBar4.Value = 35
        Assert.That({Module1.StartRecord, Module1.EndRecord}, [Is].EqualTo({5, 35}))
        Assert.That(history.TextBox1.Text, Does.Contain("record    5 ").And.Contain("Mar-01-2024 10:05:04  60bpm"))

        ' Start at: the calendar opens on the start record's date and time; 10:05:10 on the 1st
        ' starts after the beat of that second.
        Click(history.Label7)
        Assert.That(history.GroupBox4.Visible, [Is].True)
        Assert.That({history.GroupBox4.Text, history.ComboBox5.Text, history.Label13.Text, history.Label47.Text & ":" & history.Label48.Text & ":" & history.Label49.Text}, [Is].EqualTo({"Start Date", "Mar", " 2024", "10:05:04"}))
        Assert.That(history.Label45.Text & history.Label50.Text & history.Label51.Text, [Is].EqualTo("FSS"))
        history.VScrollBar8.Value = 59 - 10
        Click(history.Label14)
        history.Button8.PerformClick()
        Assert.That(history.GroupBox4.Visible, [Is].False)
        Assert.That(Module1.StartRecord, [Is].EqualTo(12))

        ' End at: 10:05:20 ends on the beat of that second.
        Click(history.Label8)
        history.VScrollBar8.Value = 59 - 20
        Click(history.Label14)
        history.Button8.PerformClick()
        Assert.That({Module1.StartRecord, Module1.EndRecord}, [Is].EqualTo({12, 21}))
        Assert.That(history.TextBox1.Text, Does.Contain("Mar-01-2024 10:05:11  60bpm").And.Contain("Mar-01-2024 10:05:20  60bpm"))
    End Sub

    <Test>
    Public Sub AWindowClosedAndOpenedAgainKeepsItsRange()
        Session()
        ' 31 beats: the work file left behind is 3996 bytes long, which shares no set bit with
        ' its 32 records.
        WriteStored(Path.Combine(F, "download.arc"), {"", "Start recording"}.Concat(Archive().Skip(2).Take(30)).Concat({"10:05:31 03-01-2024 60"}).ToArray())
        Dim history As Form51 = OpenHistory()
        history.VScrollBar2.Value = 5
        history.VScrollBar4.Value = 25
        history.Button5.PerformClick()
        Answering(Sub() history.Close())
        Assert.That(New FileInfo(Path.Combine(F, "history.tmp")).Length, [Is].EqualTo(3996))
        history = OpenHistory()
        Assert.That({history.VScrollBar2.Value, history.VScrollBar4.Value}, [Is].EqualTo({5, 25}))
    End Sub

    <Test>
    Public Sub AStartBeforeTheFirstRecordStartsTheRangeOnIt()
        Session()
        Dim history As Form51 = OpenHistory()
        history.VScrollBar2.Value = 5
        ' Start at Mar-01-2023, a year before the first record.
        Click(history.Label7)
        history.VScrollBar5.Value = 9999 - 2023
        Click(history.Label14)
        history.Button8.PerformClick()
        Assert.That({Module1.StartRecord, history.VScrollBar2.Value}, [Is].EqualTo({1, 1}))
    End Sub

    <Test>
    Public Sub PlotChartWritesTheChartFilesAndTheMainWindowShowsTheChart()
        Session()
        Dim history As Form51 = OpenHistory()
        history.VScrollBar2.Value = 2
        history.VScrollBar4.Value = 31
        ' A 5 Minutely chart first (too few records for one) leaves no list behind for the next
        ' chart to read.
        history.ComboBox1.SelectedIndex = 2
        Answering(Sub() history.Button1.PerformClick())
        history.ComboBox1.SelectedIndex = 0
        Assert.That(Answering(Sub() history.Button1.PerformClick()), [Is].Empty)
        Assert.That(Module1.continuereport, [Is].EqualTo("P"))
        ' Beats 1 to 30, the first one too: with no noise filter no beat is left out.
        Dim chart As String() = File.ReadAllLines(Path.Combine(F, "HR_(BPM).dat"))
        Assert.That(chart.Take(3), [Is].EqualTo({"Most recent history (Recorded data)", "30,30,1,1,1", "01,01,0001," & Mid(chart(2), 12)}))
        Assert.That(chart.Length, [Is].EqualTo(32))
        Assert.That(chart.Skip(2).Select(Function(x) Val(Mid(x, 12))), [Is].All.InRange(60, 60.001))
        Assert.That({chartplan, startdate, starttime, lasttime, Summaryname}, [Is].EqualTo({"F", "03-01-2024", "10:05:01am", "10:05:30am", Person}))
        Assert.That(chartheight, [Is].EqualTo(5950))

        Assert.That(File.Exists(Path.Combine(F, "HOLD.TMP")) Or File.Exists(Path.Combine(F, "download.his")), [Is].False)

        Assert.That(Opened(Of Form14)(), [Is].Null)
        Answering(Sub() history.Button2.PerformClick())
        Assert.That(Opened(Of Form14)(), [Is].Not.Null)
        Assert.That(form121.Visible And form121.PictureBox1.Image IsNot Nothing, [Is].True)
    End Sub

    <Test>
    Public Sub ARangeAcrossAnAlarmPlotsEachBeatOnce()
        Session()
        Dim history As Form51 = OpenHistory()
        ' Beats 29 and 30, the alarm, beats 31 to 33.
        history.VScrollBar2.Value = 30
        history.VScrollBar4.Value = 35
        Assert.That(Answering(Sub() history.Button1.PerformClick()), [Is].Empty)
        Assert.That(File.ReadAllLines(Path.Combine(F, "HR_(BPM).dat"))(1), Does.StartWith("5,5,"))
    End Sub

    <Test>
    Public Sub ATimeBetweenRecordsAfterAZeroIsPlotted()
        Session()
        ' Beats 7 and 8 are spikes of 600000 a minute: beat 8 comes in the millisecond of beat 7.
        WriteStored(Path.Combine(F, "download.arc"), Archive().Take(12).Select(Function(x) If(x Like "*:0[78] * 60", x & "0000", x)).ToArray())
        Dim history As Form51 = OpenHistory()
        history.ComboBox2.SelectedIndex = 1
        Assert.That(Answering(Sub() history.Button1.PerformClick()), [Is].Empty)
        ' The first beat has no earlier time; each of the others is plotted.
        Dim chart As String() = File.ReadAllLines(Path.Combine(F, "HR_(BPM).dat"))
        Assert.That(chart.Skip(2).Select(Function(x) Val(Mid(x, 12))), [Is].EqualTo({1000, 1000, 1000, 1000, 1000, 1, 0, 1000, 1000}).Within(1))
    End Sub

    <Test>
    Public Sub AFiveMinutelyChartEndsWithTheNewestMinutes()
        Session()
        ' A beat every 2 seconds from 10:00:00 to 10:21:58: groups of five minutes, the last of two.
        Dim beats = Enumerable.Range(0, 660).Select(Function(k) Format(Date.Today.AddHours(10).AddSeconds(2 * k), "HH:mm:ss") & " 03-01-2024 30")
        WriteStored(Path.Combine(F, "download.arc"), {"", "Start recording"}.Concat(beats).ToArray())
        Dim history As Form51 = OpenHistory()
        history.ComboBox1.SelectedIndex = 2
        Assert.That(Answering(Sub() history.Button1.PerformClick()), [Is].Empty)
        Assert.That(File.ReadAllLines(Path.Combine(F, "HR_(BPM).dat"))(1), Does.StartWith("5,5,"))
        Assert.That(lasttime, [Is].EqualTo("10:21:58am"))
    End Sub

    ' A pulse oximeter records the heart rate and the oxygen saturation: its chart is plotted
    ' from record start, to record last where one is given.
    Private Sub PlotTwoSeries(ByVal start As Integer, Optional ByVal last As Integer = 0)
        Session()
        Module1.monitortype = Str(2)
        File.WriteAllText(Path.Combine(L, "FILES"), "2" & vbCrLf & "HR_(BPM).dat" & vbCrLf & "SPO2_(%).dat" & vbCrLf)
        File.WriteAllText(Path.Combine(F, "SPO2_(%).dat"), "SPO2_(%)" & vbCrLf & "0,0,1,1,1" & vbCrLf)
        WriteStored(Path.Combine(F, "download.arc"), Archive().Select(Function(x) If(x Like "##:*", x & " 97", x)).ToArray())
        Dim history As Form51 = OpenHistory()
        history.VScrollBar2.Value = start
        If last <> 0 Then history.VScrollBar4.Value = last
        history.Button1.PerformClick()
        Answering(Sub() history.Button2.PerformClick())
    End Sub

    ' A click on an arrow of a chart's scroll bar, a step with no OldValue, as the bar gives it.
    Private Shared Sub ClickArrow(ByVal bar As HScrollBar, ByVal [step] As Integer)
        Answering(Sub() GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(bar, {New ScrollEventArgs(If([step] > 0, ScrollEventType.SmallIncrement, ScrollEventType.SmallDecrement), bar.Value + [step])}))
    End Sub

    <Test>
    Public Sub ScrollingTheChartOfTwoSeriesPlotsTheMovedRangeAgain()
        PlotTwoSeries(2, 31)
        Assert.That(chartplan, [Is].EqualTo("L"))
        Assert.That(form121.HScrollBar1.Visible, [Is].True, "scroll bar")
        ' Each click on the start's right arrow (a step with no OldValue, as the bar gives it)
        ' plots the chart again one record later; no history window stays open.
        Dim bar As HScrollBar = form121.HScrollBar1
        For Each start As Integer In {3, 4}
            ClickArrow(bar, 1)
            Assert.That({Module1.StartRecord, Module1.EndRecord}, [Is].EqualTo({start, 31}))
            Assert.That(File.ReadAllLines(Path.Combine(F, "HR_(BPM).dat"))(1), Does.StartWith(32 - start & ","))
        Next
        Assert.That(Opened(Of Form51)(), [Is].Null, "history")
        Assert.That(form121.Visible, [Is].True, "chart")
    End Sub

    <Test>
    Public Sub TheChartsEndBarStopsAtTheLastRecord()
        PlotTwoSeries(2)
        ' The chart ends on the last record, 42: the end's right arrow keeps it there, so the left
        ' arrow then moves the chart at once.
        Dim bar As HScrollBar = form121.HScrollBar2
        For Each [step] As Integer In {1, -1}
            ClickArrow(bar, [step])
        Next
        Assert.That({Module1.StartRecord, Module1.EndRecord}, [Is].EqualTo({2, 41}))
        Assert.That(File.ReadAllLines(Path.Combine(F, "HR_(BPM).dat"))(1), Does.StartWith(41 - 2 & ","))
    End Sub

    <Test>
    Public Sub ListIsWrittenAndShownOnceTheWindowCloses()
        Session()
        Dim history As Form51 = OpenHistory()
        history.VScrollBar2.Value = 30
        history.VScrollBar4.Value = 34
        history.Button5.PerformClick()
        Assert.That(Module1.continuereport, [Is].EqualTo("L"))
        Dim list As String = File.ReadAllText(Path.Combine(F, "download.his"))
        Assert.That(list.Split({vbCrLf, vbLf}, StringSplitOptions.None).Select(Function(x) Trim(x)), [Is].EqualTo(
            {"03-01-2024 10:05:30.306 60", "Alarm initiated", "03-01-2024 10:05:31.306 60", "03-01-2024 10:05:32.306 60", "Stop recording", ""}))
        Assert.That(Opened(Of Form2)(), [Is].Null)
        history.Button2.PerformClick()
        Assert.That(Opened(Of Form2)().TextBox3.Text, [Is].EqualTo(list))
    End Sub

    <Test>
    Public Sub AlarmStartAndLapTimesAreShownOrMissing()
        Session()
        Dim alarms As String = "     Pat Rowe HIGH/LOW DATA alarm initiated 03-01-2024 10:05:31" & vbCrLf
        File.WriteAllText(Path.Combine(F, "alarm.arc"), alarms)
        File.WriteAllText(Path.Combine(F, "lap.arc"), "Lap number 1 03-01-2024 10:05:12" & vbCrLf)
        Dim history As Form51 = OpenHistory()
        history.VScrollBar2.Value = 5
        Assert.That(Answering(Sub() history.Button10.PerformClick()), Has.Some.Contains("There are no start dates and times for " & Person))
        Assert.That(File.ReadAllText(Path.Combine(F, "scrolbar.his")), [Is].EqualTo("5,5,42,42,42" & vbCrLf))
        Assert.That(Module1.continuereport, [Is].EqualTo(""))
        ' The lap times take the place of a list written before.
        history.Button5.PerformClick()
        history.Button11.PerformClick()
        Assert.That(File.ReadAllText(Path.Combine(F, "download.his")), Does.StartWith("Lap number 1"))
        history.Button7.PerformClick()
        Assert.That(Module1.continuereport, [Is].EqualTo("A"))
        history.Close()
        Assert.That(Opened(Of Form2)().TextBox3.Text, [Is].EqualTo(alarms))
    End Sub

    <Test>
    Public Sub EmailReachesTheMailServerWithTheSubscriptionNotice()
        Session()
        ' Line 9 of LOGON holds the receiving address from column 35; emailadd.exe the server.
        File.WriteAllText(Path.Combine(F, "LOGON"), StrDup(8, vbCrLf) & Space(34) & "doctor@example.org" & vbCrLf)
        File.WriteAllLines(Path.Combine(F, "emailadd.exe"), {"127.0.0.1:8025 zensatix@localhost ward5 pass", "Ward 5"})
        Dim maildir As String = Path.Combine(If(Environment.GetEnvironmentVariable("ZENSATIX_MAILDIR"), "/tmp/zensatix-mail"), "new")
        Dim before As String() = Directory.GetFiles(maildir)
        Dim history As Form51 = OpenHistory()
        Assert.That(Answering(Sub() history.Button6.PerformClick()), [Is].Empty)
        Assert.That(history.Button6.Enabled, [Is].False)

        Dim mail As String = Directory.GetFiles(maildir).Except(before).Select(Function(x) File.ReadAllText(x)).Single(Function(x) x.Contains("To: doctor@example.org"))
        Assert.That(mail, Does.Contain("Subject: [ZENSATIX MANUAL TRANSMISSION]  Pat Rowe.  By: Dr Ames"))
        ' Website is not set, so the attachment carries the notice in place of the records.
        Dim attached As String = Text.RegularExpressions.Regex.Match(mail, "filename=message.txt\s+([A-Za-z0-9+/=\s]+?)\s*--").Groups(1).Value
        Dim notice As String = Text.Encoding.ASCII.GetString(Convert.FromBase64String(attached))
        Assert.That(notice, Does.StartWith("This is a manual transmission.").And.Contain("to obtain a subscription email address").And.Not.Contain("2024"))
    End Sub

    <Test>
    Public Sub EmailThatCannotBeSentIsReportedAndStaysOnOffer()
        Session()
        File.WriteAllText(Path.Combine(F, "LOGON"), StrDup(8, vbCrLf) & Space(34) & "doctor@example.org" & vbCrLf)
        ' No mail server listens on port 1.
        File.WriteAllLines(Path.Combine(F, "emailadd.exe"), {"localhost:1 zensatix@localhost ward5 pass", "Ward 5"})
        Dim history As Form51 = OpenHistory()
        Assert.That(Answering(Sub() history.Button6.PerformClick()), Has.Some.Contains("The data were not emailed"))
        Assert.That(history.Button6.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub DeleteKeepsTheRecordsFromStartAtOn()
        Session()
        Dim stored As String() = File.ReadAllLines(Path.Combine(F, "download.arc"))
        Dim history As Form51 = OpenHistory()
        history.VScrollBar2.Value = 10
        ' The program starts itself again once done; no program lies in the test's folder, so
        ' that last step fails here.
        Dim said = Answering(Sub() history.Button12.PerformClick(), Function(d, t) DialogResult.Yes)
        Assert.That(said(1), Does.Contain("All records prior to 03-01-2024 10:05:09 will be deleted"))
        Assert.That(said(2), Does.Contain("The selected records were deleted"))
        Assert.That(File.ReadAllLines(Path.Combine(F, "download.arc")), [Is].EqualTo(stored.Skip(10)))
        Assert.That(history.IsDisposed, [Is].True)
    End Sub

    <Test>
    Public Sub PasswordPanelRefusesAWrongPasswordAndTheRightOneOpensTheData()
        Session("secret7")
        Dim history As Form51 = OpenHistory()
        Assert.That(history.GroupBox2.Visible, [Is].True)
        Assert.That(history.Button1.Enabled Or history.Button5.Enabled Or history.VScrollBar2.Enabled, [Is].False)
        history.TextBox2.Text = "secret8"
        Assert.That(Answering(Sub() history.Button3.PerformClick()), Has.Some.Contains("Invalid password"))
        Assert.That(history.GroupBox2.Visible, [Is].True)

        history.TextBox2.Text = "secret7"
        Assert.That(Answering(Sub() history.Button3.PerformClick()), [Is].Empty)
        Assert.That(history.GroupBox2.Visible, [Is].False)
        Assert.That(history.Button1.Enabled And history.Button5.Enabled And history.VScrollBar2.Enabled, [Is].True)
        Assert.That(history.ComboBox3.Items.Count, [Is].EqualTo(2))
        Assert.That(history.TextBox1.Text, Does.Contain("contains  42 records"))
    End Sub

    <Test>
    Public Sub ANameNoLongerOnFileIsRefusedAndItsJobsLocked()
        Session()
        Dim history As Form51 = OpenHistory()
        WriteStored(Path.Combine(L, "Client.his"), "Sam Smith", "Sam Smith|Male|Age: 51")
        Assert.That(Answering(Sub() history.Button5.PerformClick()), Has.Some.Contains(Person & " is not in the data base"))
        Assert.That(history.Button1.Enabled Or history.Button5.Enabled Or history.Button6.Enabled, [Is].False)
        Assert.That(history.Button12.Enabled, [Is].True)
    End Sub

    <Test, Timeout(20000)>
    Public Sub AClientPickedOnceTheClientListIsGoneIsRefused()
        Session()
        Dim history As Form51 = OpenHistory()
        File.Delete(Path.Combine(L, "Client.his"))
        Assert.That(Answering(Sub() history.ComboBox3.SelectedIndex = 1), Has.Some.Contains("There are no items to review"))
        Assert.That(history.Button1.Enabled Or history.Button5.Enabled Or history.Button6.Enabled, [Is].False)
    End Sub

    <Test>
    Public Sub EmailDataTwiceInASessionSendsEachItsMessage()
        Session()
        Dim doctor As String = "d" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@example.org"
        File.WriteAllText(Path.Combine(F, "LOGON"), StrDup(8, vbCrLf) & Space(34) & doctor & vbCrLf)
        File.WriteAllLines(Path.Combine(F, "emailadd.exe"), {"127.0.0.1:8025 zensatix@localhost ward5 pass", "Ward 5"})
        For Each time As Integer In {1, 2}
            Dim history As Form51 = OpenHistory()
            Answering(Sub() history.Button6.PerformClick())
            history.Close()
        Next
        Dim maildir As String = Path.Combine(If(Environment.GetEnvironmentVariable("ZENSATIX_MAILDIR"), "/tmp/zensatix-mail"), "new")
        Dim mails As String() = Directory.GetFiles(maildir).Select(Function(x) File.ReadAllText(x)).Where(Function(x) x.Contains("To: " & doctor)).ToArray()
        Assert.That(mails.Length, [Is].EqualTo(2))
        For Each mail As String In mails
            Dim attached As String = Text.RegularExpressions.Regex.Match(mail, "filename=message.txt\s+([A-Za-z0-9+/=\s]+?)\s*--").Groups(1).Value
            Assert.That(Text.Encoding.ASCII.GetString(Convert.FromBase64String(attached)), Does.StartWith("This is a manual transmission."))
        Next
    End Sub
End Class
