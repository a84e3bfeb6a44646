''' <summary>
''' Loads every time series listed in FILES, checks that their control values agree, applies each
''' series' power and differencing transformation, and builds the input-data report shown in
''' form02.TextBox3. Form6_Load does the work when the form loads: it reads run settings from LINK,
''' parses each data file's header and records, writes transformed history to WORK files, and
''' rewrites each data file with its window length and transformation code. Numbered labels, with
''' CallFrom and CallFromSub, act as subroutines for choosing whether to difference, the lag-one
''' autocorrelation, the normality chi-squared and the power-exponent estimate. Window-length
''' optimization spans several loads, moving the optimizing flag from a sweep state to TT, after
''' which the best window is read back from the output file. TextBox1_Click supplies the report
''' header and TextBox2_Click rounds the exponent, both working on the form's shared fields.
''' </summary>
Public Class Form6
    Inherits System.Windows.Forms.Form
    Dim i, j, k, L As Integer
    Dim m, n, t, nd, nh, nr, nf As Integer
    Dim la, lb, lc, mf, tf As Integer
    Dim jj, ipt, TH As Integer
    Dim count1, count2, count3, count4, count5, count6, count7, count8 As Integer
    Dim c, p1, p2, d As Integer
    Dim a, f, q, qx, linea, rd, dp As String
    Dim form2textbox3 As String
    Dim vblink As String
    Dim DRIVE As String
    Dim DR As String
    Dim pd As String
    Dim pp As String
    Dim fw As String
    Dim datex As String
    Dim msg As String
    Dim ndm1 As Integer
    ''' <summary>
    ''' FI keeps each series' file name by its position in FILES, so TextBox1_Click can build column
    ''' headings after the load loop. The arrays here are indexed by that same position mf and sized
    ''' to index 7.
    ''' </summary>
    Dim FI(7) As String
    Dim ANT(7) As String
    ''' <summary>
    ''' Per-series values indexed by mf: the range, the sample standard deviation, the mean, the
    ''' lag-one autocorrelation, the mean of points 2 to nd, the mean absolute deviation, the shift
    ''' added before powering, the exponent of the index divisor, and the normality chi-squared.
    ''' </summary>
    Dim max(7), min(7), sm(7), xm(7), correl(7), XML(7), dam(7), offset(7), root(7), chisquared(7) As Single
    Dim ignoret As String
    Dim fvalue, dx, ht, fmax, fmspe, fmspemax, rsqrd, rsqrdmax, DY, oldfile, century As Single
    Dim xx, wr, pt, ftp, xs, sx, x, y, z, xbar, ybar, ypt, tmean, tsd, xfpt As Single
    Dim no, tx, fpt, dn, rs1, rs2, ddx, sst, beta, xpt, xxpt, yypt, zpt As Single
    Dim ylog, ylogs, rlog, cpt, ptold, alpha As Single
    Private Sub Form6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub
    Private Sub Form6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo L57
        Dim statusForm As New Form2
        Dim d4(psize) As Integer
        Dim d5(psize) As Integer
        Dim d6(psize) As Integer
        Dim rval(psize) As Single
        Dim pval(psize) As Single
        Dim oval(psize) As Single
        Dim loaddata(7 * psize) As Single
        Dim bval(psize) As Single
        Dim varnames As String
        Dim fline As String
        ' Position, size and font are multiplied by the shared factors rsx, rsy and rsf, so the
        ' form scales with them.
        Me.SetBounds(80.4 * rsx, 128.64000000000001 * rsy, 501.495 * rsx, 280.39500000000004 * rsy)
        Me.Font = New System.Drawing.Font(Me.Font.Name, 8.25 * rsf)
        badfile = ""
10:
        statusForm.Show()
        statusForm.TextBox1.Visible = True
        statusForm.TextBox2.Visible = True
        statusForm.TextBox2.Text = "POWER & DIFFERENCING TRANSFORMATIONS"
        ' The report is laid out with space padding, so TextBox3 needs a fixed-width font. When
        ' the first private font family does not come back as MS LineDraw, bold Courier New is
        ' used instead.
        form02.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 8.25 * rsf)
        form02.TextBox3.Font = New System.Drawing.Font(form02.TextBox3.Font, System.Drawing.FontStyle.Bold)
        If form02.TextBox3.Font.Name <> "MS LineDraw" Then
            form02.TextBox3.Font = New System.Drawing.Font("Courier New", 9 * rsf)
            form02.TextBox3.Font = New System.Drawing.Font(form02.TextBox3.Font, System.Drawing.FontStyle.Bold)
        End If
        If monitor = 0 Then form02.Hide() : form02.Show()
        form02.WindowState = FormWindowState.Normal
        form02.Left = 0 * rsx
        form02.Top = firsttops * 0.067 * rsy
        form02.Text = Module1.zensatix & " - (Input Data)"
70:
        vblink = "E"
90:
        FileClose()
100:
        If origin <> 0 Then Application.DoEvents()
        If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then Application.DoEvents()
        form2textbox3 = ""
130:
        DRIVE = ""
140:
L0:
150:
        ' LINK holds one comma record: file name, c, p1, p2, nd, nh, window length t, code dp, nr,
        ' pd and pp. An open error here other than 53 (file not found) resumes at L0 and tries
        ' again. Each series pass rewrites LINK, so the t read here is the value left by the
        ' previous load.
        FileOpen(3, "LINK", OpenMode.Input)
160:
        inputq = LineInput(3)
        myArray = Split(inputq, ",")
        f = myArray(0)
        c = myArray(1)
        p1 = myArray(2)
        p2 = myArray(3)
        nd = myArray(4)
        nh = myArray(5)
        t = myArray(6)
        dp = myArray(7)
        nr = myArray(8)
        pd = myArray(9)
        pp = myArray(10)
170:
        FileClose(3)
190:
        statusForm.TextBox1.Text = "LOADING INPUT DATA  (Transformations performed):"
200:
        ' FILES starts with the series count tf, followed by one file name per series. Any name
        ' whose first two characters are B: or C:, in either case, sets DRIVE, and the last such
        ' name wins; DRIVE later prefixes the WORK file names.
        FileOpen(4, "FILES", OpenMode.Input)
        Input(4, tf)
210:
220:
        For mf = 1 To tf
            Input(4, DR)
            DR = Mid(DR, 1, 2)
            If DR = "B:" Or DR = "b:" Or DR = "C:" Or DR = "c:" Then
                DRIVE = DR
            End If
230:
        Next mf
240:
        FileClose(4)
250:
        TH = 0
410:
        k = 0
        ' During a window sweep (optimizing is T, F or TT), the pre-scan and the flag reset are
        ' skipped, so rsnumber and optimal() keep their values from earlier passes.
        If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then
            GoTo L5
        End If
        rsnumber = 0
        For mf = 1 To tf
            optimal(mf) = ""
        Next mf
' The third header field of a data file holds either a window length or an optimization flag. The
' first file carrying T, F, t, f or x sets optimizef, which picks the criterion at L11, and
' ignoret, which later forces every series into the same optimization; in ignoret, x and t fold to
' T and f folds to F. The jump to L4 tests the count first, so an empty list reads nothing.
L1:
415:
        FileOpen(4, "FILES", OpenMode.Input)
416:
        Input(4, tf)
        mf = 0
        GoTo L4
L2:
        mf = mf + 1
        Input(4, f)
L3:
417:
        FileOpen(1, f, OpenMode.Input)
