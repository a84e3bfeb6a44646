''' <summary>
''' Tests SetupFST, the installer, in three ways. A full Setup.Main run is given a path in its PATH
''' dialog and is checked for the files it installs. PathDlg must refuse bad paths while staying
''' open. The compiled SetupFST.exe runs under mono on its own Xvfb display, where xdotool clicks
''' Exit Setup. The first two tests answer dialogs in-process through Answering; the last one drives
''' a separate process.
''' </summary>
<TestFixture>
Public Class SetupTests

    ''' <summary>
    ''' Each refused path must raise one message holding this text.
    ''' </summary>
    Private Const BadPath As String = "Not a valid path"

    <Test>
    Public Sub ContinueInstallsTheProgramAndItsDataIntoTheMappedFolder()
        Dim root As String = Path.Combine(Path.GetTempPath(), "setupfst-" & Guid.NewGuid().ToString("N"))
        ' SETUPFST_ROOT points the install at a fresh temporary root, where c:\Zensatix is
        ' expected as root/c/Zensatix. The Finally block clears the variable again.
        Environment.SetEnvironmentVariable("SETUPFST_ROOT", root)
        Try
            ' The reply fills in the path and clicks Button1 itself. It returns None so that
            ' Answering sets no DialogResult. A single seen entry means only the PATH dialog
            ' appeared.
            Dim seen = Answering(Sub() SetupFST.Setup.Main(),
                                 Function(dialog As Form, text As String)
                                     Dim pathDialog As SetupFST.PathDlg = CType(dialog, SetupFST.PathDlg)
                                     pathDialog.TextBox1.Text = "c:\Zensatix"
                                     pathDialog.Button1.PerformClick()
                                     Return DialogResult.None
                                 End Function)
            Assert.That(seen.Count, [Is].EqualTo(1))
            Dim folder As String = Path.Combine(root, "c", "Zensatix")
            Assert.That(File.Exists(Path.Combine(folder, "ZENSATIX.exe")))
            Assert.That(File.Exists(Path.Combine(folder, "T.EXE")))
            ' None of the setup's own files may be copied.
            Assert.That(Directory.GetFiles(folder, "SetupFST*"), [Is].Empty)
        Finally
            Environment.SetEnvironmentVariable("SETUPFST_ROOT", Nothing)
        End Try
    End Sub

    <Test>
    Public Sub MistakesInThePathAreRefusedAndTheDialogStays()
        Dim dlg As New SetupFST.PathDlg
        dlg.Show()
        ' Three refused forms are checked. Each must give one message, keep the dialog open and
        ' leave outButton.Tag Nothing.
        For Each wrong As String In {"c:\Program Files", "c:\Zen1", "Zensatix"}
            dlg.TextBox1.Text = wrong
            Dim seen = Answering(Sub() dlg.Button1.PerformClick())
            Assert.That(seen.Single(), Does.Contain(BadPath), wrong)
            Assert.That(dlg.Visible, [Is].True)
            Assert.That(dlg.outButton.Tag, [Is].Null)
        Next
        ' An empty field changes nothing, not even a message.
        dlg.TextBox1.Text = ""
        Assert.That(Answering(Sub() dlg.Button1.PerformClick()), [Is].Empty)
        Assert.That(dlg.Visible, [Is].True)
        dlg.Close()
    End Sub

    <Test>
    Public Sub ExitSetupEndsTheProgram()
        ' The setup runs on a display of its own, so no window of the tests is in its way.
        Dim display As String = ":" & (200 + New Random().Next(300)).ToString()
        Dim screen As Process = Process.Start(New ProcessStartInfo("Xvfb", display & " -screen 0 1024x768x24") With {.UseShellExecute = False})
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(TestContext.CurrentContext.TestDirectory, "SetupFST.exe") & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("DISPLAY") = display
        ' Gives Xvfb a second to start before mono connects to it.
        Threading.Thread.Sleep(1000)
        Dim setup As Process = Process.Start(start)
        Try
            Dim window As String = ""
            ' Waits up to 60 rounds of 500 ms for a window named exactly PATH.
            For attempt As Integer = 1 To 60
                Threading.Thread.Sleep(500)
                window = Run("xdotool", "search --name ^PATH$", display).Trim()
                If window <> "" Then Exit For
            Next
            Assert.That(window, [Is].Not.Empty, "the PATH dialog did not appear")
            ' Exit Setup sits at 315,333 (150x45) in the dialog.
            Run("xdotool", "mousemove --window " & window.Split(CChar(vbLf))(0) & " 390 355 click 1", display)
            ' Setup must end within 20 seconds with exit code 0.
            Assert.That(setup.WaitForExit(20000), [Is].True)
            Assert.That(setup.ExitCode, [Is].EqualTo(0))
        Finally
            If Not setup.HasExited Then setup.Kill()
            screen.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' Runs a tool on the given display and returns its standard output once it exits.
    ''' </summary>
    Private Function Run(ByVal program As String, ByVal arguments As String, ByVal display As String) As String
        Dim info As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        info.EnvironmentVariables("DISPLAY") = display
        Using child As Process = Process.Start(info)
            Dim output As String = child.StandardOutput.ReadToEnd()
            child.WaitForExit()
            Return output
        End Using
    End Function
End Class
