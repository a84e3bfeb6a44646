''' <summary>
''' Computes upper and lower prediction-interval bounds for each series listed in FILES and writes
''' them to an ANALYSIS file, all inside the Load handler. It reads run settings from LINK, each
''' series' header from its data file and its forecast values from a WORK file, a weight matrix and
''' per-series factors from a .PW file, and one block of t-values from T.EXE chosen by the
''' confidence level. For each forecast row it forms a quadratic form of the weight matrix with the
''' previous row's values and adds it into a running variance per series. The bounds are the
''' forecast plus or minus t times the square root of that variance. Subroutines are emulated with
''' GoTo and the shared CallFrom value, which tells the matrix multiply at 1190 and the wait loop at
''' 1790 which label to jump back to.
''' </summary>
Public Class Form10

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Form-level integers shared across the handler; nd, nh, nr and T are set from LINK and then
    ''' again from each data file header.
    ''' </summary>
    Dim I, J, K, L, M, N, nd, nh, nr, T As Integer
    Dim progressForm As New Form2
    Private Sub Form10_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim stemlen As Integer
        Dim tval As Single
        Dim nfiles As Integer
        Dim linkVal1, linkVal2, linkVal3 As Integer
        Dim waitSeconds As Single
        Dim num, freq, yadum, drivePrefix, fname, pwDrive, ysup As String
        Dim rowbase, mrow, cnt, col, bidx, cidx, inner, aidx, nrows, ifile, ninner, ncols, dof, nr1 As Integer
        Dim confidenceCode, VERSION, zeitslut, header, outname As String
        Dim irow As Integer
        Dim hdum, H2dum As Single
        Dim tstart, tnow As Single
        On Error GoTo errorroutine
        ' Size and font are scaled by the rsx, rsy and rsf factors.
        Me.SetBounds(CInt(80.4 * rsx), CInt(128.64 * rsy), CInt(501.495 * rsx), CInt(296.475 * rsy))
        Me.Font = New Font(Me.Font.Name, CSng(8.25 * rsf))
        Dim y(455), yupper(455), ylower(455) As Single
        Dim vec(7), prod(7), wvar(7), hliste(7), cumvar(7), sdev(7) As Single
        Dim mat(49), wmat(49), t1(34) As Single
        Dim yliste(7) As String
        drivePrefix = ""
        zeitslut = ""
        confidenceCode = ""
        FileOpen(1, "DUMMY", OpenMode.Input)
        Input(1, zeitslut)
        FileClose(1)
        ' LINK holds one comma line of at least eleven fields; field 0 becomes pwDrive for the .PW
        ' name and field 8 is the forecast row count.
        FileOpen(3, "LINK", OpenMode.Input)
        inputq = LineInput(3)
        myArray = Split(inputq, ",")
        fname = myArray(0)
        linkVal1 = myArray(1)
        linkVal2 = myArray(2)
        linkVal3 = myArray(3)
        nd = myArray(4)
        nh = myArray(5)
        T = myArray(6)
        freq = myArray(7)
        nr = myArray(8)
        num = myArray(9)
        VERSION = myArray(10)
        FileClose(3)
        pwDrive = fname
        ' nr1 keeps the LINK row count because each data file header reassigns nr, and that line
        ' restores it.
        nr1 = nr
        progressForm.TextBox2.Visible = True
        progressForm.TextBox2.Text = "PREDICTION INTERVALS"
        If monitor = 0 Then
            progressForm.Show()
        End If
        ' Any other confidence leaves confidenceCode empty, which selects the third T.EXE block
        ' and writes an empty last line to ANALYSIS.
        If confidence = 95 Then
            confidenceCode = "1"
            progressForm.TextBox1.Text = progressForm.TextBox1.Text & "95%"
        End If
        If confidence = 90 Then
            confidenceCode = "2"
            progressForm.TextBox1.Text = progressForm.TextBox1.Text & "90%"
        End If
        If confidence = 50 Then
            confidenceCode = "3"
            progressForm.TextBox1.Text = progressForm.TextBox1.Text & "50%"
        End If
220:
225:
226:
230:
235:
        'PROGRAM STARTS HERE....USING DATA
        FileOpen(4, "FILES", OpenMode.Input)
        Input(4, nfiles)
        For ifile = 1 To nfiles
            Input(4, yliste(ifile))
            yadum = yliste(ifile)
            yadum = Mid(yadum, 1, 2)
            ' When several names start with B: or C:, the last one wins; drivePrefix is later put
            ' before the WORK and ANALYSIS names.
            If yadum = "B:" Or yadum = "b:" Or yadum = "C:" Or yadum = "c:" Then
                drivePrefix = yadum
            End If
        Next ifile
        For ifile = 1 To nfiles
            FileOpen(1, yliste(ifile), OpenMode.Input)
            header = LineInput(1)
            inputq = LineInput(1)
            myArray = Split(inputq, ",")
            nd = myArray(0)
            nh = myArray(1)
            T = myArray(2)
            freq = myArray(3)
            nr = myArray(4)
            nr = nr1
            For I = 1 To nh
                inputq = LineInput(1)
                myArray = Split(inputq, ",")
                J = myArray(0)
                K = myArray(1)
                L = myArray(2)
                ' Only the fourth field of the last of the nh lines survives in wvar, and it seeds
                ' the first forecast row.
                wvar(ifile) = myArray(3)
            Next I
            FileClose(1)
        Next ifile
        ' Uses nh and T from the last data file read; for example nh 40 and T 4 give 35.
        dof = nh - T - 1
        FileClose(4)
        'dOING COEFFICIENTS USING STRING AND CONCATENATION INSTEAD OF KEY
        For ifile = 1 To nfiles
            ' Str puts a leading space before a positive number and Mid drops it, so ifile 3 opens
            ' WORK3.
            ysup = Str(ifile)
            ysup = "WORK" & Mid(ysup, 2)
            FileOpen(1, drivePrefix & ysup, OpenMode.Input)
            ' Series are stored back to back; with nr 12, series 2 fills y(13) to y(24).
            J = (ifile - 1) * nr
            For I = 1 To nr
240:
                Input(1, y(J + I))
241:
            Next I
            FileClose(1)
        Next ifile
        ' Counts the .PW lines to skip before the matrix; nfiles 2 and T 5 give 2*3*2 = 12.
        J = nfiles * (Int(T / 2) + 1) * nfiles
        yadum = ""
        For ifile = 1 To nfiles
            fname = yliste(ifile)
            L = Len(fname)
            For I = 1 To L
                If Mid(fname, I, 1) = "." Then Exit For
                stemlen = I
            Next I
580:
            ' Names SALES.DAT and C:COST.DAT give SC.PW, while a lone C:SALES.DAT gives stemlen 7
            ' and SALES.PW.
            If Mid(fname, 2, 1) = ":" Then
                'deal with the case where the file is not on the current drive.
                yadum = yadum & Mid(fname, 3, 1)
                If nfiles = 1 Then yadum = Mid(fname, 3, stemlen - 2)
            End If
            zeitslut = Mid(fname, 1, 1)
            If Mid(fname, 2, 1) <> ":" Then
                yadum = yadum & zeitslut
                If nfiles = 1 Then yadum = Mid(fname, 1, stemlen)
            End If
        Next ifile
        yadum = yadum & ".PW"
        'HERE WE CHECK TO SEE IF IT IS ON A DIFFERENT DRIVE
        If pwDrive <> "" Then yadum = pwDrive & ":" & yadum
        FileOpen(1, yadum, OpenMode.Input)
        header = LineInput(1)
        ' Each skipped line still needs two comma fields, or the Split index fails.
        For I = 1 To J
            inputq = LineInput(1)
            myArray = Split(inputq, ",")
            hdum = myArray(0)
            H2dum = myArray(1)
        Next I
        ' wmat is read row by row as an nfiles by nfiles matrix, followed by one hliste factor per
        ' series.
        J = nfiles * nfiles
        For I = 1 To J
            Input(1, wmat(I))
        Next I
        For I = 1 To nfiles
            Input(1, hliste(I))
        Next I
        FileClose(1)
        ' T.EXE holds three blocks of 34 t-values for 95%, 90% and the remaining case. Reading the
        ' earlier blocks into t1 moves the file on to the wanted block.
        If confidenceCode <> "1" Then GoTo 760
740:
        FileOpen(1, "T.EXE", OpenMode.Input)
        For I = 1 To 34
            Input(1, t1(I))
        Next I
        FileClose(1)
        GoTo 840
760:
        If confidenceCode <> "2" Then GoTo 800
770:
        FileOpen(1, "T.EXE", OpenMode.Input)
        For I = 1 To 34
            Input(1, t1(I))
        Next I
        For I = 1 To 34
            Input(1, t1(I))
        Next I
        FileClose(1)
        GoTo 840
800:
        FileOpen(1, "T.EXE", OpenMode.Input)
        For I = 1 To 34
            Input(1, t1(I))
        Next I
        For I = 1 To 34
            Input(1, t1(I))
        Next I
        For I = 1 To 34
            Input(1, t1(I))
        Next I
        FileClose(1)
840:
        ' cumvar carries across rows, so the intervals widen with each step ahead.
        For ifile = 1 To nfiles
            cumvar(ifile) = 0
        Next ifile
        irow = 0
nextrow:
        irow = irow + 1
        If irow > nr Then GoTo rowsdone
        ' Later rows use the same series' value from the previous row, y(J-1).
        If irow = 1 Then
            For ifile = 1 To nfiles
                vec(ifile) = wvar(ifile)
            Next ifile
        Else
            For ifile = 1 To nfiles
                J = (ifile - 1) * nr + irow
                vec(ifile) = y(J - 1)
            Next ifile
        End If
930:
        J = nfiles * nfiles
        For I = 1 To J
            mat(I) = wmat(I)
        Next I
        ' With one column, prod(r) is the sum over k of wmat((r-1)*nfiles+k)*vec(k), which is the
        ' matrix times vec.
        ncols = 1
        ninner = nfiles
        nrows = nfiles
9310:
        ' CallFrom names the label to return to, and the GoTo stands in for a subroutine call.
        CallFrom = 9310
        GoTo 1190
9311:
        ' The old vec moves to mat and the product moves to vec, so the next multiply with one row
        ' gives prod(1) = vec·(W·vec); for one series that is w*v*v.
        For I = 1 To nfiles
            mat(I) = vec(I)
            vec(I) = prod(I)
        Next I
        ncols = 1
        ninner = nfiles
        nrows = 1
9320:
        CallFrom = 9320
        GoTo 1190
9321:
1020:
        For I = 1 To nfiles
            ' With hliste 2 and prod(1) 0.5, each row adds 3, so row 2 has sdev sqrt(6).
            sdev(I) = hliste(I) * (1 + prod(1))
            cumvar(I) = cumvar(I) + sdev(I)
            sdev(I) = Math.Sqrt(cumvar(I))
        Next I
        ' t1(1..30) is indexed by exact dof and t1(31..34) covers wider bands, so dof 35 uses
        ' t1(31).
        If dof <= 30 Then tval = t1(dof)
        If dof > 30 And dof <= 50 Then tval = t1(31)
        If dof > 50 And dof <= 90 Then tval = t1(32)
        If dof > 90 And dof <= 120 Then tval = t1(33)
        If dof > 120 Then tval = t1(34)
        For ifile = 1 To nfiles
            J = (ifile - 1) * nr + irow
            ylower(J) = y(J) - tval * sdev(ifile)
            yupper(J) = y(J) + tval * sdev(ifile)
        Next ifile
        GoTo nextrow
rowsdone:
        outname = "ANALYSIS"
1110:
        FileOpen(1, drivePrefix & outname, OpenMode.Output)
        For ifile = 1 To nfiles
            J = (ifile - 1) * nr
            For irow = 1 To nr
                ' Lines are grouped by series with nr upper,lower pairs each; Str adds a leading
                ' space before non-negative values.
                PrintLine(1, Str(yupper(irow + J)) & "," & Str(ylower(irow + J)))
            Next irow
        Next ifile
        PrintLine(1, confidenceCode)
        FileClose(1)
1180:
        ' errors = 0 is set only here, after ANALYSIS has been written.
        errors = 0
        progressForm.TextBox1.Visible = False
        progressForm.TextBox2.Visible = False
        progressForm.Close()
        Exit Sub
1190:
        ' General row-major multiply: prod(aidx) = sum over inner of mat((mrow-1)*ninner+inner) *
        ' vec(cnt+(inner-1)*ncols), filled in row then column order.
        aidx = 0
        For mrow = 1 To nrows
            cnt = 0
            rowbase = (mrow - 1) * ninner
            For col = 1 To ncols
                cnt = cnt + 1
                bidx = -ncols + cnt
                cidx = rowbase
                aidx = aidx + 1
                prod(aidx) = 0
                For inner = 1 To ninner
                    bidx = bidx + ncols
                    cidx = cidx + 1
                    prod(aidx) = prod(aidx) + vec(bidx) * mat(cidx)
                Next inner
            Next col
        Next mrow
        ' CallFrom is cleared before returning so a stale value cannot misroute a later call; if
        ' it matches neither label, the handler exits.
        If CallFrom = 9310 Then
            CallFrom = 0
            GoTo 9311
        End If
        If CallFrom = 9320 Then
            CallFrom = 0
            GoTo 9321
        End If
        Exit Sub
errorroutine:
        ' A failed read of a WORK file closes everything with no message and sets errors.
        If Erl() = 240 Then
            FileClose()
            errors = 1
            progressForm.Close()
            Exit Sub
        End If
        ' When monitor is nonzero the form was never shown, so the error is recorded with no wait
        ' or message.
        If monitor <> 0 Then
            Application.DoEvents()
            FileClose()
            errors = 1
            Exit Sub
        End If
11910:
        ' Pauses five seconds through the wait loop before the message appears.
        waitSeconds = 5
        CallFrom = 11910
        GoTo 1790
11911:
        ' A T.EXE that is missing or too short fails the same way again, so its file is closed and
        ' the error takes the message below.
        If Erl() = 740 Or Erl() = 770 Or Erl() = 800 Then FileClose(1)
        If Erl() = 1180 Then Resume 1180
        If Erl() = 1770 Then Resume 1770
        If Erl() = 1780 Then Resume 1780
        Beep()
        ' Erl gives the last numbered label before the faulting line, so 1020 covers the interval
        ' loop and 1110 covers writing ANALYSIS.
        If Erl() = 1020 Then
            MsgBox("Arithmetic error taking square root. This can happen when one time series is so close to or so highly correlated with another as to be unnecessary.", MsgBoxStyle.Critical, "")
        ElseIf Erl() = 1110 Or Erl() = 1140 Then
            MsgBox("The primary disk drive may be full, Erase unnecessary files and/or move data files to another drive", MsgBoxStyle.Critical, "")
        Else
            MsgBox("An unknown error has occurred", MsgBoxStyle.Critical, "Module10 line " & Str(Erl()))
        End If
1750:
1760:
1770:
        FileClose()
        errors = 1
        progressForm.Close()
        Exit Sub
1780:
        FileClose()
        errors = 1
        progressForm.Close()
        Exit Sub
1790:
        ' Seconds since midnight, taken from the hh:mm:ss TimeString.
        tstart = Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2))
1810:
        tnow = Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2))
        ' The modulo handles midnight; a start of 86398 and a now of 3 give 5.
        If (tnow - tstart + 86400) Mod 86400 >= waitSeconds Then
            If CallFrom = 11910 Then
                CallFrom = 0
                GoTo 11911
            End If
        End If
        ' DoEvents keeps the form responsive while the loop spins.
        Application.DoEvents()
        GoTo 1810
    End Sub
End Class