418:
        rd = LineInput(1)
        inputq = LineInput(1)
        myArray = Split(inputq, ",")
        nd = myArray(0)
        nh = myArray(1)
        ignoret = myArray(2)
        dp = myArray(3)
        nr = myArray(4)
        If ignoret = "T" Then optimizef = "T"
        If ignoret = "F" Then optimizef = "F"
        If ignoret = "x" Then optimizef = "x" : ignoret = "T"
        If ignoret = "t" Then optimizef = "t" : ignoret = "T"
        If ignoret = "f" Then optimizef = "f" : ignoret = "F"
        If ignoret = "T" Or ignoret = "F" Then
            FileClose(1)
            FileClose(4)
            GoTo L5
        End If
        FileClose(1)
L4:
        If mf < tf Then GoTo L2
        FileClose(4)
L5:
420:
        ' The main per-series loop runs from L7 to L30. FILES is read again from the start, and
        ' the text file ANTITHET.EXE receives one line per series: the tail of its dp code.
        FileOpen(4, "FILES", OpenMode.Input)
L6:
430:
        FileOpen(5, "ANTITHET.EXE", OpenMode.Output)
440:
        Input(4, tf)
450:
        dx = 0
        ht = 0
        varnames = ""
460:
        mf = 0
L7:
        mf = mf + 1
        If mf > tf Then GoTo L30
470:
        Input(4, FI(mf))
        f = FI(mf)
480:
490:
491:
        statusForm.TextBox1.Text = statusForm.TextBox1.Text & vbCrLf & f
500:
510:
520:
        sm(mf) = 0
        dam(mf) = 0
        xm(mf) = 0
530:
        ' The first line of a data file is kept verbatim in rd and written back unchanged. The
        ' second line holds nd, nh, the window-or-flag field, dp and nr.
        FileOpen(1, f, OpenMode.Input)
540:
        rd = LineInput(1)
550:
        inputq = LineInput(1)
        myArray = Split(inputq, ",")
        nd = myArray(0)
        nh = myArray(1)
        optimize = myArray(2)
        dp = myArray(3)
        nr = myArray(4)
        ' dp packs the differencing order as its first character, followed by the power exponent
        ' or a letter code. For dp = 10.5, nf = 1 and pt = 0.5. For dp = 0t, Val gives 0, so pt
        ' becomes 1 and root becomes 0.5. A leading * gives nf = 0 here; the differencing estimate
        ' settles it later.
        nf = Val(Mid(dp, 1, 1))
        pt = Val(Mid(dp, 2))
        'provision for missing pt (power transformation exponent)
        If pt = 0 Then pt = 1
        If optimize = "x" Then optimize = "T"
        ' root is the exponent of the observation index that divides each transformed value: 0 for
        ' none, 0.5 for a t code and 1 for a T code.
        root(mf) = 0
        If Mid(dp, 2, 1) = "t" Then root(mf) = 0.5
        If Mid(dp, 2, 1) = "T" Then root(mf) = 1
        rstotal = 0
        ftotal = 0
        ' A flagged series is recorded in optimal(mf) and counted in rsnumber. Lower-case flags
        ' fold to upper case here, so optimize carries only T or F onward.
        If optimize = "t" Or optimize = "T" Then optimize = "T" : optimal(mf) = "T" : rsnumber = rsnumber + 1
        If optimize = "f" Or optimize = "F" Then optimize = "F" : optimal(mf) = "F" : rsnumber = rsnumber + 1
        If ignoret = "t" Or ignoret = "T" Then optimize = "T"
        If ignoret = "f" Or ignoret = "F" Then optimize = "F"
        ' varnames lists the base file names for the output note, marking T-flagged series with
        ' (t) and F-flagged ones with (w), the labels that note explains as time and frequency
        ' domain.
        varnames = varnames & " " & Mid(f, 1, InStr(f, ".") - 1)
        If optimal(mf) = "T" Then varnames = varnames & "(t)"
        If optimal(mf) = "F" Then varnames = varnames & "(w)"
        ' In a sweep, the window grows by TSTEP once per load, on the first series. Passing TMAX
        ' or nh - 5 ends the sweep: optimizing becomes TT and L11 picks the best window. Example:
        ' TMIN 3, TSTEP 2 and TMAX 9 run windows 3, 5, 7 and 9; then t = 11 triggers the
        ' selection. Sweep loads skip the output headers and the range prompt.
        If optimizing = "T" Or optimizing = "F" Then
            If mf = 1 Then t = t + TSTEP
        End If
        If optimizing = "T" Or optimizing = "F" Then
            If mf = 1 Then
                If t > TMAX Then
                    optimizing = "TT"
                    GoTo L11
                End If
            End If
        End If
        If optimizing = "T" Or optimizing = "F" Then
            If mf = 1 Then
                If t > (nh - 5) Then
                    optimizing = "TT"
                    GoTo L11
                End If
            End If
        End If
        If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then GoTo L12
L8:
556:
        ' On a fresh run (origin 0), the output file is truncated and given its header on the
        ' first series. With the history-length line written just below, this makes five lines,
        ' matching the five lines L11 skips when it reads results back.
        If mf = 1 And origin = 0 Then
            FileOpen(2, "output", OpenMode.Output)
            FileClose(2)
        End If
L9:
557:
        If mf = 1 And origin = 0 Then
            FileOpen(2, "output", OpenMode.Append)
            PrintLine(2, "THE RESULTS CONTAINED IN THIS OUTPUT FILE ARE AVERAGES FOR")
            PrintLine(2, "THOSE VARIABLES SELECTED FOR OPTIMIZATION AS FOLLOWS:")
            PrintLine(2, "Number of historical data points, followed by")
            FileClose(2)
        End If
L10:
558:
        If mf = 1 And origin = 0 Then
            FileOpen(2, "output", OpenMode.Append)
            PrintLine(2, "Window length, fitted model: Rsqrd & F ratio, (Forecast MAPE & RMSPE)")
            FileClose(2)
        End If
559:
        ' When origin equals origin1 and this is case 1, the same header is written. Every case
        ' with origin equal to origin1 then gets a CASE NUMBER line, which L11 searches for.
        If mf = 1 And origin = origin1 And casenumber = 1 Then
            FileOpen(2, "output", OpenMode.Append)
            PrintLine(2, "THE RESULTS CONTAINED IN THIS OUTPUT FILE ARE AVERAGES FOR")
            PrintLine(2, "THOSE VARIABLES SELECTED FOR OPTIMIZATION AS FOLLOWS:")
            PrintLine(2, "Number of historical data points, followed by")
            FileClose(2)
        End If
        If mf = 1 And origin = origin1 And casenumber = 1 Then
            FileOpen(2, "output", OpenMode.Append)
            PrintLine(2, "Window length, fitted model: Rsqrd & F ratio, (Forecast MAPE & RMSPE)")
            FileClose(2)
        End If
        If mf = 1 And origin > 0 And origin = origin1 Then
            FileOpen(2, "output", OpenMode.Append) : PrintLine(2, "CASE NUMBER " & Str(casenumber) & casevariables)
            FileClose(2)
        End If
        If mf = 1 Then FileOpen(2, "output", OpenMode.Append) : PrintLine(2, "Number of historical data points = " & Str(nh)) : FileClose(2)
        ' Val of the header field gives the stored window length. A flag letter gives 0, and the
        ' range handling below then sets t.
        t = Val(optimize)
        Do
