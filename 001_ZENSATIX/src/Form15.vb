''' <summary>
''' Builds the text of a paged forecast report when the form loads and puts it in form30's TextBox3.
''' It reads plain files in a fixed order: FILES gives the series names and an optional drive
''' prefix, LINK gives the period counts, and WORKn, WRKn and ANALYSIS give each series' values and
''' interval limits. DATES, RUNDES, a .PW file of power terms and each series file then supply the
''' dates, the heading, the exponents and the description notes. Values for all series are packed
''' into shared arrays indexed by series and period, and each page prints seven periods. Failures
''' are routed through Erl to messages, and the shared errors value is set to 0 on success and to 1
''' after reported failures.
''' </summary>
Public Class Form15

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Form15_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Erl gives the most recent numbered label, so a failure on an unlabeled line is reported
        ' under the label above it. For example, a bad LINK line reports 400 and ends in the
        ' unknown-error message.
        On Error GoTo error_handler

        Const maxvar As Integer = 7

        Dim form2Window As New Form2
        Dim label1 As String
        Dim x1(maxvar * psize), x2(maxvar * psize), upi(maxvar * psize), lpi(maxvar * psize) As Single
        Dim c, d, drive, incf As String, adate(psize), mdate(psize), ndate(psize) As Integer
        Dim j, wlength, startf, totalf, fend, datestart, nof, kk, n1, n2, nbase As Integer
        Dim aa, cc, dd, pwinfo, answer, varlist, temp, rundes As String
        Dim transform(7) As String
        Dim fg(7) As Single
        Dim i, ipage, nfiles, cleask, notice, number, totalv, datestartf, nopa, window, nlines, var7, nlen As Integer
        Dim fperiod, npages, ncount As Integer, x3, power, sn As Single, eop As String

        varlist = ""
        answer = ""
        drive = ""
        temp = ""

        ' Position, size and font are scaled by rsx, rsy and rsf so the layout follows the screen
        ' scale.
        SetBounds(CInt(96.48 * rsx), CInt(160.8 * rsy), CInt(501.495 * rsx), CInt(296.475 * rsy))
        Font = New Font(Font.Name, 8.25 * rsf)

        ' eop collects the whole report text and starts with three blank lines.
        eop = vbCrLf & vbCrLf & vbCrLf

60:     '
70:     ' do the user want to see only output for data file b: or c:
80:     '
90:     incf = ""
100:    FileOpen(4, "FILES", OpenMode.Input)
        ' This first pass over FILES only picks the drive prefix. incf ends as the last entry
        ' beginning with B: or C: in either case, and otherwise stays empty. It is prefixed to
        ' ANALYSIS, WORKn, WRKn and DATES.
        Input(4, nfiles)
110:    For i = 1 To nfiles
            Input(4, drive)
            drive = Mid(drive, 1, 2)

            If drive = "B:" Or drive = "b:" Or drive = "C:" Or drive = "c:" Then
                incf = drive
            End If
120:    Next i
130:    FileClose()

        If monitor = 0 Then
            form30.Show()
            form30.WindowState = FormWindowState.Normal
            form30.Left = CInt((400 + nfiles * 400 + 400 + 400 + 400) * 0.067 * rsx)
            form30.Top = CInt((firsttop + 300 + nfiles * 300 + 300 + 300 + 300) * 0.067 * rsy)
            form30.Height = CInt(290.244 * rsy)
            form30.Width = CInt(450.24 * rsx)
            form30.Text = zensatix & " - (Forecast)"
        End If

140:    fperiod = 46 + 34
        ' Integer division gives (80 - 16) / 9 = 7 forecast columns per page.
        fperiod = CInt(Int(Int(fperiod - 16) / 9))

150:    nlines = 60
160:    var7 = 1
170:
180:    notice = 0

        ' input number of variables, datafile, sample size, period, etc

