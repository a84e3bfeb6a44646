Public Class Form3

    ' The data file listed here for update; Save writes the box back to it.
    Public dataFile As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = zensatix & " - " & dataFile
        ' Design coordinates are multiplied by rsx, rsy and rsf to scale the window and font.
        SetBounds(CType(64.32000000000001 * rsx, Integer), CType(289.44 / 2 * rsy, Integer), CType(501.495 * rsx, Integer), CType(296.475 * rsy, Integer))
        Font = New System.Drawing.Font(Me.Font.Name, CType(8.25 * rsf, Single))
        TextBox1.SetBounds(CType(8 * rsx, Integer), CType(8 * rsy, Integer), CType(385 * rsx, Integer), CType(241 * rsy, Integer))
        Button1.SetBounds(CType(401 * rsx, Integer), CType(8 * rsy, Integer), CType(89 * rsx, Integer), CType(57 * rsy, Integer))
        Button1.Font = New System.Drawing.Font(Button1.Font.Name, CType(12 * rsf, Single), Button1.Font.Style)
        TextBox1.Text = IO.File.ReadAllText(dataFile)
        TextBox1.Select(0, 0)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        IO.File.WriteAllText(dataFile, TextBox1.Text)
    End Sub
End Class