545:
            ' The default range for an interactive fresh run is 3 to nh - 5 in steps of 1, with
            ' TMAX cut to TMIN + 119 when that would exceed 120 windows. Example: nh = 200 gives
            ' 193 windows, so TMAX becomes 122 and the prompt offers 3, 122, 1. An empty reply
            ' aborts with errors = 1. Monitor and origin runs take the range from window1, window2
            ' and windowstep.
            If monitor = 0 And origin = 0 Then TMIN = 3 : TMAX = nh - 5 : TSTEP = 1 : tmaximum = (TMAX + 1 - TMIN) / TSTEP : If tmaximum > 120 Then TMAX = 119 + TMIN
            If monitor = 0 And origin = 0 Then If optimize = "T" Or optimize = "F" Then optimizing = InputBox("The automatic window length optimization option was selected. Please specify the minimum, maximum values, and the incremental steps between values, separated by commas. The number of windows must not exceed 120." & vbLf & " Or click OK to use the values shown.", " Specify range for window length", "3," & Str(TMAX) & ",1") : If optimizing = "" Then errors = 1 : FileClose() : Exit Sub
            If monitor = 1 Then optimizing = Str(window1) & "," & Str(window2) & "," & Str(windowstep)
            If origin > 0 Then optimizing = Str(window1) & "," & Str(window2) & "," & Str(windowstep)
            ' The reply is split at its commas into TMIN, TMAX and TSTEP. More than 120 windows
            ' shows a message and the loop asks again; otherwise the Do exits.
            If optimize = "T" Or optimize = "F" Then TMIN = Val(Mid$(optimizing, 1, InStr(optimizing, ",") - 1))
            If optimize = "T" Or optimize = "F" Then optimizing = Mid$(optimizing, InStr(optimizing, ",") + 1)
            If optimize = "T" Or optimize = "F" Then TMAX = Val(Mid$(optimizing, 1, InStr(optimizing, ",") - 1))
            If optimize = "T" Or optimize = "F" Then TSTEP = Val(Mid$(optimizing, InStr(optimizing, ",") + 1))
            If optimize = "T" Or optimize = "F" Then
                tmaximum = (TMAX + 1 - TMIN) / TSTEP
                If tmaximum > 120 Then
                    MsgBox("The number of windows= (" & Str(TMAX) & "+1-" & Str(TMIN) & ")/" & Str(TSTEP) & "=" & Str(tmaximum) & " and exceeds the maximum allowable limit of 120. Click OK to change the specifications.", MsgBoxStyle.Critical, "Window limit exceeded")
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
        ' The sweep starts at TMIN, raised by TSTEP past 0, 1 and 2, and capped at nh - 5.
        ' Example: TMIN 0 with step 1 moves through 1 and 2 to 3.
        If optimize = "T" Or optimize = "F" Then t = TMIN
        If optimize = "T" Or optimize = "F" Then If t = 0 Then t = t + TSTEP
        If optimize = "T" Or optimize = "F" Then If t = 1 Then t = t + TSTEP
        If optimize = "T" Or optimize = "F" Then If t = 2 Then t = t + TSTEP
        If optimize = "T" Or optimize = "F" Then If t > (nh - 5) Then t = nh - 5
        If optimize = "T" Then optimizing = "T"
        If optimize = "F" Then optimizing = "F" : GoTo L12
        GoTo L12
L11:
551:
        ' The output file is reopened and read past its header: the five header lines, or, for
        ' origin runs, this case's CASE NUMBER line and one more. Each result line is then parsed
        ' as window, R squared and F ratio, then the second number inside the parentheses,
        ' following the layout announced in the header.
        FileClose(2)
        FileOpen(2, "output", OpenMode.Input)
        If origin <> 0 Then
            Do
552:
                fline = LineInput(2)
            Loop Until InStr(fline, "CASE NUMBER") And Val(Mid$(fline, 12)) = casenumber
            fline = LineInput(2)
        Else
553:
            fline = LineInput(2)
            fline = LineInput(2)
            fline = LineInput(2)
            fline = LineInput(2)
            fline = LineInput(2)
        End If
554:
        ' fmspemax starts huge so that any RMSPE qualifies. optimizef t or f keeps the window with
        ' the largest R squared, T or F the largest F ratio, and x the smallest RMSPE. Because the
        ' comparisons are >= and <=, a later equal score replaces an earlier one.
        t = TMIN : fmax = 0 : fmspemax = 1.0E+09 : rsqrdmax = 0
        Do
555:
            If EOF(2) Then
                FileClose(2)
                Exit Do
            End If
            qx = LineInput(2)
            i = Val(Mid$(qx, 1, InStr(qx, ",") - 1))
            qx = Mid$(qx, InStr(qx, ",") + 1)
            rsqrd = Val(Mid$(qx, 1, InStr(qx, ",") - 1))
            qx = Mid$(qx, InStr(qx, ",") + 1)
            fvalue = Val(Mid$(qx, 1, InStr(qx, ",") - 1))
            qx = Mid$(qx, InStr(qx, "(") + 1)
            qx = Mid$(qx, InStr(qx, ",") + 1)
            fmspe = Val(Mid$(qx, 1, InStr(qx, ")") - 1))
            If optimizef = "t" Or optimizef = "f" Then If rsqrd >= rsqrdmax Then t = i : rsqrdmax = rsqrd
            If optimizef = "T" Or optimizef = "F" Then If fvalue >= fmax Then t = i : fmax = fvalue
            If optimizef = "x" Then If fmspe <= fmspemax Then t = i : fmspemax = fmspe
        Loop
L12:
560:
        ' At the last series after a sweep, the output gets the list of optimized variables. At
        ' the first series it gets the history length, because sweep loads jump past the earlier
        ' write.
        If mf = tf And optimizing = "TT" Then
            FileOpen(2, "output", OpenMode.Append)
            PrintLine(2, "The model variables: " & varnames & " were selected for time(t) or frequency(w) domain optimization): ")
            FileClose(2)
        End If
        If optimizing = "TT" And mf = 1 Then
            FileOpen(2, "output", OpenMode.Append)
            PrintLine(2, "Number of historical data points = " & Str(nh))
            FileClose(2)
        End If
        PrintLine(5, Mid(dp, 2))
570:
        ' An A code is rewritten to *, so it takes the estimated-exponent path at L49.
        qx = Mid(dp, 2, 1)
        If qx = "A" Then dp = Mid(dp, 1, 1) & "*"
580:
        d = 0
590:
        DY = 0
        offset(mf) = 0
        oldfile = 0
        ' century and oldfile control year expansion below. min and max start at plus and minus
        ' one million, so the first value replaces both.
        century = 1900
        min(mf) = 1000000
        max(mf) = -1000000
600:
        ' Each record is la, lb, year, value, with any trailing comma dropped. Reading stops early
        ' at end of file or when la is 99, and d counts the records accepted before that.
        For i = 1 To nd
620:
            If EOF(1) Then GoTo L13
630:
            linea = LineInput(1)
            L = Len(linea)
            If Mid$(linea, L, 1) = "," Then linea = Mid$(linea, 1, L - 1)
            la = Val(Mid$(linea, 1, InStr(linea, ",") - 1))
            linea = Mid$(linea, InStr(linea, ",") + 1)
            lb = Val(Mid$(linea, 1, InStr(linea, ",") - 1))
            linea = Mid$(linea, InStr(linea, ",") + 1)
            a = Mid$(linea, 1, InStr(linea, ",") - 1)
            linea = Mid$(linea, InStr(linea, ",") + 1)
            rval(i) = Val(linea)
            lc = Val(a)
            ' A shift is needed only for codes that power the data: *, A, or a nonzero exponent
            ' other than 1. offset(mf) tracks the most negative value, starting from 0.
            If Mid(dp, 2) = "a" Or Mid(dp, 2) = "t" Or Mid(dp, 2) = "T" Or Mid(dp, 2) = "0" Or Mid(dp, 2) = "1" Then
                'Do nothing
            ElseIf Mid(dp, 2) = "*" Or Mid(dp, 2) = "A" Or Val(Mid(dp, 2)) <> 0 Then
                If rval(i) < offset(mf) Then offset(mf) = rval(i)
            End If
640:
            ' loaddata keeps the raw values of every series in one flat array, with series mf at
            ' positions (mf - 1) * nd + 1 to mf * nd. With nd = 50, the second series starts at
            ' 51.
            k = (mf - 1) * nd + i
            loaddata(k) = rval(i)
