''' <summary>
''' Builds a forecast-accuracy report for each series listed in the FILES text file. For each series
''' it pairs the actual values in the series file with the forecast values in the matching WORKn
''' file, and computes percent error, cumulative MAPE, RMSE and RMSPE period by period. The report
''' text builds up in savedanswer and is shown in form29's TextBox3. In research mode (origin
''' nonzero) a short line per series also goes to the research file, and when optimizing is set the
''' summed MAPE and RMSPE of flagged series are appended to output. Numbered labels act as
''' subroutines: CallFrom and CallFromSub hold the label to jump back to, and the error handler uses
''' Erl to choose between a retry and a message.
''' </summary>
Public Class Form13

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Form13_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Design-time coordinates and font size are multiplied by the shared factors rsx, rsy and
        ' rsf, so the form keeps its proportions at any scaling.
        Me.SetBounds(64.32000000000001 * rsx, 64.32000000000001 * rsy, 501.495 * rsx, 296.475 * rsy)
        Me.Font = New Font(Me.Font.Name, 8.25 * rsf)

10:
        Dim thist, hist As Single
        Dim datatype As Integer
        Dim ntyp, tsub30, drivePrefix As String
        Dim dataValues() As Single
        Dim ssPE As Single
        Dim varname As String
        Dim words() As String
        Dim form2Window As Form2 = New Form2
20:
30:
        ' These arrays are used from index 1, so periods and LenCollection must not exceed psize.
        ReDim dataValues(psize)
        Dim savedanswer, number4 As String
        Dim number2, number1, lastper, periods, start, LenCollection, sszn1, year2, lag As Integer
        Dim ertype, testing, tsub7, headerLine As String
        Dim RMSE As Single
        Dim runDescription As String
        Dim tret As Integer
        Dim periodDay(), periodMonth() As Integer
        Dim sumape, sumrmse As Single
        Dim periodYear() As Integer
        Dim forecastValues(psize) As Single
        Dim tsub1, aape, SCORR, tsub2, sumper, wNP, ssDD, insuf As Single
        Dim r5, r6, r7, lenFILES, sznit1 As Integer
40:
        ReDim periodMonth(psize)
        ReDim periodDay(psize)
        ReDim periodYear(psize)
50:
        ' words holds series names from index 1, so it has room for seven files.
        ReDim words(7)
        tsub7 = ""
        tsub30 = ""
60:
70:
80:
        On Error GoTo ErrorHandler
90:
100:
        savedanswer = vbCrLf
110:
        drivePrefix = ""
        ' Only the first line of RUNDES is kept; it heads the report of the first series.
        FileOpen(1, "RUNDES", OpenMode.Input)
        runDescription = LineInput(1)
        FileClose(1)
120:
        FileOpen(3, "DUMMY", OpenMode.Input)
        Input(3, tsub7)
        FileClose(3)
130:
        FileOpen(4, "FILES", OpenMode.Input)
        Input(4, lenFILES)
140:
        ' FILES starts with a count and then holds that many names; a B: or C: on an entry only
        ' sets drivePrefix here, and the names are read again later.
        For number1 = 1 To lenFILES
            Input(4, tsub30)
            tsub30 = Mid(tsub30, 1, 2)
            If tsub30 = "B:" Or tsub30 = "b:" Or tsub30 = "C:" Or tsub30 = "c:" Then
                drivePrefix = tsub30
            End If
150:
        Next number1
160:
        FileClose(4)
        If monitor = 0 And origin = 0 Then
            form29.Show()
            form29.WindowState = FormWindowState.Normal
            ' The window is offset further for each listed file: with lenFILES 2, Left is
            ' (400+800+400+400)*0.067 = 134 times rsx.
            form29.Left = (400 + lenFILES * 400 + 400 + 400) * 0.067 * rsx
            form29.Top = (firsttop + 300 + lenFILES * 300 + 300 + 300) * 0.067 * rsy
            form29.Height = 290.244 * rsy
            form29.Width = 450.24 * rsx
            form29.Text = Module1.zensatix & " - (forecast assessment)"
        End If
170:
290:
        FileOpen(3, "LINK", OpenMode.Input)
300:
        ' LINK is one comma-separated line of eleven fields, read in a fixed order that must match
        ' the PrintLine that rewrites it.
        inputq = LineInput(3)
        myArray = Split(inputq, ",")
        varname = myArray(0)
        datatype = myArray(1)
        year2 = myArray(2)
        lag = myArray(3)
        periods = myArray(4)
        start = myArray(5)
        tret = myArray(6)
        ntyp = myArray(7)
        LenCollection = myArray(8)
        ertype = myArray(9)
        testing = myArray(10)
