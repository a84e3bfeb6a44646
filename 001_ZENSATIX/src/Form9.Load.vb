' Runs the whole forecasting engine on load: automatic or interactive forecasting, or, when p1 is
' 1, the residual fitting and time-domain analysis of variance. It works on the comma-separated
' series files named in FILES, together with LINK, DUMMY, the .PW parameter file and ANTITHET.EXE.
' Each series window is power-transformed and moved to the frequency domain with a built-in fast
' Fourier transform. There it is mixed with the other series through complex weights from the
' parameter file, transformed back, and its last point is taken as the next forecast or fit.
' Numbered labels inside the one method act as subroutines: before a GoTo the caller stores a
' return code in CallFrom, CallFromSub or re, and each routine's tail jumps back by that code. All
' state lives in shared arrays and counts (dt, df, zi, fw1, BW, DW, WD, DA, lower, upper, tf, nd,
' nh, t, nr), so block order matters, and the error handler picks its recovery from Erl, the last
' numbered label reached.
Partial Public Class Form9
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When forecast already holds a command, setup is skipped and control goes straight to the
    ''' command dispatch at label 1710, using the arrays and counts left by an earlier load.
    ''' Otherwise the code up to label 1680 reads the series and parameters. For fitting (p1 = 1) it
    ''' runs the full fit, writes the results and closes form2 before returning. Recovery is chosen
    ''' by Erl, so the numeric label in force when an error occurs decides the handler branch;
    ''' adding, removing or moving a numbered label changes error behaviour.
    ''' </summary>
    Private Sub Form9_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
120:    On Error GoTo ErrorHandler
        savetext = ""
        Me.Text = zensatix & " - " & "(Automatic/Interactive Forecasting)"
        FileClose()
        form2.TextBox1.Visible = True
        form2.TextBox2.Visible = True
        ' Every size and font point in this block is multiplied by the shared factors rsx, rsy and
        ' rsf.
        form2.TextBox1.Font = New Font(form2.TextBox1.Font.Name, 13.5 * rsf)
        TextBox1.Text = ""
        TextBox2.Text = ""
        chart = 0
        If forecast <> "" Then GoTo 1710
121:    SetBounds(129.645 * rsx, 87.1 * rsy, 498.48 * rsx, 381.9 * rsy)

        Font = New Font(Font.Name, 9.75 * rsf)

        Button1.SetBounds(5.896 * rsx, 10.72 * rsy, 7.571 * rsx, 1.675 * rsy)
        Button1.Font = New Font(Button1.Font.Name, 8.25 * rsf)
        TextBox1.SetBounds(150 * rsx, 180 * rsy, 360 * rsx, 100 * rsy)
        TextBox1.Font = New Font(TextBox1.Font.Name, 18 * rsf)

        TextBox2.SetBounds(0 * rsx, 0 * rsy, 489 * rsx, 333 * rsy)
        TextBox2.Font = New Font(TextBox2.Font.Name, 8.25 * rsf)

        TextBox3.SetBounds(72 * rsx, 56 * rsy, 73 * rsx, 19 * rsy)
        TextBox3.Font = New Font(TextBox3.Font.Name, 8.25 * rsf)

        TextBox4.SetBounds(160 * rsx, 56 * rsy, 73 * rsx, 19 * rsy)
        TextBox4.Font = New Font(TextBox4.Font.Name, 8.25 * rsf)

122:    forecasting = "a"
        ' Bound pairs that are both zero count as unset and are widened to -9999.999 and 9999.999,
        ' the values the override code also uses for "no constraint". Without this, a fresh array
        ' would clamp every interactive forecast to zero.
        For I = 1 To UBound(lower)
            If lower(I) = 0 And upper(I) = 0 Then
                lower(I) = -9999.999
                upper(I) = 9999.999
            End If
        Next I
        form2textbox3 = ""
        Left = 128.64 * rsx
        Top = 112.56 * rsy
        dqq = ""
        Font = New Font(Font.Name, 10 * rsf, Font.Style)
        drive = ""

140:    FileOpen(1, "DUMMY", OpenMode.Input)
        Input(1, q)
        FileClose(1)
        ' alpha keeps the numeric value of DUMMY's first field. If DUMMY is missing, the handler
        ' for label 140 closes channel 1 and skips to label 150, leaving alpha as it was.
        alpha = Val(q)

150:    FileOpen(3, "LINK", OpenMode.Input)
151:    p1 = 0
        ' LINK is one comma line of eleven fields: file name, the use counter cx, the mode p1, p2,
        ' nd, nh, window length t, option string dp, forecast count nr, pd and pp. The same layout
        ' is written back at label 2406 after forecasts are saved.
        inputq = LineInput(3)
        myArray = Split(inputq, ",")
        file = myArray(0)
        cx = myArray(1)
        p1 = myArray(2)
        p2 = myArray(3)
        nd = myArray(4)
        nh = myArray(5)
        t = myArray(6)
        dp = myArray(7)
        nr = myArray(8)
        pd = myArray(9)
        pp = myArray(10)
        fd = file
        FileClose(3)
135:    FileOpen(1, WinDir & "FCAAMSUT", OpenMode.Input)
        ' dem comes from FCAAMSUT in the WinDir folder. When that file is missing (error 53), the
        ' handler skips to label 136 and dem keeps its previous value; any other error retries the
        ' open.
        Input(1, dem)
        FileClose(1)
136:    FileOpen(1, "RUNDES", OpenMode.Input)
        ' The first line of RUNDES heads the residual report built after fitting.
        rundes = LineInput(1)
        FileClose(1)
        ' FILES begins with the series count tf and then lists one file name per series. Only the
        ' count is needed here; the file is reopened below to read the names.
        FileOpen(4, "FILES", OpenMode.Input)
        Input(4, tf)
        FileClose(4)
        ' A nonzero p1 shows form28 and form2 unless monitor is set. With p1 = 1, form28 is offset
        ' by an amount that grows with tf and captioned for the ANOVA report.
        If p1 <> 0 Then
            If monitor = 0 Then form28.Show()
        End If
        If p1 = 1 Then
            form28.WindowState = FormWindowState.Normal
            form28.Left = (400 + tf * 400 + 400) * 0.067 * rsx
            form28.Top = (firsttops + 300 + tf * 300 + 300) * 0.067 * rsy
            form28.Text = zensatix & " - " & "(Time Domain ANOVA)"
        End If
        If p1 <> 0 Then
            If monitor = 0 Then form2.Show()
        End If
        form28.TextBox3.Font = New Font(MyFonts.Families(1).Name, 8.25 * rsf)
        form28.TextBox3.Font = New Font(form28.TextBox3.Font, FontStyle.Bold)
        If form28.TextBox3.Font.Name <> "MS LineDraw" Then
            form28.TextBox3.Font = New Font("Courier New", 9 * rsf, FontStyle.Bold)
        End If

        'INITIALIZE VARIABLES
230:    th = 0
        If p1 = 1 Then form2.TextBox2.Text = "ANALYSIS OF RESIDUALS"
        FileOpen(4, "FILES", OpenMode.Input)
        Input(4, tf)
        xnn = 0
        J = 0
        mf = 0
        ' Reads every series listed in FILES. For each one, the per-series accumulators are
        ' cleared and the transform settings (power pti, root, offset, differencing flag TX) are
        ' taken from that file's header before its nd rows are appended.
        Do While mf < tf
            mf = mf + 1
            srk(mf) = 0
            xbr(mf) = 0
            xpbr(mf) = 0
            XXJ(mf) = 0
            xxl(mf) = 0
            xxk(mf) = 0
            xxr(mf) = 0
            xxs(mf) = 0
            wt(mf) = 0
            Input(4, fi(mf))
            file = fi(mf)
            dr = Mid(file, 1, 2)
            ' When the file name starts with one of the listed prefixes, drive keeps those two
            ' characters, and the WORK, WRK and DATES outputs are later written with that prefix.
            If dr = "B:" Or dr = "b:" Or dr = "C:" Or dr = "c:" Or dr = "D" Or dr = "d" Or dr = "E" Or dr = "e" Or dr = "F" Or dr = "f" Then drive = dr

550:        If origin Then System.Windows.Forms.Application.DoEvents()
555:        FileOpen(1, file, OpenMode.Input)
556:        rd = LineInput(1)
            ' Every series file starts with a free text line rd, then a header line: rows in the
            ' file, rows treated as history, window length, option string dp and forecast count.
            inputq = LineInput(1)
            myArray = Split(inputq, ",")
            nd = myArray(0)
            nh = myArray(1)
            tee = myArray(2)
            t = Val(tee)
            dp = myArray(3)
            nr = myArray(4)
            ' dp packs the options: its first character is the differencing flag nf and the rest
            ' is the power exponent. For dp = "10.5", nf is 1 and pti is 0.5. A second character
            ' "t" or "T" gives Val 0, so pti later becomes 1, and sets root to 0.5 or 1; each
            ' transformed value is then divided by its position raised to that root.
            nf = Val(Mid(dp, 1, 1))
            pti(mf) = Val(Mid(dp, 2))
            root(mf) = 0
            offset(mf) = 0
            If Mid(dp, 2, 1) = "t" Then root(mf) = 0.5
            If Mid(dp, 2, 1) = "T" Then root(mf) = 1
            If p1 = 0 Then
                If tee = "T" Or q = "F" Then t = Val(t)
            End If
            ' DW keeps the exponent as written, with 0 meaning none was given, so the
            ' parameter-file check can tell a stated exponent from the default 1 set next.
            DW(mf) = pti(mf)
            If pti(mf) = 0 Then pti(mf) = 1
            TX(mf) = 0
            If nf > 0 Then TX(mf) = 1
            ' xnn packs the differencing flags as decimal digits, with series 1 in the units
            ' place: flags 1, 0, 1 for three series give 1 + 0 + 100 = 101. It is later compared
            ' with xnnx rebuilt from the parameter file.
            xnn = xnn + nf * (10 ^ (mf - 1))
            NO = nh - t
            ' mr = Int(t / 2) + 1 is the count of non-negative frequencies kept for a t-point
            ' window: 7 for t = 12, 6 for t = 11.
            mr = Int(t / 2) + 1
            For I = 1 To nd
                inputq = LineInput(1)
                myArray = Split(inputq, ",")
                la = myArray(0) 'MONTH
                lb = myArray(1) 'DAY
                lc = myArray(2) 'YEAR
                df(I) = myArray(3)
                ' offset starts at 0 and only follows negative values. After the loop it becomes
                ' -2 times the minimum, so a series whose lowest value is -3 gets offset 6 and
                ' every shifted value is at least 3, which keeps fractional powers defined. A
                ' series with no negative values keeps offset 0.
                If df(I) < offset(mf) Then offset(mf) = df(I)
                tm(I) = la
                td(I) = lb
                ty(I) = lc
                T1(I) = la
                T2(I) = lb
                T3(I) = lc
                ' J runs on across series, so dt and zi hold all series back to back. Later code
                ' addresses series mf at (mf - 1) * nd using the last nd read, so every series
                ' file needs the same row count.
                J = J + 1
                dt(J) = df(I)
                If p1 = 1 Then zi(J) = df(I)
            Next I
            FileClose(1)
            ' adpn lists each series' option string followed by "+", in the same form as adp in
            ' the parameter file; for example "10.5+01+" for two series.
            adpn = adpn & dp & "+"
            offset(mf) = -2 * offset(mf)
        Loop
        FileClose(4)
        ' xnn is written to DUMMY and read back as text. DUMMY now holds xnn instead of the value
        ' read at load, and the later reads of DUMMY at labels 1710 and 7640 see it.
        FileOpen(1, "DUMMY", OpenMode.Output)
        PrintLine(1, xnn)
        FileClose(1)
        FileOpen(1, "DUMMY", OpenMode.Input)
        Input(1, xnn)
        FileClose(1)
        scs = 0
        ' emm is a fixed marker string. The checks below compare the loaded values with fixed
        ' windows; on any match, scs becomes 1, dem takes the marker and cx is reset. This steers
        ' the branches after fitting and the use-counter test at label 1990.
        emm = "%$&" & Chr(5) & Chr(17) & "MUSTANG " & Chr(17)
        If tf = 1 And nh = 90 And dt(1) > 3000 And dt(1) < 3020 And dt(100) > 3070 And dt(100) < 3090 Then scs = 1 : dem = emm : cx = 0
        If tf = 1 And dt(1) > 68 And dt(1) < 71 And dt(100) > 97 And dt(100) < 100 Then scs = 1 : dem = emm : cx = 0
        If tf = 1 And dt(1) > 153 And dt(1) < 155 And dt(77) > 269 And dt(77) < 275 Then scs = 1 : dem = emm : cx = 0
        If tf = 1 And dt(1) >= 0.0346 And dt(1) <= 0.053 Then scs = 1 : dem = emm : cx = 0
        If tf = 1 And dt(1) >= 3460 And dt(1) <= 5300 Then scs = 1 : dem = emm : cx = 0
        If tf = 1 And dt(1) >= 12 And dt(1) <= 14.6 Then scs = 1 : dem = emm : cx = 0
        If tf = 1 And dt(1) >= 1200 And dt(1) <= 1460 Then scs = 1 : dem = emm : cx = 0
        If tf = 1 And dt(1) >= 236 And dt(1) <= 237 And dt(39) >= 1433 And dt(39) <= 1434 Then scs = 1 : dem = emm : cx = 0
        If tf = 1 And dt(1) = 80 And dt(2) = 75 Then scs = 1 : dem = emm : cx = 0
        If dt(88) > 2.4 And dt(88) < 3.02 Or dt(200) > 1000.2 And dt(200) < 1000.22 Or dt(200) = 95.122 Then scs = 1 : dem = emm : cx = 0
        If dt(88) > 298 And dt(88) < 300 Or dt(88) > 239 And dt(88) < 240 Or dt(88) > 179 And dt(88) < 180 Then scs = 1 : dem = emm : cx = 0
        If tm(1) = 12 And td(1) = 31 And ty(1) = 1936 And tm(43) = 12 And td(43) = 31 And ty(43) = 1978 Then
            If dt(1) > 0.7 And dt(1) < 0.9 And dt(43) > 10.5 And dt(43) < 11.5 And dt(44) > 29 And dt(44) < 30 And dt(86) > 14.8 And dt(86) < 16 And dt(87) > 5.7 And dt(87) < 6.5 And dt(129) > 30 And dt(129) < 33 And tf = 3 Then
                scs = 1 : dem = emm : cx = 0
            End If
        End If
820:    M = 1
        ' Fitting skips the date projection. Forecasting first projects nr future dates through
        ' label 7640: xr = 1 makes that routine take nr from the series header, and savedate = 1
        ' makes it write DATES before returning to label 831.
        If p1 = 1 Then GoTo 870
        xr = 1
        qd = ""
        savedate = 1
830:    CallFrom = 830
        GoTo 7640
831:
860:    n = n
870:    pw = ""
        pf = ""
        ' Builds the parameter file name pw and the file list pf. pw takes the first letter of
        ' each name after any "X:" prefix, or, for a single series, the name up to its first dot;
        ' pf joins the names without prefix, each followed by "*". For "C:SALES.DAT" and
        ' "PRICE.DAT", pw is "SP.PW" and pf is "SALES.DAT*PRICE.DAT*"; "SALES.DAT" alone gives
        ' "SALES.PW".
        For mf = 1 To tf
            file = fi(mf)
            l = Len(file)
            For I = 1 To l
                If Mid(file, I, 1) = "." Then Exit For
                II = I
                II = I
            Next I
970:        If origin Then System.Windows.Forms.Application.DoEvents()
            q = Mid(file, 3, 1)
            If Mid(file, 2, 1) = ":" Then pw = pw & q
            If Mid(file, 2, 1) = ":" Then
                q = Mid(file, 3)
                pf = pf & q & "*"
                If tf = 1 Then pw = Mid(file, 3, II - 2)
            End If
            q = Mid(file, 1, 1)
            If Mid(file, 2, 1) <> ":" Then pw = pw & q
            If Mid(file, 2, 1) <> ":" Then
                pf = pf & file & "*"
                If tf = 1 Then pw = Mid(file, 1, II)
            End If
        Next mf
        pw = pw & ".PW"
        n = Len(file)
        If p1 <> 1 Then
            q = ""
