''' <summary>
''' Checks the main window's start-up state and one of its menu actions. The first test starts the
''' main form and asserts several things: its title, its top-level menu captions with the "&amp;"
''' access-key markers stripped, the hidden mnuAdvanced item, the module's scale factors against a
''' 640×480 base, and the fixed pitch of the second loaded font family. The second test puts
''' DOWNLOAD.arc files with different contents in a work folder and in its DteamPoa subfolder. It
''' makes the subfolder current and checks which copy mnuFileLook opens.
''' </summary>
<TestFixture>
Public Class MainWindowTests

    <Test>
    Public Sub StartShowsTheMainMenuAndSetsTheScaleFactors()
        Dim main As ZENSATIX.Form1 = StartMain()
        Assert.That(main.Text, Does.StartWith("ZENSATIX"))
        Dim titles As String() = main.Menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text.Replace("&", "")).ToArray()
        Assert.That(titles, [Is].SupersetOf({"File", "Edit", "Calculate", "Report", "Customize", "Start Monitor", "STOP", "reset"}))
        Assert.That(main.mnuAdvanced.Visible, [Is].False)
        ' On a 1920×1080 primary screen rsx is 3 and rsy is 2.25; the 0.001 tolerance absorbs
        ' floating-point division.
        Assert.That(ZENSATIX.Module1.rsx, [Is].EqualTo(Screen.PrimaryScreen.Bounds.Width / 640).Within(0.001))
        Assert.That(ZENSATIX.Module1.rsy, [Is].EqualTo(Screen.PrimaryScreen.Bounds.Height / 480).Within(0.001))
        Assert.That(ZENSATIX.Module1.rsf, [Is].GreaterThan(0))
        ' rrsx must be 6.7 percent of rsx, so an rsx of 3 gives 0.201.
        Assert.That(ZENSATIX.Module1.rrsx, [Is].EqualTo(ZENSATIX.Module1.rsx * 0.067).Within(0.001))
        Assert.That(ZENSATIX.Module1.MyFonts.Families.Length, [Is].GreaterThanOrEqualTo(3))
        ' The reports take family 1 and need its letters of one width.
        Using reportFont As New Font(ZENSATIX.Module1.MyFonts.Families(1).Name, 10), canvas As Graphics = Graphics.FromImage(New Bitmap(10, 10))
            ' Eight i's and eight M's match within one pixel only when every glyph has the same
            ' advance width.
            Assert.That(canvas.MeasureString("iiiiiiii", reportFont).Width, [Is].EqualTo(canvas.MeasureString("MMMMMMMM", reportFont).Width).Within(1))
        End Using
        Assert.That(ZENSATIX.Module1.form02.Text, Does.StartWith("ZENSATIX"))
    End Sub

    ' After a Customize Save the client's folder is the current one.
    <Test>
    Public Sub LookAtOpensInTheProgramFolder()
        Dim folder As String = WorkFolder()
        Directory.CreateDirectory(Path.Combine(folder, "DteamPoa"))
        File.WriteAllText(Path.Combine(folder, "DOWNLOAD.arc"), "program folder")
        File.WriteAllText(Path.Combine(folder, "DteamPoa", "DOWNLOAD.arc"), "client folder")
        ' ChDir moves the process's current directory into the client folder, so a relative open
        ' would find "client folder"; expecting "program folder" tells the two copies apart.
        ChDir(Path.Combine(folder, "DteamPoa"))
        Answering(Sub() StartMain().mnuFileLook.PerformClick(), Choosing("DOWNLOAD.arc"))
        Dim window As ZENSATIX.Form2 = Application.OpenForms.OfType(Of ZENSATIX.Form2)().Last(Function(w) w.Visible)
        Assert.That(window.TextBox3.Text, [Is].EqualTo("program folder"))
        window.Close()
    End Sub
End Class