310:
        sznit1 = lag
320:
        ' sszn1 keeps the forecast count from LINK so that LenCollection can be reset from it for
        ' each series.
        sszn1 = LenCollection
330:
        FileClose(3)
340:
        If LenCollection = 0 Then
            MsgBox("A forecast must first be generated", MsgBoxStyle.Exclamation)
            FileClose()
            ' errors is a shared flag that is set to 1 on the exits where nothing could be
            ' reported; the year2 exit below leaves it unchanged.
            errors = 1
            form2Window.Close()
            Exit Sub
        End If
350:
        If year2 = 1 Then
            MsgBox("Forecast not found" & vbCrLf & "To obtain a forecast Click on Calculate then Forecast." & vbCrLf & "Remember to save the forecast.", MsgBoxStyle.Critical, Module1.zensatix)
            FileClose()
            form2Window.Close()
            Exit Sub
        End If
360:
365:
370:
380:
390:
        ' FILES is opened again so that the names are read from the start, this time one per
        ' series processed.
        FileOpen(4, "FILES", OpenMode.Input)
400:
        Input(4, lenFILES)
405:
        If origin <> 0 Then
            ' Unit 102 stays open across all series and is closed after the last one.
            FileOpen(102, "research", OpenMode.Append)
        End If
406:
        sumape = 0
        sumrmse = 0
410:
        number1 = 0
NextFile:
        number1 += 1
        If number1 > lenFILES Then GoTo AllFilesDone
420:
        Input(4, varname)
        words(number1) = varname
430:
        ' Str puts a leading space before a positive number, which Mid removes: 3 becomes " 3",
        ' then "3", then "WORK3".
        number4 = Str(number1)
        number4 = Mid(number4, 2)
        number4 = "WORK" & number4
440:
        ' drivePrefix is the last B: or C: prefix found in FILES, or empty if there is none.
        FileOpen(2, drivePrefix & number4, OpenMode.Input)
450:
        FileOpen(1, varname, OpenMode.Input)
460:
        ' The series file has two heading lines before its data, which are skipped.
        headerLine = LineInput(1)
470:
        tsub7 = LineInput(1)
480:
        LenCollection = sszn1
490:
        For number2 = 1 To periods Step 1
500:
            ' Each data line is month,day,year,value; a line with fewer than four fields raises an
            ' error.
            inputq = LineInput(1)
            myArray = Split(inputq, ",")
            r5 = myArray(0)
            r6 = myArray(1)
            r7 = myArray(2)
            dataValues(number2) = myArray(3)
510:
            periodMonth(number2) = r5
            periodDay(number2) = r6
            periodYear(number2) = r7
520:
        Next number2
530:
        For number2 = 1 To LenCollection
540:
            ' The WORKn file must hold at least LenCollection values, read in order into
            ' forecastValues(1) upward.
            Input(2, forecastValues(number2))
550:
        Next number2
560:
        FileClose(1)
570:
        FileClose(2)
580:
590:
        ' CallFrom records the return point, so the statistics block at 700 comes back to 591 when
        ' it finishes.
        CallFrom = 590
        GoTo 700
591:
        ' Only series flagged T or F in optimal add to the totals, each adding its final MAPE and
        ' RMSPE divided by rsnumber.
        If optimal(number1) = "T" Or optimal(number1) = "F" Then
            sumape = sumape + aape / rsnumber
            sumrmse = sumrmse + SCORR / rsnumber
        End If
600:
        GoTo NextFile
AllFilesDone:
        If origin <> 0 Then
            FileClose(102)
        End If
        If periods > start Then
            If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then
                FileOpen(lenFILES + 4, "output", OpenMode.Append)
                ' Each total is right-aligned in eight characters: 12.3456 formats as "12.346" and
                ' gets two leading spaces.
                PrintLine(lenFILES + 4, " (" & Space(8 - Len(Format(sumape, "###0.000"))) & Format(sumape, "###0.000") & "," & Space(8 - Len(Format(sumrmse, "###0.000"))) & Format(sumrmse, "###0.000") & ")")
                FileClose(lenFILES + 4)
                Application.DoEvents()
            End If
        End If
610:
620:
630:
640:
        FileClose(4)
650:
        FileOpen(3, "LINK", OpenMode.Output)
