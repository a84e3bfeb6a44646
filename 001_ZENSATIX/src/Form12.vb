Public Class Form12

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Prepares the window before Form14 shows it: the picture at the top left, the scroll bars
    ''' only on the separate windows that Form14 places them on (plan "L", no monitor), and the
    ''' record buttons only while the monitor records.
    ''' </summary>
    Public Sub TextBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.Click
        ' A control of a window not yet shown reads as hidden, so each is set from the rule itself.
        PictureBox1.Location = New Point(0, 0)
        HScrollBar1.Visible = (monitor = 0 And chartplan = "L" And Me IsNot form120)
        HScrollBar2.Visible = (monitor = 0 And chartplan = "L" And Me IsNot form120)
        Button5.Visible = (monitor <> 0)
        Button6.Visible = (monitor <> 0)
        Button7.Visible = (monitor <> 0)
    End Sub

    Private Sub Form12_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The same chart windows are shown again and again, so closing only hides them.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ' The status panel: Button1 hides the labels and Button2 shows them; only one of the pair is
    ' enabled at a time.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Label1.Visible = False
        Label2.Visible = False
        Button1.Enabled = False
        Button2.Enabled = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Label1.Visible = True
        Label2.Visible = True
        Button2.Enabled = False
        Button1.Enabled = True
    End Sub

    Shared plotting As Boolean

    ''' <summary>
    ''' The scroll bars under the chart move its start (HScrollBar1) or its end (HScrollBar2): the
    ''' saved positions in scrolbar.his move by the scroll (ChartScroll), Review data HISTORY plots
    ''' the chart again from them (Form51 reads ChartScroll and then does not show itself), and the
    ''' chart is drawn again.
    ''' </summary>
    Private Sub HScrollBar_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles HScrollBar1.Scroll, HScrollBar2.Scroll
        Dim his As String = launchdir & "\" & Customfolder & "\scrolbar.his"
        Dim p() As String
        On Error GoTo done
        ' One plot at a time: the steps that the bar repeats while the chart is plotted again are
        ' more than the user gave.
        If plotting Then Exit Sub
        ' The step is counted from the bar's value, which it keeps until the event is done; Mono
        ' gives no OldValue (-1).
        If e.Type = ScrollEventType.EndScroll Or e.NewValue = sender.Value Then Exit Sub
        ChartScroll = e.NewValue - sender.Value
        FileOpen(1, his, OpenMode.Input)
        p = Split(LineInput(1), ",")
        FileClose(1)
        If sender Is HScrollBar1 Then
            p(0) = Math.Max(Math.Min(CInt(p(0)) + ChartScroll, CInt(p(2)) - 1), 1)
        Else
            p(2) = Math.Max(Math.Min(CInt(p(2)) + ChartScroll, CInt(p(3))), CInt(p(0)) + 1)
        End If
        FileOpen(1, his, OpenMode.Output)
        PrintLine(1, Join(p, ","))
        FileClose(1)
        plotting = True
        Form1.mnuReportHistory.PerformClick()
        Dim graph As New Form14
        graph.Show()
done:
        ChartScroll = 0
        plotting = False
    End Sub
End Class
