' Click handlers on the form's text boxes carry out chart, alarm, colour, printing and date-range
' work, all through variables shared across the form and its module rather than through
' parameters. One handler saves the current y-axis limits for a graph slot. One draws axis labels
' on the main drawing surface and on the surface chosen by mf. Alarm handlers restore minimized
' monitor windows, using a window count read from the "files" index file. Others map a colour
' index to an OLE colour string, print text or a scaled image page by page, and read the first and
' last dates of the data file named in that index.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Partial Public Class Form14
    Inherits System.Windows.Forms.Form
    'Specify the font used for printing

    Private Sub TextBox11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox11.Click
        ' Any error, such as mf falling outside the bounds of yhighs or ylows, is skipped
        ' silently, so the remaining assignments still run.
        On Error Resume Next
        ' Stores the current high and low scale values sh and sl in slot mf of the per-graph limit
        ' arrays, so that graph keeps this range.
        yhighs(mf) = sh : ylows(mf) = sl
        ' When graphs is "A", slot 0 receives the same limits as well as slot mf.
        If graphs = "A" Then
            yhighs(0) = sh
            ylows(0) = sl
        End If
    End Sub
    Private Sub TextBox12_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox12.TextChanged

    End Sub
    ''' <summary>
    ''' Draws three label lines on gr0 and, when mf is 1 to 7, on the matching surface gr1 to gr7.
    ''' The rows sit at 26 * rsyg + sfcy * 10, 12 and 14, so they are 2 * sfcy apart. For example,
    ''' rsyg 10 and sfcy 5 give rows at y 310, 320 and 330, all at x = 3 * sfcx.
    ''' </summary>
    Private Sub TextBox12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox12.Click
        ' Drawing errors are skipped, so the brush is still disposed at the end.
        On Error Resume Next
        Dim solidBrush As New Drawing.SolidBrush(PictureBox1.ForeColor)
        Dim h, tx As Single
        If summarychart = "Recorded data" Then
            ' InStr returns the position of "FFTR" in fly, and any position above zero counts as
            ' True here. The labels are drawn for "R" or for any fly value that contains "FFTR".
            If (fly = "R" Or InStr(fly, "FFTR")) Then
                h = 26 * rsyg + sfcy * 10
                tx = sfcx * 3
                gr0.DrawString("InterBeat", Font, solidBrush, tx, h)
                h = 26 * rsyg + sfcy * 12
                tx = sfcx * 3
                gr0.DrawString("Time (NN)", Font, solidBrush, tx, h)
                h = 26 * rsyg + sfcy * 14
                tx = sfcx * 3
                gr0.DrawString(timeunits, Font, solidBrush, tx, h)
                ' Each of the following blocks runs only for its own mf value. An mf outside 1 to
                ' 7 leaves the labels on gr0 alone.
                If mf = 1 Then
                    gr1.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr1.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr1.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 2 Then
                    gr2.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr2.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr2.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 3 Then
                    gr3.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr3.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr3.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 4 Then
                    gr4.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr4.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr4.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 5 Then
                    gr5.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr5.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr5.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 6 Then
                    gr6.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr6.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr6.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 7 Then
                    gr7.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr7.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr7.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
            End If
        ElseIf summarychart = "Time between records" Then
            ' For "Time between records" the labels are drawn only for these exact fly values. The
            ' comparison is case-sensitive, so "DT" and "Dt" are both listed, and any other value
            ' draws nothing.
            If fly = "" Or fly = "C" Or fly = "D" Or fly = "DT" Or fly = "Dt" Or fly = "FFTOU" Or fly = "FFTOM" Or fly = "FFTOF" Or fly = "S" Then
                h = 26 * rsyg + sfcy * 10
                tx = sfcx * 3
                gr0.DrawString("InterBeat", Font, solidBrush, tx, h)
                h = 26 * rsyg + sfcy * 12
                tx = sfcx * 3
                gr0.DrawString("Time (NN)", Font, solidBrush, tx, h)
                h = 26 * rsyg + sfcy * 14
                tx = sfcx * 3
                gr0.DrawString(timeunits, Font, solidBrush, tx, h)
                If mf = 1 Then
                    gr1.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr1.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr1.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 2 Then
                    gr2.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr2.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr2.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 3 Then
                    gr3.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr3.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr3.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 4 Then
                    gr4.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr4.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr4.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 5 Then
                    gr5.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr5.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr5.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 6 Then
                    gr6.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr6.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr6.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
                If mf = 7 Then
                    gr7.DrawString("InterBeat", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 12
                    tx = sfcx * 3
                    gr7.DrawString("Time (NN)", Font, solidBrush, tx, h)
                    h = 26 * rsyg + sfcy * 14
                    tx = sfcx * 3
                    gr7.DrawString(timeunits, Font, solidBrush, tx, h)
                End If
            End If
        End If
        ' The brush is created on every click and released here, so repeated clicks do not build
        ' up brushes.
        solidBrush.Dispose()
    End Sub
    Private Sub TextBox13_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox13.TextChanged

    End Sub
    ''' <summary>
    ''' Restores minimized monitor windows when phonealarm is "yes", and again when the chart is red
    ''' after more than three cycles with a phone prefix or number set. Both conditions are tested
    ''' on their own, so both blocks may run on one click, which repeats the same harmless restores.
    ''' </summary>
    Private Sub TextBox13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox13.Click
        On Error Resume Next

        Dim n As Integer
        If phonealarm = "yes" Then
            ' The first field of "files" gives tf, the number of monitor windows to check. File
            ' number 103 is closed at once, so it is free again for the later blocks and handlers
            ' that reuse it.
            FileOpen(103, "files", OpenMode.Input)
            Input(103, tf)
            FileClose(103)
            ' A single monitor (monitortype 1) uses form120 alone. Larger values walk form121 to
            ' form127 for n from 1 to tf. A tf above 7 restores no further windows, and a tf of
            ' zero or less restores none.
            If Val(monitortype) = 1 Then
                If Module1.form120.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                    Module1.form120.WindowState = System.Windows.Forms.FormWindowState.Normal
                End If
            End If

            If Val(monitortype) > 1 Then
                ' Only minimized windows are changed. A window that is maximized or already normal
                ' keeps its state.
                For n = 1 To tf
                    If n = 1 Then
                        If Module1.form121.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form121.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 2 Then
                        If Module1.form122.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form122.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 3 Then
                        If Module1.form123.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form123.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 4 Then
                        If Module1.form124.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form124.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 5 Then
                        If Module1.form125.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form125.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 6 Then
                        If Module1.form126.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form126.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 7 Then
                        If Module1.form127.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form127.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                Next
            End If
        End If

        ' Val of an empty or non-numeric prefix or number is 0, so this block needs at least one
        ' of them to hold a positive number. It also needs more than three cycles and a red chart.
        If cycles > 3 And somecolor = "red" And Val(customphoneprefixL) + Val(customphonenumberL) > 0 Then
            FileOpen(103, "files", OpenMode.Input)
            Input(103, tf)
            FileClose(103)
            If Val(monitortype) = 1 Then
                If Module1.form120.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                    Module1.form120.WindowState = System.Windows.Forms.FormWindowState.Normal
                End If
            End If

            If Val(monitortype) > 1 Then
                ' Same window restore as above, so both alarm paths bring the same set of windows
                ' back into view.
                For n = 1 To tf
                    If n = 1 Then
                        If Module1.form121.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form121.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 2 Then
                        If Module1.form122.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form122.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 3 Then
                        If Module1.form123.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form123.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 4 Then
                        If Module1.form124.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form124.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 5 Then
                        If Module1.form125.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form125.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 6 Then
                        If Module1.form126.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form126.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 7 Then
                        If Module1.form127.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form127.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                Next
            End If
        End If

    End Sub
    Private Sub TextBox14_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox14.TextChanged

    End Sub
    Private Sub TextBox14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox14.Click
        On Error Resume Next
        ' Alarms only after more than two cycles and once updatetime passes the no-signal
        ' limit. For example, customnosignal "10", checklapse 2, online 8 (cube root 2) and
        ' SmartPhoneDelay 0 give 10 - 1 + 4 + 0 = 13, so updatetime must exceed 13. The chart is
        ' red also while the monitor's readings breach the limits (somecolor "red").
        If (monitor And cycles > 2 And updatetime > Val(customnosignal) - 1 + checklapse * online ^ (1 / 3) + SmartPhoneDelay) Or somecolor = "red" Then
            ' OLE colours are stored in BGR order, so &HFF is pure red. In OLE, values with the
            ' high bit set name system colours, which is how the foreground is set here.
            PictureBox1.BackColor = ColorTranslator.FromOle(&HFF)
            PictureBox1.ForeColor = ColorTranslator.FromOle(&H80000005)
            ' Sounds each time the alarm condition holds on a click, so repeated clicks repeat the
            ' beep.
            Beep()
            ' The count is read again from "files" on every alarm click, so changes to that file
            ' take effect on the next check.
            FileOpen(103, "files", OpenMode.Input)
            Input(103, tf)
            Dim n As Integer
            FileClose(103)
            If Val(monitortype) = 1 Then
                If Module1.form120.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                    Module1.form120.WindowState = System.Windows.Forms.FormWindowState.Normal
                End If
            End If

            ' Restores up to seven monitor windows in order, as in the handler above, so an alarm
            ' shows every monitor that tf counts.
            If Val(monitortype) > 1 Then
                For n = 1 To tf
                    If n = 1 Then
                        If Module1.form121.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form121.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 2 Then
                        If Module1.form122.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form122.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 3 Then
                        If Module1.form123.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form123.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 4 Then
                        If Module1.form124.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form124.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 5 Then
                        If Module1.form125.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form125.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 6 Then
                        If Module1.form126.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form126.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If n = 7 Then
                        If Module1.form127.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            Module1.form127.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                Next
            End If
        Else
            ' Readings back within the limits: the chart takes its colours again.
            PictureBox1.BackColor = Picturebox1Backcolor
            PictureBox1.ForeColor = Picturebox1Forecolor
        End If
    End Sub
    Private Sub Form14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Click

    End Sub
    Private Sub TextBox15_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox15.TextChanged

    End Sub
    ''' <summary>
    ''' Maps colors 0 to 13 to the decimal text of an OLE colour value held in ColorName. Indexes 7
    ''' to 13 repeat the order of 0 to 6. For example, colors 9 gives Red, whose OLE value is 255,
    ''' so ColorName becomes "255". Any other index leaves ColorName unchanged.
    ''' </summary>
    Private Sub TextBox15_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox15.Click
        ' On any error the handler jumps to the label at its end and leaves ColorName as it was.
        On Error GoTo Err_TextBox15_Click
        If colors = 0 Then ColorName = CStr(ColorTranslator.ToOle(Color.Black))
        If colors = 1 Then ColorName = CStr(ColorTranslator.ToOle(Color.Blue))
        If colors = 2 Then ColorName = CStr(ColorTranslator.ToOle(Color.Red))
        If colors = 3 Then ColorName = CStr(ColorTranslator.ToOle(Color.Green))
        If colors = 4 Then ColorName = CStr(ColorTranslator.ToOle(Color.Cyan))
        If colors = 5 Then ColorName = CStr(ColorTranslator.ToOle(Color.Magenta))
        If colors = 6 Then ColorName = CStr(ColorTranslator.ToOle(Color.Yellow))
        If colors = 7 Then ColorName = CStr(ColorTranslator.ToOle(Color.Black))
        If colors = 8 Then ColorName = CStr(ColorTranslator.ToOle(Color.Blue))
        If colors = 9 Then ColorName = CStr(ColorTranslator.ToOle(Color.Red))
        If colors = 10 Then ColorName = CStr(ColorTranslator.ToOle(Color.Green))
        If colors = 11 Then ColorName = CStr(ColorTranslator.ToOle(Color.Cyan))
        If colors = 12 Then ColorName = CStr(ColorTranslator.ToOle(Color.Magenta))
        If colors = 13 Then ColorName = CStr(ColorTranslator.ToOle(Color.Yellow))
        Exit Sub
Err_TextBox15_Click:
    End Sub
    ''' <summary>
    ''' Runs once per printed page. fileToPrint keeps its read position between calls, so each page
    ''' continues from the line after the last one printed.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Any printing error ends the page silently. HasMorePages then keeps whatever value it
        ' has, and in the text branch it is set to True only after a full page.
        On Error GoTo Err_Renamed
        'Insert code to print the file contents
        Dim linesPerPage As Single = 0
        Dim yPos As Single = 0
        Dim count As Integer = 0
        Dim leftMargin As Single = e.MarginBounds.Left
        Dim topMargin As Single = e.MarginBounds.Top
        Dim line As String = Nothing
        ' Calculate the number of lines per page.
        linesPerPage = e.MarginBounds.Height / printFont.GetHeight(e.Graphics)
        ' savetext containing "textbox" selects text printing. Any other value prints
        ' memoryImage within the margins, scaled so that the page holds it whole.
        If InStr(savetext, "textbox") <> 0 Then
            ' Print each line of the file.
            Do While count < linesPerPage
                line = fileToPrint.ReadLine()
                If line Is Nothing Then
                    Exit Do
                End If
                ' Rows are spaced one font height apart from the top margin. For example, a top
                ' margin of 100 and a font height of 18 put the line with count 3 at y 154.
                yPos = topMargin + (count * printFont.GetHeight(e.Graphics))
                e.Graphics.DrawString(line, printFont, System.Drawing.Brushes.Black, leftMargin, yPos, New StringFormat())
                count = count + 1
            Loop
            'If more lines exist, print another page.
            If Not (line Is Nothing) Then
                e.HasMorePages = True
            End If
        Else
            ' The smaller of the two ratios keeps the aspect ratio and fits the image inside the
            ' margins. For example, margins of 650 by 900 and an image of 1300 by 900 give
            ' min(0.5, 1) = 0.5, so the image prints at 650 by 450. Smaller images are enlarged
            ' the same way.
            Dim scale As Single = Math.Min(e.MarginBounds.Width / memoryImage.Width, e.MarginBounds.Height / memoryImage.Height)
            e.Graphics.DrawImage(memoryImage, leftMargin, topMargin, memoryImage.Width * scale, memoryImage.Height * scale)
        End If
        Exit Sub
