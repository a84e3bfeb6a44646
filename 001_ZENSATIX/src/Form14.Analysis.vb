' Click handlers on Form14's text boxes act as analysis steps for a selected data history, sharing
' module-level variables and the scratch files "work1", "work2" and "WORK1". TextBox5 turns the
' start and end date and time strings into elapsed seconds, sets Interval, the unit label and sdc
' for the chosen history resolution, and builds the Timespan text. TextBox6 transforms the series
' in work2 as fly selects, writes it to WORK1, shows and closes Form7, then reads WORK1 back as
' comma-separated pairs and stores their magnitudes in work2. TextBox7 picks the six largest
' values from work1 and fits a log-log slope into alpha, TextBox8 counts standardized work1 values
' into seven bins, and TextBox9 rescales heart-rate data and counts large successive differences.
' Each handler jumps to jump1 on any runtime error and shows a message only when monitor is 0.
Option Strict Off
Option Explicit On
Partial Public Class Form14
    Inherits System.Windows.Forms.Form

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
    End Sub
    Private Sub TextBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Click
        Dim years, timeunit As Single
        ' Dates are read as mm/dd/yyyy and times as hh:mm:ss plus an a or p at character 9. Every
        ' year counts as 12 months of 31 days, and every month as 31 days.
        On Error GoTo jump1
        '  if user did not click report/review history this operation cannot be done
        x = (Val(Mid$(lastdat, 7, 4)) - Val(Mid$(startdate, 7, 4))) * 12 * 31 * 24 * 60 * 60
        ' With this rule, 03/01 to 04/01 adds 2,678,400 seconds whatever the real month length.
        x = x + (Val(Mid$(lastdat, 1, 2)) - Val(Mid$(startdate, 1, 2))) * 31 * 24 * 60 * 60
        x = x + (Val(Mid$(lastdat, 4, 2)) - Val(Mid$(startdate, 4, 2))) * 24 * 60 * 60
        x = x + (Val(Mid$(lasttime, 1, 2)) - Val(Mid$(starttime, 1, 2))) * 60 * 60
        x = x + (Val(Mid$(lasttime, 4, 2)) - Val(Mid$(starttime, 4, 2))) * 60
        x = x + (Val(Mid$(lasttime, 7, 2)) - Val(Mid$(starttime, 7, 2)))
        ' 43200 seconds is 12 hours. For example, 10:00:00a to 01:00:00p gives -9 hours, or
        ' -32400, plus 43200, which is 10800 seconds (3 hours).
        If (Mid$(starttime, 9, 1) = "a" And Mid$(lasttime, 9, 1) = "p") Then x = x + 43200
        If (Mid$(starttime, 9, 1) = "p" And Mid$(lasttime, 9, 1) = "a") Then x = x - 43200
        ' Interval defaults to the span in seconds. The resolution lines below rescale it to the
        ' chart's unit and set sdc to the square root of the seconds in that unit.
        Interval = Str$(x)
        sdc = 1 : spectrumtime = "unit time"
        If reportchart = "Most recent history" Then Interval = Str$(x) : spectrumtime = "second (Hz)" : sdc = 1
        ' For example, x = 7200 under "Hourly history" gives Interval " 2" and sdc 60.
        If reportchart = "Minutely history" Then Interval = Str$(x / 60) : spectrumtime = "minute" : sdc = Math.Sqrt(60)
        If reportchart = "5 Minutely history" Then Interval = Str$(x / 300) : spectrumtime = "5 minutes" : sdc = Math.Sqrt(300)
        If reportchart = "Hourly history" Then Interval = Str$(x / 3600) : spectrumtime = "hour" : sdc = Math.Sqrt(3600)
        If reportchart = "Daily history" Then Interval = Str$(x / 86400) : spectrumtime = "day" : sdc = Math.Sqrt(86400)
        ' Warns when an FFT is requested and the span exceeds 1200 chart units, which is
        ' Interval/300 > 4.
        If Val(monitortype) <> 0 And (monitor = 0) And InStr(fly, "FFT") > 0 And (Val(Interval) / 300 > 4) Then
            MsgBox("WARNING! The time span of the chart is very large compared to the number of data points. The result will be values of the frequency scale that are too small to be valid. Verify that there are no large gaps of time and missing data before interpreting the chart.", MsgBoxStyle.Exclamation, zensatix)
        End If

        ' A monitortype of 0 or above 10 forces Interval to 0, so the check further down stops any
        ' FFT request.
        If Val(monitortype) = 0 Or (Val(monitortype) > 10) Then Interval = Str$(0) : spectrumtime = "unit time" : sdc = 1
        ' x is still in seconds here. It is split back into years, months, days, hours, minutes
        ' and seconds using the same 31-day months, so the decomposition inverts the accumulation
        ' above. For example, 90061 gives 1 day, 1 hour, 1 minute and 1 second.
        years = Int(x / 12 / 31 / 24 / 60 / 60) : x = x - years * 12 * 31 * 24 * 60 * 60
        Dim months, days, hours, minutes, seconds As Single
        months = Int(x / 31 / 24 / 60 / 60) : x = x - months * 31 * 24 * 60 * 60
        days = Int(x / 24 / 60 / 60) : x = x - days * 24 * 60 * 60
        hours = Int(x / (60 * 60)) : x = x - hours * 60 * 60
        minutes = Int(x / 60) : x = x - minutes * 60
        seconds = x
        Timespan = ""
        ' With Option Strict Off, the Singles are converted to integers and combined with a
        ' bitwise Or. Timespan is therefore filled only when some component rounds to a nonzero
        ' value.
        If years Or months Or days Or hours Or minutes Or seconds Then _
            Timespan = "Time span:" & Str$(years) & "years" & Str$(months) & "months" & Str$(days) & "days" & Str$(hours) & "hours" & Str$(minutes) & "minutes" & Str$(seconds) & "seconds"
        ' Clearing fly means later tests for "FFT" in fly fail.
        If Val(Interval) = 0 And Val(monitortype) > 0 And InStr(fly, "FFT") > 0 Then
            If monitor = 0 Then MsgBox("This operation cannot be performed. Click on the main menu Report/Review data HISTORY and select a time and date segment of data.", MsgBoxStyle.Exclamation, zensatix)
            fly = "" : Exit Sub
        End If
        If (plottype = "residuals") Or (plottype = "fitted") Then sdc = 1 : Timespan = ""
        Exit Sub
