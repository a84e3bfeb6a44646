Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Scale factors are relative to 640x480, as the setup program computes them.
        rsx = Screen.PrimaryScreen.Bounds.Width / 640
        rsy = Screen.PrimaryScreen.Bounds.Height / 480
        rsf = 16 / Me.Font.GetHeight * rsy
        rrsx = rsx * 0.067
        rrsy = rsy * 0.067
        zensatix = "ZENSATIX"
        launchdir = My.Application.Info.DirectoryPath
        WinDir = Environ("windir") & "\"
        psize = 1440
        ' The program's files (FILES, LINK, the series) are read from the program's folder.
        ChDir(launchdir)
        ' The fonts that ship with the program, in family order: product script, fixed width, labels.
        For Each fontfile As String In IO.Directory.GetFiles(launchdir, "*.ttf")
            MyFonts.AddFontFile(fontfile)
        Next
        ProductFont = "Brush Script MT"
        ' The monitor's start values: each alarm is logged once, the data are mailed once, a
        ' no-signal check lapses each minute, and the data port runs at Customize's default rate.
        logonce = "no"
        sentonce = "no"
        checklapse = 1
        customdatabaudrate = "1200"
        Me.Text = zensatix
        dates.Text = DateString
        times.Text = TimeString
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        Dim fileOperations As New Form3
        fileOperations.Show()
    End Sub

    Private Sub mnuFileConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileConvert.Click
        Dim conversion As New Form4
        conversion.Show()
    End Sub

    Private Sub mnuStartMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartMonitor.Click
        Form50.Show()
    End Sub

    Private Sub mnuStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStop.Click
        ' Closing the monitor writes "Stop recording" and ends the recording.
        Form5.Close()
        Me.Text = zensatix
    End Sub

    Private Sub mnuResetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetAll.Click
        ' Clears the names of the monitors listed as running and closes every other window; the
        ' chart and text windows that the program shows again and again are only hidden.
        On Error Resume Next
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf window Is Form2 Or TypeOf window Is Form12 Then
                window.Hide()
            ElseIf window IsNot Me Then
                window.Close()
            End If
        Next
        FileOpen(1, launchdir & "\folders.exe", OpenMode.Output)
        FileClose(1)
        FileOpen(1, launchdir & "\codelist.exe", OpenMode.Output)
        FileClose(1)
        Me.Text = zensatix
    End Sub
End Class