390:    FileOpen(1, "DUMMY", OpenMode.Input)
        Input(1, temp)
        FileClose(1)


400:    FileOpen(3, "LINK", OpenMode.Input)
        ' LINK's one line holds nine comma-separated fields in fixed order, converted implicitly
        ' on assignment. Fewer fields raise an index error under label 400.
        inputq = LineInput(3)
        myArray = Split(inputq, ",")
        d = myArray(0)
        nof = myArray(1)
        totalv = myArray(2)
        datestartf = myArray(3)
        totalf = myArray(4)
        startf = myArray(5)
        wlength = myArray(6)
        c = myArray(7)
        fend = myArray(8)
        FileClose(3)

410:    ' if the constant is included then c = constant . else c = ''

420:    FileOpen(4, "FILES", OpenMode.Input)

430:    Input(4, nfiles)

440:    kk = 0
        ' kk counts value slots across all series, and number counts interval rows in the same
        ' order, so x1, x2, upi and lpi share one index.
        number = 0

450:    FileOpen(3, incf & "ANALYSIS", OpenMode.Input)

460:    i = 0
        Do
            i = i + 1
            If i > nfiles Then Exit Do

470:        Input(4, transform(i))
            d = transform(i)

480:        dd = Str(i)
            ' Str gives positive numbers a leading space, which Mid removes, so i = 3 yields the
            ' files WORK3 and WRK3.
            dd = Mid(dd, 2)

490:        cc = "WRK" & dd
            dd = "WORK" & dd

500:        nopa = fend - (totalf - startf)

510:        window = totalf - startf

520:        If nopa <= 0 Then
                ' nopa is fend minus the window totalf - startf. For example, totalf = 60, startf
                ' = 48 and fend = 20 give a window of 12 and 8 forecast periods. A zero or
                ' negative count ends the load with errors reset to 0, and nothing is written to
                ' form30.
                MsgBox("No forecast values exist beyond the data set of " & Str(totalf) & " total data points. The forecast begins after the " & Str(startf) & " designated historical data points. The number of forecast time periods must therefore be greater than " & Str(totalf) & "-" & Str(startf) & "=" & Str(totalf - startf) & "." & vbCrLf & "To obtain a forecast:" & vbCrLf & " Click on Calculate then Forecast." & vbCrLf & "Remember to save the forecast.", MsgBoxStyle.Critical, "")
                FileClose()
                errors = 0
                form2Window.Close()
                Return
            End If

530:
540:
550:
560:        FileOpen(1, incf & dd, OpenMode.Input)
570:        FileOpen(2, incf & cc, OpenMode.Input)

580:        If window > 0 Then
590:            For j = 1 To window

600:                Input(1, x3)

610:                Input(2, x3)

620:            Next j
            End If

630:        For j = 1 To nopa
640:            kk = kk + 1
650:            Input(1, x1(kk))
660:            Input(2, x2(kk))
                ' nopa is the same for every series, so series i, period j sits at slot (i - 1) *
                ' nopa + j, which the page loop rebuilds. A nonzero x2 later marks that cell in
                ' the override row.
                If x2(kk) <> 0 Then var7 = 2
670:        Next j

680:        FileClose(2)
690:        FileClose(1)

700:        If window <> 0 Then
710:            For j = 1 To window
                    ' ANALYSIS is read straight through for all series: the window lines are
                    ' skipped, then nopa lines of upper and lower limits are read. A read past its
                    ' end here is reported as 710.
                    inputq = LineInput(3)
                    myArray = Split(inputq, ",")
                    x3 = myArray(0)
                    x3 = myArray(1)
                Next j
            End If

720:        For j = 1 To nopa
                ' After the last series, one more value, the interval code, is read from ANALYSIS.
                ' Codes 1, 2 and 3 are printed as 95, 90 and 50 percent, and any other code is
                ' printed as read.
                number = number + 1
                inputq = LineInput(3)
                myArray = Split(inputq, ",")
                upi(number) = myArray(0)
                lpi(number) = myArray(1)
            Next j
