' Lays out and titles the chart windows form120 to form127 when TextBox10 is clicked, first
' reading the series count tf from the file "files", which then steers every later branch. Shared
' globals (graphs, qplot, monitor, monitortype, chartplan, printalarm, rsx, rsy) choose between
' one combined window, form120, and per-series windows form121 to form127, visited in order mf = 1
' to tf. Each shown window gets TextBox7_Click run before Show, then a title built from the common
' prefix c. When printalarm is "yes", a window is maximized and whitened, captured, printed and
' put back.
Partial Public Class Form14
    Inherits System.Windows.Forms.Form
    Private Sub TextBox10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox10.Click
        ' Any statement that raises an error is skipped and the next one runs, so a missing or
        ' unreadable "files" leaves tf at whatever value it already held, and every later branch
        ' goes on using that value.
        On Error Resume Next
        Dim holdcolor As Object
        Dim dialog As New PrintDialog
        dialog.Document = PrintDocument1
        Dim b, c As String
        b = ""
        ' The first value in "files" is read into tf through file number 1, which is closed
        ' straight away so the same number is free for any later FileOpen.
        FileOpen(1, "files", OpenMode.Input)
        Input(1, tf)
        FileClose(1)
        ' The form120 group box and its labels can only be made visible for a single series when
        ' chartplan is not "C"; every other case falls to the Else and hides them.
        If tf = 1 And chartplan <> "C" Then
            form120.Label1.BackColor = Picturebox1Backcolor
            form120.Label2.BackColor = Picturebox1Backcolor
            form120.GroupBox1.BackColor = Picturebox1Backcolor
            form120.GroupBox1.Visible = True
            ' The three visibility checks run in order and later ones win, so the labels stay
            ' visible only when Button1 is enabled and Button2 is not.
            If form120.Button1.Enabled = True Then
                form120.Label1.Visible = True
                form120.Label2.Visible = True
            End If
            If form120.Button2.Enabled = True Then
                form120.Label1.Visible = False
                form120.Label2.Visible = False
            End If
            ' Monitor off or advanced mode hides the whole panel and sets Button1 disabled and
            ' Button2 enabled, so on the next click the Button2 check above also hides the labels.
            If (monitor = 0 Or advanced) Then
                form120.Label1.Visible = False
                form120.Label2.Visible = False
                form120.GroupBox1.Visible = False
                form120.Button1.Enabled = False
                form120.Button2.Enabled = True
            End If
        Else
            ' More than one series, or chartplan "C", hides the panel without touching either
            ' button.
            form120.Label1.Visible = False
            form120.Label2.Visible = False
            form120.GroupBox1.Visible = False
        End If
        ' With monitor off and chartplan "L", each chart form up to tf gets its two scroll bars
        ' placed at the same scaled spots; mf values above 7 match no branch, so at most seven
        ' forms are placed.
        If monitor = 0 And chartplan = "L" Then
            For mf = 1 To tf
                If mf = 1 Then
                    ' The Double arguments are rounded to Integer when passed to SetBounds; with
                    ' rsx, rsy and charty all 1 the first bar lands at x 19, y 255 (300 × 0.85),
                    ' width 54 (67.2 × 0.8 = 53.76) and height 13, and the second bar at x 521.
                    form121.HScrollBar1.SetBounds(19.2 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 1 Then
                    form121.HScrollBar2.SetBounds(520.8 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 2 Then
                    form122.HScrollBar1.SetBounds(19.2 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 2 Then
                    form122.HScrollBar2.SetBounds(520.8 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 3 Then
                    form123.HScrollBar1.SetBounds(19.2 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 3 Then
                    form123.HScrollBar2.SetBounds(520.8 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 4 Then
                    form124.HScrollBar1.SetBounds(19.2 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 4 Then
                    form124.HScrollBar2.SetBounds(520.8 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 5 Then
                    form125.HScrollBar1.SetBounds(19.2 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 5 Then
                    form125.HScrollBar2.SetBounds(520.8 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 6 Then
                    form126.HScrollBar1.SetBounds(19.2 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 6 Then
                    form126.HScrollBar2.SetBounds(520.8 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 7 Then
                    form127.HScrollBar1.SetBounds(19.2 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
                If mf = 7 Then
                    form127.HScrollBar2.SetBounds(520.8 * rsx, 300 * rsy * charty * 0.85, 67.2 * rsx * 0.8, 12.8 * rsy)
                End If
            Next
        End If
        Dim tco As Double
        ' tco holds tcode as a Double for Str, which puts a leading space before a positive
        ' number, so a tcode of 12 appears in the title as "Code= 12".
        tco = tcode
        ' Any customserial other than "Sm" is treated as a COM port number; for example customname
        ' Pump, tcode 12 and customserial 3 give the prefix "Pump (Code= 12. COMport=COM3) - ".
        If customserial <> "Sm" Then
            c = ""
            ' c stays empty unless monitoring is on and monitortype is a number above 0, so titles
            ' then start with zensatix.
            If monitor And Val(monitortype) > 0 Then
                c = customname & " (Code=" & Str(tco) & ". COMport=COM" & customserial & ") - "
            End If
        Else
            c = ""
            If monitor And Val(monitortype) > 0 Then
                ' The Sm branch builds the same prefix with "Smart Phone" in place of the port, so
                ' Pump with tcode 12 gives "Pump (Code= 12. COMport=Smart Phone) - ".
                c = customname & " (Code=" & Str(tco) & ". COMport=Smart Phone) - "
            End If
        End If
        'default version is historical forecast on separate graphs
        If graphs = "A" Then
            ' Each qplot branch below repeats the same steps on form120: TextBox7_Click before
            ' Show, then top, width and height from the chart sizes, image bitmap0, colours copied
            ' from this form's PictureBox1, and a title naming f when tf is 1.
            If qplot = "OUTPUT" And tf = 1 Then
                form120.TextBox7_Click(Nothing, Nothing)
                form120.Show()
                ' Sizes scale by 0.067 and the screen ratio; for example firsttop + chartwidth =
                ' 15000 with rsx = 1 gives a width of 1005.
                form120.Top = (firsttop + charttop1) * 0.067 * rsy
                form120.Width = (firsttop + chartwidth) * 0.067 * rsx
                form120.Height = (firsttop + chartheight) * 0.067 * rsy
                form120.PictureBox1.Image = bitmap0
                form120.PictureBox1.BackColor = PictureBox1.BackColor
                form120.PictureBox1.ForeColor = PictureBox1.ForeColor
                form120.Text = c & zensatix & " - (FORECAST: " & f & ")"
            End If
            ' With several series the same layout is used, but the title reads "all on one graph"
            ' instead of naming f.
            If qplot = "OUTPUT" And tf > 1 Then
                form120.TextBox7_Click(Nothing, Nothing)
                form120.Show()
                form120.Top = (firsttop + charttop1) * 0.067 * rsy
                form120.Width = (firsttop + chartwidth) * 0.067 * rsx
                form120.Height = (firsttop + chartheight) * 0.067 * rsy
                form120.PictureBox1.Image = bitmap0
                form120.PictureBox1.BackColor = PictureBox1.BackColor
                form120.PictureBox1.ForeColor = PictureBox1.ForeColor
                form120.Text = c & zensatix & " - (FORECAST all on one graph)"
            End If
            If qplot = "INPUT" And b = "BOTH" And tf = 1 Then
                form120.TextBox7_Click(Nothing, Nothing)
                form120.Show()
                form120.Top = (firsttop + charttop1) * 0.067 * rsy
                form120.Width = (firsttop + chartwidth) * 0.067 * rsx
                form120.Height = (firsttop + chartheight) * 0.067 * rsy
                form120.PictureBox1.Image = bitmap0
                form120.PictureBox1.BackColor = PictureBox1.BackColor
                form120.PictureBox1.ForeColor = PictureBox1.ForeColor
                form120.Text = c & zensatix & " - (History+FORECAST: " & f & ")"
            End If
            If qplot = "INPUT" And b = "BOTH" And tf > 1 Then
                form120.TextBox7_Click(Nothing, Nothing)
                form120.Show()
                form120.Top = (firsttop + charttop1) * 0.067 * rsy
                form120.Width = (firsttop + chartwidth) * 0.067 * rsx
                form120.Height = (firsttop + chartheight) * 0.067 * rsy
                form120.PictureBox1.Image = bitmap0
                form120.PictureBox1.BackColor = PictureBox1.BackColor
                form120.PictureBox1.ForeColor = PictureBox1.ForeColor
                form120.Text = c & zensatix & " - (History+FORECAST all on one graph)"
            End If
            ' Unlike the branches above, this one leaves form120.Top as it was, and it is the only
            ' form120 branch that can print the chart.
            If qplot = "INPUT" And b <> "BOTH" And tf = 1 Then
                form120.TextBox7_Click(Nothing, Nothing)
                form120.Show()
                form120.Width = (firsttop + chartwidth) * 0.067 * rsx
                form120.Height = (firsttop + chartheight) * 0.067 * rsy
                form120.PictureBox1.Image = bitmap0
                form120.PictureBox1.BackColor = PictureBox1.BackColor
                form120.PictureBox1.ForeColor = PictureBox1.ForeColor
                form120.Text = c & zensatix & " - (HISTORY: " & f & ")"
                ' Printing keeps a fixed order: save the window state in I, maximize, move the
                ' picture box to 70,70 and whiten its background, let DoEvents repaint, capture,
                ' print, then restore colour, position and state.
                If printalarm = "yes" Then
                    I = form120.WindowState
                    form120.WindowState = FormWindowState.Maximized
                    form120.PictureBox1.Location = New Point(70, 70)
                    holdcolor = form120.PictureBox1.BackColor
                    form120.PictureBox1.BackColor = Color.White
                    ' DoEvents lets the maximize and colour change be processed before
                    ' CaptureScreen runs, so the capture is taken of the maximized, whitened
                    ' window.
                    Application.DoEvents()
                    CaptureScreen()
                    Application.DoEvents()
                    PrintDocument1.Print()
                    Application.DoEvents()
                    form120.PictureBox1.BackColor = holdcolor
                    form120.PictureBox1.Location = New Point(0, 0)
                    form120.WindowState = I
                End If
            End If
        End If
        ' History for several series on one graph is shown only when monitor is not 1 and plottype
        ' is neither residuals nor fitted; otherwise form120 is left untouched here.
        If graphs = "A" And qplot = "INPUT" And b <> "BOTH" And tf > 1 Then
            If monitor <> 1 And plottype <> "residuals" And plottype <> "fitted" Then
                form120.TextBox7_Click(Nothing, Nothing)
                form120.Show()
                form120.Top = (firsttop + charttop1) * 0.067 * rsy
                form120.Width = (firsttop + chartwidth) * 0.067 * rsx
                form120.Height = (firsttop + chartheight) * 0.067 * rsy
                form120.PictureBox1.Image = bitmap0
                form120.PictureBox1.BackColor = PictureBox1.BackColor
                form120.PictureBox1.ForeColor = PictureBox1.ForeColor
                form120.Text = c & zensatix & " - (HISTORY all on one graph)"
            End If
        End If
        If graphs = "S" And Val(monitortype) >= 2 Then
            'default version is historical forecast on separate graphs where graph screen is shared with Monte carlo
            If qplot = "INPUT" And b <> "BOTH" Then
                ' Top is not set here, and since this branch needs monitortype of at least 2, the
                ' hide at the end of the method always applies to form120 afterwards.
                form120.Width = (firsttop + chartwidth) * 0.067 * rsx
                form120.Height = (firsttop + chartheight) * 0.067 * rsy
                form120.PictureBox1.Image = bitmap0
                form120.PictureBox1.BackColor = PictureBox1.BackColor
                form120.PictureBox1.ForeColor = PictureBox1.ForeColor
                ' Forms 121 to 127 stand for series 1 to 7 in order, so a tf of 3 shows form121,
                ' form122 and form123, and a tf above 7 still shows only those seven.
                For mf = 1 To tf
                    If mf = 1 Then
                        form121.TextBox7_Click(Nothing, Nothing)
                        form121.Show()
                        form121.Text = c & zensatix & " - (HISTORY: " & fi(mf) & ")"
                        ' Here the whole form's BackColor is whitened rather than the picture
                        ' box's, and only one DoEvents runs, placed before the capture.
                        If printalarm = "yes" Then
                            I = form121.WindowState
                            form121.WindowState = FormWindowState.Maximized
                            form121.PictureBox1.Location = New Point(70, 70)
                            ' The chart window's colour is kept in holdcolor before it is turned white.
                            holdcolor = form121.BackColor
                            form121.BackColor = Color.White
                            Application.DoEvents()
                            CaptureScreen()
                            ' Print is called straight after the capture with no DoEvents between
                            ' them, unlike the form120 path.
                            PrintDocument1.Print()
                            form121.BackColor = holdcolor
                            form121.PictureBox1.Location = New Point(0, 0)
                            form121.WindowState = I
                        End If
                    End If
                    If mf = 2 Then
                        form122.TextBox7_Click(Nothing, Nothing)
                        form122.Show()
                        form122.Text = c & zensatix & " - (HISTORY: " & fi(mf) & ")"
                        If printalarm = "yes" Then
                            I = form122.WindowState
                            form122.WindowState = FormWindowState.Maximized
                            form122.PictureBox1.Location = New Point(70, 70)
                            holdcolor = form122.BackColor
                            form122.BackColor = Color.White
                            Application.DoEvents()
                            CaptureScreen()
                            PrintDocument1.Print()
                            form122.BackColor = holdcolor
                            form122.PictureBox1.Location = New Point(0, 0)
                            form122.WindowState = I
                        End If
                    End If
                    If mf = 3 Then
                        form123.TextBox7_Click(Nothing, Nothing)
                        form123.Show()
                        form123.Text = c & zensatix & " - (HISTORY: " & fi(mf) & ")"
                        If printalarm = "yes" Then
                            I = form123.WindowState
                            form123.WindowState = FormWindowState.Maximized
                            form123.PictureBox1.Location = New Point(70, 70)
                            holdcolor = form123.BackColor
                            form123.BackColor = Color.White
                            Application.DoEvents()
                            CaptureScreen()
                            PrintDocument1.Print()
                            form123.BackColor = holdcolor
                            form123.PictureBox1.Location = New Point(0, 0)
                            form123.WindowState = I
                        End If
                    End If
                    If mf = 4 Then
                        form124.TextBox7_Click(Nothing, Nothing)
                        form124.Show()
                        form124.Text = c & zensatix & " - (HISTORY: " & fi(mf) & ")"
                        If printalarm = "yes" Then
                            I = form124.WindowState
                            form124.WindowState = FormWindowState.Maximized
                            form124.PictureBox1.Location = New Point(70, 70)
                            holdcolor = form124.BackColor
                            form124.BackColor = Color.White
                            Application.DoEvents()
                            CaptureScreen()
                            PrintDocument1.Print()
                            form124.BackColor = holdcolor
                            form124.PictureBox1.Location = New Point(0, 0)
                            form124.WindowState = I
                        End If
                    End If
                    If mf = 5 Then
                        form125.TextBox7_Click(Nothing, Nothing)
                        form125.Show()
                        form125.Text = c & zensatix & " - (HISTORY: " & fi(mf) & ")"
                        If printalarm = "yes" Then
                            I = form125.WindowState
                            form125.WindowState = FormWindowState.Maximized
                            form125.PictureBox1.Location = New Point(70, 70)
                            holdcolor = form125.BackColor
                            form125.BackColor = Color.White
                            Application.DoEvents()
                            CaptureScreen()
                            PrintDocument1.Print()
                            form125.BackColor = holdcolor
                            form125.PictureBox1.Location = New Point(0, 0)
                            form125.WindowState = I
                        End If
                    End If
                    If mf = 6 Then
                        form126.TextBox7_Click(Nothing, Nothing)
                        form126.Show()
                        form126.Text = c & zensatix & " - (HISTORY: " & fi(mf) & ")"
                        If printalarm = "yes" Then
                            I = form126.WindowState
                            form126.WindowState = FormWindowState.Maximized
                            form126.PictureBox1.Location = New Point(70, 70)
                            holdcolor = form126.BackColor
                            form126.BackColor = Color.White
                            Application.DoEvents()
                            CaptureScreen()
                            PrintDocument1.Print()
                            form126.BackColor = holdcolor
                            form126.PictureBox1.Location = New Point(0, 0)
                            form126.WindowState = I
                        End If
                    End If
                    If mf = 7 Then
                        form127.TextBox7_Click(Nothing, Nothing)
                        form127.Show()
                        form127.Text = c & zensatix & " - (HISTORY: " & fi(mf) & ")"
                        If printalarm = "yes" Then
                            I = form127.WindowState
                            form127.WindowState = FormWindowState.Maximized
                            form127.PictureBox1.Location = New Point(70, 70)
                            holdcolor = form127.BackColor
                            form127.BackColor = Color.White
                            Application.DoEvents()
                            CaptureScreen()
                            PrintDocument1.Print()
                            form127.BackColor = holdcolor
                            form127.PictureBox1.Location = New Point(0, 0)
                            form127.WindowState = I
                        End If
                    End If
                Next
            End If
        End If
        ' With monitortype above 1, form120 is hidden at the end, even if one of the graphs "A"
        ' branches showed it earlier in this call.
        If Val(monitortype) > 1 Then form120.Hide()
    End Sub
    Private Sub TextBox11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged
    End Sub
End Class
