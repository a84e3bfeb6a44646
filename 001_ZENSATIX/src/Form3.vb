Public Class Form3

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = zensatix
        ' Design coordinates are multiplied by rsx, rsy and rsf to scale the window and font.
        SetBounds(CType(64.32000000000001 * rsx, Integer), CType(289.44 / 2 * rsy, Integer), CType(501.495 * rsx, Integer), CType(296.475 * rsy, Integer))
        Font = New System.Drawing.Font(Me.Font.Name, CType(8.25 * rsf, Single))
    End Sub
End Class