730:    Loop

740:    Input(3, answer)
750:    FileClose(3)
760:    FileClose(4)

770:
780:    FileOpen(1, incf & "DATES", OpenMode.Input)
790:    For j = 1 To psize
800:        If EOF(1) Then Exit For
810:        inputq = LineInput(1)
            myArray = Split(inputq, ",")
            ' DATES gives up to psize lines of three comma fields, and reading stops early at end
            ' of file. Line j is printed under forecast period j as three fields padded to widths
            ' 2, 2 and 4.
            mdate(j) = myArray(0)
            ndate(j) = myArray(1)
            adate(j) = myArray(2)
820:    Next j
830:    FileClose(1)

840:
850:    FileOpen(1, "RUNDES", OpenMode.Input)
        ' The first line of RUNDES becomes the heading label on every page.
        label1 = LineInput(1)
        FileClose(1)

        '
        ' what type of output does the user want?
        ' cleask is the cleanup question. possible values are 1 or 2
        '
860:    cleask = 1
870:
880:
        '
        ' how many output pages do we need?
        '
890:    npages = Int(nopa / fperiod)
        ' This rounds up. For example, nopa = 16 with 7 columns gives 2 pages, then 3 because 16 >
        ' 14.
        If nopa > npages * fperiod Then npages = npages + 1
900:    nlen = 0
        ncount = nopa * nfiles
910:    For ipage = 1 To npages
920:        eop = eop & vbCrLf & vbCrLf & vbCrLf
930:        If cleask = 1 Then
                ' The header carries the current system date from DateString.
                eop = eop & "                                     F O R E C A S T                         " _
                          & "Date " & DateString & vbCrLf
            End If
960:
970:        eop = eop & vbCrLf
1000:       eop = eop & label1 & ". " & Label

            ' label1 is padded to 66 characters. A longer label makes n2 negative, so the loop
            ' adds nothing.
            n2 = 66 - Len(label1)

            For j = 1 To n2
                eop = eop & " "
            Next j

1030:       If programme = "" Then
                eop = eop & "                          " & vbCrLf
            End If

            If programme <> "" Then
                eop = eop & "                          " & vbCrLf
            End If

1060:       kk = (ipage - 1) * fperiod

1070:       eop = eop & "FORECAST PERIOD "
1100:       For j = 1 To fperiod
1110:           If kk + j > nopa Then Exit For

1120:           eop = eop & Space(5 - Len(Format(kk + j, "####0"))) & Format(kk + j, "####0") & "      "

1150:       Next j

1160:       eop = eop & vbCrLf
1190:       eop = eop & "FORECAST DATE   "

1220:       For j = 1 To fperiod

1230:           kk = kk + 1

1240:           If kk > nopa Then Exit For

1250:           eop = eop & Space(2 - Len(Mid(Str(mdate(kk)), 2))) & Mid(Str(mdate(kk)), 2) & "/" & Space(2 - Len(Mid(Str(ndate(kk)), 2))) & Mid(Str(ndate(kk)), 2) & "/" & Space(4 - Len(Mid(Str(adate(kk)), 2))) & Mid(Str(adate(kk)), 2) & " "

1280:           If kk > fend Then Exit For

1290:       Next j

1300:       eop = eop & vbCrLf

1330:       For i = 1 To nfiles

1340:           kk = (i - 1) * nopa + (ipage - 1) * fperiod

1350:           eop = eop & vbCrLf

1380:           If cleask <> 2 Then

1390:               eop = eop & "         upi   "

1420:               For j = 1 To fperiod
1430:                   If (ipage - 1) * fperiod + j > nopa Then Exit For

1440:                   eop = eop & " " & Format(upi(kk + j), "###0.000").PadLeft(10)

1470:               Next j

1480:               eop = eop & vbCrLf
                End If