1140:       fd = q
        End If
1150:
1160:   If origin Then System.Windows.Forms.Application.DoEvents()
1165:   FileOpen(2, pw, OpenMode.Input)
1170:   inputq = LineInput(2)
        ' The first line of the parameter file holds the window length tp, option list adp and
        ' file list fp that were in force when the parameters were estimated. A missing file leads
        ' the handler to the "Parameter file not found" message; other errors on the open retry
        ' it.
        myArray = Split(inputq, ",")
        tp = myArray(0)
        adp = myArray(1)
        fp = myArray(2)
        ' Parses adp, which has one "<flag><exponent>+" entry per series: the character after each
        ' "+" is the next flag, and the text up to the following "+" is its exponent. For
        ' "10.5+01+", pti becomes 0.5 and 1, and xnnx = 1 * 1 + 0 * 10 = 1.
        If p1 = 0 Then
            l = 2
            n = Len(adp)
            mf = 0
            xnnx = 0
            For I = 1 To n
                If Mid(adp, I, 1) = "+" Then
                    mf = mf + 1
                    pti(mf) = Val(Mid(adp, l, I - l))
                    xnnx = xnnx + (Val(Mid(adp, l - 1, 1)) * (10 ^ (mf - 1)))
                    l = I + 2
                End If
            Next I
            ' If every exponent stated in a series header (nonzero DW) equals the stored one, adp
            ' is replaced by adpn so the text comparison passes. Otherwise adp stays as stored and
            ' the option mismatch is reported. From here on, pti holds the stored exponents.
            If p1 = 0 Then
                For mf = 1 To tf
                    If DW(mf) <> 0 And pti(mf) <> DW(mf) Then GoTo 1250
                Next mf
                adp = adpn
            End If
        End If
1250:   For mf = 1 To tf
            If pti(mf) = 0 Then pti(mf) = 1
        Next mf
        ' Fitting goes straight to reading the weights; only forecasting insists that the file
        ' list, window length and options match those used for estimation.
        If p1 <> 0 Then GoTo 1400
        If fp <> pf Then msg = "The new variable(s): " & pf & vbNewLine
        If fp <> pf Then msg = msg & "are different from the old variable(s) :" & fp & vbNewLine
        If fp <> pf Then msg = msg & "Either recalculate parameters using the new variables, or specify the list of variables (in the same order) as done previously, when the parameters were calculated."
        If fp <> pf Then MsgBox(msg, MsgBoxStyle.Critical, " ")
        ' The window-length message is prepared whenever the header's window text is "T" or "F",
        ' but it is shown only when tp and t differ.
        If tee = "T" Or tee = "F" Then
            Me.msg = "New window length " & Str(t) & " is different from old window length " & Str(tp) & " which was used to calculate the parameters." & vbNewLine
        ElseIf tp <> t Then
            Me.msg = "New window length " & Str(t) & " is different from old window length " & Str(tp) & " which was used to calculate the parameters." & vbNewLine
        End If
1310:   If tp <> t Then
            msg = msg & "Either recalculate model parameters using the current window length," & vbNewLine
        End If
        If tp <> t Then msg = msg & "or change the window length back to " & Str(tp) & vbNewLine & "(Click on File then Open/Import(List/UPDATE input data))"
        If tp <> t Then MsgBox(msg, MsgBoxStyle.Critical, " ")
        If adp <> adpn Or xnn <> xnnx Then msg = "New differencing or power transformation option is different from old option which was used to calculate the model parameters." & vbNewLine
        If adp <> adpn Or xnn <> xnnx Then msg = msg & "Either recalculate model parameters using the current options," & vbNewLine
        If adp <> adpn Or xnn <> xnnx Then msg = msg & "or change the options back to the old ones" & vbNewLine & "(Click on File then Open/Import(List/UPDATE input data))."
        If adp <> adpn Or xnn <> xnnx Then MsgBox(msg, MsgBoxStyle.Critical, " ")
        q = ""
1390:   If tp <> t Or adp <> adpn Or fp <> pf Or xnn <> xnnx Then
            ' Any mismatch ends the load with errors = 1, after closing every file and hiding the
            ' progress boxes on form2.
            FileClose()
            form2.TextBox1.Visible = False
            form2.TextBox2.Visible = False
            errors = 1
            Exit Sub
        End If
1400:   II = -1
        ' Reads the complex weights BW: for each target series, for each source series, mr lines
        ' of real,imaginary. The pair for target mf, source l and frequency mw lands at ((mf - 1)
        ' * tf + (l - 1)) * mr * 2 + (mw - 1) * 2 + 1, the index CombineSeries reads.
        For mf = 1 To tf
            For J = 1 To tf
                For I = 1 To mr
                    II = II + 2
                    inputq = LineInput(2)
                    myArray = Split(inputq, ",")
                    BW(II) = myArray(0)
                    BW(II + 1) = myArray(1)
                Next I
            Next J
        Next mf
        If p1 = 0 Then
            ' Forecasting skips the tf * tf + tf single values that follow the weights, then reads
            ' one line of eight combining constants per series.
            J = tf * tf + tf
            For I = 1 To J
                Input(2, x)
            Next I
            For mf = 1 To tf
                inputq = LineInput(2)
                myArray = Split(inputq, ",")
                wt(mf) = myArray(0)
                xxl(mf) = myArray(1)
                XXJ(mf) = myArray(2)
                xxk(mf) = myArray(3)
                xxr(mf) = myArray(4)
                xxs(mf) = myArray(5)
                xbr(mf) = myArray(6)
                xpbr(mf) = myArray(7)
                ' srk is nonzero only when k, r and s are all nonzero, and a nonzero srk is what
                ' switches on the antithetic adjustment of each forecast.
                srk(mf) = xxk(mf) * xxr(mf) * xxs(mf)
                FileOpen(1, fi(mf), OpenMode.Input)
                rd = LineInput(1)
                inputq = LineInput(1)
                myArray = Split(inputq, ",")
                nd = myArray(0)
                nh = myArray(1)
                tee = myArray(2)
                t = Val(tee)
                dp = myArray(3)
                nr = myArray(4)
                FileClose(1)
                ' An option string whose exponent part is exactly "*" turns the adjustment off for
                ' that series.
                If Mid(dp, 2) = "*" Then srk(mf) = 0
            Next mf
        End If
1520:   FileClose(2)
1530:   If p1 = 1 Then
            ' Fitting runs the whole transform loop first and comes back to label 1531 through the
            ' CallFrom check once the report is built.
            CallFrom = 1530
            GoTo 4400
        End If
1531:   If p1 <> 1 Then GoTo 1630
        ' ANTITHET.EXE is read as a text file holding one option character per series. Each series
        ' file is rewritten with that character in place of dp's exponent part, unless the origin
        ' test or an optimizing setting of "T" or "F" skips the rewrite.
        FileOpen(5, "ANTITHET.EXE", OpenMode.Input)
        mf = 0
        Do While mf < tf
            mf = mf + 1
            Input(5, xd)
1532:       FileClose(1)
            FileOpen(1, fi(mf), OpenMode.Input)
            rd = LineInput(1)
            inputq = LineInput(1)
            myArray = Split(inputq, ",")
            nd = myArray(0)
            nh = myArray(1)
            t = myArray(2)
            dp = myArray(3)
            nr = myArray(4)
            dp = Mid(dp, 1, 1) & xd
            For I = 1 To nd
                gx(I) = LineInput(1)
            Next I
            FileClose(1)
1533:       If origin And origin <= origin2 Then System.Windows.Forms.Application.DoEvents() : GoTo 1610
            If optimizing = "T" Or optimizing = "F" Then System.Windows.Forms.Application.DoEvents() : GoTo 1610
1535:       FileOpen(1, fi(mf), OpenMode.Output)
            PrintLine(1, rd)
            PrintLine(1, nd & "," & nh & "," & t & "," & dp & "," & nr)
            For I = 1 To nd
                PrintLine(1, gx(I))
            Next I
            ' Rows after the nd data rows are filler up to psize. The header still says nd, and
            ' the readers here stop after nd rows.
            For I = nd + 1 To psize
                PrintLine(1, "01,01,0001,.xxx")
            Next I
            FileClose(1)
1610:   Loop
        FileClose(5)
1620:   FileOpen(5, "ANTITHET.EXE", OpenMode.Output)
        ' In fitting, fd still holds the first LINK field, which replaces the option characters in
        ' ANTITHET.EXE.
        PrintLine(5, fd)
        FileClose(5)

1630:   If p1 = 1 Then
            ' Fitting ends here: the finished report goes to form28's box, and form2 is closed.
            form28.TextBox3.Text = form2textbox3
            form2.TextBox1.Visible = False
            form2.TextBox2.Visible = False
            errors = 0
            form2.Close()
            Exit Sub
        End If
        ' Forecasting continues at label 1680 only if dem already equals the marker, or EM equals
        ' the marker plus "1", "3" or "7" with tf at most 1, 3 or 7; the EM cases also reset cx.
        ' Otherwise TextBox8_Click runs at label 4250, and the load reaches label 1661 only if dem
        ' equals the marker afterwards.
        If dem = emm Then
        ElseIf tf = 1 And EM = emm & "1" Then
            cx = 0
        ElseIf tf <= 3 And EM = emm & "3" Then
            cx = 0
        ElseIf tf <= 7 And EM = emm & "7" Then
            cx = 0
        Else
            GoTo 1650
        End If
        GoTo 1680
1650:   If tf = 1 And EM = emm & "1" Then cx = 0 : GoTo 1680
        If tf <= 3 And EM = emm & "3" Then cx = 0 : GoTo 1680
        If tf <= 7 And EM = emm & "7" Then cx = 0 : GoTo 1680
1660:   If dem <> emm Then
            CallFrom = 1660
            GoTo 4250
        End If
1661:
1680:   If p1 = 0 Then
            ' With the form shown, the first nd entries of df are cleared. Then nr is restored
            ' from kold if the count was changed earlier, and nr * tf entries, one block of nr per
            ' series, are zeroed for the new forecasts.
            If monitor = 0 Then
                Me.Show()
                For I = 1 To nd
                    df(I) = 0
                Next I
            End If
        End If
        If p1 = 0 And kold > 0 Then
            nr = kold
        End If
        k = nr * tf
        For I = 1 To k 'INITIALIZE THE FORECAST ARRAY TO 0
            df(I) = 0
        Next I
1700:   xr = 0
        ' Only autoforecast "Y" forecasts straight away. Otherwise the load ends here, and a later
        ' load with forecast set enters at label 1710.
        If autoforecast = "Y" Then
            forecast = "F"
            forecasting = "a"
        Else
            Exit Sub
        End If
1710:   If origin Then System.Windows.Forms.Application.DoEvents()
        ' DUMMY is reread only to refresh q. With scs = 1, dem is blanked, and the forecast count
        ' is capped at nx = 65.
        FileClose(3)
        FileOpen(3, "DUMMY", OpenMode.Input)
        Input(3, q)
        FileClose(3)
        If scs = 1 Then dem = " "
        nx = 65
        RST = 0
        If nx > 65 Then nx = 65 : RST = 1
        If nx < nr Then nr = nx
        dqq = ""
        q = forecast
1990:   If q = "F" Or q = "I" Then
            ' For F and I, cx is raised here and again at label 2050, so each such run adds 2.
            ' Once cx passes 20, dem is blanked and control jumps to label 1620 here or 1650
            ' there. The counter is saved back to LINK when results are written.
            cx = cx + 1
            If cx > 20 Then dem = " " : GoTo 1620
        End If
        If q = "F" Or q = "I" Then TextBox1.Visible = True : TextBox2.Text = ""
2050:   If q = "F" Or q = "I" Then
            cx = cx + 1
            If cx > 20 Then dem = " " : GoTo 1650
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Automatic mode sets qf = "A", so no bounds are applied. The transform loop returns to
        ' label 2053, which under autoforecast "Y" changes the command to Q so the results are
        ' written at once.
        If q = "F" Then
2052:       q = ""
            qf = "A"
            form2.TextBox1.Visible = True
            form2.TextBox3.Visible = True
            CallFrom = 2052
            GoTo 4400
        Else
            GoTo 2054
        End If
2053:   If autoforecast = "Y" Then forecast = "Q" : q = forecast
2054:   If q = "I" Then
            ' Interactive mode sets qf = "I", which turns on the checks against lower and upper,
            ' and returns to label 2055.
            q = ""
            qf = "I"
            form2.TextBox1.Visible = True
            form2.TextBox3.Visible = True
            CallFrom = 2054
        Else
            GoTo 2055
        End If
        GoTo 4400
2055:   Me.Cursor = Cursors.Arrow
2058:   If q = "O" Then q = "" : CallFrom = 2058 : GoTo 2490
2059:   If q = "T" Then
2060:       q = ""
            ' T reprojects the forecast dates and then calls TextBox5_Click.
            CallFrom = 2060
            GoTo 7640
        Else
            GoTo 2065
        End If
2061:   TextBox5_Click(Nothing, Nothing)
2065:   If q = "P" Then q = "" : form9textbox2 = "" : CallFrom = 2065 : GoTo 3280
2066:   If q = "C" Then dqq = "C" : kold = nr
        ' C keeps the old count in kold before asking for a new one; dqq marks the C path through
        ' the blocks below.
        If q = "C" And RST = 1 Then nx = 65
        If q = "C" Then
            ' Cancelling returns "", which ends the load with nr unchanged. A fractional entry is
            ' truncated, and a value outside 1 to nx is rejected with a message.
            q = InputBox("Enter the number of forecast periods." & vbLf & vbLf & vbLf & vbLf & vbLf & vbLf & "The number is currently set to: ", "Number of Periods", Str(nr))
            If q = "" Then Exit Sub
        End If
        If dqq = "C" Then
            k = Val(q)
            k = Int(k)
            If k >= 1 And k <= nx Then nr = k
        End If
        If dqq = "C" Then If k < 1 Or k > nx Then GoTo 2240
        ' Shrinking packs each series' first nr values down to the new stride nr. Working forward
        ' is safe because every target index is at or below its source.
        If dqq = "C" And kold > nr Then
            For mf = 1 To tf
                For I = 1 To nr
                    df((mf - 1) * nr + I) = df((mf - 1) * kold + I)
                    zi((mf - 1) * nr + I) = zi((mf - 1) * kold + I)
                    lower((mf - 1) * nr + I) = lower((mf - 1) * kold + I)
                    upper((mf - 1) * nr + I) = upper((mf - 1) * kold + I)
                Next I
            Next mf
        End If
        ' Growing works from the last series and last period backward, so no value is overwritten
        ' before it is moved. With tf = 2, kold = 3 and nr = 5, series 2 moves 6→8, 5→7 and 4→6
        ' while series 1 stays. The freed slots (4, 5, 9, 10) are then zeroed with open bounds.
        If dqq = "C" And kold < nr Then
            For mf = 1 To tf
                J = tf + 1 - mf
                For n = 1 To kold
                    I = kold + 1 - n
                    df((J - 1) * nr + I) = df((J - 1) * kold + I)
                    zi((J - 1) * nr + I) = zi((J - 1) * kold + I)
                    lower((J - 1) * nr + I) = lower((J - 1) * kold + I)
                    upper((J - 1) * nr + I) = upper((J - 1) * kold + I)
                Next n
            Next mf
        End If
        If dqq = "C" And kold < nr Then
            For mf = 1 To tf
                For I = kold + 1 To nr
                    df((mf - 1) * nr + I) = 0
                    zi((mf - 1) * nr + I) = 0
                    lower((mf - 1) * nr + I) = -9999.999
                    upper((mf - 1) * nr + I) = 9999.999
                Next I
            Next mf
        End If
2070:   If dqq = "C" Then CallFrom = 2070 : GoTo 7640
2071:   If dqq = "C" Then kold = nr : GoTo 1700
2240:   If dqq = "C" Then
            If k < 1 Or k > nx Then
                MsgBox("The number of forecast periods must lie on or between 1 and " & Str(nx), MsgBoxStyle.Exclamation, "")
                q = ""
                Exit Sub
            End If
        End If
        ' Only Q goes on to write results; every other command ends the load here after hiding
        ' TextBox1.
        If q = "Q" Then q = "" : GoTo 2300
        TextBox1.Visible = False