650:
            d4(i) = la
            d5(i) = lb
            d6(i) = lc
            ' If the first year is 00 or 01, the file is treated as holding full years and no
            ' century is added. Otherwise two-digit years get century 1900, which moves up by 100
            ' whenever a year falls below the previous one, so 98, 99, 00 become 1998, 1999, 2000.
            ' A later year of 0 becomes the previous year plus one.
            If i = 1 Then
                If a = "00" Or a = "01" Or oldfile = 1 Then
                    a = "00" & a
                    oldfile = 1
                End If
            End If
            If oldfile = 1 And a = "00" Then a = "0100"
            If oldfile = 0 And Len(a) = 2 Then
                d6(i) = century + d6(i)
                If i > 1 And d6(i) < d6(i - 1) Then d6(i) = d6(i) - century : century = century + 100 : d6(i) = century + d6(i)
            End If
            If i > 1 And d6(i) = 0 Then d6(i) = d6(i - 1) + 1
660:
            If mf = 1 Then
                ' dx sums la, lb and the year of the first and the nh-th records of the first
                ' series; DY does the same for each series.
                If i = 1 Or i = nh Then dx = dx + la + lb + lc
            End If
670:
            If i = 1 Or i = nh Then DY = DY + la + lb + lc
690:
            If la = 99 Then GoTo L13
            If rval(i) > max(mf) Then max(mf) = rval(i)
            If rval(i) < min(mf) Then min(mf) = rval(i)
700:
            xm(mf) = xm(mf) + rval(i)
710:
            d = d + 1
720:
        Next i
        ' Doubling the negated minimum shifts the series so its lowest point becomes positive. A
        ' minimum of -3 gives offset 6, which lifts the low point to 3.
        offset(mf) = -2 * offset(mf)
L13:
730:
        FileClose(1)
740:
        ' The mean and the mean absolute deviation divide by nd and the standard deviation by nd -
        ' 1. All three use the raw values, before any transformation.
        xm(mf) = xm(mf) / nd
750:
        For i = 1 To nd
            sm(mf) = sm(mf) + (rval(i) - xm(mf)) * (rval(i) - xm(mf))
        Next i
        sm(mf) = sm(mf) / (nd - 1)
        sm(mf) = Math.Sqrt(sm(mf))
760:
        For i = 1 To nd
            dam(mf) = dam(mf) + Math.Abs(rval(i) - xm(mf))
        Next i
        dam(mf) = dam(mf) / nd
770:
        no = nh - t
780:
        ' tx is the first series' sum nd + nh + t + nr, leaving t out while a window is being
        ' optimized. Any later series whose sum differs increments ht, marking the inputs as
        ' inconsistent.
        If mf = 1 Then
            tx = nd + nh + t + nr
            If ignoret = "T" Or ignoret = "F" Or optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then tx = nd + nh + nr
        End If
790:
        d6(0) = nd + nh + t + nr
        If ignoret = "T" Or ignoret = "F" Or optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then d6(0) = nd + nh + nr
810:
        If tx <> d6(0) Then ht = ht + 1
820:
830:
840:
        ' LINK is rewritten with this series' values, so after the loop it carries the last series
        ' and the current t into the next load.
        FileOpen(3, "LINK", OpenMode.Output)
850:
        PrintLine(3, f & "," & c & "," & p1 & "," & p2 & "," & nd & "," & nh & "," & t & "," & dp & "," & nr & "," & pd & "," & pp)
860:
        FileClose(3)
870:
        If d <= 0 Then MsgBox("Either there is no data in this file, or this is not a " & Module1.zensatix & " file in which case conversion to a " & Module1.zensatix & " file may be possible.", MsgBoxStyle.Critical, "EMPTY FILE: " & f)
880:
        ' d is the number of records read. Fewer records than nh or nd, or a failure of the
        ' interactive limits on nh, t and the windows left, flags the run through ht. A nonzero ht
        ' stops the load only at the last series, after every file has been checked.
        If d < 0 Or d < nh Or d < nd Then ht = 1
890:
        If monitor = 0 Then If nh > nd Or t > nh Or nh - t < 5 Then ht = 1
900:
        ' Example: nh = 40, t = 33 and tf = 6 pass the five-point test, because 40 - 33 = 7, but 7
        ' - 6 = 1 is rejected here.
        If monitor = 0 Then If nh - t - tf <= 1 Then ht = 1 : MsgBox("The number of historical data points minus the window length minus the number" & vbCrLf & "of system variables, MUST be greater than 1", CType(486, MsgBoxStyle), "")
        If mf = tf And ht > 0 Then MsgBox("Either there are file data errors or, the control variables are not consistent accross all time series. Stopping because of inconsistencies in input data. Click on File then Open/Import(Update/List input data) to make corrections.", MsgBoxStyle.Critical, "")
950:
L14:
980:
        ' The abort records this file in badfile, clears both optimization states and sets errors
        ' = 1 for the caller.
        If mf = tf And ht > 0 Then optimize = "" : optimizing = "" : FileClose() : statusForm.TextBox1.Visible = False : statusForm.TextBox2.Visible = False : errors = 1 : badfile = f : statusForm.Close() : Exit Sub
990:
        ' A * exponent code runs the estimate at L49, which returns to L15 with the result in fpt.
        ' An A or a code instead rounds the current pt through TextBox2_Click.
        If Mid(dp, 2, 1) = "*" Then
991:
            CallFrom = 991
            GoTo L49
        Else
            GoTo L16
        End If
L15:
992:
        ' The estimate is rounded to three decimals, then to two, and becomes exactly 1 when it
        ' lies within 0.01 of 1.
        pt = fpt
993:
        TextBox2_Click(Nothing, Nothing)
994:
        GoTo L17
L16:
1000:
        If Mid(dp, 2, 1) = "A" Or Mid(dp, 2, 1) = "a" Then TextBox2_Click(Nothing, Nothing)
1001:
L17:
1010:
        ' An exponent of 1 needs no shift, so the offset is dropped.
        If pt = 1 Then offset(mf) = 0
1015:
        ' A * differencing code decides at L41 whether to difference; L41 sets nf and returns to
        ' L18.
        If Mid(dp, 1, 1) = "*" Then setdiff(mf) = "*" : CallFrom = 1015 : GoTo L41
L18:
1016:
        ' Straight-line test: xs stays 1 only while every raw step, from the second point on,
        ' equals the first step measured. The series 2, 4, 6, 8 has a step of 2 throughout, so it
        ' stops the load.
        xs = 1
1020:
        i = 0
L19:
        i = i + 1
        If i > nh Then GoTo L21
1030:
        If i <> 1 Then
1040:
            If i = 2 Then
                sx = rval(i + 1) - rval(i)
            Else
1050:
                If i <> nh Then
1060:
                    If sx <> rval(i + 1) - rval(i) Then xs = 0
1070:
                    sx = rval(i + 1) - rval(i)
                End If
            End If
        End If
1080:
        oval(i) = rval(i) + offset(mf)
1090:
        If pt <> 1 And i = 1 Then statusForm.TextBox1.Text = statusForm.TextBox1.Text & "               (Power) "
L20:
1095:
        ' The transformed value is (value + offset) ^ pt / pt / i ^ root. Value 16 with offset 0,
        ' pt 0.5 and root 0 gives 4 / 0.5 = 8. With pt 1 and root 0.5, a value of 10 at i = 4
        ' becomes 5. An arithmetic error here resumes at L20 with pt = 1.
        rval(i) = (rval(i) + offset(mf)) ^ pt / pt / i ^ root(mf)
        oval(i) = rval(i)
1100:
        GoTo L19
L21:
1110:
        If xs = 1 Then form2textbox3 = form2textbox3 & vbCrLf