1510:           eop = eop & "   "
1540:           d = transform(i)
                ' The drive prefix is dropped, then the extension is cut unless it is .emc or
                ' .EMC. For example, A:SALES.DAT prints as SALES, while FOO.emc stays whole.
                If Mid(d, 2, 1) = ":" Then
                    d = Mid(d, 3)
                End If
1542:           If Strings.Right(d, 4) = ".emc" Or Strings.Right(d, 4) = ".EMC" Then
                Else
1543:               For j = 1 To Len(d)
                        If Mid(d, j, 1) = "." Then
                            d = Mid(d, 1, j - 1)
                            Exit For
                        End If
1544:               Next j
                End If

1550:
1570:           eop = eop & d
                ' The name column is padded to 12 characters. Longer names are neither padded nor
                ' cut, which shifts that row.
                n2 = 12 - Len(d)
                If n2 <> 0 Then
1580:               For j = 1 To n2
                        eop = eop & " "
                    Next j
                End If

1610:           For j = 1 To fperiod
1620:               If (ipage - 1) * fperiod + j > nopa Then Exit For

1630:               If cleask = 1 Then
                        ' Right-aligns each value in 10 columns, e.g. 12.5 formats as "12.500"
                        ' with 4 leading spaces; a longer value is printed whole.
                        eop = eop & " " & Format(x1(kk + j), "###0.000").PadLeft(10)
                    End If

1670:               If cleask = 2 Then
                        ' x2 is printed in place of x1 only when cleask is 2.
                        eop = eop & " " & Format(x2(kk + j), "###0.000").PadLeft(10)
                    End If

1680:           Next j
1690:           eop = eop & vbCrLf

1720:           If cleask <> 2 Then

1730:               eop = eop & "         lpi   "
1760:               For j = 1 To fperiod
1770:                   If (ipage - 1) * fperiod + j > nopa Then Exit For

1780:                   eop = eop & " " & Format(lpi(kk + j), "###0.000").PadLeft(10)

1810:               Next j
1820:               eop = eop & vbCrLf
1850:               eop = eop & "    override   "

1880:               For j = 1 To fperiod
1890:                   If (ipage - 1) * fperiod + j > nopa Then Exit For
1900:                   eop = eop & " "
1930:                   If x2(kk + j) = 0 Then
                            ' Each override cell is ten blanks or ten dashes, matching the width
                            ' of a value cell after its leading space.
                            eop = eop & "          "
                        End If

1960:                   If x2(kk + j) <> 0 Then
                            eop = eop & "----------"
                        End If

1990:               Next j
2000:               eop = eop & vbCrLf

                End If

2030:       Next i

2040:       eop = eop & vbCrLf

2070:       If cleask = 1 Then
                If (ipage + 1) * (12 + 3 * nfiles) < nlines Then GoTo 2150
            End If

2080:       If cleask = 2 Then
                If (ipage + 1) * (12 + nfiles) < nlines Then GoTo 2150
            End If

2090:       If cleask = 1 Then
                n1 = nlines - ipage * (12 + 3 * nfiles)
            End If

2100:       If cleask = 2 Then
                n1 = nlines - ipage * (12 + nfiles)
            End If

2110:       n1 = 5

            For j = 1 To n1

2140:       Next j

2150:   Next ipage

2160:   eop = eop & vbCrLf & vbCrLf

2190:   eop = eop & "VARIABLE           DESCRIPTION" & vbCrLf

2230:   cc = ""
        ' cc collects the first letter of each series name to form the .PW file name.
        For i = 1 To nfiles
            d = transform(i)
            If Mid(d, 2, 1) = ":" Then
                d = Mid(d, 3)
            End If

2240:       ncount = Len(d)
            For j = 1 To ncount
                ' nbase ends at the position before the first dot, or at the full length when
                ' there is no dot. For example, SALES.DAT gives 5.
                If Mid(d, j, 1) = "." Then Exit For