jump1:
        ' DoEvents lets pending window messages run before the warning box appears.
        System.Windows.Forms.Application.DoEvents()
        If monitor = 0 Then MsgBox("This operation cannot be performed. Click on the main menu Report/Review data HISTORY and make a new data selection.", MsgBoxStyle.Exclamation, zensatix)
    End Sub
    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
    End Sub
    Private Sub TextBox6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Click
        Dim xx, yy, bins As Single
        ' The ReDim discards any peaks or counts left from an earlier run.
        ReDim density(psize), frequency(psize)
        Dim z(2 * psize) As Single
        On Error GoTo jump1
        '  if user did not click report/review history this operation cannot be done
991:    errors = 0
        ' Channel 2 is closed first because opening a file number that is already open raises an
        ' error.
        FileClose(2)
        FileOpen(2, "work2", OpenMode.Input)
        For I = 1 To FFTND : Input(2, z(I)) : Next I
        FileClose(2)
        FileOpen(2, "WORK1", OpenMode.Output)
        ' FFTOU copies the series unchanged. Each branch below writes exactly FFTND lines.
        If fly = "FFTOU" Then title = "        SPECTRUM " : For I = 1 To FFTND : PrintLine(2, Str$(z(I))) : Next I
        If fly = "FFTOM" Then
            ' The mean is subtracted, so 2, 4, 6 becomes -2, 0, 2.
            title = "SPECTRUM (data minus mean)" : x = 0
            For I = 1 To FFTND : x = x + z(I) : Next I : x = x / FFTND
            For I = 1 To FFTND
                PrintLine(2, Str$(z(I) - x))
            Next I
        End If
        If fly = "FFTOF" Then
            title = "SPECTRUM (first differences)"
            ' A leading 0 keeps the count at FFTND. For example, 2, 4, 7 becomes 0, 2, 3.
            PrintLine(2, "0")
            For I = 2 To FFTND
                PrintLine(2, Str$(z(I) - z(I - 1)))
            Next I
        End If
        If fly = "FFTRU" Then
            title = "SPECTRUM OF RECIPROCALS"
            ' A zero value raises an error here and ends in jump1.
            For I = 1 To FFTND
                PrintLine(2, Str$(1 / z(I)))
            Next I
        End If
        If fly = "FFTRM" Then
            title = "SPECTRUM (reciprocals minus mean)" : x = 0
            For I = 1 To FFTND : x = x + 1 / z(I) : Next I : x = x / FFTND
            For I = 1 To FFTND
                PrintLine(2, Str$(1 / z(I) - x))
            Next I
        End If
        If fly = "FFTRF" Then
            title = "SPECTRUM (1st diff of reciprocals)"
            PrintLine(2, "0")
            For I = 2 To FFTND
                PrintLine(2, Str$(1 / z(I) - 1 / z(I - 1)))
            Next I
        End If
        FileClose(2)
        bins = Int(fft / 2)
        ' After Form7 is shown and closed, errors and WORK1 are taken as its results. A nonzero
        ' errors with fft above 1 lowers fft by one and rebuilds WORK1 from the unchanged work2.
        Dim fftForm As New Form7 : fftForm.Show() : fftForm.Close()
        If errors <> 0 And fft > 1 Then fft = fft - 1 : GoTo 991
        FileClose(2)
        FileOpen(2, "WORK1", OpenMode.Input)
        ' Only the first Int(fft/2)+1 lines are read, and later entries are zeroed. For example,
        ' with fft = 8, entries 1 to 5 are read. Each magnitude is sqrt(x²+yy²), so the pair 3,4
        ' gives 5, which is then divided by FFTND.
        For I = 1 To FFTND
            If I <= Int(fft / 2) + 1 Then
                Inputq = LineInput(2)
                myArray = Split(Inputq, ",", , CompareMethod.Binary)
                x = myArray(0) : yy = myArray(1)
                z(I) = Math.Sqrt(x * x + yy * yy)
            Else
                z(I) = 0
            End If
            z(I) = z(I) / FFTND
            ' For reciprocals of HR_(BPM), multiplying by 60000 expresses the values per
            ' millisecond of beat interval, as 60000/bpm does.
            If InStr(fly, "FFTR") > 0 And InStr(f, "HR_(BPM)") > 0 Then z(I) = z(I) * 60000
        Next I
        ' WORK1 is deleted, and work2 is overwritten with the magnitudes.
        FileClose(2) : Kill("WORK1")
        If monitor = 0 Then form120.Hide()
        FileOpen(2, "work2", OpenMode.Output)
        For I = 1 To FFTND
            Print(2, Str$(z(I)))
        Next I
        FileClose(2)
        Exit Sub