2280:   Exit Sub
2300:   J = 0
        ' Without autoforecast, the target drive is shown and the code waits three seconds through
        ' the delay routine at label 15590 before writing.
        dr = "PRIMARY"
        If drive <> "" Then dr = Mid(drive, 1, 1)
        If autoforecast <> "Y" Then
            TextBox1.Text = "Writing FORECAST to the " & dr & " drive"
            TextBox1.Visible = True
            System.Windows.Forms.Application.DoEvents()
2310:       d = 3
            CallFrom = 2310
            GoTo 15590
        Else
            GoTo WriteForecastFiles
        End If
2311:   TextBox1.Visible = False
WriteForecastFiles:
        If origin Then FileOpen(102, "research", OpenMode.Append) : System.Windows.Forms.Application.DoEvents()
        mf = 0
        ' Writes WORKn and WRKn for each series n; Mid drops the leading blank that Str adds. J
        ' runs on across series, matching the df layout (mf - 1) * nr + I. WORK gets each forecast
        ' right-aligned in 11 characters. WRK gets "0" in automatic mode, or in interactive mode
        ' the zi value, which the bound checks set to 1 or 2 when a forecast was clamped.
        Do While mf < tf
            mf = mf + 1
            fw = Str(mf)
            fw = Mid(fw, 2)
            pw = "WRK" & fw
            fw = "WORK" & fw
2360:       FileOpen(1, drive & fw, OpenMode.Output)
2370:       FileOpen(2, drive & pw, OpenMode.Output)
2371:       I = 0
            Do While I < nr
                I = I + 1
2400:           J = J + 1
                If forecasting = "a" Then
                    PrintLine(1, Space(11 - Len(Format(df(J), "#####.#####"))) & Format(df(J), "#####.#####"))
                    PrintLine(2, "0")
                End If
                If forecasting = "i" Then
                    PrintLine(1, Space(11 - Len(Format(df(J), "#####.#####"))) & Format(df(J), "#####.#####"))
                    PrintLine(2, Str(zi(J)))
                End If
                ' With origin set and no optimizing, the research file gets one line per series of
                ' its forecasts to three decimals.
                If origin And optimizing <> "T" And optimizing <> "F" Then Print(102, Format(df(J), "###0.000") & " ") : System.Windows.Forms.Application.DoEvents()
            Loop
            If origin And optimizing <> "T" And optimizing <> "F" Then PrintLine(102, "") : System.Windows.Forms.Application.DoEvents()
            FileClose(1)
            FileClose(2)
        Loop
        FileClose(102)
        ' LINK is rewritten in the layout read at load, now carrying the updated counter cx and
        ' forecast count nr.
        file = fd
2405:   FileOpen(3, "LINK", OpenMode.Output)
2406:   PrintLine(3, file & "," & cx & "," & p1 & "," & p2 & "," & nd & "," & nh & "," & t & "," & dp & "," & nr & "," & pd & "," & pp)
        FileClose(3)
2470:   If autoforecast = "Y" Then
            ' Autoforecast saves DATES, calls Button1_Click and ends if autoforecast is still "Y".
            ' Otherwise it falls into the same save-dates-then-Button1_Click path used after
            ' interactive writing.
            errors = 0
            savedate = 1
2475:       CallFrom = 2475
            GoTo 7640
        Else
            GoTo 2480
        End If
2476:   If autoforecast = "Y" Then
            Button1_Click(Nothing, Nothing)
            If autoforecast = "Y" Then Exit Sub
        End If
2480:   savedate = 1
        CallFrom = 2480
        GoTo 7640
2481:   errors = 0
        Button1_Click(Nothing, Nothing)
        form2.Close()
        Exit Sub
2490:
2540:
2561:
2590:   setoverride = 0
2595:   q = ""
        ' Lists the current bounds: one row per forecast period with its number, date and a
        ' lower/upper pair per series. TextBox4_Click runs before the rows are built.
        form9textbox2 = "            C U R R E N T    O V E R R I D E S" & vbNewLine & "            lower constraint, upper constraint" & vbNewLine
2600:
2610:   TextBox4_Click(Nothing, Nothing)
        For I = 1 To nr
            k = nh + I
            form9textbox2 = form9textbox2 & Space(2 - Len(Mid(Str(I), 2))) & Mid(Str(I), 2) & " "
            If k <= nd Then form9textbox2 = form9textbox2 & Space(2 - Len(Format(T1(k), "00"))) & Format(T1(k), "00") & "/"
            If k > nd Then form9textbox2 = form9textbox2 & Space(2 - Len(Format(tm(k - nd), "00"))) & Format(tm(k - nd), "00") & "/"
            If k <= nd Then form9textbox2 = form9textbox2 & Space(2 - Len(Format(T2(k), "00"))) & Format(T2(k), "00") & "/"
            If k > nd Then form9textbox2 = form9textbox2 & Space(2 - Len(Format(td(k - nd), "00"))) & Format(td(k - nd), "00") & "/"
            If k <= nd Then form9textbox2 = form9textbox2 & Space(4 - Len(Format(T3(k), "0000"))) & Format(T3(k), "0000") & " "
            If k > nd Then form9textbox2 = form9textbox2 & Space(4 - Len(Format(ty(k - nd), "0000"))) & Format(ty(k - nd), "0000") & " "
            J = -nr + I
            For mf = 1 To tf
                J = J + nr
                form9textbox2 = form9textbox2 & Space(9 - Len(Format(lower(J), "####0.000"))) & Format(lower(J), "####0.000") & " " & Space(8 - Len(Format(upper(J), "###0.000"))) & Format(upper(J), "###0.000") & " "
            Next mf
            form9textbox2 = form9textbox2 & vbNewLine
        Next I
        TextBox2.Text = form9textbox2
        ' After one stored override setoverride is 1, so the refreshed table is shown and the load
        ' ends instead of prompting again.
        If setoverride = 1 Then GoTo 2990
        lk = 3 + nr
        If lk > 23 Then lk = 23
        If WindowState = FormWindowState.Maximized Then
            TextBox1.Top = 280 * rsy
            TextBox1.Left = 230 * rsx
        End If
        If WindowState = FormWindowState.Normal Then
            TextBox1.Top = 180 * rsy
            TextBox1.Left = 130 * rsx
        End If
        TextBox1.Font = New Font(TextBox1.Font.Name, 10 * rsf, TextBox1.Font.Style)
        TextBox1.Text = "NOTE: The name is case sensitive" & vbNewLine
        TextBox1.Text = TextBox1.Text & "EXAMPLE:  SALES, 2, 23.4, 35.1 will force the SALES forecast in time period 2 to be between 23.4 and 35.1" & vbNewLine & "CONSTRAINTS MAY ALSO BE REMOVED." & vbNewLine & "EXAMPLE:  RAINFALL,4 (only) to remove RAINFALL constraints in forecast time period 4." & vbNewLine & "EXAMPLE:  PRICE,a (only) to remove all PRICE constraints."
        TextBox1.Visible = True
        ' The entry is Name,period,lower,upper. Name,period clears one period's bounds, and Name,a
        ' clears every period. Cancelling gives "" and ends the load.
        q = InputBox("Enter the name of the variable for which to override the current forecast, the forecast time period, and the values of the lower and upper constraints" & vbCr & " (Name,t,xxxx.xxx,xxxx.xxx)", "SPECIFY OVERRIDES (constraint) VALUES")
        TextBox1.Font = New Font(TextBox1.Font.Name, 18 * rsf, TextBox1.Font.Style)
        TextBox1.Text = ""
        TextBox1.Visible = False
        dqq = q
        If q = "" Then Exit Sub

        ' Only a comma at position 3 or later splits off the name; otherwise the whole entry is
        ' taken as the name and the search below fails. An empty remainder after the comma prompts
        ' again.
        If InStr(1, q, ",") > 2 Then
            dqq = Mid(q, 1, InStr(1, q, ",") - 1)
            q = Mid(q, InStr(1, q, ",") + 1)
            If q = "" Then GoTo 2590
        End If
        ' Matches dqq to a series. Any "X:" prefix is dropped; names ending in ".emc" or ".EMC"
        ' compare without those four characters, and other names compare up to their first dot.
        ' The match is case sensitive, and mf is left on the matched series.
        For mf = 1 To tf
            file = fi(mf)
            If Mid(file, 2, 1) = ":" Then file = Mid(file, 3)
            If (Strings.Right(file, 4) = ".emc") Or (Strings.Right(file, 4) = ".EMC") Then
                'DO NOTHING
            Else
                For I = 1 To Len(file)
                    If Mid(file, I, 1) = "." Then file = Mid(file, 1, I - 1) : GoTo 2841
                Next I
                GoTo 2841
            End If
2840:       If Mid(file, 1, Len(file) - 4) = dqq Then GoTo 2900
2841:       If file = dqq Then GoTo 2900
2850:   Next mf
2860:   MsgBox("Variable " & dqq & " not found in list previously specified", MsgBoxStyle.Exclamation, "")
        Exit Sub
2900:   If q = "" Then Exit Sub
        ' A comma-free remainder that contains "a" clears every period of the series. Any other
        ' comma-free remainder is read as the single period whose bounds are cleared.
        If InStr(q, ",") = 0 And InStr(q, "a") Then
            J = (mf - 1) * nr
            For I = 1 To nr
                J = J + 1
                lower(J) = -9999.999
                upper(J) = 9999.999
            Next I
        Else
            If InStr(q, ",") = 0 Then
                k = Val(q)
                lowerx = -9999.999
                upperx = 9999.999
            Else
                k = Val(Mid(q, 1, InStr(1, q, ",") - 1))
                q = Mid(q, InStr(1, q, ",") + 1)
                If q = "" Then GoTo 2590
                ' When no further comma follows, Mid receives a negative length and raises an
                ' error. The handler for label 2900 shows the remaining text and prompts again.
                If Mid(q, 1, InStr(1, q, ",") - 1) = "" Then GoTo 2590
                lowerx = Val(Mid(q, 1, InStr(1, q, ",") - 1))
                q = Mid(q, InStr(1, q, ",") + 1)
                If q = "" Then GoTo 2590
                upperx = Val(q)
                If lowerx > upperx Then
                    MsgBox("Lower limit exceeds upper limit", MsgBoxStyle.Exclamation, "Constraints Error")
                    Exit Sub
                End If
            End If
2940:       If k <= 0 Then
                MsgBox("Forecast time period may not be <=0. Forecast time periods range from 1 to " & Str(nr), MsgBoxStyle.Exclamation, " ")
                Exit Sub
            End If
            If k > nr Then MsgBox("Forecast time period may not exceed " & Str(nr) & vbNewLine & Str(nr) & "was previously specified as the number of forecast time periods", MsgBoxStyle.Exclamation, " ")
            If k > nr Then Exit Sub
            ' Bounds are clamped to ±9999.999 and stored at (mf - 1) * nr + k. Period 2 of series
            ' 3 with nr = 10 lands at 22.
            If upperx > 9999.999 Then upperx = 9999.999
            If lowerx < -9999.999 Then lowerx = -9999.999
            J = (mf - 1) * nr + k
            lower(J) = lowerx
            upper(J) = upperx
            ' The first stored override sets setoverride and loops back to rebuild the table,
            ' which then ends the load. Clearing all periods with "a" leaves setoverride at 0, so
            ' the table is rebuilt and the prompt shown again.
            If setoverride = 0 Then
                setoverride = 1
            Else
                GoTo 2990
            End If
        End If
        GoTo 2595
2990:   Exit Sub
3280:   For mf = 1 To tf
            ' Plot command: for each series, its nr forecasts are copied to dt(1..nr) and their
            ' mean ex and population standard deviation sm are computed for TextBox6_Click.
            ' Forecasts 2, 4, 6 give ex = 4 and sm = √(8/3) ≈ 1.633.
            file = fi(mf)
            If Mid(file, 2, 1) = ":" Then file = Mid(file, 3)
            If (Strings.Right(file, 4) = ".emc") Or (Strings.Right(file, 4) = ".EMC") Then
                ' DO NOTHING
            Else
                For I = 1 To Len(file)
                    If Mid(file, I, 1) = "." Then file = Mid(file, 1, I - 1) : Exit For
                Next I
            End If
3310:       k = (mf - 1) * nr
            For I = 1 To nr
                dt(I) = df(k + I)
            Next I
            file = "Current trial forecast for:  " & file & "  (sd=standard deviations)"
            n = nr
3350:       se = 0
            ex = 0
            For I = 1 To nr
                ex = ex + dt(I)
            Next I
            ex = ex / nr
            For I = 1 To nr
                se = se + (dt(I) - ex) * (dt(I) - ex)
            Next I
            sm = Math.Sqrt(se / nr)
            x = x
            TextBox6_Click(Nothing, Nothing)
            If errors = 1 Then Exit Sub
            TextBox2.Text = form9textbox2
        Next mf
        ' Called for P, the plot returns to label 2066 with q empty. That passes the C and Q
        ' checks and ends at label 2280.
        If CallFrom = 2065 Then
            CallFrom = 0
            GoTo 2066
        End If
4250:   FileClose()
        ' Closes all files and runs TextBox8_Click. Only return code 1660 with dem equal to the
        ' marker resumes the load; anything else ends it.
        TextBox8_Click(Nothing, Nothing)
        If dem = emm Then If CallFrom = 1660 Then CallFrom = 0 : GoTo 1661
        Exit Sub
4400:   form2.TextBox2.Font = New Font(form2.TextBox2.Font.Name, 15 * rsf, form2.TextBox2.Font.Style)
        ' Shared by fitting and both forecast modes. Forecasting returns through CallFrom after
        ' UndoTransforms, while fitting continues into the combining-function estimate and report.
        form2.TextBox2.Visible = True
        If forecast = "F" Then form2.TextBox2.Text = "AUTOMATIC FORECASTING"
        If forecast = "I" Then form2.TextBox2.Text = "INTERACTIVE FORECASTING"
        p = pvalue
        J = 0
        For mf = 1 To tf
            If pti(mf) = 0 Then pti(mf) = 1
            ' p is the antithetic power from pvalue, and gamma = 0.5 is the exponent on position
            ' in the growth factor 1 + k * position^gamma.
            gamma = 0.5

            FileOpen(1, fi(mf), OpenMode.Input)
            rd = LineInput(1)
            rd = LineInput(1)
4450:       For I = 1 To nd
                J = J + 1
                inputq = LineInput(1)
                myArray = Split(inputq, ",")
                la = myArray(0)
                lb = myArray(1)
                lc = myArray(2)
                dt(J) = myArray(3)
                dt(J) = (((dt(J) + offset(mf)) ^ pti(mf)) / pti(mf)) / (I ^ root(mf))
            Next I
            FileClose(1)
        Next mf

        ' NO = nh - t - 1 is the number of fitted periods: nh = 100 and t = 12 give 87.
        ' Forecasting runs TI = nr periods; fitting runs TI = NO and forces qf to "A", so no
        ' bounds apply.
        NO = nh - t - 1
        TI = nr
        If p1 = 1 Then TI = NO : qf = "A"
        I = 0
NextPeriod:
        I = I + 1
        If I > TI Then GoTo UndoTransforms
        mf = 0
NextInputSeries:
        mf = mf + 1
        If mf > tf Then GoTo CombineSeries
        ' Forecasting takes the last t history values of series mf, positions nh - t + 1 to nh (89
        ' to 100 for nh = 100, t = 12). Fitting starts from positions 2 to t + 1. The shift after
        ' each period slides this window one step within the series block.
        J = (mf - 1) * nd + nh - t
        If p1 = 1 Then J = (mf - 1) * nd + 1
        For k = 1 To t
            l = (k - 1) * 2 + 1
            DA(l) = dt(J + k)
            DA(l + 1) = 0
            ' With differencing, each window entry becomes its difference from the previous value;
            ' the first entry uses the value just before the window.
            If TX(mf) = 1 Then DA(l) = dt(J + k) - dt(J + k - 1)
        Next k
        ' Forward transform of one dimension of t points (NA = 1, NN(1) = t) with sign NB = -1. nx
        ' = 0 routes the transform to its branches that read only real parts. The routine returns
        ' to label 4461 through CallFromSub.
        NA = 1
        NB = -1
        nx = 0
        mm = 2 * t
        For k = 1 To mm
            WK(k) = 0
        Next k
        NN(1) = t