2250:           nbase = j
            Next j
2260:       temp = Mid(d, 1, 1)

2270:       cc = cc & temp
            varlist = varlist & d & "*"

            ' A single series uses its whole base name, so SALES.DAT gives SALES.PW, while two
            ' series SALES.DAT and COSTS.DAT give SC.PW.
            If nfiles = 1 Then cc = Mid(d, 1, nbase)
2280:   Next i

2290:   cc = cc & ".PW"

2300:
2310:   FileOpen(2, cc, OpenMode.Input)
2320:   inputq = LineInput(2)
        ' The .PW line holds three comma fields, and only the second, aa, is used here.
        myArray = Split(inputq, ",")
        sn = myArray(0)
        aa = myArray(1)
        pwinfo = myArray(2)

        ncount = 2
        nlen = Len(aa)
        i = 0

        ' Each term runs from ncount up to the next plus sign, and the next term starts two
        ' characters after that sign. For example, " 2+ 0.5+" gives fg(1) = 2 from position 2,
        ' then fg(2) = 0.5 from position 5.
        For j = 1 To nlen
2330:       If Mid(aa, j, 1) = "+" Then
                i = i + 1
                ' fg has slots 0 to 7 and is filled from 1, so more than seven plus signs raise an
                ' error that ends in the unknown-error message.
                fg(i) = Val(Mid(aa, ncount, j - ncount))
                ncount = j + 2
            End If
2340:   Next j

        FileClose(2)

2350:   For i = 1 To nfiles

2360:       d = transform(i)

2370:       FileOpen(1, d, OpenMode.Input)

2380:       rundes = LineInput(1)

            inputq = LineInput(1)
            myArray = Split(inputq, ",")

            ' These fields overwrite the LINK values, so the footer shows the last series' startf
            ' and wlength.
            totalf = myArray(0)
            startf = myArray(1)
            wlength = myArray(2)
            c = myArray(3)
            fend = myArray(4)

            ' The first character of c is the differencing flag, and the second selects the T, t,
            ' A or a note.
            datestart = Val(Mid(c, 1, 1))
            power = fg(i)

            ' A power of 0 is treated as 1, so no power note is printed for it.
            If power = 0 Then power = 1

2390:       FileClose(1)

2400:       If Mid(d, 2, 1) = ":" Then
                d = Mid(d, 3)
            End If

2401:       If Strings.Right(d, 4) = ".emc" Or Strings.Right(d, 4) = ".EMC" Then
            Else
2402:           For j = 1 To Len(d)
                    If Mid(d, j, 1) = "." Then
                        d = Mid(d, 1, j - 1)
                        Exit For
                    End If
2403:           Next j
            End If

2410:
2430:       eop = eop & d

            n2 = 12 - Len(d)
            If n2 <> 0 Then
2440:           For j = 1 To n2
                    eop = eop & " "
                Next j
            End If

2470:       eop = eop & "       " & rundes & vbCrLf

            If datestart = 1 Then eop = eop & "                    note : the differencing option was used" & vbCrLf
            ' Str puts a leading space before non-negative powers in the note.
            If power <> 1 Then eop = eop & "                    note : " & d & "**" & Str(power) & " transformation was used" & vbCrLf

            If Mid(c, 2, 1) = "T" Then eop = eop & "                    note : divide by t transformation was used" & vbCrLf
            If Mid(c, 2, 1) = "t" Then eop = eop & "                    note : divide by root t transformation was used" & vbCrLf

2520:       If Mid(c, 2, 1) = "A" Or Mid(c, 2, 1) = "a" Then eop = eop & "                    note : combined from two antithetic forecasts" & vbCrLf

2590:   Next i
        '
        '  Output series description and specification of forecast intervals
        '