660:
        ' This writes back the fields read from LINK; varname is the last series' name after its
        ' drive and extension were removed, and LenCollection equals sszn1.
        PrintLine(3, varname & "," & datatype & "," & year2 & "," & lag & "," & periods & "," & start & "," & tret & "," & ntyp & "," & LenCollection & "," & ertype & "," & testing)
670:
        FileClose(3)
680:
        form29.TextBox3.Text = savedanswer
        form2Window.Close()
        Exit Sub
690:
700:
710:
        ' lastper is the number of forecast periods that have actual data: with periods 40 and
        ' start 36, four periods are compared.
        lastper = periods - start
720:
        If lastper > 0 Then GoTo 800
        ' When no period has actual data, the report goes on only if optimizing is set; otherwise
        ' research mode logs a note and moves to the next file, and normal mode shows a message
        ' and stops.
        If lastper = 0 Then
            If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then GoTo 800
        End If
        If origin <> 0 Then
            ' r5, r6 and r7 still hold the month, day and year from the last data line that was
            ' read.
            PrintLine(102, "There are no forecast time periods on or prior to: " & Str(r5) & "/" & Str(r6) & "/" & Str(r7) & ". Therefore forecast MAPE & RMSPE are not available.")
            GoTo 1500
        End If
730:
        MsgBox("There are no forecast time periods on or prior to: " & vbCrLf & Str(r5) & "/" & Str(r6) & "/" & Str(r7) & "." & vbCrLf & "Therefore this report is not available.", MsgBoxStyle.Exclamation)
        FileClose()
        errors = 1
        form2Window.Close()
        Exit Sub
770:
780:
785:
790:
800:
        ' forecastValues holds only LenCollection values, so no more periods than that are compared.
        If lastper > LenCollection Then lastper = LenCollection
810:
        sumper = 0
        tsub1 = 0
        tsub2 = 0
820:
830:
835:
840:
        ' The name is shortened for the report title: "C:SALES.DAT" becomes "SALES.DAT" and then
        ' "SALES"; names ending in .emc keep their extension.
        If Mid(varname, 2, 1) = ":" Then varname = Mid(varname, 3)
842:
        If Strings.Right(varname, 4) = ".emc" Or Strings.Right(varname, 4) = ".EMC" Then
        Else
843:
            For number2 = 1 To Len(varname)
                If Mid(varname, number2, 1) = "." Then
                    varname = Mid(varname, 1, number2 - 1)
                    Exit For
                End If
844:
            Next number2
        End If
850:
        wNP = 0
852:
        ' The block at 1510 appends the report headings and returns here through CallFromSub.
        CallFromSub = 852
        GoTo 1510
853:
860:
        ssPE = 0
870:
        For number2 = 1 To lastper
880:
            ' hist is printed under ACTUAL and comes from the series file, offset by start.
            ' thist is printed under FORECAST and comes from WORKn, counted from 1. With
            ' periods 40 and start 36, dataValues(37..40) is paired with forecastValues(1..4).
            hist = dataValues(start + number2)
890:
            thist = forecastValues(number2)
900:
            ' The error is forecast minus actual, so a positive value means the forecast was too
            ' high.
            ssDD = thist - hist
910:
            ' Dividing each error by 100 before squaring and multiplying the root by 100 gives the
            ' same result as sqrt(sum of squared errors / n): errors 2 and -4 give tsub2 = 0.002,
            ' and RMSE = sqrt(0.001)*100 = 3.162.
            tsub2 = tsub2 + (ssDD / 100) * (ssDD / 100)
            RMSE = (Math.Sqrt(tsub2 / number2)) * 100
            tsub1 = tsub1 + Math.Abs(hist)
            If tsub1 = 0 Then
                SCORR = 0
            Else
920:
                ' This equals 100 times RMSE divided by the mean absolute actual value: with the
                ' errors above and actuals 50 and 30, 316.23/40 = 7.906.
                SCORR = 100 * Math.Sqrt(number2) * Math.Sqrt(tsub2) * 100 / tsub1
930:
            End If
940:
            ' In research mode a zero actual counts as 0% error. In normal mode the division is
            ' done as it stands.
            If (hist = 0 And origin <> 0) Then
                insuf = 0
            Else
950:
                insuf = ssDD / hist * 100
            End If
960:
            sumper = sumper + Math.Abs(insuf)
970:
            ssPE = ssPE + 1
980:
            ' aape is the running mean of absolute percent errors over the periods so far, so the
            ' last row holds the MAPE for the whole span.
            aape = sumper / ssPE
