Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports ZENSATIX.Module1

' Start Monitor (Form50), the monitor (PulseMonitor), its alarms and the record buttons of the chart, run
' from the main menu with the device and modem stand-ins of stubs/ on pseudo-terminals.
<TestFixture>
Public Class MonitorTests

    ' "ABCDEFGH Client" gives the folder AHBGCFDE: Form50 takes 8 characters in the order 1,8,2,7,3,6,4,5.
    Const Name As String = "ABCDEFGH Client"
    ''' <summary>
    ''' The client folder that NewClient or the Customize test sets; Archive, DataLines and the
    ''' device port paths are built from it.
    ''' </summary>
    Private folder As String
    ''' <summary>
    ''' Every process Stand launches; StopAll ends them after each test so none outlives it.
    ''' </summary>
    Private stands As New List(Of Process)

    ''' <summary>
    ''' "__Internal" resolves the symbol inside the running Mono process, whose mono_config_parse
    ''' loads a runtime configuration file.
    ''' </summary>
    <DllImport("__Internal")>
    Private Shared Sub mono_config_parse(ByVal file As String)
    End Sub

    Private Shared Function Stubs() As String
        ' The stubs folder sits four levels above the test output directory; GetFullPath collapses
        ' the ".." steps into an absolute path.
        Return Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", "stubs"))
    End Function

    <OneTimeSetUp>
    Public Sub SerialSetting()
        ' Runs once before any test in the fixture, so the stubs' mono-serial.config is loaded
        ' before any serial port is opened.
        mono_config_parse(Path.Combine(Stubs(), "mono-serial.config"))
    End Sub

    <TearDown>
    Public Sub StopAll()
        ' ToArray takes a snapshot, because closing a form removes it from OpenForms while the
        ' loop runs.
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf window Is ZENSATIX.PulseMonitor Or TypeOf window Is ZENSATIX.Form50 Then window.Close()
        Next
        For Each stand As Process In stands
            ' WaitForExit waits only for the kill command itself, not for the stub process to
            ' finish.
            Process.Start("kill", "-TERM " & stand.Id).WaitForExit()
        Next
        stands.Clear()
        ' Clears the edition that the professional-edition test sets, so later tests see the
        ' default lists.
        edition = Nothing
        ' form120 is a shared module form, so it is hidden rather than closed and the same
        ' instance stays usable by the next test.
        form120.Hide()
        ' Lets the queued close and hide messages run before the next test starts.
        Application.DoEvents()
    End Sub

    ' A client as Customize leaves it: the program's files in a fresh folder, and the client's folder.
    Private Function NewClient(Optional ByVal nosignal As String = "5", Optional ByVal line9 As String = "") As String
        ' Form50 derives this folder name from Name, while the files below are written by relative
        ' path into the current directory.
        folder = Path.Combine(WorkFolder(), "AHBGCFDE")
        Directory.CreateDirectory(folder)
        File.WriteAllText("rundes", "ZENSATIX.  Monitoring: " & Name & ".  By: Carer Name" & vbCrLf)
        ' Both lines are stored shifted by 7; for example "A" (code 65) is written as "H" (72).
        File.WriteAllLines("Client.his", {Shift(Name, 7), Shift(Name & "|1|Street|Carer Name|1 Wireless heart monitor|04|40|Male|Yes|No|Age: 40", 7)})
        ' nosignal.exe holds the no-signal time in the same minutes the no-signal test uses,
        ' defaulting to 5.
        File.WriteAllText("nosignal.exe", nosignal & vbCrLf)
        ' The monitor type, as Customize's Save sets it for a "1 Wireless heart monitor".
        monitortype = " 1"
        Dim logon(8) As String
        For I As Integer = 0 To 8
            logon(I) = Space(70)
        Next
        logon(0) = Space(65) & "04   "
        If line9 <> "" Then logon(8) = line9
        File.WriteAllLines("LOGON", logon)
        File.WriteAllText("spcalarm", "1,60,1,,,1,3th0s0c0" & vbCrLf)
        File.WriteAllText("codesrch", "AUTO,SEARCH" & vbCrLf)
        ' files lists the variable count first and then one .dat name per chart; the two-variable
        ' test writes "2" and two names.
        File.WriteAllLines("files", {"1", "HR_(BPM).dat"})
        File.WriteAllLines("history.exe", {"1", "1"})
        ' With HR limits of 40 to 120, a reading of 72 is inside and readings of 130 to 200 are
        ' outside.
        File.WriteAllText("limits.lim", "HR_(BPM) 40 120" & vbCrLf)
        ' The second line, "Ward 7", is the text the alarm-mail test expects to find in the
        ' attachment.
        File.WriteAllLines("emailadd.exe", {"127.0.0.1:8025 zensatix@localhost monitor secret", "Ward 7"})
        Return folder
    End Function

    Private Shared Function Shift(ByVal text As String, ByVal by As Integer) As String
        ' Adds by to each UTF-16 code, so Shift(x, -7) undoes Shift(x, 7), as Archive relies on.
        Return New String(text.Select(Function(c) ChrW(AscW(c) + by)).ToArray())
    End Function

    Private Function Stand(ByVal script As String, ByVal ParamArray args As String()) As Process
        ' Each argument is wrapped in single quotes so a path stays one shell word; standard input
        ' is redirected so Send can feed readings.
        Dim info As New ProcessStartInfo("sh", Path.Combine(Stubs(), script) & " " & String.Join(" ", args.Select(Function(a) "'" & a & "'")))
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        Dim started As Process = Process.Start(info)
        stands.Add(started)
        ' Returns once the port path in args(0) exists, or after 10 seconds without failing.
        WaitFor(Function() File.Exists(args(0)), 10)
        Return started
    End Function

    Private Shared Sub Send(ByVal device As Process, ByVal ParamArray readings As String())
        For Each reading As String In readings
            ' One reading per line, flushed at once, with 100 ms between readings so they arrive
            ' spaced apart.
            device.StandardInput.WriteLine(reading)
            device.StandardInput.Flush()
            Threading.Thread.Sleep(100)
        Next
    End Sub

    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        ' Polls every 50 ms and pumps messages, so the program's timers and events run on this
        ' thread while the wait lasts.
        Do Until condition() Or Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        ' Returns the condition's final value, so False means the time ran out.
        Return condition()
    End Function

    ' Main menu Start Monitor, the start mode, noise filter 100%, Continue; the dialogs' texts.
    Private Function StartMonitor(ByVal mode As String) As List(Of String)
        StartMain().mnuStartMonitor.PerformClick()
        ' Read through My.Forms' default instance of Form50.
        Dim start As ZENSATIX.Form50 = ZENSATIX.My.MyProject.Forms.Form50
        start.ComboBox2.Text = mode
        start.ComboBox3.Text = "100%"
        Return Answering(Sub() start.Button1.PerformClick())
    End Function

    Private Function Monitor() As ZENSATIX.PulseMonitor
        ' Returns Nothing when no PulseMonitor is open, which the Stop and Resume tests check.
        Return Application.OpenForms.OfType(Of ZENSATIX.PulseMonitor)().FirstOrDefault()
    End Function

    Private Function Archive() As String()
        ' Undoes the shift of 7 on each line of download.arc and drops the empty lines.
        Return File.ReadAllLines(Path.Combine(folder, "download.arc")).Select(Function(l) Shift(l, -7)).Where(Function(l) l <> "").ToArray()
    End Function

    Private Shared Function Blue(ByVal picture As Bitmap) As Integer
        Dim n As Integer = 0
        ' Samples every second column and row, about a quarter of the pixels; a 200×100 image
        ' gives 5000 samples, and only exact Color.Blue pixels count.
        For x As Integer = 0 To picture.Width - 1 Step 2
            For y As Integer = 0 To picture.Height - 1 Step 2
                If picture.GetPixel(x, y).ToArgb() = Color.Blue.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    Private Function DataLines() As String()
        ' Each # matches one digit, so only lines starting with "hh:mm:ss dd-mm-yyyy " count as
        ' readings.
        Return Archive().Where(Function(l) l Like "##:##:## ##-##-#### *").ToArray()
    End Function

    <Test>
    Public Sub StartMonitorRecordsEachReadingThatPassesTheNoiseFilter()
        NewClient()
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        StartMonitor("Create new chart")
        Assert.That(Monitor().Visible, [Is].True)
        Assert.That(File.ReadAllText(Path.Combine(folder, "event.his")), Does.Contain("Start recording"))
        ' The 300 between 72 and 74 is expected to be dropped by the noise filter, which leaves
        ' two data lines.
        Send(device, "72", "300", "74")
        ' On failure the message shows the whole archive joined with "|".
        Assert.That(WaitFor(Function() DataLines().Length = 2, 10), [Is].True, String.Join("|", Archive()))
        Assert.That(Archive()(0), [Is].EqualTo("Start recording"))
        ' Readings are stored as three digits, so 72 becomes "072".
        Assert.That(DataLines()(0), Does.EndWith(" 072"))
        Assert.That(DataLines()(1), Does.EndWith(" 074"))
        ' The date follows the 9-character time and a space and is 10 characters long; it is
        ' compared with DateString's MM-dd-yyyy form.
        Assert.That(DataLines()(1).Substring(9, 10), [Is].EqualTo(DateString))
        Assert.That(File.ReadAllLines(Path.Combine(folder, "download")).Length, [Is].EqualTo(2))
        ' The reading is split into the variable's file that the chart draws.
        Assert.That(WaitFor(Function() File.ReadAllText(Path.Combine(folder, "HR_(BPM).dat")).Contains("01,01,0002,74"), 5), [Is].True)
        Assert.That(File.ReadAllLines(Path.Combine(folder, "HR_(BPM).dat"))(1), Does.StartWith("2,2,"))
        ' The running chart, the monitor's one window, draws both readings.
        Assert.That(WaitFor(Function() form120.Visible And LastDataPoint = 2, 5), [Is].True)
        Assert.That(form120.Text, Does.Contain("HISTORY: HR_(BPM)"))
        Assert.That(Blue(form120.PictureBox1.Image), [Is].GreaterThan(100))
        ' While recording, launchdir's folders.exe starts with the client folder name and a comma;
        ' the Stop test expects it to be emptied.
        Assert.That(File.ReadAllText(Path.Combine(ZENSATIX.Module1.launchdir, "folders.exe")), Does.StartWith("AHBGCFDE,"))
    End Sub

    <Test>
    Public Sub AnAlarmCallsAndMailsEachContactOnceWithItsTextAndDataAndPrintsOneWholePage()
        ' A fresh address on each run keeps mails left in the shared mail folder by earlier runs
        ' from being counted.
        Dim carer As String = "c" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@localhost"
        ' The phone starts at index 16, padded to 17 characters; after one space the address
        ' starts at index 34, padded to 30, followed by " 05681".
        NewClient(line9:=Space(16) & "555 1234".PadRight(17) & " " & carer.PadRight(30) & " 05681")
        ' "p" turns the print alarm on; the data go out once a program run.
        File.WriteAllText("spcalarm", "1,60,1,,,1,3th0s0c0p" & vbCrLf)
        ' Resets the once-per-run flag so this run's data mail can go out.
        sentonce = "no"
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        Dim log As String = Path.Combine(folder, "modem.log")
        Stand("alarm-modem.sh", Path.Combine(folder, "COM5"), log)
        ' A snapshot of the existing PDFs, so only this test's printout is counted afterwards.
        Dim before As String() = PdfFiles()
        StartMonitor("Create new chart")
        Dim mails As Func(Of String()) = Function() Directory.GetFiles("/tmp/zensatix-mail/new").Where(Function(m) File.ReadAllText(m).Contains(carer)).ToArray()
        Send(device, "72")
        ' Waits for the first in-range reading before any breach is sent.
        WaitFor(Function() LastDataPoint = 1, 10)
        Answering(Sub()
                      Send(device, "200", "200", "200", "200")
                      ' The readings stay outside the limits until the mail has gone out.
                      Threading.Tasks.Task.Run(Sub()
                                                   ' Runs off the UI thread, sending another 200 each
                                                   ' second until a mail for this address appears.
                                                   Do Until mails().Length > 0
                                                       Threading.Thread.Sleep(1000)
                                                       Send(device, "200")
                                                   Loop
                                               End Sub)
                      WaitFor(Function() mails().Length > 0, 120)
                  End Sub)
        ' Splitting on "ATDT" gives one more part than there are dial commands, so 2 means exactly
        ' one call.
        Assert.That(File.ReadAllText(log).Split({"ATDT"}, StringSplitOptions.None).Length, [Is].EqualTo(2))
        Assert.That(mails().Length, [Is].EqualTo(1))
        ' The capture runs from the attachment's header to the next "-", where a MIME boundary
        ' line starts; base64 has no "-", and FromBase64String skips the line breaks.
        Dim attached As String = Text.RegularExpressions.Regex.Match(File.ReadAllText(mails()(0)), "filename=message.txt\s+([^-]+)").Groups(1).Value
        attached = Text.Encoding.ASCII.GetString(Convert.FromBase64String(attached))
        ' The mail carries the first reading as it is stored, still shifted by 7.
        Assert.That(attached, Does.Contain("Ward 7").And.Contain("The data are outside specified limits.").And.Contain(Shift(DataLines()(0), 7)))
        ' One page, whose picture (width / x-ppi, height / y-ppi inches) fits on the A4 page.
        Dim pages As String() = PdfFiles().Except(before).ToArray()
        Assert.That(pages.Length, [Is].EqualTo(1))
        Dim list As New ProcessStartInfo("pdfimages", "-list """ & pages(0) & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        ' pdfimages -list prints two header lines, so index 2 is the first image; its fields 3 and
        ' 4 are width and height, and fields 12 and 13 are x-ppi and y-ppi.
        Dim image As String() = Process.Start(list).StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)(2).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        ' An A4 page is 8.27 by 11.69 inches.
        Assert.That(Val(image(3)) / Val(image(12)) < 8.27 And Val(image(4)) / Val(image(13)) < 11.69, [Is].True, String.Join(" ", image))
    End Sub

    <Test>
    Public Sub TheChartIsRedWhileTheReadingsBreachTheLimits()
        NewClient()
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        StartMonitor("Create new chart")
        ' Comparing ARGB values makes a named colour and an equal known colour match.
        Dim red As Func(Of Boolean) = Function() form120.PictureBox1.BackColor.ToArgb() = Color.Red.ToArgb()
        ' The first 200 is noise; three breaches in a row make the chart red.
        Send(device, "72", "200", "200", "200", "200")
        Assert.That(WaitFor(red, 10), [Is].True)
        ' A single in-range reading is enough to clear the red.
        Send(device, "72")
        Assert.That(WaitFor(Function() Not red(), 10), [Is].True)
    End Sub

    <Test>
    Public Sub RecordButtonsWriteTheirEventLines()
        NewClient()
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        StartMonitor("Create new chart")
        ' The buttons are on the chart window that the monitor shows with its first reading.
        Send(device, "72")
        Assert.That(WaitFor(Function() form120.Visible, 10), [Is].True)
        Assert.That(form120.Button5.Visible And form120.Button5.Enabled, [Is].True)
        form120.Button5.PerformClick()
        ' The expression is False only when Button5 is disabled and Button6 is enabled after the
        ' event starts.
        Assert.That(form120.Button5.Enabled Or Not form120.Button6.Enabled, [Is].False)
        form120.Button6.PerformClick()
        form120.Button6.PerformClick()
        form120.Button7.PerformClick()
        ' Dropping the lines that start with "##:" leaves only the event lines, in order.
        Assert.That(Archive().Where(Function(l) Not l Like "##:*"), [Is].EqualTo({"Start recording", "Start event", "Lap number 1", "Lap number 2", "Stop event"}))
        Dim starts As String() = File.ReadAllLines(Path.Combine(folder, "start.arc"))
        Assert.That(starts.Length, [Is].EqualTo(2))
        Assert.That(starts(0), Does.Contain("Start event " & DateString))
        Assert.That(File.ReadAllLines(Path.Combine(folder, "lap.arc"))(1), Does.Contain("Lap number 2"))
        ' Once the event stops, Button5 is available again and Button7 is not.
        Assert.That(form120.Button5.Enabled And Not form120.Button7.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub ReadingsOutsideTheLimitsRaiseTheAlarmByModemAndMail()
        Dim carer As String = "c" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@localhost"
        NewClient(line9:=Space(16) & "555 1234".PadRight(17) & " " & carer.PadRight(30) & " 05681")
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        Dim log As String = Path.Combine(folder, "modem.log")
        Stand("alarm-modem.sh", Path.Combine(folder, "COM5"), log)
        StartMonitor("Create new chart")
        Dim mails As String = "/tmp/zensatix-mail/new"
        Dim texts As List(Of String) = Answering(
            Sub()
                Send(device, "72", "200", "200", "200", "200")
                ' The device goes on sending while the alarm routine dials and waits; its last
                ' reading, within the limits, ends the alarm.
                Threading.Tasks.Task.Run(Sub()
                                             For I As Integer = 1 To 10
                                                 Threading.Thread.Sleep(1000)
                                                 ' Nine more breaches follow, one a second, and the
                                                 ' tenth reading, 72, is back in range.
                                                 Send(device, If(I < 10, "200", "72"))
                                             Next
                                         End Sub)
                ' AndAlso avoids listing a mail folder that does not exist yet.
                WaitFor(Function() Directory.Exists(mails) AndAlso Directory.GetFiles(mails).Any(Function(m) File.ReadAllText(m).Contains(carer)), 120)
            End Sub)
        ' The dial string is the number without its space, then 15 commas (each a pause in the
        ' Hayes command set), then a carriage return.
        Assert.That(File.ReadAllText(log), Does.Contain("ATDT5551234,,,,,,,,,,,,,,," & vbCr))
        Assert.That(Directory.GetFiles(mails).Any(Function(m) File.ReadAllText(m).Contains(carer)), [Is].True, String.Join("|", texts))
        Assert.That(File.ReadAllText(Path.Combine(folder, "alarm.arc")), Does.Contain(Name & ".  By: Carer Name HIGH/LOW DATA alarm initiated"))
        Assert.That(Archive(), Has.Member("Alarm initiated"))
        ' The first 8 characters are the hh:mm:ss time, so at least 8 distinct times shows that
        ' readings kept being recorded through the alarm.
        Assert.That(File.ReadAllLines(Path.Combine(folder, "download")).Select(Function(l) l.Substring(0, 8)).Distinct().Count(), [Is].GreaterThanOrEqualTo(8))
        ' The concatenation is empty only when both flags are empty or Nothing.
        Assert.That(phonealarm & somecolor, [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub TheDeviceFallingSilentTurnsTheChartRed()
        ' No-signal time 0.05 minutes: the alarm comes 3 seconds after the last reading.
        NewClient(nosignal:="0.05")
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        StartMonitor("Create new chart")
        Send(device, "72", "73")
        Assert.That(WaitFor(Function() DataLines().Length = 2 And form120.Visible, 5), [Is].True)
        Assert.That(form120.PictureBox1.BackColor.ToArgb(), [Is].Not.EqualTo(Color.Red.ToArgb()))
        ' Gives the no-signal alarm up to 15 seconds to turn the chart red.
        Answering(Sub() WaitFor(Function() form120.PictureBox1.BackColor.ToArgb() = Color.Red.ToArgb(), 15))
        Assert.That(form120.PictureBox1.BackColor.ToArgb(), [Is].EqualTo(Color.Red.ToArgb()))
        ' updatetime must have passed the 0.05 written to nosignal.exe.
        Assert.That(updatetime, [Is].GreaterThan(0.05))
        ' A reading again: the chart takes its colours again.
        Send(device, "74")
        Assert.That(WaitFor(Function() form120.PictureBox1.BackColor.ToArgb() <> Color.Red.ToArgb(), 5), [Is].True)
    End Sub

    <Test>
    Public Sub StopEndsTheRecordingAndResumeContinuesTheSameFiles()
        NewClient()
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        StartMonitor("Create new chart")
        Send(device, "72", "73")
        WaitFor(Function() DataLines().Length = 2, 10)
        ' mnuStop must close the monitor, close COMport, write "Stop recording" and empty
        ' folders.exe.
        StartMain().mnuStop.PerformClick()
        Application.DoEvents()
        Assert.That(Monitor(), [Is].Null)
        Assert.That(COMport.IsOpen, [Is].False)
        Assert.That(Archive().Last(), [Is].EqualTo("Stop recording"))
        Assert.That(File.ReadAllText(Path.Combine(ZENSATIX.Module1.launchdir, "folders.exe")), [Is].Empty)
        StartMonitor("Resume")
        Send(device, "74")
        Assert.That(WaitFor(Function() DataLines().Length = 3, 10), [Is].True)
        ' Substring(20) skips "hh:mm:ss dd-mm-yyyy " (8 + 1 + 10 + 1 characters), leaving the bare
        ' reading.
        Assert.That(File.ReadAllLines(Path.Combine(folder, "download")).Select(Function(l) l.Substring(20)), [Is].EqualTo({"072", "073", "074"}))
        ' Resume appends to the same archive, so a second "Start recording" follows the "Stop
        ' recording".
        Assert.That(Archive().Where(Function(l) Not l Like "##:*"), [Is].EqualTo({"Start recording", "Stop recording", "Start recording"}))
    End Sub

    <Test>
    Public Sub ResumeWithNoDataSaysANewChartMustBeCreated()
        NewClient()
        ' No reading has been recorded for this client, so Resume has no data file to continue.
        Dim texts As List(Of String) = StartMonitor("Resume")
        Assert.That(String.Join("|", texts), Does.Contain("No data file exists at this time. A new chart must be created."))
        Assert.That(Monitor(), [Is].Null)
        Assert.That(startcode, [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub StartMonitorAsksForTheNoSignalTimeWhenItIsMissing()
        NewClient()
        ' Without nosignal.exe the menu asks for the no-signal time instead of showing Form50.
        File.Delete("nosignal.exe")
        Dim texts As List(Of String) = Answering(Sub() StartMain().mnuStartMonitor.PerformClick())
        Assert.That(String.Join("|", texts), Does.Contain("set the 'Time before no-signal alarm'"))
    End Sub

    <Test>
    Public Sub ListenToDataIsSavedAndComesBack()
        NewClient()
        StartMain().mnuStartMonitor.PerformClick()
        Dim start As ZENSATIX.Form50 = ZENSATIX.My.MyProject.Forms.Form50
        start.CheckBox1.Checked = True
        Answering(Sub() start.Button1.PerformClick())
        ' The combo boxes were left untouched, so the defaults "Real-time" and "20%" are saved
        ' along with the checked box.
        Assert.That(File.ReadAllText(Path.Combine(folder, "chartype.exe")).Trim(), [Is].EqualTo("Real-time,20%,True"))
        StartMain().mnuStop.PerformClick()
        ' Cleared before Form50 reopens, so "yes" afterwards shows that the form reloaded the
        ' setting from chartype.exe.
        listen = "no"
        StartMain().mnuStartMonitor.PerformClick()
        Assert.That(ZENSATIX.My.MyProject.Forms.Form50.CheckBox1.Checked, [Is].True)
        Assert.That(listen, [Is].EqualTo("yes"))
    End Sub

    <Test>
    Public Sub ProfessionalChartsAndTheMultipleStartListNeedTheProfessionalEdition()
        NewClient()
        StartMain().mnuStartMonitor.PerformClick()
        Dim start As ZENSATIX.Form50 = ZENSATIX.My.MyProject.Forms.Form50
        Assert.That(start.ComboBox1.Items.Count, [Is].EqualTo(2))
        Assert.That(start.GroupBox3.Visible, [Is].False)
        ' Closing disposes the default instance, so the next My.Forms access builds a new Form50
        ' under the changed edition.
        start.Close()
        edition = "PROFESSIONAL EDITION"
        StartMain().mnuStartMonitor.PerformClick()
        start = ZENSATIX.My.MyProject.Forms.Form50
        Assert.That(start.ComboBox1.Items.Count, [Is].EqualTo(7))
        Assert.That(start.GroupBox3.Visible, [Is].True)
    End Sub

    <Test>
    Public Sub ResetClearsTheRunningNamesAndClosesOrHidesTheWindows()
        NewClient()
        ' A left-over running entry that Reset must clear.
        File.WriteAllText("folders.exe", "AHBGCFDE,Left over" & vbCrLf)
        StartMain().mnuStartMonitor.PerformClick()
        form120.Show()
        form02.Show()
        StartMain().mnuResetAll.PerformClick()
        Application.DoEvents()
        Assert.That(Application.OpenForms.OfType(Of ZENSATIX.Form50)().Any(), [Is].False)
        ' Passes only when both forms are hidden and neither is disposed.
        Assert.That(form120.Visible Or form120.IsDisposed Or form02.Visible Or form02.IsDisposed, [Is].False)
        Assert.That(StartMain().Visible, [Is].True)
        Assert.That(File.ReadAllText("folders.exe"), [Is].Empty)
    End Sub

    <Test>
    Public Sub StartMonitorAgainLeavesTheMonitorRecordingAndRefusesASecondStart()
        NewClient()
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        StartMonitor("Create new chart")
        Dim first As ZENSATIX.PulseMonitor = Monitor()
        StartMain().mnuStartMonitor.PerformClick()
        ZENSATIX.My.MyProject.Forms.Form50.Button2.PerformClick()
        ' Continue for the same client while the device sends: the download.arc that grows is refused.
        Threading.Tasks.Task.Run(Sub() Send(device, Enumerable.Repeat("72", 30).ToArray()))
        Dim texts As List(Of String) = StartMonitor("Create new chart")
        Assert.That(texts.Last(), Does.Contain("is already being monitored").And.Contain("To make a"))
        ' The refused start leaves the first monitor window in place.
        Assert.That(Monitor(), [Is].SameAs(first))
        Send(device, "74")
        ' LastDataPoint equal to the number of data lines means the chart has drawn every reading.
        Assert.That(WaitFor(Function() DataLines().Last().EndsWith(" 074") And LastDataPoint = DataLines().Length, 10), [Is].True)
        Assert.That(Archive().Where(Function(l) Not l Like "##:*"), [Is].EqualTo({"Start recording"}))
    End Sub

    <Test>
    Public Sub TheAlarmComesAfterTheNumberOfBreachesSetOnCustomize()
        Dim programFolder As String = WorkFolder()
        For Each name As String In {"Client.dem", "LOGON", "SPCALARM", "limits.lim", "history.exe", "f.exe", "T.EXE", "LINK"}
            ' Copies the program's data files from the test output directory into the fresh
            ' program folder.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), Path.Combine(programFolder, name))
        Next
        Answering(Sub() StartMain().mnuCustomize.PerformClick())
        Dim screen As ZENSATIX.Form17 = ZENSATIX.My.MyProject.Forms.Form17
        screen.ComboBox5.Text = "Number of breaches"
        screen.ComboBox7.Text = "7"
        screen.CheckBox2.Checked = False
        Answering(Sub() screen.Button3.PerformClick())
        screen.Button5.PerformClick()
        ' Customize's Save leaves the client in DteamPoa, and its device is on COM1.
        folder = Path.Combine(programFolder, "DteamPoa")
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM1"))
        StartMonitor("Create new chart")
        ' Six breaches, 130 to 135, stay one short of the seven set on Customize.
        Send(device, "72", "130", "131", "132", "133", "134", "135")
        WaitFor(Function() DataLines().Length = 7 And somecolor = "red", 10)
        ' Allows 3 seconds for any early alarm to appear, so the next assertion shows that none
        ' came.
        WaitFor(Function() phonealarm <> "", 3)
        Assert.That(phonealarm, [Is].EqualTo(""))
        Send(device, "136")
        ' The seventh breach, 136, must start the alarm.
        Assert.That(WaitFor(Function() phonealarm = "yes", 5), [Is].True)
    End Sub

    <Test>
    Public Sub ATwoVariableMonitorDrawsEachChartWithItsRecordButtons()
        NewClient()
        monitortype = " 2"
        File.WriteAllLines("files", {"2", "SpO2%.dat", "HR_(BPM).dat"})
        ' Cleared first, so images and an enabled Button5 afterwards can only come from this run.
        form121.PictureBox1.Image = Nothing : form122.PictureBox1.Image = Nothing : form122.Button5.Enabled = False
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        StartMonitor("Create new chart")
        ' One line carries both values, in the order of files: SpO2 97, then HR 72.
        Send(device, "97 72")
        Assert.That(WaitFor(Function() form121.Visible And form122.Visible And LastDataPoint = 1, 10), [Is].True)
        Assert.That(form121.PictureBox1.Image IsNot Nothing And form122.PictureBox1.Image IsNot Nothing, [Is].True)
        Assert.That(form122.Text, Does.Contain("HR_(BPM)"))
        ' Mono draws a button's caption only where its whole line fits, 4 pixels in from each edge.
        Assert.That(TextRenderer.MeasureText(form122.Button5.Text, form122.Button5.Font).Height, [Is].AtMost(form122.Button5.Height - 8))
        form122.Button5.PerformClick()
        form122.Button7.PerformClick()
        form121.Hide() : form122.Hide()
        Assert.That(Archive().Where(Function(l) Not l Like "##:*"), [Is].EqualTo({"Start recording", "Start event", "Stop event"}))
    End Sub

    <Test>
    Public Sub AReadingBackInRangeDuringTheCallsLeavesTheAlarmAsItBeganUntilEveryContactWasCalled()
        Dim marker As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The three addresses share one marker, so each contact's mails can be found apart from
        ' others.
        Dim carer As String = "c" & marker & "@localhost", other As String = "o" & marker & "@localhost", third As String = "t" & marker & "@localhost"
        NewClient(line9:=Space(16) & "555 1234".PadRight(17) & " " & carer.PadRight(30) & " 05681")
        ' Contact 2 (line 8) is called only when there is no signal; contact 3 (line 7) has an address alone.
        Dim logon As String() = File.ReadAllLines("LOGON")
        ' Both contacts have phone and address fields at the same indexes 16 and 34.
        logon(7) = Space(16) & "555 9876".PadRight(17) & " " & other.PadRight(30) & " 05681"
        logon(6) = Space(34) & third
        File.WriteAllLines("LOGON", logon)
        sentonce = "no"
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        Dim log As String = Path.Combine(folder, "modem.log")
        Stand("alarm-modem.sh", Path.Combine(folder, "COM5"), log)
        StartMonitor("Create new chart")
        Answering(Sub()
                      Send(device, "72", "200", "200", "200", "200")
                      ' A reading within the limits while contact 1 is called; the chart shows it, the fifth
                      ' (the first 200 is noise), once the calls are done.
                      Threading.Tasks.Task.Run(Sub()
                                                   Dim limit As Date = Now.AddSeconds(60)
                                                   ' Waits for the first dial in the modem log, giving
                                                   ' up after 60 seconds, before sending the in-range
                                                   ' reading.
                                                   Do Until (File.Exists(log) AndAlso File.ReadAllText(log).Contains("ATDT")) Or Now > limit
                                                       Threading.Thread.Sleep(500)
                                                   Loop
                                                   Send(device, "72")
                                               End Sub)
                      ' A second line starting with "5," means the chart has taken its fifth
                      ' point.
                      WaitFor(Function() File.ReadAllLines(Path.Combine(folder, "HR_(BPM).dat"))(1).StartsWith("5,"), 150)
                  End Sub)
        ' Decodes the message.txt attachment of each mail that contains the given address.
        Dim attached As Func(Of String, String()) = Function(address) Directory.GetFiles("/tmp/zensatix-mail/new").Select(Function(m) File.ReadAllText(m)).Where(Function(m) m.Contains(address)).Select(Function(m) Text.Encoding.ASCII.GetString(Convert.FromBase64String(Text.RegularExpressions.Regex.Match(m, "filename=message.txt\s+([^-]+)").Groups(1).Value))).ToArray()
        ' Exactly one dial to contact 1; contact 2's number never appears.
        Assert.That(File.ReadAllText(log), [Is].EqualTo("ATDT5551234,,,,,,,,,,,,,,," & vbCr))
        Assert.That(attached(other), [Is].Empty)
        Assert.That(attached(carer).Single(), Does.Contain("The data are outside specified limits.").And.Contain(Shift(DataLines()(0), 7)))
        ' Contact 3's message starts with a "To:" line carrying its own address.
        Assert.That(attached(third).Single(), Does.StartWith("To: " & third))
        Assert.That(phonealarm, [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub ADataMailTheServerCannotTakeAsksNobodyAndLeavesTheDataToBeSentAgain()
        Dim carer As String = "c" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@localhost"
        ' Seventeen spaces leave the phone field empty, so only a mail can go out.
        NewClient(line9:=Space(16) & Space(17) & " " & carer.PadRight(30) & " 05681")
        ' Nothing listens on port 1: the mail with the data cannot go out.
        File.WriteAllLines("emailadd.exe", {"127.0.0.1:1 zensatix@localhost monitor secret", "Ward 7"})
        sentonce = "no"
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        StartMonitor("Create new chart")
        Dim message As String = Path.Combine(folder, "message.txt")
        Dim texts As List(Of String) = Answering(
            Sub()
                Send(device, "72", "200", "200", "200", "200")
                ' Waits up to 120 seconds for the data message to be written into the client
                ' folder.
                WaitFor(Function() File.Exists(message), 120)
            End Sub)
        Assert.That(File.ReadAllText(message), Does.Contain("The data are outside specified limits."))
        Assert.That(texts, [Is].Empty)
        ' The flag stays "no", so the data can be mailed again later.
        Assert.That(sentonce, [Is].EqualTo("no"))
    End Sub

    <Test>
    Public Sub AnAlarmEndedByAShortEmailaddLeavesResetFreeToClearTheRunningNames()
        ' emailadd.exe lacks its second line; no reading comes, so the no-signal alarm starts (after
        ' 19 seconds with two names running).
        NewClient(nosignal:="0.05", line9:=Space(34) & "carer@localhost")
        File.WriteAllLines("emailadd.exe", {"127.0.0.1:8025 zensatix@localhost monitor secret"})
        ' Another running name makes two, which sets the no-signal wait mentioned above.
        File.WriteAllText("folders.exe", "ZZZZZZZZ,Left over" & vbCrLf)
        Dim device As Process = Stand("monitor-device.sh", Path.Combine(folder, "COM4"))
        StartMonitor("Create new chart")
        ' phonealarm becomes "no" once the alarm ends.
        Assert.That(WaitFor(Function() phonealarm = "no", 30), [Is].True)
        StartMain().mnuResetAll.PerformClick()
        Application.DoEvents()
        Assert.That(File.ReadAllText(Path.Combine(ZENSATIX.Module1.launchdir, "folders.exe")), [Is].Empty)
    End Sub

    ' The clock passes midnight a few seconds from now: a time zone (made by zic) whose offset is
    ' one minute more from then on, so 23:59:ss is followed by 00:00:ss.
    Private Shared Sub MidnightIn(ByVal seconds As Integer, ByVal folder As String)
        ' For example, a jump at 10:30:07 UTC gives (1439 − 630 + 1440) Mod 1440 = 809, normalised
        ' to −631; local time is then 23:59:07, and with −630 afterwards it becomes 00:00:07.
        Dim jump As Date = Date.UtcNow.AddSeconds(seconds)
        Dim before As Integer = ((23 * 60 + 59) - (jump.Hour * 60 + jump.Minute) + 1440) Mod 1440
        If before > 720 Then before -= 1440
        ' Formats minutes as [-]h:mm, so −631 becomes "-10:31".
        Dim offset As Func(Of Integer, String) = Function(m) If(m < 0, "-", "") & (Math.Abs(m) \ 60) & ":" & (Math.Abs(m) Mod 60).ToString("00")
        ' In zic's syntax the first offset holds until the jump instant, given in UT by the "u"
        ' suffix, and the continuation line holds afterwards.
        File.WriteAllText(Path.Combine(folder, "zone.txt"), "Zone Test/Midnight " & offset(before) & " - TST " & jump.ToString("yyyy MMM dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "u" & vbLf & vbTab & offset(before + 1) & " - TSU" & vbLf)
        ' zic -d writes the compiled zone to folder/Test/Midnight, which TZ then names;
        ' ClearCachedData drops .NET's cached local zone.
        Process.Start("zic", "-d """ & folder & """ """ & Path.Combine(folder, "zone.txt") & """").WaitForExit()
        Environment.SetEnvironmentVariable("TZ", Path.Combine(folder, "Test", "Midnight"))
        TimeZoneInfo.ClearCachedData()
    End Sub

    <Test>
    Public Sub TheWaitForARunningMonitorEndsWhenItPassesMidnight()
        NewClient()
        ' Marks this client as already running, which makes Form50's start wait.
        File.WriteAllText("folders.exe", "AHBGCFDE,Left over" & vbCrLf)
        StartMain().mnuStartMonitor.PerformClick()
        Dim start As ZENSATIX.Form50 = ZENSATIX.My.MyProject.Forms.Form50
        ' Should the wait not end, the test ends it after 30 seconds, so that it fails in place of hanging.
        Dim stuck As Boolean = False
        ' A Windows Forms timer ticks only while this thread pumps messages, as the waiting start
        ' does.
        Dim rescue As New System.Windows.Forms.Timer With {.Interval = 30000}
        AddHandler rescue.Tick, Sub()
                                    rescue.Stop()
                                    ' Records that the rescue fired, so the test fails with a
                                    ' message afterwards.
                                    stuck = True
                                    GetType(ZENSATIX.Form50).GetField("wait", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(start, -86400)
                                End Sub
        ' Kept so the Finally block can restore the real zone, even if the click throws.
        Dim zone As String = Environment.GetEnvironmentVariable("TZ")
        Dim texts As List(Of String)
        Try
            MidnightIn(4, folder)
            ' Shows the test zone took effect before the start is clicked.
            Assert.That(TimeString, Does.StartWith("23:5"))
            rescue.Start()
            texts = Answering(Sub() start.Button1.PerformClick())
        Finally
            rescue.Stop()
            Environment.SetEnvironmentVariable("TZ", zone)
            TimeZoneInfo.ClearCachedData()
        End Try
        Assert.That(String.Join("|", texts), Does.Contain("will now check to see if the monitor for ABCDEFGH Client has been stopped"))
        Assert.That(stuck, [Is].False, "the wait went on past midnight")
        ' Once the wait ends, the monitor opens.
        Assert.That(Application.OpenForms.OfType(Of ZENSATIX.PulseMonitor)().Any(), [Is].True)
    End Sub
End Class
