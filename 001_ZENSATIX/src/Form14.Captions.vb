' Draws the percentage-change caption for one chart series (index mf) and, in one display mode,
' opens and can print that series' chart window. The single Click handler reads state set
' elsewhere: the series name fi(mf), its value fc(mf), the layout switches ts, sg, qplot, fly and
' graphs, and the scale factors. Captions go on gr0, where each series has its own row, and on the
' per-series surface gr1–gr7 chosen by mf. The window step then shows form121–form127 with
' bitmap1–bitmap7. When printalarm is "yes" it switches that window to a print layout, captures
' and prints it, then restores it.
Partial Public Class Form14
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles one series index mf per click. Values 1 to 7 get per-series output; any other value
    ''' only reaches the gr0 caption. It takes the display name from fi(mf), picks a caption prefix
    ''' from qplot and ts, and draws the caption. Then, when graphs is "S" and firstclick is 1, it
    ''' works on the matching window form121–form127. mf, fi, fc and the gr and bitmap objects must
    ''' already hold the current series before the click.
    ''' </summary>
    Private Sub TextBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.Click
        ' Any runtime error skips only the failing statement and execution carries on. A bad
        ' value, such as an index outside fi or fc, drops that one draw or assignment instead of
        ' ending the handler, and the brush is still disposed at the end.
        On Error Resume Next
        ' Holds a window's BackColor while the window is turned white for printing, so the colour
        ' can be put back afterwards.
        Dim holdcolor4 As Object
        Dim c As System.Drawing.SolidBrush
        Dim q As String
        ' Brush in the picture box's foreground colour, shared by every DrawString below and
        ' released by the last statement.
        c = New SolidBrush(PictureBox1.ForeColor)
        q = ""
        ' With chart plan "L" the form's own font is replaced by one scaled by rsfg, for example
        ' 7.4 points when rsfg is 1. The new font stays on the form after the handler, is used for
        ' all captions and also sets the font size of the chart windows below.
        If chartplan = "L" Then
            Me.Font = New Font(Me.Font.Name, 7.4 * rsfg)
        End If
        ' f is not a local of this handler, so the trimmed name stays in it after the handler
        ' returns.
        f = fi(mf)
        ' Drops a leading drive prefix such as "C:" so the caption shows the path without it. Only
        ' a ":" in the second position is recognised.
        If Mid(f, 2, 1) = ":" Then
            f = Mid(f, 3)
        End If
        ' Caption prefix: "Greatest forecast" by default. In INPUT mode the word "forecast" is
        ' dropped, with four leading spaces when ts is not 1.
        qg = "Greatest forecast"
        If qplot = "INPUT" And ts <> 1 Then
            qg = "    Greatest"
        End If
        If qplot = "INPUT" And ts = 1 Then
            qg = "Greatest"
        End If
        ' x and y drawing positions. As procedure locals they start at 0 on each call, and only
        ' the ts <> 1 and sg = 1 branches assign them before drawing.
        Dim d, k As Single
        ' Right(f, Len(f) - (Len(f) - 4)) reduces to Right(f, 4), the last four characters. Names
        ' ending exactly in ".emc" or ".EMC" keep their extension. Any other name, including one
        ' ending in ".Emc", is cut at its first dot by the loop below, so "sales.2.dat" becomes
        ' "sales".
        If (Strings.Right(f, Len(f) - (Len(f) - 4)) = ".emc") Or (Strings.Right(f, Len(f) - (Len(f) - 4)) = ".EMC") Then
            GoTo 1730
        End If

        ' Stops at the first dot; a name with no dot is left whole.
        For I = 1 To Len(f)
            If Mid(f, I, 1) = "." Then
                f = Mid(f, 1, I - 1)
                Exit For
            End If
        Next

1730:

        ' Captions are drawn only when fly does not contain "HIST", since InStr returns 0 when the
        ' text is absent. The window and print steps further down run either way.
        If InStr(fly, "HIST") = 0 Then
            ' When ts is not 1 the caption goes on gr0, one row per series: x = sfcx*8.5*ts and y
            ' = 15*rsyg + 23*sfcy + mf*sfcy. For example sfcx = 10, ts = 2, rsyg = 1, sfcy = 12
            ' and mf = 3 give x = 170 and y = 15 + 276 + 36 = 327, and series 4 lands 12 units
            ' lower.
            If ts <> 1 Then
                d = sfcx * 8.5 * ts
                k = 15 * rsyg + sfcy * 23 + sfcy * mf
                ' The name is padded to 12 characters, and the value, formatted with one decimal,
                ' is right-aligned in 7 characters. For example fc(mf) = 12.345 gives "12.3" with
                ' 3 spaces before it. A name longer than 12 characters gives Space a negative
                ' count, which raises an error, so this caption is skipped under On Error Resume
                ' Next.
                gr0.DrawString(qg & " change in " & f & Space((12 - Len(f))) & " is " & Space((7 - Len(Format(fc(mf), "####0.0")))) & Format(fc(mf), "####0.0") & "%.", Me.Font, c, d, k)
            End If

            ' With ts = 1 a heading is drawn before the value line. With sg = 0 this happens only
            ' for series 1, indented 4 spaces. With sg = 1 it happens for every series, at x =
            ' sfcx and y = 15*rsyg + 23*sfcy, indented 9 spaces.
            If ts = 1 And sg = 0 And mf = 1 Then
                gr0.DrawString("    " & qg & " change in ", Me.Font, c, d, k)
            End If
            If ts = 1 And sg = 1 Then
                k = 15 * rsyg + sfcy * 23
                d = 1 * sfcx
                gr0.DrawString("         " & qg & " change in ", Me.Font, c, d, k)
            End If
            ' The ts = 1 value line starts with the series number and a dash, and shows the value
            ' with two decimals right-aligned in 8 characters. For example fc(mf) = 3.14159 shows
            ' as "3.14" with four spaces before it.
            If ts = 1 Then
                gr0.DrawString(mf & "- " & f & Space((12 - Len(f))) & " is " & Space((8 - Len(Format(fc(mf), "####0.00")))) & Format(fc(mf), "####0.00") & "%.", Me.Font, c, d, k)
            End If

            ' The same caption is repeated on the series' own surface gr1–gr7, picked by mf. On
            ' these surfaces the ts <> 1 row has a fixed y of 15*rsyg + 23*sfcy plus the font
            ' size, so it no longer moves down by mf*sfcy.
            If mf = 1 Then
                If ts <> 1 Then
                    d = sfcx * 8.5 * ts
                    k = 15 * rsyg + sfcy * 23 + Me.Font.Size
                    gr1.DrawString(qg & " change in " & f & Space((12 - Len(f))) & " is " & Space((7 - Len(Format(fc(mf), "####0.0")))) & Format(fc(mf), "####0.0") & "%.", Me.Font, c, d, k)
                End If

                If ts = 1 And sg = 0 And mf = 1 Then
                    gr1.DrawString("    " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 1 Then
                    k = 15 * rsyg + sfcy * 23
                    d = 1 * sfcx
                    gr1.DrawString("         " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 Then
                    gr1.DrawString(mf & "- " & f & Space((12 - Len(f))) & " is " & Space((8 - Len(Format(fc(mf), "####0.00")))) & Format(fc(mf), "####0.00") & "%.", Me.Font, c, d, k)
                End If
            ElseIf mf = 2 Then
                ' The branches for mf = 2 to 7 repeat the mf = 1 steps, drawing on gr2–gr7 in
                ' turn.
                If ts <> 1 Then
                    d = sfcx * 8.5 * ts
                    k = 15 * rsyg + sfcy * 23 + Me.Font.Size
                    gr2.DrawString(qg & " change in " & f & Space((12 - Len(f))) & " is " & Space((7 - Len(Format(fc(mf), "####0.0")))) & Format(fc(mf), "####0.0") & "%.", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 0 And mf = 1 Then
                    gr2.DrawString("    " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 1 Then
                    k = 15 * rsyg + sfcy * 23
                    d = 1 * sfcx
                    gr2.DrawString("         " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 Then
                    gr2.DrawString(mf & "- " & f & Space((12 - Len(f))) & " is " & Space((8 - Len(Format(fc(mf), "####0.00")))) & Format(fc(mf), "####0.00") & "%.", Me.Font, c, d, k)
                End If
            ElseIf mf = 3 Then
                If ts <> 1 Then
                    d = sfcx * 8.5 * ts
                    k = 15 * rsyg + sfcy * 23 + Me.Font.Size
                    gr3.DrawString(qg & " change in " & f & Space((12 - Len(f))) & " is " & Space((7 - Len(Format(fc(mf), "####0.0")))) & Format(fc(mf), "####0.0") & "%.", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 0 And mf = 1 Then
                    gr3.DrawString("    " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 1 Then
                    k = 15 * rsyg + sfcy * 23
                    d = 1 * sfcx
                    gr3.DrawString("         " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 Then
                    gr3.DrawString(mf & "- " & f & Space((12 - Len(f))) & " is " & Space((8 - Len(Format(fc(mf), "####0.00")))) & Format(fc(mf), "####0.00") & "%.", Me.Font, c, d, k)
                End If
            ElseIf mf = 4 Then
                If ts <> 1 Then
                    d = sfcx * 8.5 * ts
                    k = 15 * rsyg + sfcy * 23 + Me.Font.Size
                    gr4.DrawString(qg & " change in " & f & Space((12 - Len(f))) & " is " & Space((7 - Len(Format(fc(mf), "####0.0")))) & Format(fc(mf), "####0.0") & "%.", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 0 And mf = 1 Then
                    gr4.DrawString("    " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 1 Then
                    k = 15 * rsyg + sfcy * 23
                    d = 1 * sfcx
                    gr4.DrawString("         " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 Then
                    gr4.DrawString(mf & "- " & f & Space((12 - Len(f))) & " is " & Space((8 - Len(Format(fc(mf), "####0.00")))) & Format(fc(mf), "####0.00") & "%.", Me.Font, c, d, k)
                End If
            ElseIf mf = 5 Then
                If ts <> 1 Then
                    d = sfcx * 8.5 * ts
                    k = 15 * rsyg + sfcy * 23 + Me.Font.Size
                    gr5.DrawString(qg & " change in " & f & Space((12 - Len(f))) & " is " & Space((7 - Len(Format(fc(mf), "####0.0")))) & Format(fc(mf), "####0.0") & "%.", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 0 And mf = 1 Then
                    gr5.DrawString("    " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 1 Then
                    k = 15 * rsyg + sfcy * 23
                    d = 1 * sfcx
                    gr5.DrawString("         " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 Then
                    gr5.DrawString(mf & "- " & f & Space((12 - Len(f))) & " is " & Space((8 - Len(Format(fc(mf), "####0.00")))) & Format(fc(mf), "####0.00") & "%.", Me.Font, c, d, k)
                End If
            ElseIf mf = 6 Then

                If ts <> 1 Then
                    d = sfcx * 8.5 * ts
                    k = 15 * rsyg + sfcy * 23 + Me.Font.Size
                    gr6.DrawString(qg & " change in " & f & Space((12 - Len(f))) & " is " & Space((7 - Len(Format(fc(mf), "####0.0")))) & Format(fc(mf), "####0.0") & "%.", Me.Font, c, d, k)
                End If

                If ts = 1 And sg = 0 And mf = 1 Then
                    gr6.DrawString("    " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 1 Then
                    k = 15 * rsyg + sfcy * 23
                    d = 1 * sfcx
                    gr6.DrawString("         " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 Then
                    gr6.DrawString(mf & "- " & f & Space((12 - Len(f))) & " is " & Space((8 - Len(Format(fc(mf), "####0.00")))) & Format(fc(mf), "####0.00") & "%.", Me.Font, c, d, k)
                End If
            ElseIf mf = 7 Then
                If ts <> 1 Then
                    d = sfcx * 8.5 * ts
                    k = 15 * rsyg + sfcy * 23 + Me.Font.Size
                    gr7.DrawString(qg & " change in " & f & Space((12 - Len(f))) & " is " & Space((7 - Len(Format(fc(mf), "####0.0")))) & Format(fc(mf), "####0.0") & "%.", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 0 And mf = 1 Then
                    gr7.DrawString("    " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 And sg = 1 Then
                    k = 15 * rsyg + sfcy * 23
                    d = 1 * sfcx
                    gr7.DrawString("         " & qg & " change in ", Me.Font, c, d, k)
                End If
                If ts = 1 Then
                    gr7.DrawString(mf & "- " & f & Space((12 - Len(f))) & " is " & Space((8 - Len(Format(fc(mf), "####0.00")))) & Format(fc(mf), "####0.00") & "%.", Me.Font, c, d, k)
                End If
            End If

        End If


        ' The window step runs only when graphs is "S" and firstclick is 1. When monitor is 0 or
        ' monitorwas is set, it shows the series window, places and sizes it, gives it the
        ' matching bitmap and copies this form's colours and font size.
        If graphs = "S" And firstclick = 1 Then
            If mf = 1 Then
                If monitor = 0 Or monitorwas Then
                    form121.Show()
                    ' Coordinates are design values scaled by 0.067 and a screen ratio. Left uses
                    ' rsy like Top, while Width uses rsx. Each later series moves right by
                    ' chartleft and down by charttop2, so the windows cascade. For example
                    ' chartleft = 100, rsy = 1 and mf = 2 give 200*0.067 = 13.4, which becomes 13
                    ' when stored in the integer property.
                    form121.Left = mf * chartleft * 0.067 * rsy
                    form121.Top = (firsttop + charttop1 + mf * charttop2) * 0.067 * rsy

                    form121.Width = (firsttop + chartwidth) * 0.067 * rsx
                    form121.Height = (firsttop + chartheight) * 0.067 * rsy
                    ' The title is built from zensatix, q and the display name f, so the window
                    ' carries the same name the caption used.
                    form121.Text = zensatix & " - (" & q & " - " & f & ")"
                    form121.PictureBox1.Image = bitmap1
                    form121.PictureBox1.BackColor = Me.PictureBox1.BackColor
                    form121.PictureBox1.ForeColor = Me.PictureBox1.ForeColor
                    ' The new font keeps the window's own font name and style and takes only this
                    ' form's size, which the rsfg step above may have changed.
                    form121.Font = New System.Drawing.Font(form121.Font.Name, Me.Font.Size, form121.Font.Style)
                End If
            End If
            ' Printing does not depend on the monitor test above. It runs for series mf whenever
            ' printalarm is "yes", even if the window was not shown or moved during this call.
            If mf = 1 Then
                If printalarm = "yes" Then
                    I = form121.WindowState
                    ' The window is maximised, its picture box moved to (70, 70) and its
                    ' background made white. DoEvents lets the window repaint with these changes
                    ' before CaptureScreen runs, and the print job starts only after the capture.
                    ' Colour, location (0, 0) and window state are restored last, so the capture
                    ' and print both see the print layout.
                    form121.WindowState = FormWindowState.Maximized
                    form121.PictureBox1.Location = New System.Drawing.Point(70, 70)
                    holdcolor4 = form121.BackColor
                    form121.BackColor = Color.White
                    System.Windows.Forms.Application.DoEvents()
                    Call CaptureScreen()
                    PrintDocument1.Print()
                    form121.BackColor = holdcolor4
                    form121.PictureBox1.Location = New System.Drawing.Point(0, 0)
                    form121.WindowState = I
                End If
            End If
            ' The blocks for mf = 2 to 7 repeat the series 1 show and print steps; only the form
            ' (form122–form127) and the bitmap (bitmap2–bitmap7) differ.
            If mf = 2 Then
                If monitor = 0 Or monitorwas Then
                    form122.Show()
                    form122.Left = mf * chartleft * 0.067 * rsy
                    form122.Top = (firsttop + charttop1 + mf * charttop2) * 0.067 * rsy
                    form122.Width = (firsttop + chartwidth) * 0.067 * rsx
                    form122.Height = (firsttop + chartheight) * 0.067 * rsy
                    form122.Text = zensatix & " - (" & q & " - " & f & ")"
                    form122.PictureBox1.Image = bitmap2
                    form122.PictureBox1.BackColor = Me.PictureBox1.BackColor
                    form122.PictureBox1.ForeColor = Me.PictureBox1.ForeColor
                    form122.Font = New System.Drawing.Font(form122.Font.Name, Me.Font.Size, form122.Font.Style)
                End If
            End If
            If mf = 2 Then
                If printalarm = "yes" Then
                    I = form122.WindowState
                    form122.WindowState = FormWindowState.Maximized
                    form122.PictureBox1.Location = New System.Drawing.Point(70, 70)
                    holdcolor4 = form122.BackColor
                    form122.BackColor = Color.White
                    System.Windows.Forms.Application.DoEvents()
                    Call CaptureScreen()
                    PrintDocument1.Print()
                    form122.BackColor = holdcolor4
                    form122.PictureBox1.Location = New System.Drawing.Point(0, 0)
                    form122.WindowState = I
                End If
            End If
            ' Series 3 uses form123 and bitmap3. Its Top gains 3*charttop2, so it sits below the
            ' windows of series 1 and 2.
            If mf = 3 Then
                If monitor = 0 Or monitorwas Then
                    form123.Show()
                    form123.Left = mf * chartleft * 0.067 * rsy
                    form123.Top = (firsttop + charttop1 + mf * charttop2) * 0.067 * rsy
                    form123.Width = (firsttop + chartwidth) * 0.067 * rsx
                    form123.Height = (firsttop + chartheight) * 0.067 * rsy
                    form123.Text = zensatix & " - (" & q & " - " & f & ")"
                    form123.PictureBox1.Image = bitmap3
                    form123.PictureBox1.BackColor = Me.PictureBox1.BackColor
                    form123.PictureBox1.ForeColor = Me.PictureBox1.ForeColor
                    form123.Font = New System.Drawing.Font(form123.Font.Name, Me.Font.Size, form123.Font.Style)
                End If
            End If
            If mf = 3 Then
                If printalarm = "yes" Then
                    I = form123.WindowState
                    form123.WindowState = FormWindowState.Maximized
                    form123.PictureBox1.Location = New System.Drawing.Point(70, 70)
                    holdcolor4 = form123.BackColor
                    form123.BackColor = Color.White
                    System.Windows.Forms.Application.DoEvents()
                    Call CaptureScreen()
                    PrintDocument1.Print()
                    form123.BackColor = holdcolor4
                    form123.PictureBox1.Location = New System.Drawing.Point(0, 0)
                    form123.WindowState = I
                End If
            End If
            If mf = 4 Then
                If monitor = 0 Or monitorwas Then
                    form124.Show()
                    form124.Left = mf * chartleft * 0.067 * rsy
                    form124.Top = (firsttop + charttop1 + mf * charttop2) * 0.067 * rsy
                    form124.Width = (firsttop + chartwidth) * 0.067 * rsx
                    form124.Height = (firsttop + chartheight) * 0.067 * rsy
                    form124.Text = zensatix & " - (" & q & " - " & f & ")"
                    form124.PictureBox1.Image = bitmap4
                    form124.PictureBox1.BackColor = Me.PictureBox1.BackColor
                    form124.PictureBox1.ForeColor = Me.PictureBox1.ForeColor
                    form124.Font = New System.Drawing.Font(form124.Font.Name, Me.Font.Size, form124.Font.Style)
                End If
            End If
            If mf = 4 Then
                If printalarm = "yes" Then
                    I = form124.WindowState
                    form124.WindowState = FormWindowState.Maximized
                    form124.PictureBox1.Location = New System.Drawing.Point(70, 70)
                    holdcolor4 = form124.BackColor
                    form124.BackColor = Color.White
                    System.Windows.Forms.Application.DoEvents()
                    Call CaptureScreen()
                    PrintDocument1.Print()
                    form124.BackColor = holdcolor4
                    form124.PictureBox1.Location = New System.Drawing.Point(0, 0)
                    form124.WindowState = I
                End If
            End If
            If mf = 5 Then
                If monitor = 0 Or monitorwas Then
                    form125.Show()
                    form125.Left = mf * chartleft * 0.067 * rsy
                    form125.Top = (firsttop + charttop1 + mf * charttop2) * 0.067 * rsy
                    form125.Width = (firsttop + chartwidth) * 0.067 * rsx
                    form125.Height = (firsttop + chartheight) * 0.067 * rsy
                    form125.Text = zensatix & " - (" & q & " - " & f & ")"
                    form125.PictureBox1.Image = bitmap5
                    form125.PictureBox1.BackColor = Me.PictureBox1.BackColor
                    form125.PictureBox1.ForeColor = Me.PictureBox1.ForeColor
                    form125.Font = New System.Drawing.Font(form125.Font.Name, Me.Font.Size, form125.Font.Style)
                End If
            End If
            If mf = 5 Then
                If printalarm = "yes" Then
                    I = form125.WindowState
                    form125.WindowState = FormWindowState.Maximized
                    form125.PictureBox1.Location = New System.Drawing.Point(70, 70)
                    holdcolor4 = form125.BackColor
                    form125.BackColor = Color.White
                    System.Windows.Forms.Application.DoEvents()
                    Call CaptureScreen()
                    PrintDocument1.Print()
                    form125.BackColor = holdcolor4
                    form125.PictureBox1.Location = New System.Drawing.Point(0, 0)
                    form125.WindowState = I
                End If
            End If
            ' Series 6 follows the same cascade, with Left at 6*chartleft before scaling.
            If mf = 6 Then
                If monitor = 0 Or monitorwas Then
                    form126.Show()
                    form126.Left = mf * chartleft * 0.067 * rsy
                    form126.Top = (firsttop + charttop1 + mf * charttop2) * 0.067 * rsy
                    form126.Width = (firsttop + chartwidth) * 0.067 * rsx
                    form126.Height = (firsttop + chartheight) * 0.067 * rsy
                    form126.Text = zensatix & " - (" & q & " - " & f & ")"
                    form126.PictureBox1.Image = bitmap6
                    form126.PictureBox1.BackColor = Me.PictureBox1.BackColor
                    form126.PictureBox1.ForeColor = Me.PictureBox1.ForeColor
                    form126.Font = New System.Drawing.Font(form126.Font.Name, Me.Font.Size, form126.Font.Style)
                End If
            End If
            If mf = 6 Then
                If printalarm = "yes" Then
                    I = form126.WindowState
                    form126.WindowState = FormWindowState.Maximized
                    form126.PictureBox1.Location = New System.Drawing.Point(70, 70)
                    holdcolor4 = form126.BackColor
                    form126.BackColor = Color.White
                    System.Windows.Forms.Application.DoEvents()
                    Call CaptureScreen()
                    PrintDocument1.Print()
                    form126.BackColor = holdcolor4
                    form126.PictureBox1.Location = New System.Drawing.Point(0, 0)
                    form126.WindowState = I
                End If
            End If
            ' Series 7 is the last one handled. For mf outside 1 to 7, no window is shown or
            ' printed.
            If mf = 7 Then
                If monitor = 0 Or monitorwas Then
                    form127.Show()
                    form127.Left = mf * chartleft * 0.067 * rsy
                    form127.Top = (firsttop + charttop1 + mf * charttop2) * 0.067 * rsy
                    form127.Width = (firsttop + chartwidth) * 0.067 * rsx
                    form127.Height = (firsttop + chartheight) * 0.067 * rsy
                    form127.Text = zensatix & " - (" & q & " - " & f & ")"
                    form127.PictureBox1.Image = bitmap7
                    form127.PictureBox1.BackColor = Me.PictureBox1.BackColor
                    form127.PictureBox1.ForeColor = Me.PictureBox1.ForeColor
                    form127.Font = New System.Drawing.Font(form127.Font.Name, Me.Font.Size, form127.Font.Style)
                End If
            End If
            If mf = 7 Then
                If printalarm = "yes" Then
                    I = form127.WindowState
                    form127.WindowState = FormWindowState.Maximized
                    form127.PictureBox1.Location = New System.Drawing.Point(70, 70)
                    holdcolor4 = form127.BackColor
                    form127.BackColor = Color.White
                    System.Windows.Forms.Application.DoEvents()
                    Call CaptureScreen()
                    PrintDocument1.Print()
                    form127.BackColor = holdcolor4
                    form127.PictureBox1.Location = New System.Drawing.Point(0, 0)
                    form127.WindowState = I
                End If
            End If
        End If
        ' Releases the brush created at the start. Under On Error Resume Next this line is reached
        ' even if a draw or window step failed.
        c.Dispose()
    End Sub
End Class