990:
            ' Every column is right-aligned to its width. ACTUAL, FORECAST and RMSE print a longer
            ' value whole; elsewhere, with Space(width - Len(text)), longer text raises an error.
            savedanswer = savedanswer & Space(3 - Len(Format(number2, "##0"))) & Format(number2, "##0")
1000:
1005:
1010:
            savedanswer = savedanswer & "   "
1020:
1025:
1030:
            ' Str adds a leading space that Mid removes before padding: month 3 gives " 3", then
            ' "3", and is printed as " 3".
            savedanswer = savedanswer & Space(2 - Len(Mid(Str(periodMonth(start + number2)), 2))) & Mid(Str(periodMonth(start + number2)), 2)
1040:
1045:
1050:
            savedanswer = savedanswer & "/"
1060:
1065:
1070:
            savedanswer = savedanswer & Space(2 - Len(Mid(Str(periodDay(start + number2)), 2))) & Mid(Str(periodDay(start + number2)), 2)
1080:
1085:
1090:
            savedanswer = savedanswer & "/"
1100:
1105:
1110:
            savedanswer = savedanswer & Space(4 - Len(Mid(Str(periodYear(start + number2)), 2))) & Mid(Str(periodYear(start + number2)), 2)
1120:
1125:
1130:
            savedanswer = savedanswer & "   "
1140:
1145:
1150:
            savedanswer = savedanswer & Format(hist, "###0.000").PadLeft(8)
1160:
1165:
1170:
            savedanswer = savedanswer & "   "
1180:
1185:
1190:
            savedanswer = savedanswer & Format(thist, "###0.000").PadLeft(8)
1200:
1205:
1210:
            savedanswer = savedanswer & "   "
1220:
1225:
1230:
            savedanswer = savedanswer & Space(7 - Len(Format(insuf, "##0.000"))) & Format(insuf, "##0.000")
1240:
1244:
1250:
            savedanswer = savedanswer & "  "
1260:
1265:
1270:
            savedanswer = savedanswer & Space(7 - Len(Format(aape, "##0.000"))) & Format(aape, "##0.000")
1280:
1285:
1290:
            savedanswer = savedanswer & " "
1300:
1305:
1310:
            savedanswer = savedanswer & Format(RMSE, "####0.000").PadLeft(9)
1320:
1325:
1330:
            savedanswer = savedanswer & "   "
1340:
1345:
1350:
            savedanswer = savedanswer & Space(7 - Len(Format(SCORR, "##0.000"))) & Format(SCORR, "##0.000") & vbCrLf
1360:
1365:
            If origin <> 0 Then
                If optimizing <> "T" And optimizing <> "F" Then
                    ' In research mode each period adds "(MAPE RMSPE) " to one line per series,
                    ' which is ended after the loop.
                    Print(102, "(" & Format(aape, "###0.0") & " " & Format(SCORR, "###0.0") & ") ")
                End If
            End If
1370:
        Next number2
        If origin <> 0 Then
            If optimizing <> "T" And optimizing <> "F" Then
                PrintLine(102, "")
            End If
        End If
1380:
        savedanswer = savedanswer & vbCrLf
1390:
        ' The column legend is added only once, after the last series.
        If number1 = lenFILES Then savedanswer = savedanswer + "MAPE - Mean absolute percentage forecast error (cummulative)" & vbCrLf
1400:
        If number1 = lenFILES Then savedanswer = savedanswer + "RMSE - Root mean square forecast error (sqrt(ave error^2))" & vbCrLf
1410:
        If number1 = lenFILES Then savedanswer = savedanswer + "RMSPE- Root mean square percentage forecast error (100xRMSE/ave actual)" & vbCrLf
1420:
1430:
        If number1 = lenFILES Then
1440:
1445:
1450:
1455:
1460:
1465:
1470:
1475:
        End If
1480:
        wNP = 1
1490:
1494:
1495:
1500:
        ' When CallFrom is 590, control returns to 591, which updates the totals and goes on to
        ' the next file.
        If CallFrom = 590 Then
            CallFrom = 0
            GoTo 591
        End If
1510:
1520:
        savedanswer = savedanswer & vbCrLf
1530:
1540:
        ' Only the first series' section starts with the run description and Module1.Label.
        If number1 = 1 Then savedanswer = savedanswer & runDescription & ". " & Module1.Label & vbCrLf
1550:
        savedanswer = savedanswer & "Trial forecast error statistics: " & varname & vbCrLf