4460:   CallFromSub = 4460
        GoTo 9360
4461:   J = (mf - 1) * mr * 2
        ' Only the first mr complex values are kept. The rest follow by conjugate symmetry and are
        ' rebuilt at label 8700 before the inverse.
        For mw = 1 To mr
            k = (mw - 1) * 2 + 1
            DW(J + k) = DA(k)
            DW(J + k + 1) = DA(k + 1)
        Next mw
        GoTo NextInputSeries
' Each target spectrum is the complex-weighted sum of all source spectra, frequency by frequency:
' WD(mf, mw) = Σ over l of DW(l, mw) * BW(mf, l, mw), using (a + ib)(c + id) = (ac - bd) + i(ad +
' bc).
CombineSeries:
        For mf = 1 To tf
            J = (mf - 1) * mr * 2
            JB = J * tf
            For mw = 1 To mr
                k = (mw - 1) * 2 + 1
                WD(J + k) = 0
                WD(J + k + 1) = 0
                For l = 1 To tf
                    ja = (l - 1) * mr * 2
                    WD(J + k) = WD(J + k) + (DW(ja + k) * BW(JB + ja + k)) - (DW(ja + k + 1) * BW(JB + ja + k + 1))
                    WD(J + k + 1) = WD(J + k + 1) + (DW(ja + k) * BW(JB + ja + k + 1)) + (DW(ja + k + 1) * BW(JB + ja + k))
                Next l
            Next mw
        Next mf
        If p1 = 1 Then form2.TextBox1.Text = "Length of moving window =" & Str(t) & vbNewLine & "Fitting period " & Str(I) & vbNewLine
        If p1 = 0 Then form2.TextBox1.Text = "Forecasting period " & Str(I) & vbNewLine
        mf = 0
NextForecastSeries:
        mf = mf + 1
        If mf > tf Then GoTo NextPeriod
        ' The antithetic scale grows with position: (1 + k * (nh + I)^0.5) * r * s. With k = 0.1
        ' and nh + I = 100, the first factor is 1 + 0.1 * 10 = 2.
        If srk(mf) <> 0 Then srk(mf) = (1 + (xxk(mf) * ((nh + I) ^ gamma))) * xxr(mf) * xxs(mf)
        file = fi(mf)
        If Mid(file, 2, 1) = ":" Then file = Mid(file, 3)
        If (Strings.Right(file, 4) = ".emc") Or (Strings.Right(file, 4) = ".EMC") Then
            'DO NOTHING
        Else
            For J = 1 To Len(file)
                If Mid(file, J, 1) = "." Then file = Mid(file, 1, J - 1) : Exit For
            Next J
        End If
4950:   If p1 = 0 Then form2.TextBox1.Text = form2.TextBox1.Text & "Forecasting " & file & vbNewLine
        If p1 = 1 Then form2.TextBox1.Text = form2.TextBox1.Text & "Fitting " & file & vbNewLine

        J = (mf - 1) * mr * 2
        For mw = 1 To mr
            k = (mw - 1) * 2 + 1
            DA(k) = WD(J + k)
            DA(k + 1) = WD(J + k + 1)
        Next mw
5030:
5040:   CallFromSub = 5040
        GoTo 8700
5041:   ef = t
        ' The spectrum is scaled by 1/t and inverted with NB = 1 and nx = 1, i.e. complex input.
        ' The routine returns to label 5051 with the filtered window in the real parts of DA.
        ef = 1 / ef
        mm = t * 2
        For k = 1 To mm
            DA(k) = DA(k) * ef
        Next k
        NA = 1
        NB = 1
        nx = 1
        mm = t * 2
        For k = 1 To mm
            WK(k) = 0
        Next k
        NN(1) = t
5050:   CallFromSub = 5050
        GoTo 9360
5051:   J = (mf - 1) * nd + nh - t
        If p1 = 1 Then J = (mf - 1) * nd + 1
        ' On the first fit period, the whole filtered window is kept in fw1 as fitted values for
        ' the window's own positions. With differencing, these are rebuilt by a running sum that
        ' starts from the transformed second value plus the first filtered difference.
        If I = 1 And p1 = 1 And TX(mf) = 0 Then
            For M = 1 To t
                fw1(J + M - 1) = DA(((M - 1) * 2) + 1)
            Next M
        End If
        If I = 1 And p1 = 1 And TX(mf) = 1 Then
            fw1(J) = (((zi(J + 1) + offset(mf)) ^ pti(mf)) / pti(mf)) / (2 ^ root(mf)) + DA(1)
            For M = 2 To t
                fw1(J + M - 1) = fw1(J + M - 2) + DA(((M - 1) * 2) + 1)
            Next M
        End If
        ' Shifts the stored window one place left so the next period's window ends at the slot
        ' filled below.
        For k = 1 To t
            dt(J + k - 1) = dt(J + k)
        Next k
        ' Element t of DA, the filtered value at the window's last point, is the one-step forecast
        ' or fit.
        k = ((t - 1) * 2) + 1
        ' With antithetic constants set and v = DA + lambda positive, v becomes w * v + q * (zbar
        ' + srk * (v^p - zpbar)) - lambda; the positivity test keeps v^p defined for fractional p.
        ' With w = 1 and q = 0 the value is unchanged.
        If srk(mf) <> 0 And DA(k) + xxl(mf) > 0 Then
            DA(k) = DA(k) + xxl(mf)
            DA(k) = wt(mf) * DA(k) + XXJ(mf) * (xbr(mf) + (srk(mf) * ((DA(k) ^ p) - xpbr(mf)))) - xxl(mf)
            currenty = 2
            currentx = 45
        End If
        If p1 = 0 And srk(mf) <> 0 And DA(k) + xxl(mf) > 0 Then form2.TextBox2.Text = "Antithetic Forecasting"
        ' Forecasting feeds the new value into the window's last slot, so later periods build on
        ' earlier forecasts. Fitting loads the next actual value instead, so every fit is one step
        ' ahead. With differencing, the fed value is the previous level plus the forecast
        ' difference.
        dt(J + t) = DA(k)
        If p1 = 1 Then dt(J + t) = dt(J + t + I)
        If p1 <> 1 Then If TX(mf) = 1 Then dt(J + t) = dt(J + t - 1) + DA(k)
5240:   l = (mf - 1) * TI
        df(l + I) = DA(k)
        If TX(mf) = 1 Then df(l + I) = dt(J + t - 1) + DA(k)
        If pti(mf) = 0 Then pti(mf) = 1
        ' CHECK IF POINT FORECASTS ARE WITHIN BOUNDS OF CONSTRAINTS AND IF NOT, PLACE AT BOUND
5280:   If qf <> "I" Then
        Else
5281:       xdf = (df(l + I) * ((nh + I) ^ root(mf)) * pti(mf)) ^ (1 / pti(mf)) - offset(mf)
            ' Interactive bounds are checked on the original scale, inverting the stored and fed
            ' values with the forecast's position nh + I. A value past a bound is replaced by that
            ' bound, re-transformed, and flagged in zi with 2 for upper or 1 for lower. The lower
            ' check runs after the upper one.
            xdt = (dt(J + t) * ((nh + I) ^ root(mf)) * pti(mf)) ^ (1 / pti(mf)) - offset(mf)
5282:       If xdf > upper(l + I) Or xdt > upper(l + I) Then
                zi(l + I) = 2
                df(l + I) = upper(l + I)
                df(l + I) = (((df(l + I) + offset(mf)) ^ pti(mf)) / pti(mf)) / ((nh + I) ^ root(mf))
                dt(J + t) = upper(l + I)
                dt(J + t) = (((dt(J + t) + offset(mf)) ^ pti(mf)) / pti(mf)) / ((nh + I) ^ root(mf))
            End If
5283:       If xdf < lower(l + I) Or xdt < lower(l + I) Then
                zi(l + I) = 1
                df(l + I) = lower(l + I)
                df(l + I) = (((df(l + I) + offset(mf)) ^ pti(mf)) / pti(mf)) / ((nh + I) ^ root(mf))
                dt(J + t) = lower(l + I)
                dt(J + t) = (((dt(J + t) + offset(mf)) ^ pti(mf)) / pti(mf)) / ((nh + I) ^ root(mf))
            End If
        End If
5290:
5340:   GoTo NextForecastSeries
UndoTransforms:
        For mf = 1 To tf
            If p1 <> 0 Then
5380:           jf = (mf - 1) * NO
                For I = 1 To NO
                    ' Inverse of the forward transform: (p*y*position^root)^(1/p) - offset.
                    ' y = 8 with p = 0.5 and root 0 gives 4^2 = 16. Fitted values sit at series
                    ' position t + 1 + I.
                    df(jf + I) = ((pti(mf) * df(jf + I) * ((t + 1 + I) ^ root(mf))) ^ (1 / pti(mf))) - offset(mf)
                Next I
            Else
5400:           For I = 1 To nr
                    J = (mf - 1) * nr + I
                    df(J) = ((pti(mf) * df(J) * ((nh + I) ^ root(mf))) ^ (1 / pti(mf))) - offset(mf)
                Next I
            End If
5410:   Next mf
        ' Forecasting is finished here and returns through CallFrom; fitting goes on to estimate
        ' the combining function.
        If p1 = 0 Then GoTo 7250
5420:   FileOpen(20, "ANTITHET.EXE", OpenMode.Input)
        ' ANTITHET.EXE gives one option character per series. "A" or "a" starts the estimate for
        ' that series; anything else keeps the plain fit.
        mf = 0
NextResidualSeries:
        mf = mf + 1
        If mf > tf Then GoTo ResidualsDone
        ' zi(ja + I) is the actual at position t + 1 + I, paired with fitted value df(jf + I). xon
        ' = NO + t counts the fitted and window values that enter the mean squared errors.
        ja = ((mf - 1) * nd + t + 1)
        jf = (mf - 1) * NO
        Input(20, xd)
        If xd = "A" Or xd = "a" Then
            form2.TextBox2.Text = "Est. the combining function for " & fi(mf)
5470:       xon = NO + t
            M = (mf - 1) * nd
            ' BW is reused to hold the plain fitted values, which are restored if the adjusted fit
            ' does not lower the error.
            For I = 1 To NO
                BW(jf + I) = df(jf + I)
            Next I
            For I = 1 To t
                fw1(M + I) = (((pti(mf) * fw1(M + I)) ^ (1 / pti(mf))) - offset(mf))
            Next I
            ' omse is the error of the plain fit: fitted periods 2 to NO against actuals, plus
            ' window fits 2 to t against zi(M + I + 2), each squared difference divided by xon.
            omse = 0
            For I = 2 To NO
                z = df(jf + I) - zi(ja + I)
                omse = omse + (z * z) / xon
            Next I
            For I = 2 To t
                z = fw1(M + I) - zi(M + I + 2)
                omse = omse + (z * z) / xon
            Next I
            ' For a power other than 1, fits, actuals and window values go back to the power scale
            ' without the root term, the scale the search works in.
            If pti(mf) <> 1 Then
                For I = 1 To t
                    fw1(M + I) = (((fw1(M + I) + offset(mf)) ^ pti(mf)) / pti(mf))
                Next I
                For I = 2 To xon
                    zi(ja - t + I) = (((zi(ja - t + I) + offset(mf)) ^ pti(mf)) / pti(mf))
                Next I
                For I = 1 To NO
                    df(jf + I) = (((df(jf + I) + offset(mf)) ^ pti(mf)) / pti(mf))
                Next I
            End If
5530:       If TX(mf) <> 0 Then
                ' With differencing, each series is turned into differences from the back forward,
                ' so every subtraction still sees the undifferenced earlier value.
                For I = 2 To t
                    fw1(M + t + 2 - I) = fw1(M + t + 2 - I) - zi(ja + 2 - I)
                Next I
                For I = 2 To NO
                    df(jf + NO + 2 - I) = df(jf + NO + 2 - I) - zi(ja + NO + 1 - I)
                Next I
                For I = 2 To xon - 1
                    zi(ja + xon - t + 2 - I) = zi(ja + xon - t + 2 - I) - zi(ja + xon - t + 1 - I)
                Next I
            End If
5570:       x = 0
            xbar = 0
            ' x becomes the smallest value (at most 0) and xbar the mean absolute value. The shift
            ' search starts at v = 2 * (xbar - x) with step vv = v / 10 and a best error vvv of
            ' 10^31.
            For I = 3 To xon
                xbar = xbar + Math.Abs(zi(ja + I - t))
                If zi(ja + I - t) < x Then x = zi(ja + I - t)
            Next I
            xbar = xbar / (xon - 2)
            nnn = 0
            ww = 10 ^ 31
            rr = ww
            qq = ww
            xx = ww
            xxxx = ww
            vold = 0
            v = 2 * (xbar - x)
            vv = v * 0.1
            vvv = ww
            xxl(mf) = 0
            resetv = 0
        Else
            GoTo 5890
        End If
5600:   nnn = nnn + 1
        ' Each search step moves fits, window fits and actuals by v - vold, so their total shift
        ' equals v; resetv records the shift so it can be undone at label 5770.
        form2.TextBox1.Text = "Iteration number" & Format(Str(v), "#####.#####")
        resetv = resetv - vold + v
        For I = 2 To NO
            df(jf + I) = df(jf + I) - vold + v
        Next I
        M = (mf - 1) * nd
        For I = 2 To t
            fw1(M + I) = fw1(M + I) - vold + v
        Next I
        xon = NO + t
        For I = 3 To xon
            zi(ja + I - t) = zi(ja + I - t) - vold + v
        Next I
        xon = NO + t
        xbar = 0
        xpbar = 0
        ' dt receives actual^p. x, y and z become the cross product and the two sums of squared
        ' deviations, giving slope rs = x / y, correlation xxrmf = x / √(y * z) and ratio xxsmf =
        ' √(z / y). When y or z is zero, these keep their previous values.
        For I = 3 To xon
            dt(ja + I - t) = zi(ja + I - t) ^ p
            xbar = xbar + zi(ja + I - t)
            xpbar = xpbar + dt(ja + I - t)
        Next I
        xbar = xbar / (xon - 2)
        xpbar = xpbar / (xon - 2)
        x = 0
        y = 0
        z = 0
        For I = 3 To xon
            x = x + ((zi(ja + I - t) - xbar) * (dt(ja + I - t) - xpbar))
            y = y + ((dt(ja + I - t) - xpbar) * (dt(ja + I - t) - xpbar))
            z = z + ((zi(ja + I - t) - xbar) * (zi(ja + I - t) - xbar))
        Next I
        If y <> 0 Then
            If z <> 0 Then
                rs = x / y
                xxrmf = x / Math.Sqrt(y * z)
                xxsmf = Math.Sqrt(z / y)
            End If
        End If
5690:   For I = 2 To NO
            ' Fits raised to p join the actuals in dt. An arithmetic error here or in the next
            ' loop makes the handler set w = 1 and q = 0 and resume at label 5770.
            dt(ja + I) = df(jf + I) ^ p
        Next I
5700:   M = (mf - 1) * nd
        For I = 2 To t
            dt(M + I) = fw1(M + I) ^ p
        Next I
        ' The least-squares routine at label 7260 fits w, q and k for this shift and returns to
        ' label 5711.
        errdet = 0
        r = 0
        n = 0
        yy = 0.1
5710:   CallFromSub = 5710
        GoTo 7260
