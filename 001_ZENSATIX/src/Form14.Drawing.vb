Imports System.Data.OleDb

Partial Public Class Form14
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fires on every text change, including text set from code.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
    End Sub

    ' Chart frame, in bitmap pixels, and the value range of each bitmap (0 = all series on one graph).
    Dim frameleft, frameright, frametop, framebottom As Single
    Dim lows(7), highs(7) As Double

    ''' <summary>
    ''' The caller sets the globals and writes the files the chart reads, then creates Form14 and
    ''' shows it (Dim graph As New Form14 : graph.Show()); loading draws the chart. While the
    ''' monitor records (monitor not 0), Timer1 draws it again from the files it appends to.
    ''' </summary>
    Private Sub Form14_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        message = "This transformation cannot be performed."
        message2 = " A value of the result would be larger than 10000."
        printFont = New Font("Courier New", 10)
        ' This worker replaces the one that drew the last chart, unless that one keeps a recording
        ' monitor's chart up to date.
        For Each older As Form14 In Application.OpenForms.OfType(Of Form14)().ToArray()
            If older IsNot Me And Not older.Timer1.Enabled Then older.Close()
        Next
        If Picturebox1Backcolor IsNot Nothing Then PictureBox1.BackColor = Picturebox1Backcolor
        If Picturebox1Forecolor IsNot Nothing Then PictureBox1.ForeColor = Picturebox1Forecolor
        firstclick = 1
        DrawCharts()
        firstclick = 0
        Timer1.Enabled = (monitor <> 0)
    End Sub

    ''' <summary>
    ''' Reads the series listed in "files" (history rows of each series file; with plottype
    ''' "forecast" also the saved forecast WORK(n); "residuals" and "fitted" read RESID(n) and
    ''' FITTED(n)), turns them into a spectrum (fly FFT..) or a histogram (fly HIST..) when asked,
    ''' draws each into its own bitmap and all of them into bitmap0, and calls the routines that add
    ''' the captions and show, print and restore the chart windows.
    ''' </summary>
    Private Sub DrawCharts()
        Dim grs() As Graphics = {gr0, gr1, gr2, gr3, gr4, gr5, gr6, gr7}
        Dim values(7) As List(Of Single)
        Dim heading(7), notes(7), lastlabel As String
        Dim nh(7), k, first As Integer
        Dim v, high, low As Single
        Dim transformed As New List(Of Single)
        Dim pen As Pen
        Dim brush As New SolidBrush(PictureBox1.ForeColor)
        On Error GoTo jump1
        FileClose(1)
        FileOpen(1, "files", OpenMode.Input)
        Input(1, tf)
        If tf > 7 Then tf = 7
        For mf = 1 To tf
            Input(1, fi(mf))
        Next mf
        FileClose(1)
        qplot = "INPUT"
        If plottype = "forecast" Then qplot = "OUTPUT"
        ts = 2 : sg = 0
        rsyg = rsy * charty : rsfg = rsy * chartf / 2
        sfcx = 6 * rsx * chartx : sfcy = 10 * rsyg
        frameleft = sfcx * 14 : frameright = sfcx * 95 : frametop = sfcy * 2 : framebottom = sfcy * 20
        If chartplan = "L" Then Me.Font = New Font(Me.Font.Name, 7.4 * rsfg)
        For mf = 1 To tf
            values(mf) = New List(Of Single)
            notes(mf) = ""
            If plottype = "residuals" Or plottype = "fitted" Then
                ' A series whose file is missing is left out: an unlicensed fit deletes RESID1
                ' and FITTED1.
                If Dir(IIf(plottype = "residuals", "RESID", "FITTED") & mf) = "" Then Continue For
                FileOpen(1, IIf(plottype = "residuals", "RESID", "FITTED") & mf, OpenMode.Input)
                heading(mf) = LineInput(1)
                Do While Not EOF(1)
                    Input(1, v) : values(mf).Add(v)
                Loop
                nh(mf) = values(mf).Count
            Else
                FileOpen(1, fi(mf), OpenMode.Input)
                heading(mf) = LineInput(1)
                myArray = Split(LineInput(1), ",")
                For k = 1 To Val(myArray(0))
                    myArray = Split(LineInput(1), ",")
                    values(mf).Add(Val(myArray(3)))
                Next k
                nh(mf) = values(mf).Count
                If qplot = "OUTPUT" Then
                    FileClose(1)
                    FileOpen(1, "WORK" & mf, OpenMode.Input)
                    Do While Not EOF(1)
                        Input(1, v) : values(mf).Add(v)
                    Loop
                End If
            End If
            FileClose(1)
            If values(mf).Count > psize Then nh(mf) = nh(mf) - (values(mf).Count - psize) : values(mf).RemoveRange(0, values(mf).Count - psize)
            ' The transform chosen by fly (TextBox2); if it is refused, the values stay as read.
            transformed.Clear()
            For k = 1 To values(mf).Count
                I = k : x = values(mf)(k - 1)
                TextBox2_Click(Nothing, Nothing)
                transformed.Add(x)
            Next k
            If fly <> "" Then values(mf) = New List(Of Single)(transformed)
            ' The greatest change from one point to the next, in percent; for a forecast, from the
            ' last history point on.
            fc(mf) = 0
            For k = IIf(qplot = "OUTPUT", nh(mf), 1) To values(mf).Count - 1
                If values(mf)(k - 1) <> 0 Then fc(mf) = Math.Max(fc(mf), Math.Abs(values(mf)(k) - values(mf)(k - 1)) / Math.Abs(values(mf)(k - 1)) * 100)
            Next k
        Next mf
        ' The first series drawn; dates and data points of the history, and its time span.
        first = 1
        Do While values(first).Count = 0 And first < tf : first += 1 : Loop
        ' Where every series was left out, opening the missing file names it in the message.
        If values(first).Count = 0 And (plottype = "residuals" Or plottype = "fitted") Then FileOpen(1, IIf(plottype = "residuals", "RESID", "FITTED") & first, OpenMode.Input)
        sh = values(first).Max : sl = values(first).Min
        TextBox16_Click(Nothing, Nothing)
        TextBox5_Click(Nothing, Nothing)
        lastlabel = lastdat & " " & lasttime
        If qplot = "OUTPUT" Then
            ' The last forecast date is row nr of DATES.
            FileOpen(1, "DATES", OpenMode.Input)
            For k = 1 To values(1).Count - nh(1)
                lastlabel = Replace(LineInput(1), ",", "-")
            Next k
            FileClose(1)
        End If
        For mf = 1 To tf
            f = fi(mf)
            If values(mf).Count = 0 Then Continue For
            If InStr(fly, "FFT") > 0 Then
                ' Amplitude spectrum through Form7 (TextBox6), then its peaks and slope (TextBox7).
                FFTND = values(mf).Count : fft = FFTND
                FileOpen(2, "work2", OpenMode.Output)
                For Each v In values(mf)
                    PrintLine(2, Str(v))
                Next
                FileClose(2)
                TextBox6_Click(Nothing, Nothing)
                values(mf).Clear()
                FileOpen(2, "work2", OpenMode.Input)
                For k = 1 To FFTND
                    Input(2, v)
                    If k <= Int(fft / 2) + 1 Then values(mf).Add(v)
                Next k
                FileClose(2)
                FileOpen(2, "work1", OpenMode.Output)
                FileOpen(3, "work2", OpenMode.Output)
                For k = 1 To Int(fft / 2)
                    PrintLine(2, Str(values(mf)(k - 1)))
                    PrintLine(3, Str(FftFrequency(k - 1)))
                Next k
                FileClose(2, 3)
                TextBox7_Click(Nothing, Nothing)
                notes(mf) = "Peak densities at frequencies:"
                For k = 1 To 3
                    notes(mf) = notes(mf) & " " & Format(frequency(k), "0.0###") & " (" & Format(density(k), "0.0###") & ")"
                Next k
                notes(mf) = notes(mf) & "   Alpha (log density / log frequency) =" & Format(alpha, " 0.00;-0.00")
            ElseIf InStr(fly, "HIST") > 0 Then
                ' Counts in seven bins one standard deviation wide (TextBox8); pNN50 of heart rates
                ' from their reciprocals, the times between beats (TextBox9).
                HISTND = values(mf).Count
                FileOpen(2, "work1", OpenMode.Output)
                For Each v In values(mf)
                    PrintLine(2, Str(v))
                Next
                FileClose(2)
                TextBox8_Click(Nothing, Nothing)
                fifty = ""
                If InStr(f, "HR_(BPM)") > 0 Then
                    FileOpen(2, "work1", OpenMode.Output)
                    For Each v In values(mf)
                        PrintLine(2, Str(1 / v))
                    Next
                    FileClose(2)
                    TextBox9_Click(Nothing, Nothing)
                End If
                notes(mf) = fifty
                values(mf).Clear()
                For k = 1 To 7
                    values(mf).Add(frequency(k))
                Next k
            End If
        Next mf
        ' Every series on one graph in bitmap0, and each series in its own bitmap.
        high = values(first).Max : low = values(first).Min
        For mf = 1 To tf
            If values(mf).Count > 0 Then high = Math.Max(high, values(mf).Max) : low = Math.Min(low, values(mf).Min)
        Next mf
        If InStr(fly, "HIST") > 0 Or InStr(fly, "FFT") > 0 Then low = 0
        mf = 0
        DrawAxes(gr0, low, high, values(first).Count, lastlabel)
        gr0.DrawString(IIf(InStr(fly, "HIST") + InStr(fly, "FFT") > 0, title, heading(first)), Me.Font, brush, frameleft, sfcy * 0.5)
        For mf = 1 To tf
            If values(mf).Count = 0 Then Continue For
            colors = mf
            TextBox15_Click(Nothing, Nothing)
            pen = New Pen(ColorTranslator.FromOle(Val(ColorName)), 1.5)
            sh = values(mf).Max : sl = values(mf).Min
            If InStr(fly, "HIST") > 0 Or InStr(fly, "FFT") > 0 Then sl = 0
            DrawAxes(grs(mf), sl, sh, values(mf).Count, lastlabel)
            DrawCurve(grs(mf), mf, values(mf), nh(mf), pen)
            DrawCurve(gr0, 0, values(mf), nh(mf), pen)
            grs(mf).DrawString(IIf(InStr(fly, "HIST") + InStr(fly, "FFT") > 0, title, heading(mf)), Me.Font, brush, frameleft, sfcy * 0.5)
            grs(mf).DrawString(notes(mf), Me.Font, brush, frameleft, sfcy * 22)
            ' The series colour beside its caption on the graph of all series.
            v = 15 * rsyg + sfcy * (23 + mf) + Me.Font.Height / 2
            gr0.DrawLine(pen, sfcx * 12, v, sfcx * 16, v)
            pen.Dispose()
            TextBox12_Click(Nothing, Nothing)
            sh = values(mf).Max : sl = values(mf).Min
            TextBox11_Click(Nothing, Nothing)
            TextBox3_Click(Nothing, Nothing)
        Next mf
        mf = 0 : sh = high : sl = low
        TextBox11_Click(Nothing, Nothing)
        TextBox10_Click(Nothing, Nothing)
        TextBox13_Click(Nothing, Nothing)
        TextBox14_Click(Nothing, Nothing)
        For Each chart As Form12 In {form120, form121, form122, form123, form124, form125, form126, form127}
            chart.PictureBox1.Invalidate()
        Next
        brush.Dispose()
        Exit Sub