L22:
1120:
        If xs = 1 Then
            MsgBox("This is a perfectly straight line", MsgBoxStyle.OkOnly, "Straight line data ") : statusForm.TextBox1.Visible = False : statusForm.TextBox2.Visible = False : errors = 1 : statusForm.Close() : Exit Sub
        End If
1130:
        dn = rval(nh)
1140:
        If nf > 0 Then statusForm.TextBox1.Text = statusForm.TextBox1.Text & "     (Differencing) "
1150:
        ' When nf > 0, the first differences are built at L46, which returns to L23.
        If nf = 0 Then GoTo L24
1160:
        m = 1
1170:
1180:
        CallFrom = 1180 : GoTo L43
L23:
1181:
L24:
1190:
        ' The WORK file name drops the leading space that Str gives a positive number, so series 3
        ' writes WORK3 on DRIVE. The file holds the nh transformed history values, differenced
        ' when that was chosen.
        fw = Str(mf)
        fw = Mid(fw, 2)
        fw = "WORK" & fw
L25:
1200:
        FileOpen(2, DRIVE & fw, OpenMode.Output)
1210:
        For i = 1 To nh
1220:
            PrintLine(2, Str(oval(i)))
1230:
        Next i
1240:
        FileClose(2)
1250:
        ' For a * exponent code, the estimated pt is written into dp, without Str's leading space
        ' when it is positive. A * differencing code becomes 1 when differencing fitted better
        ' (rs2 > rs1) and 0 otherwise. Example: ** with pt 0.45 and rs2 > rs1 ends as 1.45.
        If Mid(dp, 2, 1) = "*" Then
        Else
            If Mid(dp, 1, 1) = "*" Then GoTo L26
            If ignoret = "T" Or ignoret = "F" Or optimize = "T" Or optimize = "F" Or optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then GoTo L27
1260:
            GoTo L28
        End If
1270:
        dp = Mid(dp, 1, 1) & Str(pt)
1280:
        If pt > 0 Then dp = Mid(dp, 1, 1) & Mid(Str(pt), 2)
L26:
1285:
        If Mid(dp, 1, 1) = "*" Then dp = "0" & Mid(dp, 2) : If rs2 > rs1 Then dp = "1" & Mid(dp, 2)
L27:
1290:
L28:
1291:
        statusForm.TextBox1.Text = "Length of moving window =" & Str(t) & vbCrLf & "Updating file : " & f
L29:
1300:
        ' The data file is rewritten with its first line, then a header whose third field now
        ' holds the window length t in place of any flag, then the raw records with zero-padded
        ' dates, then filler records up to psize. The next load's pre-scan therefore reads a
        ' number in that field.
        FileOpen(2, f, OpenMode.Output)
        PrintLine(2, rd)
        PrintLine(2, nd & "," & nh & "," & t & "," & dp & "," & nr)
1310:
        For i = 1 To nd
            k = (mf - 1) * nd + i
1320:
            PrintLine(2, Format(d4(i), "00") & "," & Format(d5(i), "00") & "," & Format(d6(i), "0000") & "," & Str(loaddata(k)))
1330:
        Next i
        For i = nd + 1 To psize  'add data points to insure flat extension of time data up to psize
            PrintLine(2, "01,01,0001,.xxx")
        Next i
1340:
        FileClose(2)
1360:
        GoTo L7
L30:
1370:
        ' After the last series, TextBox1_Click starts the report, replacing form2textbox3 with
        ' the title and the column headings.
        FileClose(4)
        FileClose(5)
1380:
1390:
1395:
        wr = 0
        TextBox1_Click(Nothing, Nothing)
1396:
1400:
        ' Each report row holds the index right-aligned in width 3, the two leading date fields
        ' and the year, then each series' raw value formatted ###0.000 and right-aligned in 10
        ' columns, matching the headings padded to 10.
        For i = 1 To nd
1420:
            form2textbox3 = form2textbox3 & Space(3 - Len(Mid(Str(i), 2))) & Mid(Str(i), 2) & " "
1450:
            datex = Format(d4(i), "00") & "/" & Format(d5(i), "00") & "/" & Format(d6(i), "0000")
1460:
            form2textbox3 = form2textbox3 & datex & " "
1530:
1540:
1550:
1560:
            For mf = 1 To tf
1570:
                k = (mf - 1) * nd + i
                form2textbox3 = form2textbox3 & Space(10 - Len(Format(loaddata(k), "###0.000"))) & Format(loaddata(k), "###0.000")
1580:
1590:
1600:
1610:
            Next mf
1620:
            form2textbox3 = form2textbox3 & vbCrLf
1630:
1640:
        Next i
1650:
        form2textbox3 = form2textbox3 + vbCrLf
        form2textbox3 = form2textbox3 + "Minimum        "
        For mf = 1 To tf
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(min(mf), "###0.000"))) & Format(min(mf), "###0.000")
        Next mf
        form2textbox3 = form2textbox3 & vbCrLf
        form2textbox3 = form2textbox3 & "Maximum        "
        For mf = 1 To tf
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(max(mf), "###0.000"))) & Format(max(mf), "###0.000")
        Next mf
        form2textbox3 = form2textbox3 & vbCrLf
        form2textbox3 = form2textbox3 & "Mean           "
        For mf = 1 To tf
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(xm(mf), "###0.000"))) & Format(xm(mf), "###0.000")
        Next mf
        form2textbox3 = form2textbox3 & vbCrLf
        form2textbox3 = form2textbox3 & "Standard dev.  "
        For mf = 1 To tf
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(sm(mf), "###0.000"))) & Format(sm(mf), "###0.000")
        Next mf
        form2textbox3 = form2textbox3 & vbCrLf
        form2textbox3 = form2textbox3 & "Mean abs dev.  "
        For mf = 1 To tf
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(dam(mf), "###0.000"))) & Format(dam(mf), "###0.000")
        Next mf
        form2textbox3 = form2textbox3 & vbCrLf
1890:
1900:
        ' L47 fills correl() and returns to L31. L48 fills chisquared() and returns to L32.
        CallFrom = 1900 : GoTo L47
L31:
1901:
        form2textbox3 = form2textbox3 & "Auto correl.   "
        For mf = 1 To tf
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(correl(mf), "###0.000"))) & Format(correl(mf), "###0.000")
        Next mf
        form2textbox3 = form2textbox3 & vbCrLf
        form2textbox3 = form2textbox3 & "Coeff of var.  "
        For mf = 1 To tf
            ' The coefficient of variation is sm / xm, and MAD/S is dam / sm.
            ddx = sm(mf) / xm(mf)
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(ddx, "###0.000"))) & Format(ddx, "###0.000")
        Next mf
        form2textbox3 = form2textbox3 & vbCrLf
        form2textbox3 = form2textbox3 & "MAD/S.         "
        For mf = 1 To tf
            ddx = dam(mf) / sm(mf)
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(ddx, "###0.000"))) & Format(ddx, "###0.000")
        Next mf
        form2textbox3 = form2textbox3 & vbCrLf
2000:
        CallFrom = 2000 : GoTo L48
L32:
2001:
        form2textbox3 = form2textbox3 & "ChiSqr(7,5%)=14"
        For mf = 1 To tf
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(chisquared(mf), "###0.000"))) & Format(chisquared(mf), "###0.000")
        Next mf
        form2textbox3 = form2textbox3 & vbCrLf
        form2textbox3 = form2textbox3 & vbCrLf & vbCrLf 'adding this to display all the input control data at the end of the input file
        form2textbox3 = form2textbox3 & "INPUT CONTROL DATA:" & vbCrLf
        form2textbox3 = form2textbox3 & "Total number of data points      =" & Space(4 - Len(Mid(Str(nd), 2))) & Mid(Str(nd), 2) & vbCrLf
2080:
        form2textbox3 = form2textbox3 & "Number of historical data points =" & Space(4 - Len(Mid(Str(nh), 2))) & Mid(Str(nh), 2) & vbCrLf