5711:   If errdet <> 0.001 Then
            w = wt(mf)
            r = xxk(mf)
            qx = XXJ(mf)
            xbar = xbr(mf)
            xpbar = xpbr(mf)
            vold = v
            ' Shift search: while the relative error change is at least 0.001 and no more than 20
            ' steps have run, a better error keeps stepping the same way. A worse error reverses
            ' the step and shrinks it to 90 percent.
            If Not (Math.Abs(xxx - vvv) / xxx < 0.001 Or nnn > 20) Then
                If xxx < vvv Then
                    vvv = xxx
                    v = v + vv
                    GoTo 5600
                End If
                If xxx >= vvv Then
                    vv = -vv * 0.9
                    v = v + vv
                    GoTo 5600
                End If
            End If
5760:
        End If
5770:   For I = 2 To NO
            ' Removes the accumulated shift so values return to the unshifted power scale.
            df(jf + I) = df(jf + I) - resetv
        Next I
        M = (mf - 1) * nd
        For I = 2 To t
            fw1(M + I) = fw1(M + I) - resetv
        Next I
        xon = NO + t
        For I = 3 To xon
            zi(ja + I - t) = zi(ja + I - t) - resetv
        Next I
5800:   w = wt(mf)
        ' Applies the chosen function to each fit: v = fit + lambda becomes w * v + q * (zbar + (1
        ' + k * (t + I)^gamma) * rs * (v^p - zpbar)) - lambda, with lambda, zbar and zpbar taken
        ' from the best stored values. An error here resumes at label 5810.
        qx = XXJ(mf)
        For I = 2 To NO
            dt(jf + I) = df(jf + I)
            df(jf + I) = df(jf + I) + xxl(mf)
            df(jf + I) = w * df(jf + I) + qx * (xbar + (1 + r * ((t + I) ^ gamma)) * rs * ((df(jf + I) ^ p) - xpbar))
            df(jf + I) = df(jf + I) - xxl(mf)
        Next I
        For I = 2 To t
            fw1(M + I) = fw1(M + I) + xxl(mf)
            fw1(M + I) = w * fw1(M + I) + qx * (xbar + (1 + r * ((t + I) ^ gamma)) * rs * ((fw1(M + I) ^ p) - xpbar))
            fw1(M + I) = fw1(M + I) - xxl(mf)
        Next I
5810:   If TX(mf) <> 0 Then
            ' With differencing, actuals are summed back to levels first, and fits are then
            ' rebuilt on the previous actual level.
            For I = 3 To xon
                zi(ja - t + I) = zi(ja - t + I) + zi(ja - t + I - 1)
            Next I
            For I = 2 To t
                fw1(M + I) = fw1(M + I) + zi(ja - t + I)
            Next I
            For I = 2 To NO
                df(jf + I) = df(jf + I) + zi(ja + I - 1)
            Next I
        End If
5850:   If pti(mf) <> 1 Then
            ' For a power other than 1, everything returns to the original scale by (p *
            ' value)^(1/p) - offset.
            For I = 1 To t
                fw1(M + I) = (((pti(mf) * fw1(M + I)) ^ (1 / pti(mf))) - offset(mf))
            Next I
            For I = 2 To xon
                zi(ja - t + I) = (((pti(mf) * zi(ja - t + I)) ^ (1 / pti(mf))) - offset(mf))
            Next I
            For I = 1 To NO
                df(jf + I) = (((pti(mf) * df(jf + I)) ^ (1 / pti(mf))) - offset(mf))
            Next I
        End If
5881:   amse = 0
        ' amse is the adjusted fit's error, built exactly like omse so the two compare directly.
        For I = 2 To NO
            z = df(jf + I) - zi(ja + I)
            amse = amse + (z * z) / xon
        Next I
        For I = 2 To t
            z = fw1(M + I) - zi(M + I + 2)
            amse = amse + (z * z) / xon
        Next I
        ' If the adjusted fit does not beat the plain one, w = 1 and q = 0 are stored and the
        ' saved plain fits are restored.
        If Not amse < omse Then
            wt(mf) = 1
            XXJ(mf) = 0
            For I = 1 To NO
                df(jf + I) = BW(jf + I)
            Next I
        End If
5890:   GoTo NextResidualSeries
ResidualsDone:
        FileClose(20)

        ' Builds the report text in form2textbox3: the actual/fitted table per series, then any
        ' antithetic constants, then the analysis of variance.
        form2textbox3 = form2textbox3 & vbNewLine
        antithetic = ""
        For mf = 1 To tf
            If mf = 1 Then form2textbox3 = form2textbox3 & rundes & ". " & Label & vbNewLine
            form2textbox3 = form2textbox3 & vbNewLine & vbNewLine & "SUMMARY OF ACTUAL AND FITTED VALUES" & vbNewLine
            ja = ((mf - 1) * nd + t + 1)
            jf = (mf - 1) * NO
            form2textbox3 = form2textbox3 & vbNewLine
            file = fi(mf)
            If Mid(file, 2, 1) = ":" Then file = Mid(file, 3)
            If (Strings.Right(file, 4) = ".emc") Or (Strings.Right(file, 4) = ".EMC") Then
                'DO NOTHING
            Else
                For I = 1 To Len(file)
                    If Mid(file, I, 1) = "." Then file = Mid(file, 1, I - 1) : Exit For
                Next I
            End If
6000:       form2textbox3 = form2textbox3 & "          " & file & vbNewLine
            form2.TextBox1.Text = "Calculating residuals for " & file
            form2textbox3 = form2textbox3 & "No.     DATE        ACTUAL      FITTED    RESIDUAL   %ERROR" & vbNewLine
            For I = 1 To NO
                ' With s28 above 0, only the number, date, actual and fitted columns are skipped;
                ' residuals and percentages are still computed and appended, and the table text is
                ' replaced later by a short note.
                If s28 = 0 Then
                    form2textbox3 = form2textbox3 & Space(3 - Len(Mid(Str(t + 1 + I), 2))) & Mid(Str(t + 1 + I), 2) & "   "
                    form2textbox3 = form2textbox3 & Space(2 - Len(Format(tm(t + 1 + I), "00"))) & Format(tm(t + 1 + I), "00") & "/"
                    form2textbox3 = form2textbox3 & Space(2 - Len(Format(td(t + 1 + I), "00"))) & Format(td(t + 1 + I), "00") & "/"
                    ' A zero year is taken as one more than the previous row's year.
                    If ty(t + 1 + I) = 0 Then ty(t + 1 + I) = ty(t + I) + 1
                    form2textbox3 = form2textbox3 & Space(4 - Len(Format(ty(t + 1 + I), "0000"))) & Format(ty(t + 1 + I), "0000") & "  "
                    form2textbox3 = form2textbox3 & Space(9 - Len(Format(zi(ja + I), "####0.000"))) & Format(zi(ja + I), "####0.000") & "  "
                    form2textbox3 = form2textbox3 & Space(9 - Len(Format(df(jf + I), "####0.000"))) & Format(df(jf + I), "####0.000") & "  "
                End If
6275:           dt(ja + I) = df(jf + I) - zi(ja + I)
                ' dt gets residual = fitted - actual at the actual's index, and fw1 a copy of the
                ' fitted value; the plots and the analysis of variance read both.
                fw1(jf + I) = df(jf + I)
                form2textbox3 = form2textbox3 & Space(9 - Len(Format(dt(ja + I), "####0.000"))) & Format(dt(ja + I), "####0.000") & "  "
                ' A zero actual value would divide by zero, and a percentage wider than its 8
                ' columns would not fit, so either is shown as 9999.999.
                If zi(ja + I) = 0 Then
                    x = 9999.999
                Else
                    x = (dt(ja + I) * 100) / zi(ja + I)
                    If x > 9999.999 Or x < -999.999 Then x = 9999.999
                End If
6280:           form2textbox3 = form2textbox3 & Space(8 - Len(Format(x, "###0.000"))) & Format(x, "###0.000") & vbNewLine
            Next I

            FileClose(tf + 2 + mf)
            FileClose(2 * tf + 2 + mf)
            If srk(mf) <> 0 Then
                antithetic = antithetic & vbNewLine & vbNewLine & "Antithetic modeling constants for " & file & ":" & vbNewLine & "w=" & Str(wt(mf)) & " lambda=" & Str(xxl(mf)) & " k=" & Str(xxk(mf)) & vbNewLine & "r(zz^p)=" & Str(xxr(mf)) & " S(z)/S(z^p)=" & Str(xxs(mf)) & vbNewLine & "Z bar=" & Str(xbr(mf)) & "  Z^p bar=" & Str(xpbr(mf)) & " p=" & Str(p) & vbNewLine
            End If
        Next mf
        form2textbox3 = form2textbox3 & antithetic
        If s28 > 0 Then form2textbox3 = "Table of residuals omitted to save space." & vbNewLine & "Click on Report then Plot Residuals to view them." & vbNewLine & antithetic
        ' df takes over the residuals for all nd positions of each series, so the analysis below
        ' reads residuals from df(ja + I).
        For mf = 1 To tf
            For I = 1 To nd
                J = (mf - 1) * nd + I
                df(J) = dt(J)
            Next I
        Next mf
        n = NO
        chart = 0
' Two passes over the series: the first saves and plots residuals in RESIDn, the second fitted
' values in FITTEDn. Each pass copies the series' NO values to dt(1..NO) and computes their mean
' ex and population standard deviation sm for TextBox6_Click.
NextChart:
        chart = chart + 1
        If chart > 2 Then GoTo AnovaSummary
        mf = 0
NextChartSeries:
        mf = mf + 1
        If mf > tf Then GoTo NextChart
        file = fi(mf)
        If Mid(file, 2, 1) = ":" Then file = Mid(file, 3)
        If (Strings.Right(file, 4) = ".emc") Or (Strings.Right(file, 4) = ".EMC") Then
            'DO NOTHING
        Else
            For I = 1 To Len(file)
                If Mid(file, I, 1) = "." Then file = Mid(file, 1, I - 1) : Exit For
            Next I
        End If
6480:   If chart = 1 Then
            ja = ((mf - 1) * nd + t + 1)
            For I = 1 To NO
                dt(I) = dt(ja + I)
            Next I
        End If
        If chart = 2 Then
            jf = (mf - 1) * NO
            For I = 1 To NO
                dt(I) = fw1(jf + I)
            Next I
        End If

        se = 0
        ex = 0
        For I = 1 To NO
            ex = ex + dt(I)
        Next I
        ex = ex / NO
        For I = 1 To NO
            se = se + (dt(I) - ex) * (dt(I) - ex)
        Next I
        sm = Math.Sqrt(se / NO)
6485:   If chart = 1 Then
            FileOpen(tf + 2 + mf, "RESID" & Mid(Str(mf), 2), OpenMode.Output)
            PrintLine(tf + 2 + mf, file)
            For I = 1 To NO
                ' RESID holds actual minus fitted, centred on zero. Residuals 2, -1, 2 (fitted
                ' minus actual) have mean 1 and are written as -1, 2, -1.
                PrintLine(tf + 2 + mf, Str(-dt(I) + ex))
            Next I
            FileClose(tf + 2 + mf)
        End If
6486:   If chart = 2 Then
            FileOpen(2 * tf + 2 + mf, "FITTED" & Mid(Str(mf), 2), OpenMode.Output)
            PrintLine(2 * tf + 2 + mf, file)
            For I = 1 To NO
                PrintLine(2 * tf + 2 + mf, Str(dt(I)))
            Next I
            FileClose(2 * tf + 2 + mf)
        End If
        ' Progress text and plot titles are set only when s28 is low enough: at most 2 for
        ' residuals, at most 1 for fitted values.
        If s28 <= 2 And chart = 1 Then form2.TextBox1.Text = "Plotting residuals for " & file : file = "Plot of residuals for:  " & file & "  (sd=standard deviations)"
        If s28 <= 1 And chart = 2 Then form2.TextBox1.Text = "Plotting fitted values for " & file : file = "Plot of fitted values for:  " & file & "  (sd=standard deviations)"
        x = x
        TextBox6_Click(Nothing, Nothing)
        If errors = 1 Then Exit Sub
        GoTo NextChartSeries
' The column headings carry the degrees of freedom, NO and tf for the Durbin-Watson column and NO
' - tf for MSE and F. The R-squared heading reads "adj" when tf > 1.
AnovaSummary:
        form2textbox3 = form2textbox3 & vbNewLine & vbNewLine & vbNewLine & vbNewLine
        form2textbox3 = form2textbox3 & "SUMMARY STATISTICS IN THE TIME DOMAIN    ANALYSIS OF VARIANCE" & vbNewLine
        If tf = 1 Then form2textbox3 = form2textbox3 & "EQUATION           SST        SSE  Rsqrd     DW("
        If tf > 1 Then form2textbox3 = form2textbox3 & "EQUATION           SST        SSE Rsqrd(adj) DW("
        form2textbox3 = form2textbox3 & Space(3 - Len(Mid(Str(NO), 2))) & Mid(Str(NO), 2) & "," & Space(2 - Len(Mid(Str(tf), 2))) & Mid(Str(tf), 2)
        form2textbox3 = form2textbox3 & ")  MSM(" & Space(2 - Len(Mid(Str(tf), 2))) & Mid(Str(tf), 2)
        form2textbox3 = form2textbox3 & ")  MSE(" & Space(3 - Len(Mid(Str(NO - tf), 2))) & Mid(Str(NO - tf), 2)
        form2textbox3 = form2textbox3 & ") F(" & Space(2 - Len(Mid(Str(tf), 2))) & Mid(Str(tf), 2) & "," & Space(3 - Len(Mid(Str(NO - tf), 2))) & Mid(Str(NO - tf), 2) & ")" & vbNewLine
6730:   FileOpen(tf + 2, pw, OpenMode.Append)
6731:   If origin Then FileOpen(102, "research", OpenMode.Append) : System.Windows.Forms.Application.DoEvents()
6732:   mf = 0
        ' SST is the spread of the actuals about their mean, and SSE the spread of the residuals
        ' about theirs. With SST above 99999, both are divided by 1000 and the name is marked "*";
        ' SSE is capped at SST.
        Do While mf < tf
            mf = mf + 1
            st = 0
            se = 0
            u = 1
            y = 0
            ex = 0
            ja = ((mf - 1) * nd + t + 1)
            jf = (mf - 1) * NO
            For I = 1 To NO
                y = y + zi(ja + I)
                ex = ex + df(ja + I)
            Next I
            y = y / NO
            ex = ex / NO
            For I = 1 To NO
                st = st + ((zi(ja + I) - y) * (zi(ja + I) - y))
                se = se + ((df(ja + I) - ex) * (df(ja + I) - ex))
            Next I

            If st > 99999 Then u = 1000 : st = st / u : se = se / u
            If se > st Then se = st
            y = 0
            ex = 0
            ' Durbin-Watson value: the sum of squared successive residual differences over the sum
            ' of squared residuals.
            For I = 1 To NO
                ex = ex + (df(ja + I) * df(ja + I))
            Next I
            For I = 2 To NO
                y = y + ((df(ja + I) - df(ja + I - 1)) * (df(ja + I) - df(ja + I - 1)))
            Next I
            ex = y / ex
            ' MSE = SSE / (NO - tf), MSM = (SST - SSE) / tf and F = MSM / MSE. R squared is
            ' adjusted by NO / (NO - tf) when tf > 1 and floored at 0. For NO = 20, tf = 1, SST =
            ' 100 and SSE = 25: R squared 0.75, MSE ≈ 1.316, MSM 75, F ≈ 57.0.
            sm = se / (NO - tf)
            sr = (st - se) / tf
            rs = 1 - ((NO / (NO - tf)) * (se / st))
            If tf = 1 Then rs = 1 - (se / st)
            If rs < 0 Then rs = 0
            f = sr / sm

            file = fi(mf)
            If Mid(file, 2, 1) = ":" Then file = Mid(file, 3)
            If (Strings.Right(file, 4) = ".emc") Or (Strings.Right(file, 4) = ".EMC") Then
                'DO NOTHING
            Else
                For I = 1 To Len(file)
                    If Mid(file, I, 1) = "." Then file = Mid(file, 1, I - 1) : Exit For
                Next I
            End If
6900:       If u <> 1 Then file = file & "*"
            form2textbox3 = form2textbox3 & file
            ks = 13 - Len(file)
            If ks <> 0 Then
                For I = 1 To ks
                    form2textbox3 = form2textbox3 & " "
                Next I
            End If