jump1:
        System.Windows.Forms.Application.DoEvents()
        If monitor = 0 Then MsgBox("This operation cannot be performed. Click on the main menu Report/Review data HISTORY and make a new data selection.", MsgBoxStyle.Exclamation, zensatix)
    End Sub
    Private Sub TextBox7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
    End Sub
    Private Sub TextBox7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Click
        Dim a, b, c, d, bins, logdensity As Single
        Dim z(2 * psize) As Single
        Dim zz(2 * psize) As String
        On Error GoTo jump1
        '  if user did not click report/review history this operation cannot be done
        bins = Int(fft / 2)
        ' z holds the values and zz holds the matching frequency labels. Only the first Int(fft/2)
        ' lines of each file are used.
        FileOpen(2, "work1", OpenMode.Input)
        For I = 1 To bins : Input(2, z(I)) : Next I
        FileClose(2)
        FileOpen(2, "work2", OpenMode.Input)
        For I = 1 To bins : Input(2, zz(I)) : Next I
        FileClose(2)
        density(1) = 0 : frequency(1) = 0
        ' Because the test is >=, a tie keeps the last index.
        For I = 1 To bins
            If z(I) >= density(1) Then density(1) = z(I) : frequency(1) = Val(zz(I))
        Next I
        density(2) = 0 : frequency(2) = 0
        ' Each later pass takes the largest value strictly below the previous peak, so repeats
        ' count once and unfilled slots stay 0. For example, 5, 9, 9, 2 gives peaks 9, 5, 2, 0, 0,
        ' 0.
        For I = 1 To bins
            If z(I) >= density(2) And z(I) < density(1) Then density(2) = z(I) : frequency(2) = Val(zz(I))
        Next I
        density(3) = 0 : frequency(3) = 0
        For I = 1 To bins
            If z(I) >= density(3) And z(I) < density(2) Then density(3) = z(I) : frequency(3) = Val(zz(I))
        Next I
        density(4) = 0 : frequency(4) = 0
        For I = 1 To bins
            If z(I) >= density(4) And z(I) < density(3) Then density(4) = z(I) : frequency(4) = Val(zz(I))
        Next I
        density(5) = 0 : frequency(5) = 0
        For I = 1 To bins
            If z(I) >= density(5) And z(I) < density(4) Then density(5) = z(I) : frequency(5) = Val(zz(I))
        Next I
        density(6) = 0 : frequency(6) = 0
        For I = 1 To bins
            If z(I) >= density(6) And z(I) < density(5) Then density(6) = z(I) : frequency(6) = Val(zz(I))
        Next I
        N = 0 : a = 0 : b = 0 : c = 0 : d = 0
        ' Bin 1 is skipped. Over the nonzero bins, a least-squares slope of log value against log
        ' frequency is computed. Frequency is (I-1)/fft, or (I-1)/Interval when Interval is
        ' nonzero.
        For I = 2 To bins
            If z(I) <> 0 Then
                N = N + 1
                logdensity = Math.Log(z(I))
                x = Math.Log((I - 1) / fft)
                If Val(Interval) Then x = Math.Log((I - 1) / Val(Interval))
                a = a + x * logdensity
                b = b + x
                c = c + logdensity
                d = d + x * x
            End If
        Next I
        ' alpha is (Σxy − ΣxΣy/N)/(Σx² − (Σx)²/N). A series that falls exactly as 1/f gives -1.
        alpha = (a - b * c / N) / (d - b * b / N)
        ' Both scratch files are removed, so any later step needs them written again.
        Kill("work1") : Kill("work2")
        Exit Sub