2110:
        form2textbox3 = form2textbox3 & "Length of moving window          =" & Space(4 - Len(Mid(Str(t), 2))) & Mid(Str(t), 2) & vbCrLf
2140:
        form2textbox3 = form2textbox3 & "Number of forecast periods       =" & Space(4 - Len(Mid(Str(nr), 2))) & Mid(Str(nr), 2) & vbCrLf
2170:
        ' The number of windows is nh - t.
        no = nh - t
2180:
        form2textbox3 = form2textbox3 & "Number of windows                =" & Space(4 - Len(Mid(Str(no), 2))) & Mid(Str(no), 2) & vbCrLf
2210:
        form2textbox3 = form2textbox3 & vbCrLf & vbCrLf
        form02.TextBox3.Text = form2textbox3
        FileClose()
        If monitor = 0 Then form02.Hide() : form02.Show()
        If monitor = 0 Then statusForm.Show()
        ' Summary lines are appended to the research file only for origin runs outside a T or F
        ' sweep.
        If origin = 0 Or optimizing = "T" Or optimizing = "F" Then GoTo L38
L33:
2215:
        FileOpen(102, "research", OpenMode.Append)
L34:
2216:
        FileOpen(4, "FILES", OpenMode.Input)
        Input(4, tf)
2217:
        mf = 0
        GoTo L37
L35:
        mf = mf + 1
        Input(4, f)
        ' Names without an extension get .dat, and the header is reread for the t and dp that were
        ' saved.
        If InStr(f, ".") = 0 Then f = f & ".dat"
L36:
2218:
        FileOpen(1, f, OpenMode.Input)
        rd = LineInput(1)
        inputq = LineInput(1)
        myArray = Split(inputq, ",")
        nd = myArray(0)
        nh = myArray(1)
        t = myArray(2)
        dp = myArray(3)
        nr = myArray(4)
        FileClose(1)
2219:
        ' Each line carries nh, the mean, the standard deviation, the mean absolute deviation, the
        ' autocorrelation, the coefficient of variation, MAD/S, the chi-squared, the differencing
        ' character, the offset, the exponent part of dp, and t.
        PrintLine(102, "n= " & nh & "  " & Format(xm(mf), "###0.000") & " " & Format(sm(mf), "###0.000") & " " & Format(dam(mf), "###0.000") & " " & Format(correl(mf), "###0.000") & " " & Format(sm(mf) / xm(mf), "###0.000") & " " & Format(dam(mf) / sm(mf), "###0.000") & " " & Format(chisquared(mf), "###0.000") & " " & Mid(dp, 1, 1) & " " & Format(offset(mf), "###0.000") & " " & Mid(dp, 2) & " " & t)
L37:
        If mf < tf Then GoTo L35
        FileClose(4)
        FileClose(102)
L38:
2240:
        ' s28 ends as the highest tier whose size test exceeds 40000, because each later
        ' expression is smaller than the one before and overrides it. Example: tf = 7 and nh - t =
        ' 200 give 158809 for tier 1, 73409 for tier 2 and 37009 for tier 3, which fails, so s28 =
        ' 2.
        s28 = 0
        If tf * (nh - t) * 61 + tf * 2 * 26 * (nh - t) + tf * 87 > 40000 Then s28 = 1
        If tf * 2 * 26 * (nh - t) + tf * 87 > 40000 Then s28 = 2
        If tf * 26 * (nh - t) + tf * 87 > 40000 Then s28 = 3
L39:
2270:
        ' errors = 0 tells the caller the load succeeded.
        errors = 0
        statusForm.Close()
        Exit Sub
L41:
2305:
        ' Differencing choice. sst is the spread of the series about ybar and serves as the
        ' baseline for both fits; it is floored at 0.00001 before use.
        statusForm.TextBox1.Text = "Estimating differencing option"
        msg = statusForm.TextBox1.Text & vbCrLf
        For i = 1 To nd
            pval(i) = rval(i)
            oval(i) = pval(i)
        Next i
        ybar = 0
        For i = 3 To nd
            ybar = ybar + pval(i)
        Next i
        ybar = ybar / (nd - 3)
        sst = 0
        For i = 4 To nd
            sst = sst + (pval(i) - ybar) * (pval(i) - ybar)
        Next i
        n = nd - 1
        jj = 0
' Pass jj = 1 regresses each level on the previous level and predicts levels. Pass jj = 2
' regresses the first differences built by L46 on their previous difference, predicts differences
' backward from the end, and adds each one to the previous actual level. Each pass scores 1 - SSE
' / sst over points 3 to nd: rs1 for levels, rs2 for differences. L45 keeps differencing (nf = 1)
' only if rs2 > rs1.
L42:
        jj = jj + 1
        If jj > 2 Then GoTo L45
        xbar = 0
        ybar = 0
        xpt = 0
        ypt = 0
        For i = 3 To n
            xbar = xbar + oval(i)
            ybar = ybar + oval(i + 1)
        Next i
        xbar = xbar / (n - 2)
        ybar = ybar / (n - 2)
        For i = 3 To n
            ypt = ypt + oval(i) * oval(i + 1) / n
            xpt = xpt + oval(i) * oval(i) / n
        Next i
        ypt = ypt * (n / (n - 2))
        xpt = xpt * (n / (n - 2))
        ' The least-squares slope and intercept come from the means and the mean cross products,
        ' each rescaled to the n - 2 points used.
        beta = (ypt - xbar * ybar) / (xpt - xbar * xbar)
        alpha = ybar - beta * xbar
        If jj = 1 Then
            For i = 2 To n
                oval(i + 1) = alpha + beta * pval(i)
            Next i
        End If
        If jj = 2 Then
            For i = 2 To n
                oval(nd - i + 2) = alpha + beta * oval(nd - i + 1)
            Next i
        End If
        If jj = 2 Then
            For i = 3 To nd
                oval(i) = pval(i - 1) + oval(i)
            Next i
        End If
        If sst = 0 Then sst = 0.00001
        ypt = 0
        For i = 3 To nd
            ypt = ypt + (pval(i) - oval(i)) ^ 2
        Next i
        If jj = 1 Then rs1 = 1 - ypt / sst
2306:
        ' After the level fit, nf = 1 and CallFromSub route control through L46 to difference the
        ' series, then back to L44 for the second pass.
        If jj = 1 Then
            nf = 1
            CallFromSub = 2306
        Else
            GoTo L44
        End If
L43:
        GoTo L46
L44:
2307:
        If jj = 2 Then rs2 = 1 - ypt / sst
        GoTo L42
L45:
        nf = 0
        If rs2 > rs1 Then nf = 1
2309:
        If CallFrom = 1015 Then CallFrom = 0 : GoTo L18
L46:
2310:
2320:
        ' First differences are taken from the end backward: oval(k) = rval(k) - rval(k - 1) for k
        ' = nh down to 2, and oval(1) is left as it is. Example: 5, 7, 10 gives 2 at k = 2 and 3
        ' at k = 3. The return point is chosen by CallFrom 1180 or CallFromSub 2306.
        n = nh - 1
2330:
        If nf <> 0 Then
2340:
            For i = 1 To n
2350:
                j = nh - i
2360:
                k = j + 1
2370:
                oval(k) = rval(k) - rval(j)
2380:
            Next i
        End If
2390:
        If CallFrom = 1180 Then CallFrom = 0 : GoTo L23
        If CallFromSub = 2306 Then CallFromSub = 0 : GoTo L44
L47:
2400:
2410:
        ' Lag-one autocorrelation of the raw values over the pairs (x_i, x_i+1) for i = 1 to nd -
        ' 1. Deviations of x_i are taken from the full mean xm, and deviations of x_i+1 from XML,
        ' the mean of points 2 to nd.
        For mf = 1 To tf
            XML(mf) = 0
