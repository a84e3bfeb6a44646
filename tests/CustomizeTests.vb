Imports System.Reflection
Imports ZENSATIX.Module1

' The Customize screen (Form17), opened from the main menu as the user opens it.
<TestFixture>
Public Class CustomizeTests

    ''' <summary>
    ''' Set fresh for each test by FreshInstall and used to read what Save wrote.
    ''' </summary>
    Private folder As String

    ' A fresh install: the program's folder holds only the files the program ships with.
    <SetUp>
    Public Sub FreshInstall()
        folder = WorkFolder()
        For Each name As String In {"Client.dem", "LOGON", "SPCALARM", "limits.lim", "history.exe", "f.exe", "T.EXE"}
            ' The shipped files are taken from the test's output folder, so every test starts from
            ' the same install.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), Path.Combine(folder, name))
        Next
        ' LINK comes from the forecasting chain; Save copies it into the client's folder.
        File.WriteAllText(Path.Combine(folder, "LINK"), "")
        ' Set to "1" as the shipped SPCALARM would make it.
        monitortype = "1"
    End Sub

    <TearDown>
    Public Sub CloseScreen()
        ' The default instance is closed only when a Form17 is open, so a test that closed it
        ' already does not fail here.
        If Application.OpenForms.OfType(Of ZENSATIX.Form17)().Any() Then ZENSATIX.My.MyProject.Forms.Form17.Close()
        ' edition and password are shared module state; clearing them keeps a Professional edition
        ' or a password from reaching the next test.
        edition = "" : password = ""
        ' Save changes the current directory to the client's folder, so it is set back to the work
        ' folder.
        ChDir(folder)
    End Sub

    ' Clicks main menu Customize; the dialogs it raises are answered with OK and kept in seen.
    Private Function Customize(Optional ByVal seen As List(Of String) = Nothing) As ZENSATIX.Form17
        ' The main form is started and its Customize menu clicked; the texts of the dialogs raised
        ' are returned.
        Dim texts As List(Of String) = Answering(Sub() StartMain().mnuCustomize.PerformClick())
        If seen IsNot Nothing Then seen.AddRange(texts)
        ' The default instance is the one the menu shows.
        Return ZENSATIX.My.MyProject.Forms.Form17
    End Function

    ' Raises a control's event as the mouse would (MouseMove, DoubleClick).
    Private Shared Sub Raise(ByVal target As Control, ByVal handler As String, ByVal args As EventArgs)
        ' The On... handlers are protected, so they are found and invoked by reflection.
        GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {args})
    End Sub

    Private Shared Function Answer(ByVal result As DialogResult) As Func(Of Form, String, DialogResult)
        ' The same result is returned whatever the dialog or its text.
        Return Function(d As Form, t As String) result
    End Function

    Private Function Saved(ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(folder, name))
    End Function

    ' Client.his keeps every line with each character shifted up by 7.
    Private Sub WriteClients(ByVal ParamArray lines As String())
        ' Lets a test write a client record in any form, older forms included, as the program
        ' would read it.
        File.WriteAllLines(Path.Combine(folder, "Client.his"), lines.Select(Function(l) New String(l.Select(Function(c) Chr(Asc(c) + 7)).ToArray())))
    End Sub

    <Test>
    Public Sub CustomizeOpensLaidOutWithTheDemoClient()
        Dim seen As New List(Of String)
        Dim screen As ZENSATIX.Form17 = Customize(seen)
        ' No dialog is expected: on a fresh install Client.dem is copied and shown.
        Assert.That(seen, [Is].Empty, "a fresh install copies Client.dem and shows it")
        Assert.That(screen.Visible, [Is].True)
        Assert.That(screen.Text, [Is].EqualTo("ZENSATIX- (Customize)"))
        Assert.That(screen.ComboBox1.Items.Cast(Of String)(), [Is].EqualTo({"Demo Patient"}))
        Assert.That(screen.TextBox8.Text, [Is].EqualTo("Demo Patient"))
        Assert.That(screen.ComboBox3.Text, [Is].EqualTo("01"))
        Assert.That(screen.ComboBox4.Text, [Is].EqualTo("Over 16 years old"))
        Assert.That(screen.RadioButton1.Checked, [Is].True)
        Assert.That(screen.ComboBox5.Text, [Is].EqualTo("Duration of breaches"))
        Assert.That(screen.Label13.Text, [Is].EqualTo("Time before printer/phone/email alarm"))
        ' The layout places GroupBox2 to the right of Button1 and Button3 below CheckBox2.
        Assert.That(screen.GroupBox2.Left, [Is].GreaterThan(screen.Button1.Right))
        Assert.That(screen.Button3.Top, [Is].GreaterThan(screen.CheckBox2.Bottom))
        Assert.That(screen.GroupBox4.Visible, [Is].False)
        ' Add and Delete are for the Professional edition only.
        Assert.That(screen.Button1.Enabled Or screen.Button2.Enabled, [Is].False)
        ' Opening the screen leaves a Client.his behind.
        Assert.That(File.Exists(Path.Combine(folder, "Client.his")), [Is].True)
    End Sub

    <Test>
    Public Sub AnUnregisteredClientListIsRefused()
        ' A Client.his too short to be a client list is refused and left as it was.
        File.WriteAllText(Path.Combine(folder, "Client.his"), "short")
        Dim seen As New List(Of String)
        Dim screen As ZENSATIX.Form17 = Customize(seen)
        Assert.That(seen.Single(), Does.Contain("You must register the software"))
        Assert.That(screen.ComboBox1.Items.Count, [Is].EqualTo(0))
        Assert.That(Saved("Client.his"), [Is].EqualTo("short"))
    End Sub

    <Test>
    Public Sub SaveWritesTheClientsFilesAndFolder()
        Dim screen As ZENSATIX.Form17 = Customize()
        screen.TextBox3.Text = "Nurse Jones"
        screen.ComboBox3.Text = "05"
        screen.ComboBox13.Text = "4800"
        screen.ComboBox10.Text = "4"
        screen.ComboBox4.Text = "Newborn"
        Dim seen As List(Of String) = Answering(Sub() screen.Button3.PerformClick())
        Assert.That(seen, [Is].Empty)
        Dim logon As String() = File.ReadAllLines(Path.Combine(folder, "LOGON"))
        ' LOGON holds nine lines, each a label padded to 65 characters followed by a
        ' five-character code.
        Assert.That(logon.Length, [Is].EqualTo(9))
        Assert.That(logon(0), [Is].EqualTo("Heart Monitor".PadRight(65) & "05581"))
        Assert.That(logon(8), [Is].EqualTo("CallerID Alert:".PadRight(65) & "03781"))
        Assert.That(Saved("rundes"), [Is].EqualTo("ZENSATIX.  Monitoring: Demo Patient.  By: Nurse Jones" & vbCrLf))
        Assert.That(Saved("FILES"), [Is].EqualTo("1" & vbCrLf & "HR_(BPM).dat" & vbCrLf))
        Assert.That(Saved("limits.lim"), Does.StartWith("HR_(BPM) 70 170" & vbCrLf))
        ' The port chosen in ComboBox3 is saved in SPCALARM as "01" is replaced by the new value.
        Assert.That(Saved("SPCALARM"), [Is].EqualTo("0,60,1,1,1,1,01, 1,4tph1s1c1" & vbCrLf))
        Assert.That(Saved("codesrch"), [Is].EqualTo("AUTO,SEARCH" & vbCrLf))
        Assert.That(Saved("emailadd.exe"), [Is].EqualTo(vbCrLf & vbCrLf))
        Assert.That(Saved("nosignal.exe"), [Is].EqualTo("5" & vbCrLf))
        ' The client's folder: the first 8 characters of the name in the order 1,8,2,7,3,6,4,5.
        Dim client As String = Path.Combine(folder, "DteamPoa")
        ' Save moves the current directory into the client's folder, where copies of the files are
        ' placed.
        Assert.That(CurDir(), [Is].EqualTo(client))
        For Each name As String In {"link", "rundes", "spcalarm", "codesrch", "files", "history.exe", "logon", "limits.lim", "f.exe", "t.exe", "emailadd.exe", "nosignal.exe"}
            Assert.That(File.Exists(Path.Combine(client, name)), [Is].True, name)
        Next
        ' The main form's title shows the client and the port chosen in ComboBox3.
        Assert.That(StartMain().Text, [Is].EqualTo("ZENSATIX - Demo Patient (COMport=COM05)"))
        ' OK closes the screen.
        screen.Button5.PerformClick()
        Assert.That(screen.IsDisposed, [Is].True)
        ' The record is kept: the screen shows it again when it is opened next.
        screen = Customize()
        Assert.That(screen.TextBox3.Text, [Is].EqualTo("Nurse Jones"))
        Assert.That(screen.ComboBox3.Text, [Is].EqualTo("05"))
        Assert.That(screen.ComboBox13.Text, [Is].EqualTo("4800"))
        Assert.That(screen.ComboBox10.Text, [Is].EqualTo("4"))
        Assert.That(screen.ComboBox4.Text, [Is].EqualTo("Newborn"))
    End Sub

    <Test>
    Public Sub ASecondSaveFromTheMenuReachesTheClientsFolder()
        Dim screen As ZENSATIX.Form17 = Customize()
        Answering(Sub() screen.Button3.PerformClick())
        ' The screen is closed and opened again between the two saves.
        screen.Close()
        screen = Customize()
        screen.TextBox3.Text = "Nurse Jones"
        Answering(Sub() screen.Button3.PerformClick())
        Assert.That(File.ReadAllText(Path.Combine(folder, "DteamPoa", "rundes")), Does.EndWith("By: Nurse Jones" & vbCrLf))
    End Sub

    <Test>
    Public Sub ASecondSaveOnTheSameScreenReachesTheClientsFolder()
        Dim screen As ZENSATIX.Form17 = Customize()
        Answering(Sub() screen.Button3.PerformClick())
        screen.TextBox3.Text = "Nurse Jones"
        ' ComboBox12 is saved to nosignal.exe in the program's folder.
        screen.ComboBox12.Text = "9"
        Answering(Sub() screen.Button3.PerformClick())
        Assert.That(File.ReadAllText(Path.Combine(folder, "DteamPoa", "rundes")), Does.EndWith("By: Nurse Jones" & vbCrLf))
        Assert.That(Saved("nosignal.exe"), [Is].EqualTo("9" & vbCrLf))
    End Sub

    <Test>
    Public Sub MaleAfterFemaleSavesTheMaleLimits()
        Dim screen As ZENSATIX.Form17 = Customize()
        screen.ComboBox4.Text = "10-12 years old"
        ' Female then Male: the saved limits must follow the last choice, here the male limits 65
        ' to 105 for 10-12 years.
        screen.RadioButton2.PerformClick()
        screen.RadioButton1.PerformClick()
        Answering(Sub() screen.Button3.PerformClick())
        Assert.That(Saved("limits.lim"), Does.StartWith("HR_(BPM) 65 105" & vbCrLf))
    End Sub

    <Test>
    Public Sub PickingAnotherClientShowsItsSettings()
        edition = "PROFESSIONAL EDITION"
        Dim screen As ZENSATIX.Form17 = Customize()
        screen.TextBox8.Text = "Second Person"
        ' Adding a name of eight characters or more raises no dialog.
        Assert.That(Answering(Sub() screen.Button2.PerformClick()), [Is].Empty)
        screen.ComboBox3.Text = "07"
        screen.ComboBox4.Text = "6-10 years old"
        screen.RadioButton2.Checked = True
        Answering(Sub() screen.Button3.PerformClick())
        ' Choosing a name from the list loads that client's settings into the screen.
        Answering(Sub() screen.ComboBox1.SelectedItem = "Demo Patient")
        Assert.That(screen.TextBox8.Text, [Is].EqualTo("Demo Patient"))
        Assert.That(screen.ComboBox3.Text, [Is].EqualTo("01"))
        Assert.That(screen.ComboBox4.Text, [Is].EqualTo("Over 16 years old"))
        Assert.That(screen.RadioButton1.Checked, [Is].True)
        Answering(Sub() screen.ComboBox1.SelectedItem = "Second Person")
        Assert.That(screen.TextBox8.Text, [Is].EqualTo("Second Person"))
        Assert.That(screen.ComboBox3.Text, [Is].EqualTo("07"))
        Assert.That(screen.ComboBox4.Text, [Is].EqualTo("6-10 years old"))
        Assert.That(screen.RadioButton2.Checked, [Is].True)
    End Sub

    <Test>
    Public Sub TheProfessionalEditionAddsAndDeletesClients()
        edition = "PROFESSIONAL EDITION"
        Dim screen As ZENSATIX.Form17 = Customize()
        Assert.That(screen.Button1.Enabled And screen.Button2.Enabled, [Is].True)
        screen.TextBox8.Text = "Second Person"
        Assert.That(Answering(Sub() screen.Button2.PerformClick()), [Is].Empty)
        Assert.That(screen.ComboBox1.Items.Cast(Of String)(), [Is].EquivalentTo({"Demo Patient", "Second Person"}))
        Assert.That(screen.TextBox8.Text, [Is].EqualTo("Second Person"))
        ' Hovering Label22 lists every client with its port.
        Raise(screen.Label22, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
        Assert.That(screen.TextBox1.Text, [Is].EqualTo("NAME (PORT NUMBER)" & vbCrLf & "Demo Patient (01)" & vbCrLf & "Second Person (01)"))

        screen.TextBox8.Text = "Demo Patient"
        ' Delete asks for confirmation; Yes removes the name shown in TextBox8, and the next name
        ' is shown in its place.
        Dim seen As List(Of String) = Answering(Sub() screen.Button1.PerformClick(), Answer(DialogResult.Yes))
        Assert.That(seen.Single(), Does.Contain("Are you sure that you want to delete Demo Patient?"))
        Assert.That(screen.ComboBox1.Items.Cast(Of String)(), [Is].EqualTo({"Second Person"}))
        Assert.That(screen.TextBox8.Text, [Is].EqualTo("Second Person"))
        screen.Close()
        ' The deletion is kept in Client.his: a new screen lists only the remaining client.
        Assert.That(Customize().ComboBox1.Items.Cast(Of String)(), [Is].EqualTo({"Second Person"}))
    End Sub

    <Test>
    Public Sub HarmlessMistakesGiveTheirMessageAndChangeNothing()
        edition = "PROFESSIONAL EDITION"
        Dim screen As ZENSATIX.Form17 = Customize()
        Dim before As String = Saved("Client.his")
        screen.TextBox8.Text = "Shorty"
        ' A name shorter than 8 characters is refused with a message.
        Assert.That(Answering(Sub() screen.Button2.PerformClick()).Single(), Does.Contain("'Shorty' must be at least 8 characters long"))
        screen.TextBox8.Text = "Demo Patient"
        screen.ComboBox10.Text = ""
        ' An empty standard deviation threshold stops Save before anything is written.
        Assert.That(Answering(Sub() screen.Button3.PerformClick()).Single(), Does.Contain("Standard deviation alarm threshold must be specified"))
        Assert.That(Saved("Client.his"), [Is].EqualTo(before))
        Assert.That(screen.ComboBox1.Items.Count, [Is].EqualTo(1))
        ' No rundes shows that the refused Save wrote nothing.
        Assert.That(File.Exists(Path.Combine(folder, "rundes")), [Is].False)
        ' No, the answer to "Are you sure?", deletes nothing.
        Answering(Sub() screen.Button1.PerformClick(), Answer(DialogResult.No))
        Assert.That(Saved("Client.his"), [Is].EqualTo(before))
    End Sub

    <Test>
    Public Sub APasswordIsAskedForWhenTheScreenIsOpenedAgain()
        Dim screen As ZENSATIX.Form17 = Customize()
        ' Double-clicking Label18 opens the password area for a new password.
        Raise(screen.Label18, "OnDoubleClick", EventArgs.Empty)
        Assert.That(screen.GroupBox4.Visible, [Is].True)
        Assert.That(screen.Label19.Text, Does.StartWith("Enter new password"))
        screen.TextBox5.Text = "abc" : screen.TextBox6.Text = "abc"
        ' A password of fewer than 4 characters is refused.
        Assert.That(Answering(Sub() screen.Button6.PerformClick()).Single(), Does.Contain("at least 4 characters"))
        screen.TextBox5.Text = "tulip7" : screen.TextBox6.Text = "tulip7"
        Assert.That(Answering(Sub() screen.Button6.PerformClick()), [Is].Empty)
        Assert.That(screen.GroupBox4.Visible, [Is].False)
        ' client.exe keeps it code-shifted: never as typed.
        Dim stored As String = File.ReadAllLines(Path.Combine(folder, "client.exe"))(0)
        ' The stored password keeps the length of the one typed but not its characters.
        Assert.That(stored.Length, [Is].EqualTo(6))
        Assert.That(stored, [Is].Not.EqualTo("tulip7"))
        screen.Close()

        screen = Customize()
        Assert.That(screen.GroupBox4.Visible, [Is].True)
        Assert.That(screen.Label19.Text, [Is].EqualTo("Enter your password:"))
        ' While locked, Save, OK and the scroll bar are disabled and no clients are listed.
        Assert.That(screen.Button3.Enabled Or screen.Button5.Enabled Or screen.VScrollBar1.Enabled, [Is].False)
        Assert.That(screen.ComboBox1.Items.Count, [Is].EqualTo(0))
        screen.TextBox5.Text = "tulip8"
        Assert.That(Answering(Sub() screen.Button6.PerformClick()).Single(), Does.Contain("Invalid password"))
        Assert.That(screen.Button3.Enabled, [Is].False)
        screen.TextBox5.Text = "tulip7"
        Assert.That(Answering(Sub() screen.Button6.PerformClick()), [Is].Empty)
        Assert.That(screen.GroupBox4.Visible, [Is].False)
        Assert.That(screen.Button3.Enabled And screen.Button5.Enabled, [Is].True)
        ' The right password unlocks the screen but does not give the Professional edition's Add
        ' and Delete.
        Assert.That(screen.Button1.Enabled Or screen.Button2.Enabled, [Is].False, "still not the Professional edition")
        Assert.That(screen.TextBox8.Text, [Is].EqualTo("Demo Patient"))

        ' Cancel on a locked screen closes it.
        screen.Close() : password = ""
        screen = Customize()
        ' Button7 is Cancel.
        screen.Button7.PerformClick()
        Assert.That(screen.IsDisposed, [Is].True)
    End Sub

    <Test>
    Public Sub HoveringAControlShowsItsHelp()
        Dim screen As ZENSATIX.Form17 = Customize()
        Dim hover As New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0)
        Raise(screen.Button3, "OnMouseMove", hover)
        Assert.That(screen.TextBox1.Text, Does.StartWith("Save." & vbCrLf))
        Raise(screen.Label7, "OnMouseMove", hover)
        ' The help for the name shows the client's folder.
        Assert.That(screen.TextBox1.Text, Does.StartWith("Name of person being monitored (in ZENSATIX subfolder: DteamPoa )"))
        Raise(screen.Label8, "OnMouseMove", hover)
        ' The heart rate help ends with the chart limits and the current settings.
        Assert.That(screen.TextBox1.Text, Does.EndWith("Heart rate chart control limits: 50 to 90 bpm" & vbCrLf & vbCrLf & "The current settings are Heart rate: 50 to 90 bpm"))
        Raise(screen.GroupBox1, "OnMouseMove", hover)
        Assert.That(screen.TextBox1.Text, Does.StartWith("General instructions."))
    End Sub

    <Test>
    Public Sub WalkAboutModeKeepsTheFemaleLowerLimitThatItsHelpGives()
        Dim screen As ZENSATIX.Form17 = Customize()
        screen.RadioButton2.PerformClick()
        screen.ComboBox4.Text = "Walk about mode"
        ' Walk about mode for a female sets the lower limit to 55; the help says so.
        Assert.That(screen.TextBox1.Text, Does.Contain("The lower pulse limit will be set to 55 bpm"))
        Answering(Sub() screen.Button3.PerformClick())
        ' The saved limits are 55 to 250.
        Assert.That(Saved("limits.lim"), Does.StartWith("HR_(BPM) 55 250" & vbCrLf))
        ' The same limit when Female is clicked after the age group.
        screen.RadioButton1.PerformClick()
        screen.RadioButton2.PerformClick()
        Raise(screen.Label8, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
        Assert.That(screen.TextBox1.Text, Does.Contain("The lower pulse limit will be set to 55 bpm").And.Contain("control limits: 55 to 250 bpm"))
        Answering(Sub() screen.Button3.PerformClick())
        Assert.That(Saved("limits.lim"), Does.StartWith("HR_(BPM) 55 250" & vbCrLf))
    End Sub

    <Test>
    Public Sub StoredSettingsAreShownAsTheyWereSaved()
        Dim screen As ZENSATIX.Form17 = Customize()
        screen.ComboBox3.Text = "05"
        screen.ComboBox7.Text = "10"
        screen.ComboBox6.Text = "30"
        Answering(Sub() screen.Button3.PerformClick())
        screen.Close()
        ' A first line that names no client: the first client is shown with its own settings.
        Dim lines As String() = File.ReadAllLines(Path.Combine(folder, "Client.his"))
        ' The first line of Client.his is blanked so that no client is named as current.
        lines(0) = ""
        File.WriteAllLines(Path.Combine(folder, "Client.his"), lines)
        screen = Customize()
        Assert.That({screen.TextBox8.Text, screen.ComboBox3.Text, screen.ComboBox7.Text, screen.ComboBox6.Text}, [Is].EqualTo({"Demo Patient", "05", "10", "30"}))
        screen.Close()
        ' A record in the older form, without the search pair, whose e-mail holds a capital R.
        WriteClients("Old Record Person", "Old Record Person||||1 Wireless heart monitor|05|||Yes|Yes|7|Number of breaches|4|9|30|Minutes|0||Ruth@example.org|||||||||||03|19200|||||||||||||||||||||||||1,1,1|0a")
        screen = Customize()
        ' The fields are still read into the right controls.
        Assert.That({screen.TextBox8.Text, screen.ComboBox10.Text, screen.ComboBox5.Text, screen.ComboBox7.Text, screen.ComboBox6.Text}, [Is].EqualTo({"Old Record Person", "7", "Number of breaches", "4", "9"}))
    End Sub

    <Test>
    Public Sub ChangingTheMonitorTypeSavesTheLimitsOfItsDataFiles()
        Dim screen As ZENSATIX.Form17 = Customize()
        screen.ComboBox2.Text = "2 Wireless pulse oximeter"
        Answering(Sub() screen.Button3.PerformClick())
        ' The pulse oximeter has two data files, each listed in FILES.
        Assert.That(Saved("FILES"), [Is].EqualTo("2" & vbCrLf & "SpO2%.dat" & vbCrLf & "HR_(BPM).dat" & vbCrLf))
        ' Back to the heart monitor on the same screen: the heart rate limits go to HR_(BPM).
        screen.ComboBox2.SelectedIndex = 0
        screen.ComboBox4.Text = "Newborn"
        Answering(Sub() screen.Button3.PerformClick())
        ' Going back to one file must drop SpO2%.dat and put the heart rate limits first.
        Assert.That(Saved("FILES"), [Is].EqualTo("1" & vbCrLf & "HR_(BPM).dat" & vbCrLf))
        Assert.That(Saved("limits.lim"), Does.StartWith("HR_(BPM) 70 170" & vbCrLf))
    End Sub

    <Test>
    Public Sub DeletingANameNotInTheListKeepsTheFolderOfTheNameThatSharesIt()
        edition = "PROFESSIONAL EDITION"
        Dim screen As ZENSATIX.Form17 = Customize()
        Answering(Sub() screen.Button3.PerformClick())
        ' This name shares its first 8 characters with Demo Patient, so it would map to the same
        ' folder.
        screen.TextBox8.Text = "Demo Patients"
        Dim seen As List(Of String) = Answering(Sub() screen.Button1.PerformClick(), Answer(DialogResult.Yes))
        Assert.That(seen.Last(), Does.Contain("Name 'Demo Patients' was not found and no name was deleted."))
        ' The unknown name deletes nothing, and the folder it shares is kept.
        Assert.That(File.Exists(Path.Combine(folder, "DteamPoa", "rundes")), [Is].True)
    End Sub

    ' A file that cannot be read stops the job with a message, in place of looping for ever.
    <Test, Timeout(20000)>
    Public Sub AFileThatCannotBeReadStopsSaveDeleteAndAdd()
        edition = "PROFESSIONAL EDITION"
        Dim screen As ZENSATIX.Form17 = Customize()
        Answering(Sub() screen.Button3.PerformClick())
        ' Without SPCALARM, Save stops with its message and does not make the file again.
        File.Delete(Path.Combine(folder, "SPCALARM"))
        Assert.That(Answering(Sub() screen.Button3.PerformClick(), Answer(DialogResult.Yes)).Last(), Does.Contain("The settings were not saved."))
        Assert.That(File.Exists(Path.Combine(folder, "SPCALARM")), [Is].False)
        File.Delete(Path.Combine(folder, "limits.lim"))
        Assert.That(Answering(Sub() screen.Button3.PerformClick(), Answer(DialogResult.Yes)).Last(), Does.Contain("The settings were not saved."))
        Dim before As String = Saved("Client.his")
        ' FileShare.None keeps Client.his from being read while the lock is held, so Delete and
        ' Add must stop with a message.
        Using other As New FileStream(Path.Combine(folder, "Client.his"), FileMode.Open, FileAccess.Read, FileShare.None)
            Dim seen As List(Of String) = Answering(Sub() screen.Button1.PerformClick(), Answer(DialogResult.Yes))
            Assert.That(seen.Last(), Does.Contain("No name was deleted."))
            screen.TextBox8.Text = "Second Person"
            Assert.That(Answering(Sub() screen.Button2.PerformClick()).Single(), Does.Contain("No name was added."))
        End Using
        ' Neither Delete nor Add changed Client.his.
        Assert.That(Saved("Client.his"), [Is].EqualTo(before))
        Assert.That(File.Exists(Path.Combine(folder, "DteamPoa", "rundes")), [Is].True)
    End Sub
End Class
