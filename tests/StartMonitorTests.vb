Imports System.Diagnostics
Imports System.Reflection
Imports ZENSATIX.Module1

' Start Monitor (Form50) from the main menu: its start for a client whose folder is listed as running.
<TestFixture>
Public Class StartMonitorTests

    <TearDown>
    Public Sub CloseAll()
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf window Is ZENSATIX.PulseMonitor Or TypeOf window Is ZENSATIX.Form50 Then window.Close()
        Next
        form120.Hide()
        Application.DoEvents()
    End Sub

    ' A client "ABCDEFGH Client" (folder AHBGCFDE) as Customize leaves it, as in MonitorTests.
    Private Function NewClient() As String
        Dim L As String = WorkFolder()
        Directory.CreateDirectory(Path.Combine(L, "AHBGCFDE"))
        File.WriteAllText("rundes", "ZENSATIX.  Monitoring: ABCDEFGH Client.  By: Carer Name" & vbCrLf)
        File.WriteAllLines("Client.his", {Shift("ABCDEFGH Client"), Shift("ABCDEFGH Client|1|Street|Carer Name|1 Wireless heart monitor|04|40|Male|Yes|No|Age: 40")})
        File.WriteAllText("nosignal.exe", "5" & vbCrLf)
        monitortype = " 1"
        File.WriteAllLines("LOGON", Enumerable.Range(0, 9).Select(Function(i) If(i = 0, Space(65) & "04   ", Space(70))))
        File.WriteAllText("spcalarm", "1,60,1,,,1,3th0s0c0" & vbCrLf)
        File.WriteAllLines("files", {"1", "HR_(BPM).dat"})
        File.WriteAllLines("history.exe", {"1", "1"})
        File.WriteAllText("limits.lim", "HR_(BPM) 40 120" & vbCrLf)
        Return L
    End Function

    Private Shared Function Shift(ByVal text As String) As String
        Return New String(text.Select(Function(c) ChrW(AscW(c) + 7)).ToArray())
    End Function

    ' The clock passes midnight a few seconds from now: a time zone (made by zic) whose offset is
    ' one minute more from then on, so 23:59:ss is followed by 00:00:ss.
    Private Shared Sub MidnightIn(ByVal seconds As Integer, ByVal folder As String)
        Dim jump As Date = Date.UtcNow.AddSeconds(seconds)
        Dim before As Integer = ((23 * 60 + 59) - (jump.Hour * 60 + jump.Minute) + 1440) Mod 1440
        If before > 720 Then before -= 1440
        Dim offset As Func(Of Integer, String) = Function(m) If(m < 0, "-", "") & (Math.Abs(m) \ 60) & ":" & (Math.Abs(m) Mod 60).ToString("00")
        File.WriteAllText(Path.Combine(folder, "zone.txt"), "Zone Test/Midnight " & offset(before) & " - TST " & jump.ToString("yyyy MMM dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "u" & vbLf & vbTab & offset(before + 1) & " - TSU" & vbLf)
        Process.Start("zic", "-d """ & folder & """ """ & Path.Combine(folder, "zone.txt") & """").WaitForExit()
        Environment.SetEnvironmentVariable("TZ", Path.Combine(folder, "Test", "Midnight"))
        TimeZoneInfo.ClearCachedData()
    End Sub

    <Test>
    Public Sub TheWaitForARunningMonitorEndsWhenItPassesMidnight()
        Dim L As String = NewClient()
        File.WriteAllText("folders.exe", "AHBGCFDE,Left over" & vbCrLf)
        StartMain().mnuStartMonitor.PerformClick()
        Dim start As ZENSATIX.Form50 = ZENSATIX.My.MyProject.Forms.Form50
        ' Should the wait not end, the test ends it after 30 seconds, so that it fails in place of hanging.
        Dim stuck As Boolean = False
        Dim rescue As New System.Windows.Forms.Timer With {.Interval = 30000}
        AddHandler rescue.Tick, Sub()
                                    rescue.Stop()
                                    stuck = True
                                    GetType(ZENSATIX.Form50).GetField("wait", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(start, -86400)
                                End Sub
        Dim zone As String = Environment.GetEnvironmentVariable("TZ")
        Dim texts As List(Of String)
        Try
            MidnightIn(4, L)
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
        Assert.That(Application.OpenForms.OfType(Of ZENSATIX.PulseMonitor)().Any(), [Is].True)
    End Sub
End Class