2420:
            For i = 1 To nd
                j = (mf - 1) * nd + i
                If i < nd Then XML(mf) = XML(mf) + loaddata(j + 1)
2430:
            Next i
2440:
            XML(mf) = XML(mf) / (nd - 1)
2450:
        Next mf
2460:
        For mf = 1 To tf
2470:
            xx = 0 : y = 0 : z = 0
            For i = 1 To nd - 1
                j = (mf - 1) * nd + i
                xx = xx + (loaddata(j) - xm(mf)) * (loaddata(j + 1) - XML(mf))
                y = y + (loaddata(j) - xm(mf)) * (loaddata(j) - xm(mf))
                z = z + (loaddata(j + 1) - XML(mf)) * (loaddata(j + 1) - XML(mf))
            Next i
2480:
            correl(mf) = xx / Math.Sqrt(y * z)
2490:
        Next mf
2500:
        If CallFrom = 1900 Then CallFrom = 0 : GoTo L31
L48:
2501:
        ' Normality check: each raw series is standardised with the population standard deviation
        ' (dividing by nd) and counted into eight bands split at -3, -2, -1, 0, 1, 2 and 3. The
        ' counts are compared with nd times the standard normal band probabilities, which sum to
        ' one, through the sum of (observed - expected)^2 / expected. Example: nd = 100 expects
        ' 34.13 values in each band next to zero.
        For mf = 1 To tf
            For i = 1 To nd
                j = (mf - 1) * nd + i
                oval(i) = loaddata(j)
            Next i
            tmean = 0
            For i = 1 To nd
                tmean = tmean + oval(i)
            Next i
            tmean = tmean / nd
            tsd = 0
            For i = 1 To nd
                tsd = tsd + (oval(i) - tmean) ^ 2
            Next i
            tsd = Math.Sqrt(tsd / nd)
            For i = 1 To nd
                oval(i) = (oval(i) - tmean) / tsd
            Next i
            count1 = 0 : count2 = 0 : count3 = 0 : count4 = 0 : count5 = 0 : count6 = 0 : count7 = 0 : count8 = 0
            For i = 1 To nd
                If oval(i) < -3 Then count1 = count1 + 1
                If oval(i) >= -3 And oval(i) < -2 Then count2 = count2 + 1
                If oval(i) >= -2 And oval(i) < -1 Then count3 = count3 + 1
                If oval(i) >= -1 And oval(i) < 0 Then count4 = count4 + 1
                If oval(i) >= 0 And oval(i) < 1 Then count5 = count5 + 1
                If oval(i) >= 1 And oval(i) < 2 Then count6 = count6 + 1
                If oval(i) >= 2 And oval(i) < 3 Then count7 = count7 + 1
                If oval(i) >= 3 Then count8 = count8 + 1
            Next i
            chisquared(mf) = ((count1 - 0.00135 * nd) ^ 2 / (0.00135 * nd) + (count2 - 0.02145 * nd) ^ 2 / (0.02145 * nd) + (count3 - 0.1359 * nd) ^ 2 / (0.1359 * nd) + (count4 - 0.3413 * nd) ^ 2 / (0.3413 * nd) + (count5 - 0.3413 * nd) ^ 2 / (0.3413 * nd) + (count6 - 0.1359 * nd) ^ 2 / (0.1359 * nd) + (count7 - 0.02145 * nd) ^ 2 / (0.02145 * nd) + (count8 - 0.00135 * nd) ^ 2 / (0.00135 * nd))
        Next mf
2509:
        If CallFrom = 2000 Then CallFrom = 0 : GoTo L32
L49:
2740:
2750:
        ' Power-exponent search: the starting exponents fpt = -xfpt run 1.0, 0.76, 0.52 and on in
        ' steps of 0.24 down to -0.92. Each start is refined until it converges inside -2 to 2. If
        ' every start fails, L53 sets fpt = 1.
        xfpt = -1.24
L50:
        xfpt = xfpt + 0.24
        If xfpt > 1 Then GoTo L53
        fpt = -xfpt
2761:
        statusForm.TextBox1.Text = "Estimating power transformation exponent to correct for heteroscedasticity"
        msg = statusForm.TextBox1.Text & vbCrLf
2770:
        ' The shifted series comes from bval for A or a codes, and from this series' raw values
        ' otherwise.
        If Mid(dp, 2, 1) = "A" Or Mid(dp, 2, 1) = "a" Then
            For i = 1 To nd
                pval(i) = bval(i) + offset(mf)
            Next i
        Else
2780:
            For i = 1 To nd
                k = (mf - 1) * nd + i
                pval(i) = loaddata(k) + offset(mf)
2790:
            Next i
        End If
2800:
        For ipt = 1 To psize
            statusForm.TextBox1.Text = msg & "iteration number" & Str(ipt) & _
                                  "  exponent" & Str(fpt)
            statusForm.TextBox1.Text = ""
2810:
            ' Each iteration fits an AR(1) coefficient through the origin, alpha = sum p(j)p(j-1)
            ' / sum p(j-1)^2, and takes the absolute residuals. The first residual has no
            ' predecessor, so it is set to 2% of the shifted mean.
            xpt = 0
            ypt = 0
            ndm1 = nd - 1
2820:
            For i = 1 To ndm1
2830:
                j = nd - i + 1
2840:
                ypt = ypt + pval(j) * pval(j - 1)
2850:
                xpt = xpt + pval(j - 1) * pval(j - 1)
2860:
            Next i
2870:
            alpha = ypt / xpt
2880:
            For i = 2 To nd
2890:
                oval(i) = pval(i) - alpha * pval(i - 1)
                oval(i) = Math.Abs(oval(i))
2900:
            Next i
2910:
            oval(1) = 0.02 * (xm(mf) + offset(mf))
            oval(1) = Math.Abs(oval(1))
2920:
            xpt = 0 : ypt = 0 : xxpt = 0 : yypt = 0
2930:
            For i = 1 To nd
                zpt = Math.Abs(pval(i))
                If zpt = 0 Or oval(i) = 0 Then
                Else
2940:
                    ylog = Math.Log(zpt)
                    ylogs = ylog * ylog
                    rlog = Math.Log(oval(i))
2950:
                    xpt = xpt + ylog * rlog
2960:
                    ypt = ypt + ylog
2970:
                    xxpt = xxpt + rlog
2980:
                    yypt = yypt + ylogs
                End If
2990:
            Next i
3000:
            zpt = nd
3010:
            ' The log of the absolute residual is regressed on the log of the absolute level,
            ' skipping zeros, with n = nd. A slope cpt of 0 means residual size does not grow with
            ' level. The exponent moves by -cpt, and the series is powered again with the new fpt.
            cpt = (zpt * xpt - ypt * xxpt) / (zpt * yypt - ypt * ypt)
            pt = 1 - cpt
            fpt = fpt - cpt
3020:
            ' The search converges when the step is under 0.1% of the exponent; for example, fpt
            ' 0.5 with cpt 0.0004 stops. A converged exponent beyond 2 or -2 goes to L51.
            If (Math.Abs(cpt) / Math.Abs(fpt)) < 0.001 Then GoTo L54
3030:
            ptold = pt
3040:
            If Mid(dp, 2, 1) = "A" Or Mid(dp, 2, 1) = "a" Then
                For i = 1 To nd
                    pval(i) = (bval(i) + offset(mf)) ^ fpt
                Next i
            Else
3050:
                For i = 1 To nd
                    k = (mf - 1) * nd + i
                    pval(i) = (loaddata(k) + offset(mf)) ^ fpt
                Next i
            End If
3060:
        Next ipt