Err_Renamed:
    End Sub
    Private Sub TextBox8_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox8.TextChanged

    End Sub
    Private Sub TextBox16_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox16.TextChanged

    End Sub
    ''' <summary>
    ''' When no summary chart is selected, reads the first and last dates of the current data file.
    ''' It then turns the years of those dates into StartDataPoint and LastDataPoint, and sets
    ''' deltay to one eighth of the y range.
    ''' </summary>
    Private Sub TextBox16_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox16.Click
        On Error Resume Next

        Dim m, d, y, dfiles As String
        Dim M1, D1 As Integer
        Dim ray As String
        Dim tent2 As String
        Dim hour As Integer
        Dim doc As Integer
        If summarychart = "" Then
            ' "Files" holds a leading number, read into doc, and then the name of the data file on
            ' the following line.
            FileOpen(1, "Files", OpenMode.Input)
            Input(1, doc)

            dfiles = LineInput(1)
            FileClose(1)
            FileOpen(1, dfiles, OpenMode.Input)
            ' The first line of the data file is read and discarded. The second holds
            ' comma-separated header fields: the count of date lines M1, then D1, T, ray and hour.
            tent2 = LineInput(1)
            inputq = LineInput(1)
            myArray = Split(inputq, ",")
            ' The implicit string-to-Integer conversion raises an error on non-numeric text, and
            ' Resume Next skips the assignment. M1 then stays 0, the loop reads no lines, and
            ' startdate and lastdat keep their earlier values.
            M1 = myArray(0)
            D1 = myArray(1)
            T = myArray(2)
            ray = myArray(3)
            ' Val turns non-numeric text into 0 instead of raising an error.
            hour = CInt(Val(myArray(4)))
            ' Each of the M1 lines starts with day, month and year. The first line gives startdate
            ' and line M1 gives lastdat, both as "d-m-y". With M1 equal to 1, both come from the
            ' same line.
            For I = 1 To M1
                inputq = LineInput(1)
                myArray = Split(inputq, ",")
                d = myArray(0)
                m = myArray(1)
                y = myArray(2)
                tent2 = myArray(3)
                If I = 1 Then startdate = d & "-" & m & "-" & y
                If I = M1 Then lastdat = d & "-" & m & "-" & y
            Next
            FileClose(1)
        End If
        ' For a nonzero monitortype the years come only from the dates just read, and only when
        ' summarychart is empty. Both date strings are then cleared, so a later call has to read
        ' them again.
        If Val(monitortype) <> 0 Then
            If summarychart = "" Then
                ' The year is the part after the last "-", whatever the width of day and
                ' month: "05-03-2021" and "5-3-2021" both give 2021.
                StartDataPoint = Val(Mid(startdate, InStrRev(startdate, "-") + 1))
                LastDataPoint = Val(Mid(lastdat, InStrRev(lastdat, "-") + 1))
                startdate = ""
                lastdat = ""
            End If
        ElseIf datesare = "yearly" Then
            ' With monitortype 0, whose Val is also that of an empty string, the years are taken
            ' from whatever startdate and lastdat already hold, and only when datesare is
            ' "yearly".
            StartDataPoint = Val(Mid(startdate, InStrRev(startdate, "-") + 1))
            startdate = ""
            LastDataPoint = Val(Mid(lastdat, InStrRev(lastdat, "-") + 1))
            lastdat = ""
        End If
        ' deltay splits the y range into eight equal steps. For example, sh 200 and sl 40 give
        ' deltay 20.
        deltay = (sh - sl) / 8
        TextBox6.Text = ""
    End Sub
End Class