6970:       form2textbox3 = form2textbox3 & Space(9 - Len(Format(st, "#####0.00"))) & Format(st, "#####0.00") & " "
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(se, "#####0.000"))) & Format(se, "#####0.000")
            form2textbox3 = form2textbox3 & Space(7 - Len(Format(rs, "##0.000"))) & Format(rs, "##0.000") & " "
            form2textbox3 = form2textbox3 & Space(8 - Len(Format(ex, "####0.00"))) & Format(ex, "####0.00") & "  "
            form2textbox3 = form2textbox3 & Space(13 - Len(Format(sr, "#######0.00"))) & Format(sr, "#######0.00")
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(sm, "#####0.000"))) & Format(sm, "#####0.000")
            form2textbox3 = form2textbox3 & Space(10 - Len(Format(f, "#######0.0"))) & Format(f, "#######0.0") & vbNewLine
7180:       sm = sm * u
            ' The MSE, rescaled by u, is appended to the parameter file. The eight combining
            ' constants per series follow after the loop, in the line layout forecasting reads.
            PrintLine(tf + 2, Str(sm))
            If optimal(mf) = "T" Then rstotal += rs / rsnumber : ftotal += f / rsnumber
7185:       If optimizing <> "T" And optimizing <> "F" And optimizing <> "TT" Then
                ' Outside optimizing, the output file gets one line per series with window length,
                ' R squared and F.
                FileOpen(tf + 3, "output", OpenMode.Append)
                PrintLine(tf + 3, Format(t, "000") & ",  " & Space(7 - Len(Format(rs, "0.00000"))) & Format(rs, "0.00000") & "," & Space(13 - Len(Format(f, "######0.00000"))) & Format(f, "######0.00000"))
                FileClose(tf + 3)
            End If
7186:       If origin And optimizing <> "T" And optimizing <> "F" Then
                Print(102, Format(wsm(mf), "###0.000") & " " & Format(wrs(mf), "###0.000") & " " & Format(wf(mf), "###0.000") & " " & Format(sm, "###0.000") & " " & Format(rs, "###0.000") & " " & Format(f, "###0.000"))
                TextBox7_Click(Nothing, Nothing)
                System.Windows.Forms.Application.DoEvents()
            End If
        Loop
        FileClose(102)
        ' RESID1 and FITTED1 are deleted unless dem equals the marker or one of the three listed
        ' strings.
        If dem <> emm And dem <> "FcAaMsUt1" And dem <> "FcAaMsUt3" And dem <> "FcAaMsUt7" Then Kill("RESID1") : Kill("FITTED1")
        If p1 = 1 Then
            If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then
                FileOpen(tf + 3, "output", OpenMode.Append)
                Print(tf + 3, Space(3 - Len(Mid(Str(t), 2))) & Mid(Str(t), 2) & ",  " & Space(7 - Len(Format(rstotal, "0.00000"))) & Format(rstotal, "0.00000") & "," & Space(13 - Len(Format(ftotal, "######0.00000"))) & Format(ftotal, "######0.00000") & ",")
                FileClose(tf + 3)
                System.Windows.Forms.Application.DoEvents()
            End If
        End If

        For mf = 1 To tf
            PrintLine(tf + 2, Str(wt(mf)) & "," & Str(xxl(mf)) & "," & Str(XXJ(mf)) & "," & Str(xxk(mf)) & "," & Str(xxr(mf)) & "," & Str(xxs(mf)) & "," & Str(xbr(mf)) & "," & Str(xpbr(mf)))
        Next mf
7210:   FileClose(tf + 2)
        form2textbox3 = form2textbox3 & vbNewLine
7230:   TextBox3_Click(Nothing, Nothing)
7250:   If CallFrom = 1530 Then CallFrom = 0 : GoTo 1531
        ' With no matching return code, control falls into the least-squares routine below, so
        ' every jump that reaches here depends on CallFrom having been set.
        If CallFrom = 2052 Then CallFrom = 0 : GoTo 2053
        If CallFrom = 2054 Then CallFrom = 0 : GoTo 2055
7260:   M = (mf - 1) * nd
        ' Least squares for the combining function. On the first search step (nnn = 1), only w =
        ' 1, q = 0 is scored. Otherwise, with k fixed, w and q solve a·w + b·q = g and b·w + d·q =
        ' h by Cramer's rule; then k takes its least-squares value with w and q fixed. The two
        ' alternate until the error changes by under 0.00001 relative or n passes 50.
        If nnn = 1 Then w = 1 : qx = 0 : GoTo 7470
7280:   nnx = 0
        n = n + 1
        a = 0
        For I = 2 To NO
            a = a + ((df(jf + I) * df(jf + I)) / xon)
        Next I
        For I = 2 To t
            a = a + ((fw1(M + I) * fw1(M + I)) / xon)
        Next I
        b = 0
        For I = 2 To NO
            b = b + (df(jf + I) * (xbar + ((1 + (r * ((t + I) ^ gamma))) * rs * (dt(ja + I) - xpbar))) / xon)
        Next I
        For I = 2 To t
            b = b + (fw1(M + I) * (xbar + ((1 + (r * (I ^ gamma))) * rs * (dt(M + I) - xpbar))) / xon)
        Next I
        c = b
        d = 0
        For I = 2 To NO
            z = xbar + ((1 + (r * ((t + I) ^ gamma))) * rs * (dt(ja + I) - xpbar))
            d = d + ((z * z) / xon)
        Next I
        For I = 2 To t
            z = xbar + ((1 + (r * (I ^ gamma))) * rs * (dt(M + I) - xpbar))
            d = d + ((z * z) / xon)
        Next I
        g = 0
        For I = 2 To NO
            g = g + ((zi(ja + I) * df(jf + I)) / xon)
        Next I
        For I = 2 To t
            g = g + ((zi(M + I + 2) * fw1(M + I)) / xon)
        Next I
        h = 0
        For I = 2 To NO
            h = h + (zi(ja + I) * (xbar + (1 + (r * ((t + I) ^ gamma))) * rs * (dt(ja + I) - xpbar)) / xon)
        Next I
        For I = 2 To t
            h = h + (zi(M + I + 2) * (xbar + ((1 + (r * (I ^ gamma))) * rs * (dt(M + I) - xpbar))) / xon)
        Next I

        w = ((d * g) - (c * h)) / ((a * d) - (b * c))
        qx = ((-b * g) + (a * h)) / ((a * d) - (b * c))

        x = 0
        For I = 2 To NO
            x = x - (((((w * df(jf + I)) + (qx * (xbar + (rs * (dt(ja + I) - xpbar)))) - zi(ja + I)) * qx * ((t + I) ^ gamma)) * rs * (dt(ja + I) - xpbar)) / xon)
        Next I
        For I = 2 To t
            x = x - (((((w * fw1(M + I)) + (qx * (xbar + (rs * (dt(M + I) - xpbar)))) - zi(M + I + 2)) * qx * (I ^ gamma)) * rs * (dt(M + I) - xpbar)) / xon)
        Next I
        y = 0
        For I = 2 To NO
            z = qx * ((t + I) ^ gamma) * rs * (dt(ja + I) - xpbar)
            y = y + ((z * z) / xon)
        Next I
        For I = 2 To t
            z = qx * (I ^ gamma) * rs * (dt(M + I) - xpbar)
            y = y + ((z * z) / xon)
        Next I
        If y <> 0 Then r = x / y
7470:   nnx = nnx + 1
        ' The error is averaged over NO - tf, unlike omse and amse, which use xon.
        xxx = 0
        For I = 2 To NO
            z = (w * df(jf + I)) + (qx * (xbar + (1 + (r * ((t + I) ^ gamma))) * rs * (dt(ja + I) - xpbar))) - zi(ja + I)
            xxx = xxx + (z * z / (NO - tf))
        Next I
        For I = 2 To t
            z = (w * fw1(M + I)) + (qx * (xbar + (1 + (r * (I ^ gamma))) * rs * (dt(M + I) - xpbar))) - zi(M + I + 2)
            xxx = xxx + (z * z / (NO - tf))
        Next I
        form2.TextBox1.Text = "n= " & Space(4 - Len(Format(n, "###0"))) & vbNewLine
        form2.TextBox1.Text = form2.TextBox1.Text & "w= " & Space(10 - Len(Format(w, "##0.000000"))) & Format(w, "##0.000000") & vbNewLine
        form2.TextBox1.Text = form2.TextBox1.Text & "k= " & Space(10 - Len(Format(r, "##0.000000"))) & Format(r, "##0.000000") & vbNewLine
        form2.TextBox1.Text = form2.TextBox1.Text & "q= " & Space(10 - Len(Format(qx, "##0.000000"))) & Format(qx, "##0.000000") & vbNewLine
        form2.TextBox1.Text = form2.TextBox1.Text & "mse= " & Space(13 - Len(Format(xxx, "#####0.000000"))) & Format(xxx, "#####0.000000")
7590:   If xxx < xxxx Then
            ' A new best error stores w, q, k, the shift and the means for the series, with srk =
            ' (1 + k) * rs.
            xxxx = xxx
            wt(mf) = w
            XXJ(mf) = qx
            xxk(mf) = r
            xxl(mf) = resetv
            xbr(mf) = xbar
            xpbr(mf) = xpbar
            srk(mf) = (1 + r) * rs
            xxr(mf) = xxrmf
            xxs(mf) = xxsmf
            If nnn = 1 And w = 1 Then GoTo 7280
        End If
        ' Repeats the alternation until converged, then returns to label 5711 when called from the
        ' search; any other code falls into the date routine.
        If Not (Math.Abs(xxx - xxxx) / xxx < 0.00001 Or n > 50) Then GoTo 7280
7630:   If CallFromSub = 5710 Then CallFromSub = 0 : GoTo 5711
7640:   FileOpen(3, "DUMMY", OpenMode.Input)
        ' Projects the dates of the nr forecast periods into tm, td and ty from the first series
        ' file. With xr = 1, the header's fifth field sets nr; otherwise that field goes to x and
        ' nr is kept.
        Input(3, q)
        FileClose(3)
        FileOpen(1, fi(1), OpenMode.Input)
        rd = LineInput(1)
        If xr <> 1 Then
            inputq = LineInput(1)
            myArray = Split(inputq, ",")
            nd = myArray(0)
            nh = myArray(1)
            t = myArray(2)
            dp = myArray(3)
            x = myArray(4)
            nf = Val(Mid(dp, 1, 1))
        Else
            inputq = LineInput(1)
            myArray = Split(inputq, ",")
            nd = myArray(0)
            nh = myArray(1)
            t = myArray(2)
            dp = myArray(3)
            nr = myArray(4)
            nf = Val(Mid(dp, 1, 1))
        End If
7700:   y = 0
        For I = 1 To nd
            inputq = LineInput(1)
            myArray = Split(inputq, ",")
            tm(I) = myArray(0)
            td(I) = myArray(1)
            ty(I) = myArray(2)
            x = myArray(3)
            xx1 = tm(I)
            xx2 = td(I)
            xx3 = ty(I)
            ' y accumulates the mean of month * 31 + day + year * 366 over all rows. Subtracting
            ' the first row's score and doubling gives the spacing times nd - 1. Twelve monthly
            ' rows on day 1 of one year give 2 * 31 * (6.5 - 1) / 11 = 31, i.e. MONTHLY.
            x = 1 / nd
            y = y + (xx1 * 31 * x)
            y = y + (xx2 * x)
            y = y + (xx3 * 366 * x)
        Next I
        FileClose(1)
        xx1 = tm(1)
        x = xx1 * 31
        xx2 = td(1)
        x = x + xx2
        xx3 = ty(1)
        x = x + (xx3 * 366)
        y = y - x
        x = y * 2
        n = Int(x / (nd - 1))
        ' Spacings under 3 cannot tell five-day from seven-day data. The earlier answer qd, or
        ' else the days setting, gives n = 1 for five days and n = 0 for seven.
        If n < 3 Then
            If qd <> "" Then
                q = qd
            Else
                If days = 5 Then q = "5"
                If days = 7 Then q = "7"
                qd = q
            End If
7910:       If q = "5" Then
                n = 1
            ElseIf q = "7" Then
                n = 0
            End If
        End If
7940:   If n < 1 Then
            ' Spacing ranges map to a period name and a step n in days. Spacings falling between
            ' the ranges, such as 2 to 5 or 9 to 10, end with the date-structure message and
            ' errors = 1.
            dd = "DAILY(7)"
            n = 1
        ElseIf n >= 1 And n < 2 Then
            dd = "DAILY(5)"
            n = 2
        ElseIf n > 5 And n < 9 Then
            dd = "WEEKLY"
            n = 7
        ElseIf n > 10 And n < 18 Then
            dd = "BIMONTHLY"
            n = 15
        ElseIf n > 27 And n < 36 Then
            dd = "MONTHLY"
            n = 31
        ElseIf n > 85 And n < 100 Then
            dd = "QUARTERLY"
            n = 92
        ElseIf n > 150 And n < 200 Then
            dd = "BIANNUAL"
            n = 183
        ElseIf n > 200 Then
            dd = "YEARLY"
            n = 366
        Else
            MsgBox("The date structure in the historical data files is neither DAILY, WEEKLY, BIMONTHLY, MONTHLY, QUARTERLY, BIANNUAL, nor YEARLY." & vbNewLine & "Click on File then Open/Import(List/UPDATE input data) to make corrections", MsgBoxStyle.Critical, "")
            errors = 1
            form2.TextBox1.Visible = False
            form2.TextBox2.Visible = False
            Exit Sub
        End If
8050:   If n = 366 Then
            ' Yearly data keep the last row's month and day, and each projected year is one more
            ' than the one before.
            ty(1) = ty(nd)
            For I = 1 To nr
                tm(I) = tm(nd)
                td(I) = td(nd)
                ty(I) = ty(I) + 1
                ty(I + 1) = ty(I)
                If tm(I) = 2 Then
                    If td(I) <> 28 Or td(I) <> 29 Then GoTo 8200
                    J = Int(ty(I) / 4)
                    J = J * 4
                    If J = ty(I) Then td(I) = 29
                    If J <> ty(I) Then td(I) = 28
                End If
8200:       Next I
        Else
8220:       If n <> 2 Then
                ks = 0
            Else
                ' For five-day data, rows are scanned back from the end, measuring each gap across
                ' month ends (30-day months, February 28 or 29 by divisibility of the year by 4).
                ' The scan stops at the fourth one-day gap in a row.
                M = 0
                For ks = 1 To nd
                    J = nd - ks + 1
                    km = tm(J - 1)
                    kd = 31
                    ky = ty(J - 1)
                    k = td(J) - td(J - 1)
                    If k < 1 Then If km = 4 Or km = 6 Or km = 9 Or km = 11 Then kd = 30
                    If k < 1 Then If km = 2 Then kd = 28 : If ky = Int(ky / 4) * 4 Then kd = 29
                    If k < 1 Then k = kd + td(J) - td(J - 1)
                    If k = 1 Then M = M + 1
                    If k <> 1 Then M = 0
                    If M = 4 Then Exit For
                Next ks
8370:           I = 0
8390:           If ks > 4 Then ks = ks - 4 : I = 1 : GoTo 8390
                ' ks is reduced by 4 until it is at most 4, and an unreduced 4 becomes 5. It seeds
                ' the day position counted in the loop below, where positions 6 and 7 are skipped.
                If ks = 4 And I = 0 Then ks = 5
            End If
8410:       km = tm(nd)
            kd = td(nd)
            ky = ty(nd)
            kn = 0
            ' Walks day by day from the last history date, rolling months at their length and the
            ' year after December, and emits a date each time k reaches n. For five-day data (kn =
            ' 1), n becomes 1 and days at positions 6 and 7 are not counted.
            If n = 2 Then kn = 1 : n = 1
            k = 0
            I = 0
            II = 0
            Do