3070:
        ' After psize iterations without convergence, an A or a code takes exponent 1. Otherwise,
        ' an ANT(mf) value of a without a * code also gives 1, and any other case tries the next
        ' starting exponent.
        If Mid(dp, 2, 1) = "A" Or Mid(dp, 2, 1) = "a" Then fpt = 1 : GoTo L56
L51:
3080:
        If Mid(dp, 2, 1) <> "*" And ANT(mf) = "a" Then fpt = 1 : GoTo L56
L52:
3090:
        GoTo L50
L53:
3100:
        statusForm.TextBox1.Text = "The power transformation exponent is not converging." _
                             & vbCrLf & "Use the UPDATE mode to set the exponent " _
                             & "manually, otherwise the exponent will automatically be set to 1"
        fpt = 1 : GoTo L56
L54:
3120:
        If fpt > 2 Or fpt < -2 Then GoTo L51
3130:
L56:
3140:
        If CallFrom = 991 Then CallFrom = 0 : GoTo L15
L57:
        ' In monitor runs, any error closes the status form and returns quietly. Otherwise Erl(),
        ' the last numeric label passed, selects the action. File opens at 150, 415, 417, 2216 and
        ' 2218 are retried unless the error is 53. Steps at 430, 556 to 558, 980, 1120, 1300, 2215
        ' and 2270 are retried at their own labels.
        If monitor <> 0 Then Application.DoEvents() : statusForm.Close() : Exit Sub
        If Erl() = 150 And Err.Number <> 53 Then Resume L0
        If Erl() = 415 And Err.Number <> 53 Then Resume L1
        If Erl() = 417 And Err.Number <> 53 Then Resume L3
        If Erl() = 430 Then Resume L6
        If Erl() = 556 Then Resume L8
        If Erl() = 557 Then Resume L9
        If Erl() = 558 Then Resume L10
3705:
        If Erl() = 980 Then Resume L14
3710:
        If Erl() = 1120 Then Resume L22
        If Erl() = 1300 Then Resume L29
        If Erl() = 2215 Then Resume L33
        If Erl() = 2216 And Err.Number <> 53 Then Resume L34
        If Erl() = 2218 And Err.Number <> 53 Then Resume L36
3720:
        If Erl() = 2270 Then Resume L39
3730:
        If Erl() = 3880 Then Resume L60
3740:
        If Erl() = 3900 Then Resume L61
3760:
        ' Arithmetic failures inside the exponent iterations abandon the current starting exponent
        ' and try the next one.
        If Erl() = 2840 Or Erl() = 2850 Or Erl() = 2890 Or Erl() = 2950 Or Erl() = 3010 Or Erl() = 3040 Or Erl() = 3050 Then Resume L52
3770:
        Beep()
        ' Write failures on a WORK file are reported as a full disk, before the shared cleanup at
        ' L60.
        If Erl() = 1220 Or Erl() = 1200 Then
            MsgBox("The primary disk drive may be full, Erase unnecessary files and/or move data files to another drive", , "Module 6 erl-" & Str(Erl()) & " err=" & Str(Err.Number))
            FileClose()
        Else
3790:
            ' A failed power at one point retries that point with pt = 1. Failures in the residual
            ' fit give up with exponent 1.
            If Erl() = 1095 Then pt = 1 : Resume L20
            If Erl() = 3010 Then fpt = 1 : Resume L56
3800:
            If Erl() = 3040 Or Erl() = 3050 Or Erl() = 2940 Or Erl() = 2870 Then fpt = 1 : Resume L56
            ' Errors while reading a data file's header or records, or while computing its
            ' statistics, abort with badfile set, so the update mode can open that file.
            If Erl() = 1095 Or Erl() = 3010 Or Erl() = 540 Or Erl() = 740 Or Erl() = 750 Or Erl() = 600 Or Erl() = 630 Or Erl() = 550 Then MsgBox("File " & f & " contains errors. The file update mode will be entered where the data can be reviewed and checked for errors.", , "Module 6 erl=" & Str(Erl()) & " err=" & Str(Err.Number)) : ht = 1 : optimize = "" : optimizing = "" : FileClose() : statusForm.TextBox1.Visible = False : statusForm.TextBox2.Visible = False : errors = 1 : badfile = f : statusForm.Close() : Exit Sub
3810:
            GoTo L59
L59:
3840:
            ' Any other error is reported as a missing file. Control then falls into L60, which
            ' closes all files, clears optimizing and sets errors = 1.
            MsgBox("File " & f & " not found. " & vbCrLf & "Click on FILES then VARIABLES to review the list of variables specified.", MsgBoxStyle.Critical, "Module6 line " & Str(Erl()) & "  Err " & Err.Number)
            FileClose()
        End If
3850:
L60:
3880:
        FileClose() : statusForm.TextBox1.Visible = False : statusForm.TextBox2.Visible = False : optimizing = "" : errors = 1 : statusForm.Close() : Exit Sub
L61:
3900:
        FileClose() : statusForm.TextBox1.Visible = False : statusForm.TextBox2.Visible = False : optimizing = "" : errors = 1 : statusForm.Close() : Exit Sub
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
    End Sub
    ''' <summary>
    ''' Starts the report: the first field of RUNDES and Module1.Label form the title line, followed
    ''' by column headings built from FI. If RUNDES cannot be opened, it is created holding a single
    ''' space and read again.
    ''' </summary>
    Private Sub TextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Click
2510:
        On Error GoTo L1
L0:
2511:
        FileOpen(1, "RUNDES", OpenMode.Input)
        Input(1, q)
        FileClose(1)
        form2textbox3 = q & ". " & Module1.Label & vbCrLf
2540:
        form2textbox3 = form2textbox3 & "I N P U T     D A T A:" & vbCrLf
2560:
2570:
2580:
        form2textbox3 = form2textbox3 & " NO   DATE      "
2610:
        For mf = 1 To tf
2620:
            ' Each heading drops a drive prefix such as C:, drops the extension unless it is .emc,
            ' and keeps at most 8 characters right-aligned in 10. For example, C:SALES.DAT becomes
            ' SALES.
            f = FI(mf)
            If Mid(f, 2, 1) = ":" Then f = Mid(f, 3)
2622:
            If Strings.Right(f, 4) = ".emc" Or Strings.Right(f, 4) = ".EMC" Then
                'Do nothing
            Else
2623:
                For i = 1 To Len(f)
                    If Mid(f, i, 1) = "." Then f = Mid(f, 1, i - 1) : Exit For
2624:
                Next i
            End If
2630:
2650:
            form2textbox3 = form2textbox3 & Space(10 - Len(Mid(f, 1, 8))) & Mid(f, 1, 8)
2690:
        Next mf
2700:
        form2textbox3 = form2textbox3 & vbCrLf
2730:
        Exit Sub
L1:
        If Erl() = 2511 Then
            FileClose(1)
            FileOpen(1, "RUNDES", OpenMode.Output)
            PrintLine(1, " ")
            FileClose(1)
            Resume L0
        End If
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
    End Sub
    ''' <summary>
    ''' Rounds pt in two steps through Str text: keeping six characters of pt * 1000 gives three
    ''' decimals, then keeping five characters gives two. Example: 1.23456 becomes 1234.56, then the
    ''' text 1234. gives 1.234, then the text 1.23 gives 1.23. Results from 0.99 to 1.01 become
    ''' exactly 1. Any error leaves pt as it stands at that moment.
    ''' </summary>
    Private Sub TextBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.Click
3420:
        On Error GoTo L0
3430:
        pt = pt * 1000
        qx = Str(pt)
        qx = Mid(qx, 1, 6)
        pt = Val(qx) / 1000
3440:
        qx = Str(pt)
        qx = Mid(qx, 1, 5)
        pt = Val(qx)
        If pt >= 0.99 And pt <= 1.01 Then pt = 1
3450:
        Exit Sub
L0:
    End Sub
End Class