jump1:
        System.Windows.Forms.Application.DoEvents()
        If monitor = 0 Then MsgBox("This operation cannot be performed. Click on the main menu Report/Review data HISTORY and make a new data selection.", MsgBoxStyle.Exclamation, zensatix)
    End Sub
    Private Sub TextBox8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Click
        Dim z(2 * psize) As Single
        On Error GoTo jump1
        '  if user did not click report/review history this operation cannot be done
        ReDim density(psize), frequency(psize), standdev(psize)
        Dim stdev As Single
        ' These are labels for seven bins centred on -3 to +3 standard deviations.
        standdev(1) = "-3" : standdev(2) = "-2" : standdev(3) = "-1" : standdev(4) = "0" : standdev(5) = "+1" : standdev(6) = "+2" : standdev(7) = "+3"
        FileClose(2)
        FileOpen(2, "work1", OpenMode.Input)
        For I = 1 To HISTND : Input(2, z(I)) : Next I
        FileClose(2)
        If fly = "HISTO" Then title = "        HISTOGRAM"
        If fly = "HISTR" Then title = "HISTOGRAM OF RECIPROCALS" : For I = 1 To HISTND : z(I) = 1 / z(I) : Next I
        x = 0
        For I = 1 To HISTND : x = x + z(I) : Next I
        x = x / HISTND
        stdev = 0
        For I = 1 To HISTND
            stdev = stdev + (z(I) - x) * (z(I) - x)
        Next I
        ' This is the population standard deviation, because it divides by HISTND. Each value is
        ' then converted to a z-score.
        stdev = Math.Sqrt(stdev / HISTND)
        For I = 1 To HISTND
            z(I) = (z(I) - x) / stdev
        Next I
        frequency(1) = 0 : frequency(2) = 0 : frequency(3) = 0
        frequency(4) = 0 : frequency(5) = 0 : frequency(6) = 0 : frequency(7) = 0
        ' The bins are one unit wide, with open-ended outer bins. For example, a z-score of 0.7
        ' falls in frequency(5).
        For I = 1 To HISTND
            If z(I) <= -2.5 Then frequency(1) = frequency(1) + 1
            If -2.5 < z(I) And z(I) <= -1.5 Then frequency(2) = frequency(2) + 1
            If -1.5 < z(I) And z(I) <= -0.5 Then frequency(3) = frequency(3) + 1
            If -0.5 < z(I) And z(I) <= 0.5 Then frequency(4) = frequency(4) + 1
            If 0.5 < z(I) And z(I) <= 1.5 Then frequency(5) = frequency(5) + 1
            If 1.5 < z(I) And z(I) <= 2.5 Then frequency(6) = frequency(6) + 1
            If 2.5 < z(I) Then frequency(7) = frequency(7) + 1
        Next I
        If monitor = 0 Then form120.Hide()
        Exit Sub