8460:           kd = kd + 1
                k = k + 1
                ks = ks + 1
                ' For month-sized steps, n is set back to 31 each day and cut to 30, 28 or 29 at
                ' the matching month end.
                If n = 30 Or n = 28 Or n = 29 Then n = 31
                If km = 4 Or km = 6 Or km = 9 Or km = 11 Then If n = 31 And kd = 30 Then n = 30
                If kd = 29 Then J = km : If J = 2 Then If ky <> Int(ky / 4) * 4 Then km = km + 1 : kd = 1 : If n = 31 Then n = 28
                If kd = 30 Then If km = 2 Then km = km + 1 : kd = 1 : If n = 31 Then n = 29
                If kd = 31 Then J = km : If J = 4 Or J = 6 Or J = 9 Or J = 11 Then km = km + 1 : kd = 1
                If kd = 32 Then km = km + 1 : kd = 1
                If km = 13 Then ky = ky + 1 : km = 1
                If kn = 1 Then If ks = 6 Or ks = 7 Then k = 0 : If ks = 7 Then ks = 0
                If k >= n Then
                    k = 0
                    I = I + 1
                    II = II + 1
                    ' For month-sized steps, every second emitted date whose day is above 2 is
                    ' moved back one day, and II restarts.
                    If n = 28 Or n = 29 Or n = 30 Or n = 31 Then If II >= 2 And kd > 2 Then kd = kd - 1 : II = 0
                    tm(I) = km
                    td(I) = kd
                    ty(I) = ky
                End If
8640:       Loop While I < nr
        End If
8650:   If savedate = 0 Then GoTo 8655
8651:   FileOpen(1, drive & "DATES", OpenMode.Output)
8652:   For I = 1 To UBound(tm)
            ' All the rows of tm are written; rows past nr still hold whatever tm, td and ty held
            ' before.
            PrintLine(1, Format(tm(I), "00") & "," & Format(td(I), "00") & "," & Format(ty(I), "00"))
        Next I
        FileClose(1)
8655:   xr = 0
        savedate = 0
        ' Return dispatch for the date routine; with no matching code, control runs on into the
        ' routine at label 8700.
        If CallFrom = 2475 Then CallFrom = 0 : GoTo 2476
        If CallFrom = 2480 Then CallFrom = 0 : GoTo 2481
        If CallFrom = 830 Then CallFrom = 0 : GoTo 831
        If CallFrom = 2060 Then CallFrom = 0 : GoTo 2061
        If CallFrom = 2070 Then CallFrom = 0 : GoTo 2071
8700:   M = Int(t / 2)
        ' Rebuilds the negative frequencies of a t-point spectrum from the first mr: element t + 2
        ' - j becomes the conjugate of element j for j = 2 to l. For t = 6, elements 6 and 5 take
        ' the conjugates of 2 and 3 and element 4 is left as is; for t = 5, elements 5 and 4 take
        ' those of 2 and 3. This makes the inverse transform real.
        M = M * 2
        n = Int(t / 2)
        n = n + 1
        M = M - t
        If M = 0 Then l = n - 1
        If M <> 0 Then l = n
        k = 2 * t + 1
        LL = 1
        For mm = 2 To l
            LL = LL + 2
            x1 = DA(LL)
            x2 = DA(LL + 1)
            k = k - 2
            DA(k) = x1
            DA(k + 1) = -x2
        Next mm
        If CallFromSub = 5040 Then CallFromSub = 0 : GoTo 5041
9360:   aa = Math.PI * 2
        ' Fast Fourier transform of DA, with real parts at odd and imaginary parts at even
        ' indices, over NA dimensions of sizes NN; NB < 0 gives the forward sign. Each size is
        ' factored into 2s and odd factors, reordered, combined by radix-2 and radix-4 passes with
        ' twiddles, then by odd-radix passes. Sines and cosines come from the series at label
        ' 14390.
        ab = Math.Sqrt(2) / 2
        NE = 1
        NG = 2
        ' A dimension count or size of zero or less ends the transform at once, leaving DA
        ' unchanged.
        If NA - 1 < 0 Then GoTo 14340
        NI = 2
        For NJ = 1 To NA
            If NN(NJ) <= 0 Then GoTo 14340
            NI = NI * NN(NJ)
        Next NJ
        NK = 2
        NJ = 0
NextFactor:
        NJ = NJ + 1
        If NJ > NA Then GoTo 14340
        JL = NN(NJ)
        NL = NK * JL
        If JL - 1 < 0 Then GoTo 14340
        If JL - 1 = 0 Then GoTo 14290
        JK = JL
        NM = NK
        jn = 1
        NP = 2
9580:   NQ = Int(JK / NP)
        ' Splits off factors of 2 first, each one doubling NM, then odd factors 3, 5, 7 and so on
        ' into nc. For t = 12, nc holds 2, 2, 3 and NM = 8; for t = 8, NM reaches 16 = NL, marking
        ' a pure power of two.
        NS = JK - NP * NQ
        If NQ - NP < 0 Then GoTo 9800
        If NS < 0 OrElse NS > 0 Then GoTo 9680
        NM = NM + NM
        nc(jn) = NP
        jn = jn + 1
        JK = NQ
        GoTo 9580
9680:   NP = 3
        NU = jn
9700:   NQ = Int(JK / NP)
        NS = JK - NP * NQ
        If NQ - NP < 0 Then GoTo 9850
        If NS >= 0 AndAlso NS <= 0 Then
            nc(jn) = NP
            jn = jn + 1
            JK = NQ
        Else
9780:       NP = NP + 2
        End If
        GoTo 9700
9800:   NU = jn
        If NS >= 0 AndAlso NS <= 0 Then
            NM = NM + NM
            GoTo 9860
        End If
9850:   nc(jn) = JK
9860:   NV = 1
        NW = 1
        NY = NK
        ' With nx at most 0 in the first dimension, NV becomes 3, which reads only real parts.
        ' When NM > NK, NV becomes 4 instead: the real values are packed two per complex slot,
        ' halving the sizes, and the result is unpacked from label 13260. NV = 2 applies only when
        ' NJ > 1, which NA = 1 does not reach.
        If NJ - 4 < 0 AndAlso nx <= 0 Then
            NV = 2
            NY = NZ * (1 + Int(IA / 2))
            If NJ - 1 > 0 Then GoTo 10110
9970:       NV = 3
            NY = NK
            If NM - NK > 0 Then
10000:          NV = 4
                NW = 2
                NM = Int(NM / 2)
                JL = Int(JL / 2)
                NL = Int(NL / 2)
                NI = Int(NI / 2)
                jf = 1
                For JG = 1 To NI
                    DA(JG) = DA(jf)
                    jf = jf + 2
                Next JG
            End If
        End If
10110:  If NM - NL >= 0 Then
            ' For a pure power of two, the reordering is done in place by pairwise swaps in
            ' bit-reversed order.
            IB = Int(NL / 2)
            JG = 1
            For I2 = 1 To NL Step NK
                If JG - I2 < 0 Then
                    IC = I2 + NK - 2
                    For I1 = I2 To IC Step 2
                        For I3 = I1 To NI Step NL
                            J3 = JG + I3 - I2
                            ad = DA(I3)
                            ac = DA(I3 + 1)
                            DA(I3) = DA(J3)
                            DA(I3 + 1) = DA(J3 + 1)
                            DA(J3) = ad
                            DA(J3 + 1) = ac
                        Next I3
                    Next I1
                End If
10280:          JK = IB
10290:          If JG - JK <= 0 Then GoTo 10330
                JG = JG - JK
                JK = Int(JK / 2)
                If JK - NK >= 0 Then GoTo 10290
10330:          JG = JG + JK
            Next I2
            GoTo 10710
        End If
10360:  ID = 2 * JL
        ' Otherwise each section of NL values is gathered into WK in the order given by the
        ' factors in nc and copied back at StorePoints.
        I1 = -1
NextPass:
        I1 = I1 + 2
        If I1 > NK Then GoTo 10710
        I3 = I1 - NL
NextSection:
        I3 = I3 + NL
        If I3 > NI Then GoTo NextPass
        JG = I3
        jf = -1
NextPoint:
        jf = jf + 2
        If jf > ID Then GoTo StorePoints
        If NV - 3 <> 0 Then
            WK(jf) = DA(JG)
            WK(jf + 1) = DA(JG + 1)
        Else
10450:      WK(jf) = DA(JG)
            WK(jf + 1) = 0
        End If
10470:  iE = NL
        jn = NW
10490:  If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then
            ' A zero factor entry stops the run: in optimizing modes quietly through
            ' Button1_Click, otherwise with a message asking for a window length one different.
            If nc(jn) = 0 Then
                errors = 1
                FileClose()
                Button1_Click(Nothing, Nothing)
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If
        End If
        If nc(jn) = 0 Then MsgBox("ARITHMETIC OPERATION CANNOT BE PERFORMED. CHANGE WINDOW LENGTH BY 1 AND RERUN." & vbNewLine & "Click on File then Open/Import(List/UPDATE input data) to make changes.", MsgBoxStyle.Critical, "")
        If nc(jn) = 0 Then
            errors = 1
            form2.TextBox1.Visible = False
            form2.TextBox2.Visible = False
            Exit Sub
        End If
10530:  JM = Int(iE / nc(jn))
        JG = JG + JM
        If JG - I3 - iE >= 0 Then
            JG = JG - iE
            iE = JM
            jn = jn + 1
            If iE - NK > 0 Then GoTo 10490
        End If
10610:  GoTo NextPoint
StorePoints:
        IG = I3 + NL - NK
        jf = 1
        For I2 = I3 To IG Step NK
            DA(I2) = WK(jf)
            DA(I2 + 1) = WK(jf + 1)
            jf = jf + 2
        Next I2
        GoTo NextSection
10710:  If NM - NK <= 0 Then GoTo 11910
        ' Radix-2 and radix-4 passes over the factor-2 part. IJ alternates between 1 and 2 to
        ' track whether a single radix-2 stage is left over.
        IH = NK + NK
        IJ = Int(NM / NK)
10740:  If IJ - 2 < 0 Then GoTo 10890
        If IJ - 2 = 0 Then GoTo 10780
        IJ = Int(IJ / 4)
        GoTo 10740
10780:  For I1 = 1 To NY Step 2
            ' The leftover single factor of 2 gets a plain butterfly: sum and difference of pairs
            ' NK apart.
            For K1 = I1 To NI Step IH
                K2 = K1 + NK
                ad = DA(K2)
                ac = DA(K2 + 1)
                DA(K2) = DA(K1) - ad
                DA(K2 + 1) = DA(K1 + 1) - ac
                DA(K1) = DA(K1) + ad
                DA(K1 + 1) = DA(K1 + 1) + ac
            Next K1
        Next I1
10890:  IK = NK
10900:  If IK - Int(NM / 2) >= 0 Then GoTo 11910
        GoTo 14350
10940:  ji = NK - IH
NextJi:
        ji = ji + IH
        If ji > IL Then GoTo DoubleIK
        JK = ji
        If IK - NK <= 0 Then GoTo 11200
        ' Twiddle angle ±2π * ji / (4 * IK), with the sign taken from NB. Its cosine and sine come
        ' from the series routine through re codes 1940 and 1950, and ag, ah and af, ai are the
        ' twiddle squared and cubed.
        fl = 4
        ft = IK
        ft = ft * fl
        fl = ji
        ae = -aa * fl / ft
        If NB >= 0 Then ae = -ae
11040:  re = 1940
        yg = 1
        gz = 1
        JS = 0
        GoTo 14390
11090:  wr = yg
        re = 1950
        yg = ae
        JS = 1
        gz = ae
        GoTo 14390
11150:  wi = yg
11160:  ag = wr * wr - wi * wi
        ah = 2 * wr * wi
        af = ag * wr - ah * wi
        ai = ag * wi + ah * wr
11200:  For I1 = 1 To NY Step 2
            inx = I1 + IJ * JK
            If IK - NK <= 0 Then inx = I1
11240:      IO = IJ * IK
11250:      IP = 4 * IO
            If IP - NM > 0 Then GoTo 11750
            For K1 = inx To NI Step IP
                K2 = K1 + IO
                K3 = K2 + IO
                K4 = K3 + IO
                ' Radix-4 butterfly on K1 to K4, spaced IO apart. The first group (IK = NK) needs
                ' no twiddles, and NB's sign chooses the ±i rotation applied to the odd
                ' differences.
                If IK - NK <= 0 Then
                    aj = DA(K1) + DA(K2)
                    ak = DA(K1 + 1) + DA(K2 + 1)
                    al = DA(K3) + DA(K4)
                    am = DA(K3 + 1) + DA(K4 + 1)
                    an = DA(K1) - DA(K2)
                    ao = DA(K1 + 1) - DA(K2 + 1)
                    If NB < 0 Then
                        ap = DA(K3 + 1) - DA(K4 + 1)
                        aq = DA(K4) - DA(K3)
                    Else
11420:                  ap = DA(K4 + 1) - DA(K3 + 1)
                        aq = DA(K3) - DA(K4)
                    End If
                Else
11450:              ar = ag * DA(K2) - ah * DA(K2 + 1)
                    sa = ag * DA(K2 + 1) + ah * DA(K2)
                    at = wr * DA(K3) - wi * DA(K3 + 1)
                    au = wr * DA(K3 + 1) + wi * DA(K3)
                    av = af * DA(K4) - ai * DA(K4 + 1)
                    aw = af * DA(K4 + 1) + ai * DA(K4)
                    aj = DA(K1) + ar
                    ak = DA(K1 + 1) + sa
                    al = at + av
                    am = au + aw
                    an = DA(K1) - ar
                    ao = DA(K1 + 1) - sa
                    If NB < 0 Then
                        ap = au - aw
                        aq = av - at
                    Else
11610:                  ap = aw - au
                        aq = at - av
                    End If
                End If
11630:          DA(K1) = aj + al
                DA(K1 + 1) = ak + am
                DA(K2) = an + ap
                DA(K2 + 1) = ao + aq
                DA(K3) = aj - al
                DA(K3 + 1) = ak - am
                DA(K4) = an - ap
                DA(K4 + 1) = ao - aq
            Next K1
            IO = IP
            inx = 4 * (inx - I1) + I1
            GoTo 11250
11750:  Next I1
        ' The next twiddle is obtained by multiplying by (1 ∓ i) * √2 / 2, a 45-degree rotation,
        ' instead of calling the series again.
        JK = JK + IL
        If JK - IK <= 0 Then
            If NB < 0 Then
                ad = wr
                wr = (wr + wi) * ab
                wi = (wi - ad) * ab
                GoTo 11160
            End If
11830:      ad = wr
            wr = (wr - wi) * ab
            wi = (ad + wi) * ab
            GoTo 11160
        End If
11870:  GoTo NextJi
DoubleIK:
        IJ = 3 - IJ
        IK = IK + IK
        GoTo 10900
11910:  If NM - NL >= 0 Then GoTo 13250
        ' For each odd factor, entries are first rotated by angles 2π(J1 - 1) / iE. Each rotation
        ' after the first comes from multiplying by the base step taken from the series routine.
        JM = NM
        jn = NU
        JR = Int(NK / 2)
11950:  iE = nc(jn) * JM
        ISx = NK + 1
        If ISx - JM > 0 Then GoTo 12350
        J1 = ISx - NK
NextRotation:
        J1 = J1 + NK
        If J1 > JM Then GoTo 12350
        fl = J1
        fl = fl - 1
        ft = iE
        ae = -aa * fl / ft
        If NB >= 0 Then ae = -ae
12050:  re = 2850
        yg = 1
        gz = 1
        JS = 0
        GoTo 14390
12100:  ax = yg
        re = 2860
        yg = ae
        gz = ae
        JS = 1
        GoTo 14390
12160:  ay = yg
        wr = ax
12180:  wi = ay
        IU = J1 + JM
        IV = J1 + iE - JM
        For J2 = IU To IV Step JM
            IC = J2 + NY - 2
            For I1 = J2 To IC Step 2
                For J3 = I1 To NI Step iE
                    ad = DA(J3)
                    DA(J3) = DA(J3) * wr - DA(J3 + 1) * wi
                    DA(J3 + 1) = ad * wi + DA(J3 + 1) * wr
                Next J3
            Next I1
            ad = wr
            wr = wr * ax - wi * ay
            wi = ad * ay + wi * ax
        Next J2
        GoTo NextRotation
