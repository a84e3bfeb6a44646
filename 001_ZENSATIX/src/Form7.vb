''' <summary>
''' Computes moving-window Fourier spectra of each listed data series when the form loads, showing
''' progress in a Form2 status window. Load takes the series length npoint and the window length
''' len2 from LINK, or from the global fft in FFT mode. It reads each series from its WORKn file
''' into WORK, then rewrites that file with bins 0 to len2/2 of every window's transform as "re,im"
''' lines. The transform is an in-place mixed-radix FFT driven by GoTo, whose sines and cosines come
''' from a shared power-series block that returns by the retLine tag. ErrorHandler picks a Resume
''' target from Erl().
''' </summary>
Public Class Form7
    Private Sub Form7_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    ''' <summary>
    ''' All work runs inside Load through numbered labels and GoTo; Erl() reports the last label
    ''' passed, so ErrorHandler's choices depend on those label numbers.
    ''' </summary>
    Private Sub Form7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Transform arithmetic is all Single, so results carry single-precision rounding.
        Dim twopi, rthlf, tempr, tempi, theta As Single
        Dim w2r, w2i, w3r, w3i As Single
        Dim t0r, t0i, t1r, t1i, t2r, t2i, t3r, t3i As Single
        Dim u1r, u1i, u2r, u2i, u3r, u3i As Single
        Dim wstpr, wstpi, wr, wi, twowr As Single
        Dim sumr, sumi, oldsr, oldsi, difr, difi As Single
        Dim waitTime, fval, fdiv, term, series, startTime, nowTime As Single
        ' WORK(1..2*len2) holds the window as interleaved complex values, real at odd and
        ' imaginary at even indexes; the raw series sits after it from WORK(2*len2+1), so 2*len2 +
        ' npoint must fit within the 3*psize bound.
        Dim WORK() As Single
        Dim wk() As Single
        Dim fftx, infil, inlayer, q, fm, item, keyb, yl, extra, keyIn, keyBuffer As String
        Dim varname() As String
        Dim ivar, i, i1, i2, i3, nprev, np2hf, i1max, nwork, ifp2, i2max, np1tw, index, ipar, mmax, lmax As Integer
        Dim kmin, kdif, kstep, imax, j1min, j1max, j2min, j2max, j2rng, j3max, jmin, k, j1, j2, j3, jmax, iconj As Integer
        Dim nhalf, imin, i2top, iw, j, lIdx, kyes, m, n, ifp1, ifx, np1hf, istart, nt, kStart, indmin As Integer
        Dim k0, k1, k2, k3, irx, kt, strt, sgn, varNum, nx, steps, ndim, isign As Integer
        Dim ifact() As Integer
        Dim fftLen, ifirst, isecond, npoint, ntot, idim, np1, np2, ntwo As Integer
        Dim nn() As Integer
        Dim period, idiv, iquot, stayr, irem, inon2, icase, ifmin, iform, i1rng, np0, jyX, kyX, retLine, len2, varctr As Integer
        Dim statusForm As New Form2

        Me.SetBounds(CInt(64.32 * rsx), CInt(128.64 * rsy), CInt(501.495 * rsx), CInt(289.44 * rsy))
        Me.Font = New Font(Me.Font.Name, 8.25 * rsf)
10:
30:     ReDim WORK(3 * psize)
        ReDim wk(2 * psize)
        ReDim ifact(psize)
        ReDim nn(1)
40:     ReDim varname(7)
        infil = ""
        keyb = ""
        keyIn = ""
        keyBuffer = ""
50:
60:     On Error GoTo ErrorHandler
        statusForm.Show()
        statusForm.TextBox1.Visible = True
        statusForm.TextBox2.Visible = True
        statusForm.TextBox1.Font = New Font(statusForm.TextBox1.Font.Name, 14 * rsf, statusForm.TextBox1.Font.Style)
        fm = ""
70:
80:
90:     inlayer = ""
100:    FileClose(111)
        ' A failed DUMMY read gives Erl 100; the handler waits five seconds, writes DUMMY holding
        ' " 0" and retries.
        FileOpen(111, "DUMMY", OpenMode.Input)
        Input(111, keyIn)
        FileClose(111)
110:    If InStr(fly, "FFT") Then
            ' FFT mode transforms the global fft samples once: npoint equals len2 and period is 1.
            fftLen = fft
            len2 = fftLen
            npoint = fftLen
            period = 1
            GoTo 220
        End If
120:    FileClose(113)
        FileOpen(113, "LINK", OpenMode.Input)
130:    inputq = LineInput(113)
        ' Field 5 is npoint, the samples read per series, and field 6 is len2, the window and
        ' transform length; converting a missing or non-numeric field raises an error reported
        ' under Erl 130.
        myArray = Split(inputq, ",")
        q = myArray(0)
        ivar = myArray(1)
        jyX = myArray(2)
        kyX = myArray(3)
        fftLen = myArray(4)
        npoint = myArray(5)
        len2 = myArray(6)
        fftx = myArray(7)
        stayr = myArray(8)
        yl = myArray(9)
        extra = myArray(10)
140:    FileClose(113)
150:
160:
170:    FileClose(114)
        ' This first pass over FILES only sets inlayer: the last name whose first two characters
        ' are B:, b:, C: or c: supplies the prefix for every WORKn name, and with none inlayer
        ' stays empty.
        FileOpen(114, "FILES", OpenMode.Input)
        Input(114, varctr)
180:    For varNum = 1 To varctr
            Input(114, infil)
            infil = Mid(infil, 1, 2)
            If infil = "B:" Or infil = "b:" Or infil = "C:" Or infil = "c:" Then
                inlayer = infil
            End If
190:
        Next varNum
200:    FileClose(114)
210:    period = npoint - len2
220:    nn(1) = len2
230:    FileClose(114)
        FileOpen(114, "FILES", OpenMode.Input)
240:    Input(114, varctr)
        If InStr(fly, "FFT") Then
            varctr = 1
        End If
250:    varNum = 0
' Loop over variables 1 to varctr; varname was sized for indexes up to 7.
NextVariable:
        varNum = varNum + 1
        If varNum > varctr Then GoTo 740
260:    Input(114, varname(varNum))
        q = varname(varNum)
        ' q here serves as the status-box label: a drive prefix is dropped and, unless the name
        ' ends .emc or .EMC, so is everything from the first dot, so "C:RAIN.DAT" shows as "RAIN".
        If Mid(q, 2, 1) = ":" Then
            q = Mid(q, 3)
        End If
262:    If Strings.Right(q, 4) = ".emc" Or Strings.Right(q, 4) = ".EMC" Then GoTo 270
263:    For i = 1 To Len(q)
            If Mid(q, i, 1) = "." Then
                q = Mid(q, 1, i - 1)
                Exit For
            End If
264:
        Next i
270:    item = Str(varNum)
        ' Str puts a leading space before a non-negative number, so Mid(…, 2) turns varNum 3 into
        ' "WORK3".
        item = Mid(item, 2)
280:    item = "WORK" & item
290:    FileClose(112)
        ' Sample i goes to WORK(2*len2 + i), e.g. len2 = 16 puts sample 1 at WORK(33) and keeps
        ' WORK(1..32) for the window.
        FileOpen(112, inlayer & item, OpenMode.Input)
300:    For i = 1 To npoint
310:        index = i + len2 * 2
320:        Input(112, WORK(index))
330:
        Next i
340:    FileClose(112)
350:    steps = CInt(Int(len2 / 2))
360:    steps = steps + 1
370:    kyes = -1
380:    item = Str(varNum)
        item = Mid(item, 2)
390:    item = "WORK" & item
400:
410:    FileClose(112)
        ' Reopening the same name for Output empties it, which depends on every sample already
        ' being in WORK; each window then adds steps = Int(len2/2) + 1 lines, e.g. 9 for len2 =
        ' 16.
        FileOpen(112, inlayer & item, OpenMode.Output)
420:    i = 0
' Window i covers samples npoint−i−len2+2 to npoint−i+1, so window 1 is the last len2 samples and
' each later one starts a sample earlier. Example npoint = 100, len2 = 16: period = 84, window 1
' covers 85..100 and window 84 covers 2..17.
NextWindow:
        i = i + 1
        If i > period Then GoTo 720
430:
440:    statusForm.TextBox2.Text = "TIME/FREQUENCY TRANSFORMATION"
450:    keyb = keyb & "Variable:   " & q & vbNewLine
460:    statusForm.TextBox1.Text = "Length of moving window =" & Str(len2) & vbNewLine & keyb & "Window number " & Str(i)
        keyb = ""
470:    strt = npoint - i + 1
480:    indmin = strt - len2 + 1
490:    irx = -1
500:    For k = indmin To strt
510:        irx = irx + 2
520:        index = k + len2 * 2
530:        WORK(irx) = WORK(index)
540:        WORK(irx + 1) = 0
550:
        Next k
560:    ndim = 1
570:    isign = -1
580:    iform = 0
590:    nx = 2 * len2
600:    For k = 1 To nx
610:        wk(k) = 0
620:
        Next k
630:
640:    CallFrom = 640
        ' The transform runs in place on WORK with ndim 1, isign −1 (negative angles) and iform 0
        ' set above; CallFrom 640 makes label 5750 return to 641, which writes bins 0 to steps−1.
        GoTo 770
641:
650:    irx = -1
660:    For k = 1 To steps
670:        irx = irx + 2
680:        kyes = kyes + 2
690:        PrintLine(112, Str(WORK(irx)) & "," & Str(WORK(irx + 1)))
700:
        Next k
710:    GoTo NextWindow
720:    FileClose(112)
730:    GoTo NextVariable
740:    FileClose(114)
750:    errors = 0
        statusForm.Close()
        Exit Sub

        ' Mixed-radix fast Fourier transform of WORK
770:
780:    twopi = 6.2831855
790:    rthlf = Math.Sqrt(2) / 2
800:    ifirst = 1
810:    isecond = 2
820:    If ndim - 1 < 0 Then GoTo 5750
830:    ntot = 2
840:    For idim = 1 To ndim
850:        If nn(idim) <= 0 Then GoTo 5750
860:        ntot = ntot * nn(idim)
870:
        Next idim
880:    np1 = 2
890:    idim = 0
' Each dimension pass factors n, picks icase, reorders into digit-reversed order, runs the
' power-of-two butterflies, then the odd-factor passes, then the icase finish. np1 is the
' Single-slot stride of this dimension and np2 = np1*n the span of one transform; entered from
' 165, one pass runs with np1 = 2.
NextDimension:
        idim = idim + 1
        If idim > ndim Then GoTo 5750
900:
910:    n = nn(idim)
920:    np2 = np1 * n
930:    If n - 1 < 0 Then GoTo 5750
940:    If n - 1 = 0 Then GoTo 5700
950:    m = n
960:    ntwo = np1
970:    ifx = 1
980:    idiv = 2
990:    iquot = CInt(Int(m / idiv))
1000:   irem = m - idiv * iquot
1010:   If iquot - idiv < 0 Then GoTo 1210
1020:   If irem < 0 Then GoTo 1090
1030:   If irem > 0 Then GoTo 1090
1040:   ntwo = ntwo + ntwo
1050:   ifact(ifx) = idiv
1060:   ifx = ifx + 1
1070:   m = iquot
1080:   GoTo 990
1090:   idiv = 3
1100:   inon2 = ifx
1110:   iquot = CInt(Int(m / idiv))
1120:   irem = m - idiv * iquot
1130:   If iquot - idiv < 0 Then GoTo 1260
1140:   If irem < 0 Then GoTo 1190
1150:   If irem > 0 Then GoTo 1190
1160:   ifact(ifx) = idiv
        ' Factors of 2 are appended to ifact while the quotient stays at least 2 (a last 2 only
        ' doubles ntwo); odd divisors 3, 5, 7… follow, and a leftover factor is appended at label
        ' 1260. ntwo ends as np1 times the largest power of two in n, and inon2 points at the
        ' first odd factor. Example n = 12, np1 = 2: ifact = 2, 2, 3, ntwo = 8, inon2 = 3.
        ifx = ifx + 1
1170:   m = iquot
1180:   GoTo 1110
1190:   idiv = idiv + 2
1200:   GoTo 1110
1210:   inon2 = ifx
1220:   If irem < 0 Then GoTo 1260
1230:   If irem > 0 Then GoTo 1260
1240:   ntwo = ntwo + ntwo
1250:   GoTo 1270
1260:   ifact(ifx) = m
1270:   icase = 1
1280:   ifmin = 1
1290:   i1rng = np1
1300:   If idim - 4 >= 0 Then GoTo 1520
1310:   If iform > 0 Then GoTo 1520
1320:   icase = 2
1330:   i1rng = CInt(np0 * (1 + Int(nprev / 2)))
1340:   If idim - 1 > 0 Then GoTo 1520
1350:
1380:   icase = 3
1390:   i1rng = np1
1400:   If ntwo - np1 <= 0 Then GoTo 1520
1410:   icase = 4
1420:   ifmin = 2
1430:   ntwo = CInt(Int(ntwo / 2))
1440:   n = CInt(Int(n / 2))
1450:   np2 = CInt(Int(np2 / 2))
1460:   ntot = CInt(Int(ntot / 2))
1470:   iw = 1
1480:   For j = 1 To ntot
1490:       WORK(j) = WORK(iw)
1500:       iw = iw + 2
1510:
        Next j
1520:   If ntwo - np2 < 0 Then GoTo 1770
1530:   np2hf = CInt(Int(np2 / 2))
1540:   j = 1
1550:   For i2 = 1 To np2 Step np1
1560:       If j - i2 >= 0 Then GoTo 1690
1570:       i1max = i2 + np1 - 2
1580:       For i1 = i2 To i1max Step 2
1590:           For i3 = i1 To ntot Step np2
1600:               j3 = j + i3 - i2
1610:               tempr = WORK(i3)
1620:               tempi = WORK(i3 + 1)
1630:               WORK(i3) = WORK(j3)
1640:               WORK(i3 + 1) = WORK(j3 + 1)
1650:               WORK(j3) = tempr
1660:               WORK(j3 + 1) = tempi
1670:
                Next i3
1680:
            Next i1
1690:       m = np2hf
1700:       If j - m <= 0 Then GoTo 1740
1710:       j = j - m
1720:       m = CInt(Int(m / 2))
1730:       If m - np1 >= 0 Then GoTo 1700
1740:       j = j + m
1750:
        Next i2
1760:   GoTo 2120
1770:   nwork = 2 * n
1780:   i1 = -1
' Taken when n has an odd factor (ntwo < np2): each np2-slot block is gathered into wk in
' digit-reversed order and copied back at label 2030. icase 3 (real input, odd n) writes zero
' imaginary parts; icase 4 has ifmin = 2, skipping the factor 2 used up at label 1410 by packing
' the real samples as n/2 complex values.
NextI1:
        i1 = i1 + 2
        If i1 > np1 Then GoTo 2120
1790:   i3 = i1 - np2
NextI3:
        i3 = i3 + np2
        If i3 > ntot Then GoTo 2110
1800:   j = i3
1810:   iw = -1
' j counts in mixed radix: it adds ifp1 = ifp2/ifact(ifx) and, when that overflows the current
' group, drops back by ifp2 and carries to the next factor.
NextIw:
        iw = iw + 2
        If iw > nwork Then GoTo 2030
1820:   If icase - 3 = 0 Then GoTo 1860
1830:   wk(iw) = WORK(j)
1840:   wk(iw + 1) = WORK(j + 1)
1850:   GoTo 1880
1860:   wk(iw) = WORK(j)
1870:   wk(iw + 1) = 0
1880:   ifp2 = np2
1890:   ifx = ifmin
1900:   If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then
            ' A zero factor would be the divisor at label 1950; with optimizing T, F or TT it ends
            ' the run silently with all files closed and errors = 1. Otherwise a message (outside
            ' FFT mode) or the closing of file 112 (FFT mode) comes before the exit.
            If ifact(ifx) = 0 Then
                errors = 1
                FileClose()
                statusForm.Close()
                Exit Sub
            End If
        End If
        If ifact(ifx) = 0 And InStr(fly, "FFT") = 0 Then
            MsgBox("ARITHMETIC OPERATION CANNOT BE PERFORMED. CHANGE WINDOW LENGTH BY 1 AND RERUN." & vbNewLine & "Click on File then Open/Import(List/UPDATE input data) to make changes.", MsgBoxStyle.Critical, zensatix)
        End If
        If ifact(ifx) = 0 And InStr(fly, "FFT") Then
            errors = 1
            FileClose(112)
            statusForm.Close()
            Exit Sub
        End If
1910:
1920:
1930:   If ifact(ifx) = 0 Then
            statusForm.TextBox1.Visible = False
            statusForm.TextBox2.Visible = False
            errors = 1
            statusForm.Close()
            Exit Sub
        End If
1940:
1950:   ifp1 = CInt(Int(ifp2 / ifact(ifx)))
1960:   j = j + ifp1
1970:   If j - i3 - ifp2 < 0 Then GoTo 2020
1980:   j = j - ifp2
1990:   ifp2 = ifp1
2000:   ifx = ifx + 1
2010:   If ifp2 - np1 > 0 Then GoTo 1900
2020:   GoTo NextIw
2030:   i2max = i3 + np2 - np1
2040:   iw = 1
2050:   For i2 = i3 To i2max Step np1
2060:       WORK(i2) = wk(iw)
2070:       WORK(i2 + 1) = wk(iw + 1)
2080:       iw = iw + 2
2090:
        Next i2
2100:   GoTo NextI3
2110:   GoTo NextI1
2120:   If ntwo - np1 <= 0 Then GoTo 3320
2130:   np1tw = np1 + np1
2140:   ipar = CInt(Int(ntwo / np1))
2150:   If ipar - 2 < 0 Then GoTo 2300
2160:   If ipar - 2 = 0 Then GoTo 2190
2170:   ipar = CInt(Int(ipar / 4))
2180:   GoTo 2150
2190:   For i1 = 1 To i1rng Step 2
2200:       For k0 = i1 To ntot Step np1tw
2210:           k1 = k0 + np1
2220:           tempr = WORK(k1)
2230:           tempi = WORK(k1 + 1)
2240:           WORK(k1) = WORK(k0) - tempr
2250:           WORK(k1 + 1) = WORK(k0 + 1) - tempi
2260:           WORK(k0) = WORK(k0) + tempr
2270:           WORK(k0 + 1) = WORK(k0 + 1) + tempi
2280:
            Next k0
2290:
        Next i1
2300:   mmax = np1
2310:   If mmax - Int(ntwo / 2) >= 0 Then GoTo 3320
2320:
2330:
2340:   GoTo 5760
2350:   lIdx = np1 - np1tw
' Radix-4 stage: for each l from np1 in steps of np1tw up to lmax, the twiddle angle is
' ∓2π·l/(4·mmax), negative when isign < 0. wr and wi come from the series block, w2 and w3 are its
' square and cube, and groups k0..k3, kdif apart, are combined. Example mmax = 4, l = 2: theta =
' −2π·2/16 = −π/4.
NextL:
        lIdx = lIdx + np1tw
        ' ipar starts as ntwo/np1 divided by 4 until it is at most 2; a value of 2 marks an odd
        ' power of two, which the radix-2 pass at label 2190 handles first (8 → 2). Within one l,
        ' label 3170 adds lmax to m and, while m ≤ mmax, turns the twiddle by 45° with rthlf
        ' instead of re-evaluating it. At label 3290 ipar swaps between 1 and 2 and mmax doubles,
        ' until label 2310 finds mmax ≥ ntwo/2.
        If lIdx > lmax Then GoTo 3290
2360:   m = lIdx
2370:   If mmax - np1 <= 0 Then GoTo 2610
2380:   fval = 4
2390:   fdiv = mmax
2400:   fdiv = fdiv * fval
2410:   fval = lIdx
2420:   theta = -twopi * fval / fdiv
2430:   If isign >= 0 Then
2440:       theta = -theta
        End If
2450:   retLine = 1940
2460:   series = 1
2470:   term = 1
2480:   istart = 0
2490:   GoTo EvalSeries
2500:   wr = series
2510:   retLine = 1950
2520:   series = theta
2530:   istart = 1
2540:   term = theta
2550:   GoTo EvalSeries
2560:   wi = series
2570:   w2r = wr * wr - wi * wi
2580:   w2i = 2.0 * wr * wi
2590:   w3r = w2r * wr - w2i * wi
2600:   w3i = w2r * wi + w2i * wr
2610:   For i1 = 1 To i1rng Step 2
2620:       kmin = i1 + ipar * m
2630:       If mmax - np1 > 0 Then GoTo 2650
2640:       kmin = i1
2650:       kdif = ipar * mmax
2660:       kstep = 4 * kdif
2670:       If kstep - ntwo > 0 Then GoTo 3160
2680:       For k0 = kmin To ntot Step kstep
2690:           k1 = k0 + kdif
2700:           k2 = k1 + kdif
2710:           k3 = k2 + kdif
2720:           If mmax - np1 > 0 Then GoTo 2860
2730:           t0r = WORK(k0) + WORK(k1)
2740:           t0i = WORK(k0 + 1) + WORK(k1 + 1)
2750:           t1r = WORK(k2) + WORK(k3)
2760:           t1i = WORK(k2 + 1) + WORK(k3 + 1)
2770:           t2r = WORK(k0) - WORK(k1)
2780:           t2i = WORK(k0 + 1) - WORK(k1 + 1)
2790:           If isign >= 0 Then GoTo 2830
2800:           t3r = WORK(k2 + 1) - WORK(k3 + 1)
2810:           t3i = WORK(k3) - WORK(k2)
2820:           GoTo 3040
2830:           t3r = WORK(k3 + 1) - WORK(k2 + 1)
2840:           t3i = WORK(k2) - WORK(k3)
2850:           GoTo 3040
2860:           u1r = w2r * WORK(k1) - w2i * WORK(k1 + 1)
2870:           u1i = w2r * WORK(k1 + 1) + w2i * WORK(k1)
2880:           u2r = wr * WORK(k2) - wi * WORK(k2 + 1)
2890:           u2i = wr * WORK(k2 + 1) + wi * WORK(k2)
2900:           u3r = w3r * WORK(k3) - w3i * WORK(k3 + 1)
2910:           u3i = w3r * WORK(k3 + 1) + w3i * WORK(k3)
2920:           t0r = WORK(k0) + u1r
2930:           t0i = WORK(k0 + 1) + u1i
2940:           t1r = u2r + u3r
2950:           t1i = u2i + u3i
2960:           t2r = WORK(k0) - u1r
2970:           t2i = WORK(k0 + 1) - u1i
2980:           If isign >= 0 Then GoTo 3020
2990:           t3r = u2i - u3i
3000:           t3i = u3r - u2r
3010:           GoTo 3040
3020:           t3r = u3i - u2i
3030:           t3i = u2r - u3r
3040:           WORK(k0) = t0r + t1r
3050:           WORK(k0 + 1) = t0i + t1i
3060:           WORK(k1) = t2r + t3r
3070:           WORK(k1 + 1) = t2i + t3i
3080:           WORK(k2) = t0r - t1r
3090:           WORK(k2 + 1) = t0i - t1i
3100:           WORK(k3) = t2r - t3r
3110:           WORK(k3 + 1) = t2i - t3i
3120:
            Next k0
3130:       kdif = kstep
3140:       kmin = 4 * (kmin - i1) + i1
3150:       GoTo 2660
3160:
        Next i1
3170:   m = m + lmax
3180:   If m - mmax > 0 Then GoTo 3280
3190:   If isign >= 0 Then GoTo 3240
3200:   tempr = wr
3210:   wr = (wr + wi) * rthlf
3220:   wi = (wi - tempr) * rthlf
3230:   GoTo 2570
3240:   tempr = wr
3250:   wr = (wr - wi) * rthlf
3260:   wi = (tempr + wi) * rthlf
3270:   GoTo 2570
3280:   GoTo NextL
3290:   ipar = 3 - ipar
3300:   mmax = mmax + mmax
3310:   GoTo 2310
3320:   If ntwo - np2 >= 0 Then GoTo 4660
3330:   ifp1 = ntwo
3340:   ifx = inon2
3350:   np1hf = CInt(Int(np1 / 2))
3360:   ifp2 = ifact(ifx) * ifp1
3370:   j1min = np1 + 1
3380:   If j1min - ifp1 > 0 Then GoTo 3760
3390:   j1 = j1min - np1
' Twiddles for the next odd factor: for j1 from np1+1 to ifp1 the step angle is ∓2π(j1−1)/ifp2,
' and successive j2 groups are multiplied by its successive powers. Example ifp1 = 8, ifp2 = 24,
' j1 = 3: −2π·2/24 = −π/6.
NextJ1:
        j1 = j1 + np1
        If j1 > ifp1 Then GoTo 3760
3400:   fval = j1
3410:   fval = fval - 1.0
3420:   fdiv = ifp2
3430:   theta = -twopi * fval / fdiv
3440:   If isign >= 0 Then
3450:       theta = -theta
        End If
3460:   retLine = 2850
3470:   series = 1
3480:   term = 1
3490:   istart = 0
3500:   GoTo EvalSeries
3510:   wstpr = series
3520:   retLine = 2860
3530:   series = theta
3540:   term = theta
3550:   istart = 1
3560:   GoTo EvalSeries
3570:   wstpi = series
3580:   wr = wstpr
3590:   wi = wstpi
3600:   j2min = j1 + ifp1
3610:   j2max = j1 + ifp2 - ifp1
3620:   For j2 = j2min To j2max Step ifp1
3630:       i1max = j2 + i1rng - 2
3640:       For i1 = j2 To i1max Step 2
3650:           For j3 = i1 To ntot Step ifp2
3660:               tempr = WORK(j3)
3670:               WORK(j3) = WORK(j3) * wr - WORK(j3 + 1) * wi
3680:               WORK(j3 + 1) = tempr * wi + WORK(j3 + 1) * wr
3690:
                Next j3
3700:
            Next i1
3710:       tempr = wr
3720:       wr = wr * wstpr - wi * wstpi
3730:       wi = tempr * wstpi + wi * wstpr
3740:
        Next j2
3750:   GoTo NextJ1
3760:   fval = ifact(ifx)
3770:   If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then
            ' fval is the radix p of this pass, and label 3820 takes the base angle ∓2π/p. The
            ' pass computes only harmonics 0 to p/2 per group (j2rng). Each uses a second-order
            ' recurrence with twowr = 2·wr that yields the harmonic and its mirror at iconj
            ' together, while harmonic 0 is a plain sum. A zero radix exits here as at label 1900.
            If fval = 0 Then
                errors = 1
                FileClose()
                statusForm.Close()
                Exit Sub
            End If
        End If
        If fval = 0 And InStr(fly, "FFT") = 0 Then
            MsgBox("ARITHMETIC OPERATION CANNOT BE PERFORMED. CHANGE WINDOW LENGTH BY 1 AND RERUN", MsgBoxStyle.Critical, zensatix)
        End If
        If ifact(ifx) = 0 And InStr(fly, "FFT") Then
            errors = 1
            FileClose(112)
            statusForm.Close()
            Exit Sub
        End If
3780:   If fval = 0 Then
            ' Reaching this with a zero radix means neither optimizing nor FFT mode applies, so
            ' the user sees both messages before the exit with errors = 1.
            MsgBox("Use the update mode to make changes", MsgBoxStyle.Critical, "")
            statusForm.TextBox1.Visible = False
            statusForm.TextBox2.Visible = False
            errors = 1
            statusForm.Close()
            Exit Sub
        End If
3790:   If fval = 0 Then
            keyIn = inkey
            keyBuffer = keyBuffer & keyIn
            If keyIn <> vbCr Then GoTo 3790
        End If
3800:   If fval = 0 Then
            statusForm.TextBox1.Visible = False
            statusForm.TextBox2.Visible = False
            errors = 1
            statusForm.Close()
            Exit Sub
        End If
3810:
3820:   theta = -twopi / fval
3830:   If isign >= 0 Then
3840:       theta = -theta
        End If
3850:   retLine = 3110
3860:   series = 1
3870:   term = 1
3880:   istart = 0
3890:   GoTo EvalSeries
3900:   wstpr = series
3910:   retLine = 3120
3920:   series = theta
3930:   term = theta
3940:   istart = 1
3950:   GoTo EvalSeries
3960:   wstpi = series
3970:   j2rng = CInt(ifp1 * (1 + Int(ifact(ifx) / 2)))
3980:   For i1 = 1 To i1rng Step 2
3990:       For i3 = i1 To ntot Step np2
4000:           j2max = i3 + j2rng - ifp1
4010:           For j2 = i3 To j2max Step ifp1
4020:               j1max = j2 + ifp1 - np1
4030:               For j1 = j2 To j1max Step np1
4040:                   j3max = j1 + np2 - ifp2
4050:                   For j3 = j1 To j3max Step ifp2
4060:                       jmin = j3 - j2 + i3
4070:                       jmax = jmin + ifp2 - ifp1
4080:                       iw = CInt(1 + Int((j3 - i3) / np1hf))
4090:                       If j2 - i3 > 0 Then GoTo 4190
4100:                       sumr = 0
4110:                       sumi = 0
4120:                       For j = jmin To jmax Step ifp1
4130:                           sumr = sumr + WORK(j)
4140:                           sumi = sumi + WORK(j + 1)
4150:
                        Next j
4160:                       wk(iw) = sumr
4170:                       wk(iw + 1) = sumi
4180:                       GoTo 4420
4190:                       iconj = CInt(1 + Int((ifp2 - 2 * j2 + i3 + j3) / np1hf))
4200:                       j = jmax
4210:                       sumr = WORK(j)
4220:                       sumi = WORK(j + 1)
4230:                       oldsr = 0
4240:                       oldsi = 0
4250:                       j = j - ifp1
4260:                       tempr = sumr
4270:                       tempi = sumi
4280:                       sumr = twowr * sumr - oldsr + WORK(j)
4290:                       sumi = twowr * sumi - oldsi + WORK(j + 1)
4300:                       oldsr = tempr
4310:                       oldsi = tempi
4320:                       j = j - ifp1
4330:                       If j - jmin > 0 Then GoTo 4260
4340:                       tempr = wr * sumr - oldsr + WORK(j)
4350:                       tempi = wi * sumi
4360:                       wk(iw) = tempr - tempi
4370:                       wk(iconj) = tempr + tempi
4380:                       tempr = wr * sumi - oldsi + WORK(j + 1)
4390:                       tempi = wi * sumr
4400:                       wk(iw + 1) = tempr + tempi
4410:                       wk(iconj + 1) = tempr - tempi
4420:                       steps = steps
4430:
                    Next j3
4440:
                Next j1
4450:               If j2 - i3 > 0 Then GoTo 4490
4460:               wr = wstpr
4470:               wi = wstpi
4480:               GoTo 4520
4490:               tempr = wr
4500:               wr = wr * wstpr - wi * wstpi
4510:               wi = tempr * wstpi + wi * wstpr
4520:               twowr = wr + wr
4530:
            Next j2
4540:           iw = 1
4550:           i2max = i3 + np2 - np1
4560:           For i2 = i3 To i2max Step np1
4570:               WORK(i2) = wk(iw)
4580:               WORK(i2 + 1) = wk(iw + 1)
4590:               iw = iw + 2
4600:
            Next i2
4610:
        Next i3
4620:
        Next i1
4630:   ifx = ifx + 1
4640:   ifp1 = ifp2
4650:   If ifp1 - np2 < 0 Then GoTo 3360
4660:   Select Case icase
            ' icase 1 and 3 are finished; 2 fills the rest by conjugate symmetry at label 5430,
            ' for dimensions after the first; 4 falls through to label 4670.
            Case 1
                GoTo 5700
            Case 2
                GoTo 5430
            Case 3
                GoTo 5700
            ' Case 4 splits the half-length result Z into the real series' spectrum: bins k and
            ' nhalf−k are combined as half sums and differences turned by ∓2π·k/n, and n, np2 and
            ' ntot double back. Upper bins then become conjugates, bin nhalf gets Re Z0 − Im Z0
            ' and bin 0 gets Re Z0 + Im Z0, both with zero imaginary part. Example len2 = 16:
            ' nhalf = 8, bin 8 at WORK(17).
            Case 4
        End Select
4670:   nhalf = n
4680:   n = n + n
4690:   fval = n
4700:   theta = -twopi / fval
4710:   If isign >= 0 Then
4720:       theta = -theta
        End If
4730:   retLine = 3890
4740:   series = 1
4750:   term = 1
4760:   istart = 0
4770:   GoTo EvalSeries
4780:   wstpr = series
4790:   retLine = 3900
4800:   series = theta
4810:   term = theta
4820:   istart = 1
4830:
' EvalSeries is no subroutine. The caller sets series and term to 1 with istart 0 for a cosine, or
' to theta with istart 1 for a sine, and stores a tag in retLine; the chain at label 5930 maps the
' tag to the line that stores the result, e.g. 1940 returns to 2500.
EvalSeries:
        ' Each step multiplies term by theta/(nt−1) and theta/nt with alternating sign, up to nt =
        ' 19, so istart 0 gives 1 − θ²/2 + θ⁴/24 − …
        GoTo 5800
4840:   wstpi = series
4850:   wr = wstpr
4860:   wi = wstpi
4870:   imin = 3
4880:   jmin = 2 * nhalf - 1
4890:   GoTo 5090
4900:   j = jmin
4910:   For iw = imin To ntot Step np2
4920:       sumr = (WORK(iw) + WORK(j)) / 2.0
4930:       sumi = (WORK(iw + 1) + WORK(j + 1)) / 2.0
4940:       difr = (WORK(iw) - WORK(j)) / 2.0
4950:       difi = (WORK(iw + 1) - WORK(j + 1)) / 2.0
4960:       tempr = wr * sumi + wi * difr
4970:       tempi = wi * sumi - wr * difr
4980:       WORK(iw) = sumr + tempr
4990:       WORK(iw + 1) = difi + tempi
5000:       WORK(j) = sumr - tempr
5010:       WORK(j + 1) = -difi + tempi
5020:       j = j + np2
5030:
        Next iw
5040:   imin = imin + 2
5050:   jmin = jmin - 2
5060:   tempr = wr
5070:   wr = wr * wstpr - wi * wstpi
5080:   wi = tempr * wstpi + wi * wstpr
5090:   If imin - jmin < 0 Then GoTo 4900
5100:   If imin - jmin > 0 Then GoTo 5150
5110:   If isign >= 0 Then GoTo 5150
5120:   For i1 = imin To ntot Step np2
5130:       WORK(i1 + 1) = -WORK(i1 + 1)
5140:
        Next i1
5150:   np2 = np2 + np2
5160:   ntot = ntot + ntot
5170:   j = ntot + 1
5180:   imax = CInt(Int(ntot / 2) + 1)
5190:   imin = imax - 2 * nhalf
5200:   iw = imin
5210:   GoTo 5240
5220:   WORK(j) = WORK(iw)
5230:   WORK(j + 1) = -WORK(iw + 1)
5240:   iw = iw + 2
5250:   j = j - 2
5260:   If iw - imax < 0 Then GoTo 5220
5270:   WORK(j) = WORK(imin) - WORK(imin + 1)
5280:   WORK(j + 1) = 0
5290:   If iw - j < 0 Then GoTo 5330
5300:   If iw - j >= 0 Then GoTo 5400
5310:   WORK(j) = WORK(iw)
5320:   WORK(j + 1) = WORK(iw + 1)
5330:   iw = iw - 2
5340:   j = j - 2
5350:   If iw - imin > 0 Then GoTo 5310
5360:   WORK(j) = WORK(imin) + WORK(imin + 1)
5370:   WORK(j + 1) = 0
5380:   imax = imin
5390:   GoTo 5190
5400:   WORK(ifirst) = WORK(ifirst) + WORK(isecond)
5410:   WORK(isecond) = 0
5420:   GoTo 5700
5430:   If i1rng - np1 >= 0 Then GoTo 5700
5440:   For i3 = 1 To ntot Step np2
5450:       i2top = i3 + np2 - np1
5460:       For i2 = i3 To i2top Step np1
5470:           imin = i2 + i1rng
5480:
5510:           imax = i2 + np1 - 2
5520:           jmax = 2 * i3 + np1 - imin
5530:           If i2 - i3 > 0 Then
5540:               jmax = jmax + np2
            End If
5550:           If idim - 2 > 0 Then
5560:               j = jmax + np0
5570:               For iw = imin To imax Step 2
5580:                   WORK(iw) = WORK(j)
5590:                   WORK(iw + 1) = -WORK(j + 1)
5600:                   j = j - 2
5610:
                Next iw
            End If
5620:           j = jmax
5630:           For iw = imin To imax Step np0
5640:               WORK(iw) = WORK(j)
5650:               WORK(iw + 1) = -WORK(j + 1)
5660:               j = j - np0
5670:
            Next iw
5680:
        Next i2
5690:
        Next i3
5700:   np0 = np1
5710:   np1 = np2
5720:   nprev = n
5730:
5740:   GoTo NextDimension
5750:   If CallFrom = 640 Then
            ' Every exit from the dimension loop lands at label 5750, including the early ones for
            ' ndim < 1 or a length below 1; a CallFrom of 640 sends control back to write WORK
            ' out.
            CallFrom = 0
            GoTo 641
        End If
5760:
5770:   lmax = CInt(Int(mmax / 2))
5780:   If np1tw > lmax Then
            ' lmax, the last l of a radix-4 stage, is mmax/2 but at least np1tw; e.g. mmax = 2 and
            ' np1tw = 4 give 4.
            lmax = np1tw
        End If
5790:   GoTo 2350

        ' Sine and cosine by power series
5800:
5810:   strt = -1
5820:   sgn = 1
5830:   For nt = istart To 19 Step 2
5840:       If nt > 1 Then
5850:           sgn = sgn * strt
5860:           kStart = nt - 1
5870:           For kt = kStart To nt
5880:               term = term * theta
5890:               term = term / kt
5900:
                Next kt
5910:           series = series + sgn * term
            End If
5920:
        Next nt
5930:   If retLine = 1940 Then GoTo 2500
5940:   If retLine = 1950 Then GoTo 2560
5950:   If retLine = 2850 Then GoTo 3510
5960:   If retLine = 2860 Then GoTo 3570
5970:   If retLine = 3110 Then GoTo 3900
5980:   If retLine = 3120 Then GoTo 3960
5990:   If retLine = 3890 Then GoTo 4780
6000:   If retLine = 3900 Then GoTo 4840
' With monitor nonzero the handler closes the status window and leaves errors unchanged.
ErrorHandler:
        If monitor <> 0 Then
            Application.DoEvents()
            statusForm.Close()
            Exit Sub
        End If
        ' An error at label 120 (reopening LINK) other than 53, file not found, retries 120 at
        ' once; a missing LINK takes the general path.
        If Erl() = 120 And Not (Err.Number = 53) Then
            Resume 120
        End If
60001:  waitTime = 5
        ' All remaining errors first wait five seconds in the label 6350 loop; tag 60001 brings
        ' control back to 60002.
        CallFrom = 60001
        GoTo 6350
60002:  If Erl() = 750 Then
            ' Errors raised at labels 750, 1930, 3780, 3800, 6330 or 6340 resume at that same
            ' label rather than being reported.
            Resume 750
        End If
6260:   If Erl() = 1930 Then
            Resume 1930
        End If
6270:   If Erl() = 3780 Then
            Resume 3780
        End If
6280:   If Erl() = 3800 Then
            Resume 3800
        End If
6290:   If Erl() = 6330 Then
            Resume 6330
        End If
6300:   If Erl() = 6340 Then
            Resume 6340
        End If
        ' Erl 100 is a failed DUMMY read: file number 1 writes DUMMY holding " 0" and the read is
        ' retried.
        If Erl() = 100 Then
            FileOpen(1, "DUMMY", OpenMode.Output)
            PrintLine(1, " 0")
            FileClose(1)
            Resume 100
        End If
6310:   Beep()
        ' Failures at label 410 (opening the output WORKn) or 690 (writing a spectrum line) are
        ' reported as a possibly full disk; FileClose() closes every open file.
        If Erl() = 690 Or Erl() = 410 Then
            MsgBox("The primary disk drive may be full.", MsgBoxStyle.Critical, zensatix)
            MsgBox("Erase unnecessary files and/or move data files to another drive.", MsgBoxStyle.Critical, zensatix)
            FileClose()
        Else
6320:       MsgBox("An unknown error has occurred", MsgBoxStyle.Critical, "Module7 line " & Str(Erl()) & " " & Str(Err.Number))
            FileClose()
        End If
6330:   statusForm.TextBox1.Visible = False
        statusForm.TextBox2.Visible = False
        errors = 1
        statusForm.Close()
        Exit Sub
6340:   FileClose()
        statusForm.TextBox1.Visible = False
        statusForm.TextBox2.Visible = False
        errors = 1
        statusForm.Close()
        Exit Sub
6350:
6360:   startTime = Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2))
6370:   nowTime = Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2))
        ' Times are seconds since midnight; adding 86400 and taking Mod 86400 keeps the difference
        ' right across midnight, e.g. start 86398 and now 2 give 4, still under 5.
        If (nowTime - startTime + 86400) Mod 86400 >= waitTime Then GoTo 6390
6380:   GoTo 6370
6390:   If CallFrom = 60001 Then
            CallFrom = 0
            GoTo 60002
        End If
6400:   statusForm.TextBox1.Visible = False
        statusForm.TextBox2.Visible = False
        errors = 1
        statusForm.Close()
    End Sub
End Class