jump1:
        FileClose(1, 2, 3)
        System.Windows.Forms.Application.DoEvents()
        If monitor = 0 Then MsgBox("The chart cannot be drawn. " & Err.Description, MsgBoxStyle.Exclamation, zensatix)
    End Sub

    ''' <summary>
    ''' Frequency of spectrum bin k (0 = zero frequency): per chart time unit over the time span
    ''' (Interval), or per data point when there is none.
    ''' </summary>
    Private Function FftFrequency(ByVal k As Integer) As Single
        If Val(Interval) <> 0 Then Return k / Val(Interval)
        Return k / fft
    End Function

    ''' <summary>
    ''' Clears g and draws the frame, the value axis with its step rounded by TextBox1 (after
    ''' TextBox16 has set deltay for the range low..high) and the labels of the time, frequency or
    ''' bin axis for count points.
    ''' </summary>
    Private Sub DrawAxes(ByVal g As Graphics, ByVal low As Single, ByVal high As Single, ByVal count As Integer, ByVal lastlabel As String)
        Dim pen As New Pen(PictureBox1.ForeColor)
        Dim brush As New SolidBrush(PictureBox1.ForeColor)
        Dim fmt, a As String
        Dim k As Integer
        Dim y As Single
        sh = high : sl = low
        TextBox16_Click(Nothing, Nothing)
        ys = deltay
        TextBox1_Click(Nothing, Nothing)
        If ys <= 0 Then ys = Math.Max(Math.Abs(sh), 1)
        lows(mf) = Math.Floor(sl / ys) * ys : highs(mf) = Math.Ceiling(sh / ys) * ys
        If highs(mf) <= lows(mf) Then highs(mf) = lows(mf) + ys
        g.Clear(Color.Transparent)
        g.DrawRectangle(pen, frameleft, frametop, frameright - frameleft, framebottom - frametop)
        fmt = "0"
        If ys < 1 Then fmt = "0." & StrDup(CInt(Math.Ceiling(-Math.Log10(ys) - 0.0001)), "0")
        For k = 0 To CInt((highs(mf) - lows(mf)) / ys)
            y = ValueY(lows(mf) + k * ys, mf)
            g.DrawLine(pen, frameleft - sfcx / 2, y, frameleft, y)
            a = Format(lows(mf) + k * ys, fmt)
            g.DrawString(a, Me.Font, brush, frameleft - sfcx / 2 - g.MeasureString(a, Me.Font).Width, y - Me.Font.Height / 2)
        Next k
        y = framebottom + sfcy * 0.3
        If InStr(fly, "HIST") > 0 Then
            For k = 1 To 7
                g.DrawString(standdev(k) & " SD", Me.Font, brush, frameleft + (k - 0.6) * (frameright - frameleft) / 7, y)
            Next k
        ElseIf InStr(fly, "FFT") > 0 Then
            g.DrawString("0", Me.Font, brush, frameleft, y)
            a = Format(FftFrequency(count - 1), "0.0###")
            g.DrawString(a, Me.Font, brush, frameright - g.MeasureString(a, Me.Font).Width, y)
            g.DrawString("Frequency (cycles per " & spectrumtime & ")", Me.Font, brush, (frameleft + frameright) / 2 - sfcx * 12, y + sfcy)
        ElseIf (Val(monitortype) <> 0 And summarychart = "") Or datesare = "yearly" Or plottype = "residuals" Or plottype = "fitted" Then
            ' Data point numbers.
            For k = 0 To 4
                a = Str(Math.Round(StartDataPoint + k * (LastDataPoint - StartDataPoint) / 4))
                If plottype = "residuals" Or plottype = "fitted" Then a = Str(Math.Round(1 + k * (count - 1) / 4))
                g.DrawString(a, Me.Font, brush, frameleft + k * (frameright - frameleft) / 4 - g.MeasureString(a, Me.Font).Width / 2, y)
            Next k
        Else
            g.DrawString(startdate & " " & starttime, Me.Font, brush, frameleft, y)
            g.DrawString(lastlabel, Me.Font, brush, frameright - g.MeasureString(lastlabel, Me.Font).Width, y)
            g.DrawString(Timespan, Me.Font, brush, frameleft, y + sfcy)
        End If
        pen.Dispose()
        brush.Dispose()
    End Sub

    ''' <summary>Bitmap row of value v on the value axis of bitmap n.</summary>
    Private Function ValueY(ByVal v As Double, ByVal n As Integer) As Single
        Return framebottom - (v - lows(n)) / (highs(n) - lows(n)) * (framebottom - frametop)
    End Function

    ''' <summary>
    ''' Draws the values on g, bitmap n: bars for a histogram, otherwise a line
    ''' across the frame whose part after point nh (a forecast) is dashed, with a dotted line at the
    ''' forecast origin.
    ''' </summary>
    Private Sub DrawCurve(ByVal g As Graphics, ByVal n As Integer, ByVal values As List(Of Single), ByVal nh As Integer, ByVal pen As Pen)
        Dim k As Integer
        Dim w, x0, x1 As Single
        w = (frameright - frameleft) / Math.Max(values.Count - 1, 1)
        If InStr(fly, "HIST") > 0 Then
            w = (frameright - frameleft) / 7
            For k = 1 To 7
                x0 = frameleft + (k - 0.9) * w
                g.FillRectangle(New SolidBrush(pen.Color), x0, ValueY(values(k - 1), n), w * 0.8F, framebottom - ValueY(values(k - 1), n))
            Next k
        Else
            For k = 1 To values.Count - 1
                x0 = frameleft + (k - 1) * w : x1 = frameleft + k * w
                pen.DashStyle = IIf(k >= nh, Drawing2D.DashStyle.Dash, Drawing2D.DashStyle.Solid)
                g.DrawLine(pen, x0, ValueY(values(k - 1), n), x1, ValueY(values(k), n))
            Next k
            pen.DashStyle = Drawing2D.DashStyle.Solid
            If nh < values.Count Then
                Dim dots As New Pen(PictureBox1.ForeColor)
                dots.DashStyle = Drawing2D.DashStyle.Dot
                g.DrawLine(dots, frameleft + (nh - 1) * w, frametop, frameleft + (nh - 1) * w, framebottom)
                g.DrawString(lastdat, Me.Font, New SolidBrush(PictureBox1.ForeColor), frameleft + (nh - 1) * w, framebottom + sfcy * 0.3)
                dots.Dispose()
            End If
        End If
    End Sub
End Class