jump1:
        System.Windows.Forms.Application.DoEvents()
        If monitor = 0 Then MsgBox("This operation cannot be performed. Click on the main menu Report/Review data HISTORY and make a new data selection.", MsgBoxStyle.Exclamation, zensatix)
    End Sub
    Private Sub TextBox9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged
    End Sub
    Private Sub TextBox9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Click
        Dim z(2 * psize) As Single
        On Error GoTo jump1
        '  if user did not click report/review history this operation cannot be done
        If Val(monitortype) > 0 And (InStr(f, "HR_(BPM)")) Then
            FileOpen(2, "work1", OpenMode.Input)
            NN50 = 0
            For I = 1 To HISTND
                Input(2, z(I))
                ' NN50 counts neighbours whose scaled values differ by more than 50. For example,
                ' 800 and 860 are counted.
                z(I) = z(I) * 60000
                If I >= 2 And Math.Abs(z(I) - z(I - 1)) > 50 Then NN50 = NN50 + 1
            Next I
            FileClose(2)

            ' work1 is overwritten in place, so each call multiplies its contents by 60000 again.
            FileOpen(2, "work1", OpenMode.Output)

            For I = 1 To HISTND
                Print(2, Str$(z(I)))
            Next I
            FileClose(2)

            ' The percentage is taken over HISTND-1 successive pairs. For example, 12 of 100
            ' values gives 12/99, shown as 12.12%.
            fifty = "Time diffs>50ms=" + Format(100 * NN50 / (HISTND - 1), "0.00") + "%"
        End If
        Exit Sub
jump1:
        System.Windows.Forms.Application.DoEvents()
        If monitor = 0 Then MsgBox("This operation cannot be performed. Click on the main menu Report/Review data HISTORY and make a new data selection.", MsgBoxStyle.Exclamation, zensatix)
    End Sub
    Private Sub TextBox10_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged
    End Sub

End Class