1560:
1565:
1570:
        savedanswer = savedanswer & "PERIOD  DATE        ACTUAL    FORECAST    %ERROR     MAPE      RMSE     RMSPE" & vbCrLf
1580:
1585:
1590:
        ' CallFromSub is cleared before returning, so later passes through this block do not
        ' return to 853 again.
        If CallFromSub = 852 Then
            CallFromSub = 0
            GoTo 853
        End If
ErrorHandler:
        ' While monitor is set, any error ends the report without showing a message.
        If monitor <> 0 Then
            Application.DoEvents()
            FileClose()
            form2Window.Close()
            Exit Sub
        End If
        ' Error 53 is "File not found". Any other error at these labels resumes at the same
        ' label, except at 120: a DUMMY that cannot be read fails the same way again, so it is
        ' closed and the error takes the message below.
        If Erl() = 120 And Err.Number <> 53 Then FileClose(3)
        ' Errors other than file-not-found at these labels resume at the same label, so the file
        ' operation after it is tried again.
        If Erl() = 290 And Err.Number <> 53 Then Resume 290
        If Erl() = 370 Then Resume 370
1610:
        If Erl() = 340 Then Resume 340
        If Erl() = 405 Then Resume 405
        If Erl() = 440 And Err.Number <> 53 Then Resume 440
1620:
        If Erl() = 680 Then Resume 680
1630:
        If Erl() = 790 Then Resume 790
1640:
        If Erl() = 1710 Then Resume 1710
1650:
        If Erl() = 1720 Then Resume 1720
1660:
        Beep()
        If Erl() = 230 Then
            MsgBox("Printer device not ready", MsgBoxStyle.Exclamation)
            FileClose()
        Else
            ' In research mode a missing WORKn or series file gets the longer message about disk
            ' writes falling behind.
            If Erl() = 440 Or Erl() = 450 Then
                If origin <> 0 Then
                    MsgBox("Forecast file for " & varname & " not found." & vbCrLf & "To obtain a forecast:" & vbCrLf & " Click on Calculate then Forecast." & vbCrLf & "Remember to save the forecast." & vbCrLf & "If you are running " & Module1.zensatix & " in the RESEARCH mode while other windows applications are also running, this problem will occur because there are too many file input & output operations for windows to keep up with. In that case " & Module1.zensatix & " started reading for a forecast file before it was written out to the disk. You must end all other applications, then restart " & Module1.zensatix & " and click on RESEARCH as before.", MsgBoxStyle.Exclamation, "Module 13  Line " & Str(Erl()) & " " & Str(Err.Number))
                    FileClose()
                    errors = 1
                    form2Window.Close()
                    Exit Sub
                End If
            End If
            If Erl() = 440 Or Erl() = 540 Then
                MsgBox("Forecast file for " & varname & " not found." & vbCrLf & "To obtain a forecast:" & vbCrLf & " Click on Calculate then Forecast." & vbCrLf & "Remember to save the forecast.", MsgBoxStyle.Exclamation, "Module 13  Line " & Str(Erl()) & " " & Str(Err.Number))
                FileClose()
                errors = 1
                form2Window.Close()
                Exit Sub
            End If
            If Erl() = 450 Then
                MsgBox("File " & varname & " not found", MsgBoxStyle.Critical, "Module 13  Line " & Str(Erl()))
                FileClose()
                errors = 1
                form2Window.Close()
                Exit Sub
            End If
            If Err.Number = 14 Then
                ' Error 14 shows the report without its last 20 characters, followed by "out of
                ' space".
                form29.TextBox3.Text = Mid(savedanswer, 1, Len(savedanswer) - 20) & vbCrLf & "out of space"
                FileClose()
                form2Window.Close()
                Exit Sub
            End If
            If Err.Number = 11 Then
                MsgBox("Division by zero while calculating MAPE or RMSPE. Check file " & varname & " for zeroes.", MsgBoxStyle.Critical, "Module 13  Line " & Str(Erl()))
                FileClose()
            Else
1670:
                MsgBox("An unknown error has occurred", MsgBoxStyle.Critical, "Module13 line " & Str(Erl()) & "  err= " & Str(Err.Number))
            End If
        End If
1680:
1690:
1695:
1710:
        ' Errors that get no message or exit above end here: every file is closed and the report
        ' window is not updated.
        FileClose()
        form2Window.Close()
        Exit Sub
1715:
1716:
1720:
        FileClose()
        form2Window.Close()
        Exit Sub
1730:
    End Sub

End Class
