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
        ' The monitor type is the eighth field of SPCALARM, as Save on the Customize screen writes it.
        If Dir("SPCALARM") <> "" Then
            FileOpen(1, "SPCALARM", OpenMode.Input)
            Dim alarmfields() As String = Split(LineInput(1), ",")
            FileClose(1)
            If UBound(alarmfields) >= 7 Then monitortype = Trim(alarmfields(7))
        End If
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

    Private Sub mnuCustomize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustomize.Click
        ' Form17_Load lays the screen out and shows it.
        Form17.Show()
    End Sub
End Class