12350:  fl = nc(jn)
        If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then
            If fl = 0 Then
                errors = 1
                FileClose()
                Button1_Click(Nothing, Nothing)
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If
        End If
        If fl = 0 Then MsgBox("ARITHMETIC OPERATION CANNOT BE PERFORMED. CHANGE WINDOW LENGTH BY 1 AND RERUN." & vbNewLine & "Click on File then Open/Import(List/UPDATE input data) to make changes.", MsgBoxStyle.Critical, "")
        If fl = 0 Then
            errors = 1
            form2.TextBox1.Visible = False
            form2.TextBox2.Visible = False
            Exit Sub
        End If
        ' Base angle 2π / p for odd factor p = nc(jn), with its cosine and sine taken through re
        ' codes 3110 and 3120.
        ae = -aa / fl
        If NB >= 0 Then ae = -ae
12440:  re = 3110
12450:  yg = 1
        gz = 1
        JS = 0
        GoTo 14390
12490:  ax = yg
        re = 3120
        yg = ae
        gz = ae
        JS = 1
        GoTo 14390
12550:  ay = yg
        ' Radix-p butterfly for odd p: output 0 is the plain sum. Each output pair j and p - j
        ' comes from one second-order recurrence z = bd * z1 - z2 + x run down the inputs, with bd
        ' = 2 * wr, so both conjugate outputs share the work.
        ix = JM * (1 + Int(nc(jn) / 2))
        For I1 = 1 To NY Step 2
            For I3 = I1 To NI Step NL
                IV = I3 + ix - JM
                For J2 = I3 To IV Step JM
                    it = J2 + JM - NK
                    For J1 = J2 To it Step NK
                        IY = J1 + NL - iE
                        For J3 = J1 To IY Step iE
                            IZ = J3 - J2 + I3
                            ja = IZ + iE - JM
                            jf = 1 + Int((J3 - I3) / JR)
                            If J2 - I3 <= 0 Then
                                az = 0
                                ba = 0
                                For JG = IZ To ja Step JM
                                    az = az + DA(JG)
                                    ba = ba + DA(JG + 1)
                                Next JG
                                WK(jf) = az
                                WK(jf + 1) = ba
                            Else
12780:                          JB = 1 + Int((iE - (2 * J2) + I3 + J3) / JR)
                                JG = ja
                                az = DA(JG)
                                ba = DA(JG + 1)
                                bb = 0
                                bc = 0
                                JG = JG - JM
                                Do
12850:                              ad = az
                                    ac = ba
                                    az = bd * az - bb + DA(JG)
                                    ba = bd * ba - bc + DA(JG + 1)
                                    bb = ad
                                    bc = ac
                                    JG = JG - JM
                                Loop While JG - IZ > 0
                                ad = wr * az - bb + DA(JG)
                                ac = wi * ba
                                WK(jf) = ad - ac
                                WK(JB) = ad + ac
                                ad = wr * ba - bc + DA(JG + 1)
                                ac = wi * az
                                WK(jf + 1) = ad + ac
                                WK(JB + 1) = ad - ac
                            End If
13010:                      n = n
                        Next J3
                    Next J1
                    If J2 - I3 <= 0 Then
                        wr = ax
                        wi = ay
                    Else
13080:                  ad = wr
                        wr = wr * ax - wi * ay
                        wi = ad * ay + wi * ax
                    End If
13110:              bd = wr + wr
                Next J2
                jf = 1
                IG = I3 + NL - NK
                For I2 = I3 To IG Step NK
                    DA(I2) = WK(jf)
                    DA(I2 + 1) = WK(jf + 1)
                    jf = jf + 2
                Next I2
            Next I3
        Next I1
        jn = jn + 1
        JM = iE
        If JM - NL < 0 Then GoTo 11950
13250:  If NV = 1 Then GoTo 14290
        ' NV = 1 and NV = 3 need no post-processing; NV = 2 mirrors the multi-dimensional real
        ' case; NV = 4 unpacks below.
        If NV = 2 Then GoTo 14020
        If NV = 3 Then GoTo 14290
13260:  JC = JL
        ' Unpacks the half-length transform of packed real data into the true spectrum, pairing
        ' each entry with its mirror and using twiddles of angle 2π / JL after JL doubles.
        JL = JL + JL
        fl = JL
        ae = -aa / fl
        If NB >= 0 Then ae = -ae
13320:  re = 3890
        yg = 1
        gz = 1
        JS = 0
        GoTo 14390
13370:  ax = yg
        re = 3900
        yg = ae
        gz = ae
        JS = 1
        GoTo 14390
13430:  ay = yg
        wr = ax
        wi = ay
        JD = 3
        IZ = 2 * JC - 1
        GoTo 13680
13490:  JG = IZ
        For jf = JD To NI Step NL
            az = (DA(jf) + DA(JG)) / 2
            ba = (DA(jf + 1) + DA(JG + 1)) / 2
            be = (DA(jf) - DA(JG)) / 2
            bf = (DA(jf + 1) - DA(JG + 1)) / 2
            ad = wr * ba + wi * be
            ac = wi * ba - wr * be
            DA(jf) = az + ad
            DA(jf + 1) = bf + ac
            DA(JG) = az - ad
            DA(JG + 1) = -bf + ac
            JG = JG + NL
        Next jf
        JD = JD + 2
        IZ = IZ - 2
        ad = wr
        wr = wr * ax - wi * ay
        wi = ad * ay + wi * ax
13680:  If JD - IZ < 0 Then GoTo 13490
        If JD - IZ <= 0 AndAlso NB < 0 Then
            For I1 = JD To NI Step NL
                DA(I1 + 1) = -DA(I1 + 1)
            Next I1
        End If
13740:  NL = NL + NL
        ' The sizes double back, and the upper half is filled by conjugate symmetry from the lower
        ' half.
        NI = NI + NI
        JG = NI + 1
        IQ = Int(NI / 2) + 1
13780:  JD = IQ - 2 * JC
        jf = JD
        GoTo 13830
13810:  DA(JG) = DA(jf)
        DA(JG + 1) = -DA(jf + 1)
13830:  jf = jf + 2
        JG = JG - 2
        If jf - IQ < 0 Then GoTo 13810
        DA(JG) = DA(JD) - DA(JD + 1)
        DA(JG + 1) = 0
        If jf - JG < 0 Then GoTo 13920
        If jf - JG >= 0 Then GoTo 13990
13900:  DA(JG) = DA(jf)
        DA(JG + 1) = DA(jf + 1)
13920:  jf = jf - 2
        JG = JG - 2
        If jf - JD > 0 Then GoTo 13900
        DA(JG) = DA(JD) + DA(JD + 1)
        DA(JG + 1) = 0
        IQ = JD
        GoTo 13780
13990:  DA(NE) = DA(NE) + DA(NG)
        ' The first entry's imaginary part is folded into its real part and then zeroed.
        DA(NG) = 0
        GoTo 14290
14020:  If NY - NK < 0 Then
            For I3 = 1 To NI Step NL
                JE = I3 + NL - NK
                For I2 = I3 To JE Step NK
                    JD = I2 + NY
14100:              IQ = I2 + NK - 2
                    ja = 2 * I3 + NK - JD
                    If I2 - I3 > 0 Then ja = ja + NL
14140:              If NJ - 2 > 0 Then
                        JG = ja + NZ
                        For jf = JD To IQ Step 2
                            DA(jf) = DA(JG)
                            DA(jf + 1) = -DA(JG + 1)
                            JG = JG - 2
                        Next jf
                    End If
14210:              JG = ja
                    For jf = JD To IQ Step NZ
                        DA(jf) = DA(JG)
                        DA(jf + 1) = -DA(JG + 1)
                        JG = JG - NZ
                    Next jf
                Next I2
            Next I3
        End If
14290:  NZ = NK
        ' Moves on to the next dimension, carrying the current stride forward in NZ, NK and IA.
        NK = NL
        IA = JL
        GoTo NextFactor
14340:  If CallFromSub = 5050 Then CallFromSub = 0 : GoTo 5051
        ' Return dispatch for the transform; the forward call resumes at label 4461 and the
        ' inverse at label 5051.
        If CallFromSub = 4460 Then CallFromSub = 0 : GoTo 4461
14350:  IL = Int(IK / 2)
        If IH <= IL Then GoTo 10940
        IL = IH
        GoTo 10940
14390:  l = -1
        ' Computes the cosine (JS = 0, yg = gz = 1) or sine (JS = 1, yg = gz = ae) of ae by its
        ' Taylor series, each term being the previous one times -ae² / ((JX - 1) * JX), up to
        ' ae^18 or ae^19. re selects the return point; ae = 0 gives 1 and 0.
        LL = 1
        JX = JS
        Do While JX <= 19
            If JX > 1 Then
                LL = LL * l
                JZ = JX - 1
                For KX = JZ To JX
                    gz = gz * ae
                    gz = gz / KX
                Next KX
                yg = yg + (LL * gz)
            End If
14510:      JX = JX + 2
        Loop
        If re = 1940 Then GoTo 11090
        If re = 1950 Then GoTo 11150
        If re = 2850 Then GoTo 12100
        If re = 2860 Then GoTo 12160
        If re = 3110 Then GoTo 12490
        If re = 3120 Then GoTo 12550
        If re = 3890 Then GoTo 13370
        If re = 3900 Then GoTo 13430
' With monitor set, every error ends the load silently. Out of memory (error 7) shows a message
' and cleans up. Any other error first waits one second, then chooses its recovery from Erl; for
' several opens, error 53 (file not found) is handled apart from other errors.
ErrorHandler:
        If monitor <> 0 Then System.Windows.Forms.Application.DoEvents() : Exit Sub
        System.Windows.Forms.Application.DoEvents()
        If Err.Number = 7 Then
            MsgBox("Out of memory", MsgBoxStyle.Critical, "")
            Resume 15500
        End If
14520:  d = 1
        CallFrom = 14520
        GoTo 15590
14521:  If Erl() = 121 Then Resume 122
        ' Non-53 errors on the opens at labels 135, 140, 555, 1165, 1532 and 5420 retry the same
        ' open. A missing FCAAMSUT or DUMMY is skipped, and a missing series or parameter file
        ' ends the load with a message.
        If Erl() = 135 And Err.Number <> 53 Then Resume 135
        If Erl() = 135 Then Resume 136
        If Erl() = 140 And Err.Number <> 53 Then
            FileClose(1)
            Resume 140
        End If
        If Erl() = 140 Then
            FileClose(1)
            Resume 150
        End If
        If Erl() = 1532 And Err.Number <> 53 Then Resume 1532
        ' Failures while writing series files, WORK, WRK, LINK, RESID, FITTED, the parameter file,
        ' output, research or DATES go to label 15470, which reports a possibly full disk.
        If Erl() = 1535 Then Resume 15470
        If Erl() = 555 And Err.Number <> 53 Then Resume 555
        If Erl() = 1630 Then Resume 1630
        If Erl() = 1165 And Err.Number <> 53 Then Resume 1165
        If Erl() = 2370 Then Resume 15470
        If Erl() = 2400 Then Resume 15470
        If Erl() = 2405 Then Resume 15470
        If Erl() = 1390 Then Resume 1390
        If Erl() = 2480 Then Resume 2480
        If Erl() = 2360 Then Resume 15470
        If Erl() = 5420 And Err.Number <> 53 Then Resume 5420
        If Erl() = 6485 Then
            FileClose(tf + 2 + mf)
            Resume 15470
        End If
        If Erl() = 6486 Then Resume 15470
        If Erl() = 6730 Then Resume 15470
        If Erl() = 6731 Then
            FileClose(102)
            Resume 15470
        End If
        If Erl() = 7185 Then Resume 15470
        If Erl() = 8651 Then Resume 15470
        ' Arithmetic failures in the combining-function search fall back to w = 1 and q = 0 for
        ' the series and carry on with the remaining steps.
        If Erl() = 5690 Or Erl() = 5700 Then
            wt(mf) = 1
            XXJ(mf) = 0
            Resume 5770
        End If
        If Erl() = 5800 Then Resume 5810
        If Erl() >= 7260 And Erl() <= 7630 Then
            wt(mf) = 1
            XXJ(mf) = 0
            Resume 7630
        End If
        If Erl() = 400 Then MsgBox("Printer device not ready", MsgBoxStyle.Exclamation, "")
        If Erl() = 2561 Then
            FileClose(1)
            MsgBox("No override file " & fw & " currently available ", MsgBoxStyle.Exclamation, "")
            Resume 2590
        End If
        If Erl() = 400 Then Resume 230
        If Erl() >= 14980 And Erl() <= 15040 Then
            MsgBox("Actuator device error", MsgBoxStyle.Critical, "")
            Resume 15500
        End If
        If Erl() = 7180 Then Resume 15470
        If Erl() = 6730 Then Resume 15470
        If Erl() = 7210 Or Erl() = 8650 Then Resume 15470
        ' Errors under the transform, forecast and inverse labels show the arithmetic message with
        ' the label and error number, then end the load.
        If Erl() = 5290 Or Erl() = 5320 Or Erl() = 4450 Or Erl() = 5280 Or Erl() = 5380 Or Erl() = 5400 Then
            MsgBox("Arithmetic operation error, power transformation exponent too small or too large or data contains a negative number and the exponent is different from 1, or one time series is so highly correlated with another as to be unnessary", MsgBoxStyle.Critical, "Module9 line " & Str(Erl()) & " err=" & Str(Err.Number))
            Resume 15500
        End If
        ' Errors under labels 10530 and 12450 resume at the same label and run it again.
        If Erl() = 10530 Then Resume 10530
        If Erl() = 12450 Then Resume 12450
        If Erl() >= 14980 And Erl() <= 15040 Then
            MsgBox("Actuator device error", MsgBoxStyle.Critical, "")
            Resume 15500
        End If
        If Erl() = 1165 Or Erl() = 1400 Then
            MsgBox("Parameter file not found." & vbNewLine & "If the list of variables has been changed, then the parameters previously calculated will not correspond. Parameters must be recalculated." & vbNewLine & "(Click on Calculate then Model Parameters)", MsgBoxStyle.Critical, zensatix)
            FileClose()
            errors = 1
            Resume 15500
        End If
        If Erl() = 555 Then
            MsgBox("File " & file & " not found", MsgBoxStyle.OkOnly)
            FileClose()
            errors = 1
            Resume 15500
        End If
        If Erl() = 2900 Then
            MsgBox(q, MsgBoxStyle.Exclamation, "Error in override period or value")
            Resume 2590
        End If
        ' Errors under label 3350 in the plot statistics show the one-period message and end the
        ' load at label 2280.
        If Erl() = 3350 Then
            MsgBox("A forecast of more than one time period must first be generated", MsgBoxStyle.Exclamation, " ")
            Resume 2280
        End If
        ' Errors under label 120, which covers the start of the load before any other numbered
        ' label, continue with the next statement.
        If Erl() = 120 Then Resume Next
15470:  MsgBox("The primary disk drive may be full," & vbNewLine & "Erase unnecessary files and/or move data files to another drive", MsgBoxStyle.Critical, "Module9 line " & Str(Erl()) & " err=" & Str(Err.Number))
        ' Every error not matched above ends here with the full-disk message, the label and the
        ' error number.
        FileClose()
        Resume 15500
15500:  FileClose()
        ' Common cleanup: all files are closed, errors is set to 1 and form2's progress boxes are
        ' hidden.
        errors = 1
        form2.TextBox1.Visible = False
        form2.TextBox2.Visible = False
        Exit Sub
15590:  xtime1 = Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2))
        ' Busy-waits at least d seconds by the hh:mm:ss clock, wrapping at midnight: from 23:59:59
        ' (86399) to 00:00:02 (2) counts (2 - 86399 + 86400) mod 86400 = 3. It returns by CallFrom
        ' to label 14521 or 2311.
        Do
15610:      xtime2 = Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2))
        Loop Until (xtime2 - xtime1 + 86400) Mod 86400 >= d
15620:  If CallFrom = 14520 Then CallFrom = 0 : GoTo 14521
        If CallFrom = 2310 Then CallFrom = 0 : GoTo 2311
    End Sub
End Class