2600:   If cleask <> 2 Then
2610:       eop = eop & "Number of historical data points = " & Str(startf) & ".  Window length = " & Str(wlength) & vbCrLf
2640:       If answer = "1" Then answer = "95"
2650:       If answer = "2" Then answer = "90"
2660:       If answer = "3" Then answer = "50"
2670:       eop = eop & "upi - upper limit of " & answer & "% prediction interval" & vbCrLf
2700:       eop = eop & "lpi - lower limit of " & answer & "% prediction interval" & vbCrLf
        End If

2780:   form30.TextBox3.Text = eop

2790:   errors = 0
        ' form2Window is closed on every exit path, including the error paths.
        form2Window.Close()
        Exit Sub

error_handler:
        ' Form30 is only shown when monitor is 0; otherwise errors close the files and the form
        ' without a message and without changing errors.
        If monitor <> 0 Then
            Application.DoEvents()
            FileClose()
            form2Window.Close()
            Exit Sub
        End If

2800:   If Erl() = 540 Then Resume 540
        ' These labels are the opening of WORKn or WRKn and the reading of a WORKn value.
        If Erl() = 560 Or Erl() = 570 Or Erl() = 650 Then
            Beep()
            MsgBox("Forecast file not found." & vbCrLf & " To create a forecast:" & vbCrLf & " Click on Calculate then Forecast." & vbCrLf & "Remember to save the forecast.", MsgBoxStyle.Exclamation, zensatix)
            errors = 1
            FileClose()
            form2Window.Close()
            Exit Sub
        End If

2810:   If Erl() = 2790 Then Resume 2790

2820:   If Erl() = 2950 Then Resume 2950
2830:   If Erl() = 2980 Then Resume 2980

2840:   If Erl() = 2310 And Mid(cc, 2, 1) <> ":" Then
            ' The .PW file is tried bare, then with a:, then with b:. When the b: name also fails,
            ' neither condition matches, so control reaches the general message below.
            cc = "a:" & cc
            Resume 2310
        End If

2850:   If Erl() = 2310 And Mid(cc, 1, 2) = "a:" Then
            cc = "b:" & Mid(cc, 3)
            Resume 2310
        End If

2860:   Beep()

2870:   If Erl() = 320 Then
            MsgBox("Printer device not ready", MsgBoxStyle.Information, "")
            FileClose()
2880:   ElseIf Erl() = 2310 Then
            ' This branch has no Exit Sub, so it continues past End If into the shared cleanup at
            ' 2950, which sets errors to 1.
            MsgBox("If the antithetic forecasting option was changed," & " then the model parameters must be recalculated." & vbCrLf & "Click on Calculate then Model Parameters.", MsgBoxStyle.Exclamation, "")
        ElseIf Erl() = 2370 Then
            ' d still holds the full entry from FILES, including any drive prefix.
            MsgBox("File " & d & " not found", MsgBoxStyle.Critical, "")
            FileClose()
            errors = 1
            form2Window.Close()
            Exit Sub

        ElseIf Erl() = 710 Then
            ' This covers the ANALYSIS reads that skip window lines, which are reported under
            ' label 710.
            MsgBox("To obtain a forecast: Click on Calculate then Forecast." & vbCrLf & "Remember to save the forecast.", MsgBoxStyle.Information, "Forecast file not found")
            FileClose()
            errors = 1
            form2Window.Close()
            Exit Sub

        Else
2890:       MsgBox("An unknown error has occurred", MsgBoxStyle.Information, "Module15 line" & Str(Erl()))
            FileClose()
            errors = 1
            form2Window.Close()
            Exit Sub

        End If
2910:
2920:
2930:
2940:
2950:   FileClose()
        ' Shared cleanup, reached by Resume 2950 and by falling through from the branches that
        ' have no Exit Sub.
        errors = 1
        form2Window.Close()
        Exit Sub
2980:   FileClose()
        errors = 1
        form2Window.Close()
        Exit Sub

    End Sub
End Class
