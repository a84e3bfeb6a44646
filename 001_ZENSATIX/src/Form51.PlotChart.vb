' Builds the data files for a history chart when Button1 is clicked. Records StartRecord to
' EndRecord of history.tmp are first copied to download.his, and each event marker is written to
' event.his against the nearest timestamped record. The copy is then filtered against each
' variable's previous reading and written to HOLD.TMP either line by line or as one row per
' minute, hour or day; five-minute rows take a second pass over the minutely rows. The newest
' psize rows are then split into one file per variable named in the files list, each with a title
' and a header, and the chart layout globals are set from the variable count. Globals such as
' StartRecord, EndRecord, xupper, xlower, mm, dd and psize carry state in and out of this handler,
' and the temporary files are deleted at the end.
Partial Public Class Form51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Failures after the record-count check end the same way: Button1, Button5, Button6 and both
    ''' vertical scroll bars are disabled, the arrow cursor is restored, and the handler returns
    ''' before any per-variable chart file is rewritten.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Errors jump to errorhandler, which reads Erl() to tell which labelled statement failed.
        ' The labels it tests are 6, 9 and 12, and any other failure resumes at the next
        ' statement.
        On Error GoTo errorhandler

        Dim newfile1 As String = ""
        Dim arrayline As String
        Dim testitem As Object
        Dim av, nitem As Object
        Dim clientfound, nvars As Integer
        ' pname and z are addressed from 1 to vsize, so up to seven variables fit, and element 0
        ' is never touched.
        Dim pname(7) As String
        Dim z(7) As Single
        Dim vsize As Integer
        Dim itemao As String
        Dim oldhh As Object = ""
        Dim minutecount, hourcount, m, inrange, LongRecord, Records, nrecords As Integer
        Dim x, y, z9 As String
        Dim aplimit As Object
        ' Holds the previous reading for each variable, used by the range filter, and is indexed
        ' like z. It is reset to zero before the summarizing pass.
        Dim iA() As Single = {0, 0, 0, 0, 0, 0, 0, 0}

        ' The window must span more than three records: StartRecord 10 with EndRecord 13 gives 3
        ' and is refused.
        If EndRecord - StartRecord <= 3 Then
            MsgBox("The number of data points is " & Str(EndRecord - StartRecord) & ". Insufficient to plot a chart. If the data has not been fully loaded, wait and try again.", MsgBoxStyle.Critical, zensatix)
            Me.Cursor = Cursors.Arrow
            Return
        End If
        If ChartScroll = 0 Then
            v2 = StartRecord / ScrollRatio
            v4 = EndRecord / ScrollRatio
            FileOpen(1, launchdir & "\" & Customfolder & "\scrolbar.his", OpenMode.Output)
            PrintLine(1, v2 & "," & v2 & "," & v4 & "," & v4 & "," & TotalRecords)
            FileClose(1)
        End If
        ' File number 2 is reused for download.his below, so any earlier use of it is closed
        ' first. DoEvents lets the form repaint before the long copy.
        FileClose(2)
        System.Windows.Forms.Application.DoEvents()

        ' The filter text becomes two multipliers that are applied to each variable's previous
        ' reading. "None" gives ±1e9. "10%" gives Val 10, so the upper multiplier is 1.1 and the
        ' lower 0.9. A plain number such as 3 gives upper 3 and lower 0. Any other text leaves
        ' xupper and xlower as they were.
        ChartFilter = ComboBox4.Text
        If ComboBox4.Text = "None" Then
            xupper = 1000000000.0F : xlower = -1000000000.0F
        End If
        testitem = Val(ComboBox4.Text)
        If InStr(ComboBox4.Text, "%") Then
            xupper = 1 + testitem / 100 : xlower = 1 - testitem / 100
        ElseIf testitem Then
            xupper = testitem : xlower = 0
        End If

        ' Opening Client.his and closing it again makes a missing file fail under label 6, which
        ' the handler reports as no items to review. clientfound becomes 1 only if a later line
        ' names ComboBox3.Text before its first "|".
        clientfound = 0
6:      FileOpen(1, launchdir & "\" & "Client.his", OpenMode.Input)
        FileClose(1)
7:      FileOpen(1, launchdir & "\" & "Client.his", OpenMode.Input)

        ' Every character of every Client.his line is shifted down by 7 in code value before use.
        ' The first line is decoded here but is not matched, so client entries are looked for from
        ' the second line on.
        arrayline = LineInput(1)
        For I = 1 To Len(arrayline)
            Mid(arrayline, I, 1) = Chr(Asc(Mid(arrayline, I, 1)) - 7)
        Next I
        Do While EOF(1) <> True
            System.Windows.Forms.Application.DoEvents()
            arrayline = LineInput(1)
            For I = 1 To Len(arrayline)
                Mid(arrayline, I, 1) = Chr(Asc(Mid(arrayline, I, 1)) - 7)
            Next I
            If InStr(arrayline, "|") Then
                If ComboBox3.Text = Mid(arrayline, 1, InStr(arrayline, "|") - 1) Then
                    clientfound = 1
                End If
            End If
        Loop

8:      FileClose(1)
        If clientfound = 0 Then
            MsgBox(ComboBox3.Text & " is not in the data base. Click on main menu Customize and make the appropriate selections before continuing.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        ' The chosen client, report and summary names are kept in globals, and the main form's
        ' title shows the client.
        Summaryname = ComboBox3.Text
        reportchart = ComboBox1.Text
        summarychart = ComboBox2.Text
        customname = Summaryname
        form1.Text = zensatix & " - " & customname
        ' The relative names download.his and HOLD.TMP used later, and the Kill calls at
        ' the end, resolve in the current directory, so this ChDir must run before any of them.
        ChDir(launchdir & "\" & Customfolder)
        ' The files list starts with the variable count vsize, followed by vsize file names. Each
        ' named file later receives one variable's chart series.
        FileOpen(1, launchdir & "\" & Customfolder & "\files", OpenMode.Input)
        Input(1, vsize)
        For m = 1 To vsize
            Input(1, pname(m))
        Next m

        FileClose(1)

9:      FileOpen(1, launchdir & "\" & Customfolder & "\Download.arc", OpenMode.Input)
        ' The Download.arc open just above is only an existence test. A missing file fails under
        ' label 9, and the handler reports that there are no historical data.
        FileClose(1)

10:     Me.Cursor = Cursors.WaitCursor

        FileOpen(1, launchdir & "\" & Customfolder & "\history.tmp", OpenMode.Random)

        FileOpen(2, launchdir & "\" & Customfolder & "\download.his", OpenMode.Output)
        FileOpen(33, launchdir & "\" & Customfolder & "\event.his", OpenMode.Output)

        ' a keeps the current record with its leading spaces stripped, because that text is
        ' appended to the event lines written below.
        For I = StartRecord To EndRecord
            System.Windows.Forms.Application.DoEvents()
            FileGet(1, arrayline, I)
            a = arrayline
            If Len(a) Then
                Do While Mid(a, 1, 1) = " "
                    a = Mid(a, 2)
                Loop
            End If
            ' For a marker record, the event line is the first following record that contains ":"
            ' with the marker text appended. The searches stop at EndRecord, so a marker with no
            ' later record containing ":" writes nothing.
            If (InStr(arrayline, "Start recording")) Or
                (InStr(arrayline, "Alarm initiated")) Or
                (InStr(arrayline, "Start event")) Or
                (InStr(arrayline, "Lap number")) Or
                (InStr(arrayline, "Stop event")) Or
                (InStr(arrayline, "Stop recording")) Then
                ' A new recording also closes the previous one. Scanning back from I-1 to
                ' StartRecord, the first record containing ":" gets "Stop recording" appended,
                ' unless a record containing "Start " is met first.
                If InStr(arrayline, "Start recording") Then
                    If I > StartRecord Then
                        For K = I - 1 To StartRecord Step -1
                            FileGet(1, arrayline, K)
                            If K <= I - 1 Then
                                If InStr(arrayline, "Start ") Then Exit For
                            End If
                            If InStr(arrayline, ":") Then
                                PrintLine(33, arrayline & "Stop recording")
                                Exit For
                            End If
                        Next K
                    End If
                    ' The forward search for the start's timestamp gives up at the next record
                    ' that contains "Start recording".
                    For K = I + 1 To EndRecord
                        FileGet(1, arrayline, K)
                        If K > I And InStr(arrayline, "Start recording") Then Exit For
                        If InStr(arrayline, ":") Then
                            PrintLine(33, arrayline & a)
                            Exit For
                        End If
                    Next K
                End If

                If InStr(arrayline, "Alarm initiated") Then
                    For K = I + 1 To EndRecord
                        FileGet(1, arrayline, K)
                        If InStr(arrayline, ":") Then
                            PrintLine(33, arrayline & a)
                            Exit For
                        End If
                    Next K
                End If

                If InStr(arrayline, "Start event") Then
                    For K = I + 1 To EndRecord
                        FileGet(1, arrayline, K)
                        If InStr(arrayline, ":") Then
                            PrintLine(33, arrayline & a)
                            Exit For
                        End If
                    Next K
                End If

                If InStr(arrayline, "Lap number") Then
                    For K = I + 1 To EndRecord
                        FileGet(1, arrayline, K)
                        If InStr(arrayline, ":") Then
                            PrintLine(33, arrayline & a)
                            Exit For
                        End If
                    Next K
                End If

                If InStr(arrayline, "Stop event") Then
                    For K = I + 1 To EndRecord
                        FileGet(1, arrayline, K)
                        If InStr(arrayline, ":") Then
                            PrintLine(33, arrayline & a)
                            Exit For
                        End If
                    Next K
                End If

                ' The look-ahead above read later records into arrayline; the event line is
                ' written, not the data line after it.
                FileGet(1, arrayline, I)
            End If

12:         PrintLine(2, arrayline)
13:     Next I
        FileGet(1, arrayline, I - 1)
        If InStr(arrayline, ":") Then
            PrintLine(33, arrayline & "Stop recording")
        End If
        ' FileClose with no argument closes every open file number, including history.tmp, so
        ' download.his can be reopened for input below.
        FileClose()
        ' These checks run after download.his and event.his have been written. Only the five
        ' report names listed are accepted.
        If reportchart <> "Most recent history" And reportchart <> "Minutely history" And reportchart <> "5 Minutely history" And reportchart <> "Hourly history" And reportchart <> "Daily history" Then
            MsgBox("Select the historical chart from the list given ", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If
        ' Most recent history accepts only Recorded data or Time between records. Every other
        ' report accepts only Average, Maximum or Minimum values.
        If reportchart = "Most recent history" Then
            If summarychart <> "Recorded data" And summarychart <> "Time between records" Then
                MsgBox("Select the chart information from the list given ", MsgBoxStyle.Critical, zensatix)
                Button1.Enabled = False
                Button5.Enabled = False
                Button6.Enabled = False
                VScrollBar2.Enabled = False
                VScrollBar4.Enabled = False
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If
        End If
        If reportchart <> "Most recent history" Then
            If summarychart <> "Average values" And summarychart <> "Maximum values" And summarychart <> "Minimum values" Then
                MsgBox("Select the chart information from the list given ", MsgBoxStyle.Critical, zensatix)
                Button1.Enabled = False
                Button5.Enabled = False
                Button6.Enabled = False
                VScrollBar2.Enabled = False
                VScrollBar4.Enabled = False
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If
        End If
        ' download.his is reopened for input as file 4, and HOLD.TMP is created for output as file
        ' 2. HOLD.TMP receives the rows that will be charted.
        TextBox1.Text = "Please wait while summarizing & preparing data ..........."
10306:  FileOpen(4, "download.his", OpenMode.Input)
10307:  FileOpen(2, "HOLD.TMP", OpenMode.Output)
        Records = 0 : nrecords = 0 : minutecount = 0 : hourcount = 0 : days = 0 : LongRecord = 0
        For m = 1 To vsize
            z(m) = 0
            iA(m) = 0
        Next m
        ' For time between records both counters start at -1. The filter uses Records = -1 to spot
        ' the first line, and nrecords ends one below the number of lines written: 5 lines give 4.
        If summarychart = "Time between records" Then Records = -1 : nrecords = -1
        ' timeunits becomes milliSecs if any variable file name contains HR_(BPM); otherwise it is
        ' Seconds.
        timeunits = "Seconds"
        For m = 1 To vsize
            If InStr(pname(m), "HR_(BPM)") Then timeunits = "milliSecs"
        Next m
        ' Only lines whose third character is ":" and that are longer than 24 characters are
        ' processed; any other line is ignored.
        Do While EOF(4) = False
            System.Windows.Forms.Application.DoEvents()
            a = LineInput(4)
            If Mid(a, 3, 1) = ":" And Len(a) > 24 Then
                ' Runs of spaces are collapsed. With a space added at each end, every word that
                ' follows a space is appended with one trailing space, so "12:00:01  80   75"
                ' becomes "12:00:01 80 75 ". The positions used below (time in 1-8, date from 14,
                ' readings from 25) refer to this collapsed form, and each reading ends with the
                ' space that InStr splits on.
                x = " " & a & " "
                L = Len(x) - 1 : a = ""
                For I = 1 To L
                    If Mid(x, I, 1) = " " And Mid(x, I + 1, 1) <> " " Then
                        y = Mid(x, I + 1)
                        a = a & Mid(y, 1, InStr(y, " "))
                    End If
                Next I

                ' After Label56_Click runs, the line keeps its 24-character prefix, and each of
                ' the vsize readings is replaced by xTimeDiff formatted with no decimals.
                If summarychart = "Time between records" Then
                    Label56_Click(Nothing, Nothing)
                    a = Mid(a, 1, 24)
                    For m = 1 To vsize
                        a = a & Format(xTimeDiff, "0") & " "
                    Next m
                End If
                inrange = 1 : z9 = Mid(a, 25)
                For m = 1 To vsize
                    testitem = Val(Mid(z9, 1, InStr(z9, " ")))
                    z9 = Mid(z9, InStr(z9, " ") + 1)
                    ' Readings are checked against the previous line's reading, which is kept in
                    ' iA even when that line is rejected. With a 10% filter and a previous reading
                    ' of 80, only 72 to 88 pass. One failing variable drops the whole line. A
                    ' reading after none (the first line) or after a zero has nothing to be
                    ' checked against and passes, save a first time between records (Records
                    ' still -1), which has no earlier time to be measured from.
                    If (iA(m) <> 0 Or Records = -1) And (testitem < xlower * iA(m) Or testitem > xupper * iA(m)) Then inrange = 0
                    iA(m) = testitem
                Next m
                ' Records counts accepted lines and nrecords counts rows written to HOLD.TMP. Most
                ' recent history writes each accepted line unchanged.
                If inrange Then
                    Records = Records + 1
                    If reportchart = "Most recent history" Then
                        nrecords = nrecords + 1
                        PrintLine(2, a)
                    ElseIf (reportchart = "Minutely history") Or (reportchart = "5 Minutely history") Then
                        ' Rows are grouped by the minute digits (characters 4-5), held in the
                        ' global mm and taken from the first accepted line. A group ends when a
                        ' line with different minute digits arrives.
                        If Records = 1 Then mm = Mid(a, 4, 2)
                        If mm = Mid(a, 4, 2) Then
                            ' arrayline keeps the prefix of the latest line in the group, so each
                            ' summary row is stamped with the time of its group's last line.
                            arrayline = Mid(a, 1, 24)
                            a = Mid(a, 25)
                            ' Averages add reading/1000 and count the lines; the sum is scaled
                            ' back by 1000 and divided by the count when the group closes.
                            ' Readings 80, 82 and 84 sum to 0.246, which gives 1000 × 0.246 / 3 =
                            ' 82.
                            If summarychart = "Average values" Then
                                minutecount = minutecount + 1
                                For m = 1 To vsize
                                    z(m) = z(m) + (Val(Mid(a, 1, InStr(a, " "))) / 1000)
                                    If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                                Next m
                            End If
                            ' Maximum starts from -1e9 and Minimum from 1e9, set only at the first
                            ' accepted line. Later groups are seeded from their first line in the
                            ' closing branch.
                            If summarychart = "Maximum values" Then
                                If Records = 1 Then
                                    For m = 1 To vsize
                                        z(m) = (-1 * 1000000000)
                                    Next m
                                End If
                                For m = 1 To vsize
                                    testitem = Val(Mid(a, 1, InStr(a, " ")))
                                    If testitem > z(m) Then z(m) = testitem
                                    If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                                Next m
                            End If
                            If summarychart = "Minimum values" Then
                                If Records = 1 Then
                                    For m = 1 To vsize
                                        z(m) = 1000000000
                                    Next m
                                End If

                                For m = 1 To vsize
                                    testitem = Val(Mid(a, 1, InStr(a, " ")))
                                    If testitem < z(m) Then z(m) = testitem
                                    If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                                Next m
                            End If
                        Else
                            ' When a group closes, its totals are written after the saved prefix.
                            ' The current line belongs to the next group, so it seeds new totals
                            ' with a count of 1, divided by 1000 for averages to match the running
                            ' sums.
                            nrecords = nrecords + 1
                            If summarychart = "Average values" Then
                                For m = 1 To vsize
                                    z(m) = 1000 * z(m) / minutecount
                                Next
                            End If
                            Print(2, arrayline)
                            For m = 1 To vsize
                                ' Each value is formatted with #000.000 (82 gives 082.000) and
                                ' passed through Str, with Mid dropping its first character. A
                                ' space follows each value, so the row can be split later the same
                                ' way as the input.
                                Print(2, Mid(Str(Format(z(m), "#000.000")), 2) & " ")
                            Next m
                            PrintLine(2, "")
                            mm = Mid(a, 4, 2)
                            arrayline = Mid(a, 1, 24)
                            a = Mid(a, 25)
                            For m = 1 To vsize
                                z(m) = Val(Mid(a, 1, InStr(a, " ")))
                                If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                            Next m
                            If summarychart = "Average values" Then
                                For m = 1 To vsize
                                    z(m) = z(m) / 1000
                                Next m
                            End If
                            minutecount = 1
                        End If
                    ElseIf reportchart = "Hourly history" Then
                        ' Hourly groups key on the hour digits (characters 1-2), held in oldhh.
                        ' The body mirrors the minutely grouping, with hourcount as the count.
                        If Records = 1 Then oldhh = Mid(a, 1, 2)
                        If oldhh = Mid(a, 1, 2) Then
                            arrayline = Mid(a, 1, 24)
                            a = Mid(a, 25)
                            If summarychart = "Average values" Then
                                hourcount = hourcount + 1
                                For m = 1 To vsize
                                    z(m) = z(m) + Val(Mid(a, 1, InStr(a, " "))) / 1000
                                    If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                                Next m
                            End If
                            If summarychart = "Maximum values" Then
                                If Records = 1 Then
                                    For m = 1 To vsize
                                        z(m) = (-1 * 1000000000)
                                    Next m
                                End If
                                For m = 1 To vsize
                                    testitem = Val(Mid(a, 1, InStr(a, " ")))
                                    If testitem > z(m) Then z(m) = testitem
                                    If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                                Next m
                            End If
                            If summarychart = "Minimum values" Then
                                If Records = 1 Then
                                    For m = 1 To vsize
                                        z(m) = 1000000000
                                    Next m
                                End If

                                For m = 1 To vsize
                                    testitem = Val(Mid(a, 1, InStr(a, " ")))
                                    If testitem < z(m) Then z(m) = testitem
                                    If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                                Next m
                            End If
                        Else
                            nrecords = nrecords + 1
                            If summarychart = "Average values" Then
                                For m = 1 To vsize
                                    z(m) = 1000 * z(m) / hourcount
                                Next
                            End If
                            Print(2, arrayline)
                            For m = 1 To vsize
                                Print(2, Mid(Str(Format(z(m), "#000.000")), 2) & " ")
                            Next m
                            PrintLine(2, "")
                            oldhh = Mid(a, 1, 2)
                            arrayline = Mid(a, 1, 24)

                            a = Mid(a, 25)
                            For m = 1 To vsize
                                z(m) = Val(Mid(a, 1, InStr(a, " ")))
                                If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                            Next m
                            If summarychart = "Average values" Then
                                For m = 1 To vsize
                                    z(m) = z(m) / 1000
                                Next m
                            End If
                            hourcount = 1
                        End If
                    ElseIf reportchart = "Daily history" Then
                        ' Daily groups key on the two characters at position 17, inside the date
                        ' field that starts at 14. dd holds the key, like mm, and days is the
                        ' count.
                        If Records = 1 Then dd = Mid(a, 17, 2)
                        If dd = Mid(a, 17, 2) Then
                            arrayline = Mid(a, 1, 24)
                            a = Mid(a, 25)
                            If summarychart = "Average values" Then
                                days = days + 1
                                For m = 1 To vsize
                                    z(m) = z(m) + Val(Mid(a, 1, InStr(a, " "))) / 1000
                                    If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                                Next m
                            End If
                            If summarychart = "Maximum values" Then
                                If Records = 1 Then
                                    For m = 1 To vsize
                                        z(m) = (-1 * 1000000000)
                                    Next m
                                End If
                                For m = 1 To vsize
                                    testitem = Val(Mid(a, 1, InStr(a, " ")))
                                    If testitem > z(m) Then z(m) = testitem
                                    If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                                Next m
                            End If
                            If summarychart = "Minimum values" Then
                                If Records = 1 Then
                                    For m = 1 To vsize
                                        z(m) = 1000000000
                                    Next m
                                End If

                                For m = 1 To vsize
                                    testitem = Val(Mid(a, 1, InStr(a, " ")))
                                    If testitem < z(m) Then z(m) = testitem
                                    If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                                Next m
                            End If
                        Else
                            nrecords = nrecords + 1
                            If summarychart = "Average values" Then
                                For m = 1 To vsize
                                    z(m) = 1000 * z(m) / days
                                Next
                            End If
                            Print(2, arrayline)
                            For m = 1 To vsize
                                Print(2, Mid(Str(Format(z(m), "#000.000")), 2) & " ")
                            Next m
                            PrintLine(2, "")
                            dd = Mid(a, 17, 2)

                            arrayline = Mid(a, 1, 24)
                            a = Mid(a, 25)
                            For m = 1 To vsize
                                z(m) = Val(Mid(a, 1, InStr(a, " ")))
                                If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                            Next m
                            If summarychart = "Average values" Then
                                For m = 1 To vsize
                                    z(m) = z(m) / 1000
                                Next m
                            End If
                            days = 1
                        End If
                    End If
                End If
            End If
        Loop

        ' The last group is still open when the file ends, so it is written here, divided by the
        ' count of the active report. If no line was accepted, nrecords only reaches 1, which is
        ' below the minimum of 4 checked later.
        If reportchart = "Minutely history" Or reportchart = "5 Minutely history" Or reportchart = "Hourly history" Or reportchart = "Daily history" Then
            nrecords = nrecords + 1
            If reportchart = "Minutely history" Then N = minutecount
            If reportchart = "5 Minutely history" Then N = minutecount
            If reportchart = "Hourly history" Then N = hourcount
            If reportchart = "Daily history" Then N = days
            If summarychart = "Average values" Then
                For m = 1 To vsize
                    z(m) = 1000 * z(m) / N
                Next m
            End If
            Print(2, arrayline)
            For m = 1 To vsize
                Print(2, Mid(Str(Format(z(m), "#000.000")), 2) & " ")
            Next m
            PrintLine(2, "")
        End If
        FileClose()

        ' Five-minute history is built from the minutely rows just written: HOLD.TMP is copied
        ' over download.his and reread. Every run of five consecutive minute rows becomes one row,
        ' whatever clock minutes they cover. With 12 minute rows the groups hold 5, 5 and 2 rows,
        ' and averages weight each minute row equally.
        If reportchart = "5 Minutely history" Then
            FileCopy("HOLD.TMP", "download.his")
            FileOpen(4, "download.his", OpenMode.Input)
            FileOpen(2, "HOLD.TMP", OpenMode.Output)
            Records = 0 : nrecords = 0 : minutecount = 0 : LongRecord = 0
            For m = 1 To vsize
                z(m) = 0
            Next m

            Do While EOF(4) = False
                a = LineInput(4)
                ' The added space guarantees that the last reading is followed by one, which the
                ' InStr-based split needs.
                a = a & " "
                If Mid(a, 3, 1) = ":" And Len(a) > 24 Then
                    Records = Records + 1
                    If Records = 1 Then mm = Mid(a, 4, 2)

                    ' minutecount runs from 1 to 5; the sixth row closes the group and starts the
                    ' next one with a count of 1.
                    If minutecount + 1 <= 5 Then
                        minutecount = minutecount + 1
                        arrayline = Mid(a, 1, 24)
                        a = Mid(a, 25)
                        If summarychart = "Average values" Then
                            For m = 1 To vsize
                                z(m) = z(m) + Val(Mid(a, 1, InStr(a, " "))) / 1000
                                If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                            Next m
                        End If
                        If summarychart = "Maximum values" Then
                            If Records = 1 Then
                                For m = 1 To vsize
                                    z(m) = (-1 * 1000000000)
                                Next m
                            End If
                            For m = 1 To vsize
                                testitem = Val(Mid(a, 1, InStr(a, " ")))
                                If testitem > z(m) Then z(m) = testitem
                                If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                            Next m
                        End If
                        If summarychart = "Minimum values" Then
                            If Records = 1 Then
                                For m = 1 To vsize
                                    z(m) = 1000000000
                                Next m
                            End If

                            For m = 1 To vsize
                                testitem = Val(Mid(a, 1, InStr(a, " ")))
                                If testitem < z(m) Then z(m) = testitem
                                If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                            Next m
                        End If
                    Else
                        nrecords = nrecords + 1
                        If summarychart = "Average values" Then
                            For m = 1 To vsize
                                z(m) = 1000 * z(m) / minutecount
                            Next
                        End If
                        Print(2, arrayline)
                        For m = 1 To vsize
                            Print(2, Mid(Str(Format(z(m), "#000.000")), 2) & " ")
                        Next m
                        PrintLine(2, "")
                        mm = Mid(a, 4, 2)
                        arrayline = Mid(a, 1, 24)
                        a = Mid(a, 25)
                        For m = 1 To vsize
                            z(m) = Val(Mid(a, 1, InStr(a, " ")))
                            If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                        Next m
                        If summarychart = "Average values" Then
                            For m = 1 To vsize
                                z(m) = z(m) / 1000
                            Next m
                        End If
                        minutecount = 1

                    End If
                End If
            Loop
            ' The last open group is written here with its own count, as in the first pass.
            If minutecount Then
                nrecords = nrecords + 1
                If summarychart = "Average values" Then
                    For m = 1 To vsize
                        z(m) = 1000 * z(m) / minutecount
                    Next m
                End If
                Print(2, arrayline)
                For m = 1 To vsize
                    Print(2, Mid(Str(Format(z(m), "#000.000")), 2) & " ")
                Next m
                PrintLine(2, "")
            End If

        End If
        FileClose()
        ' At least four summary rows are needed; with fewer, the handler ends with a message
        ' before any variable file is rewritten.
        If nrecords < 4 Then
            MsgBox("The historical data for " & Summaryname & " are insufficient. Click on main menu Start Monitor to generate historical data.", MsgBoxStyle.Critical, zensatix)

            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        ' Windows file names ignore case, so this is the HOLD.TMP just written. File number 20
        ' stays clear of the numbers 1 to vsize used for the variable files below.
        FileOpen(20, "Hold.tmp", OpenMode.Input)
        ' Only the newest psize rows are charted. With nrecords 500 and psize 300, LongRecord is
        ' 300 and the first 200 rows of HOLD.TMP are skipped below.
        LongRecord = nrecords
        If LongRecord > psize Then LongRecord = psize

        ' This is the chart title. For Most recent history with monitortype "1" it reads, for
        ' example, "Most recent history - Recorded data (beat to beat)".
        arrayline = reportchart & " (" & summarychart & ")"
        If reportchart = "Most recent history" Then
            arrayline = reportchart & " (" & summarychart & ")"
            If monitortype = "1" Then
                arrayline = reportchart & " - " & summarychart & " (beat to beat)"
            End If
        End If
        ' Each variable file is read for its header: a first value, then a comma-separated line
        ' whose third to fifth fields are kept. The file is then recreated with the title and a
        ' header whose first two fields are both LongRecord, and it stays open as file number m
        ' while the rows are written.
        For m = 1 To vsize
            FileOpen(m, pname(m), OpenMode.Input)
            Input(m, newfile1)
            inputq = LineInput(m)
            myArray = Split(inputq, ",")
            av = myArray(0)
            nitem = myArray(1) : T = myArray(2) : itemao = myArray(3) : nvars = myArray(4)
            FileClose(m)
            FileOpen(m, pname(m), OpenMode.Output)
            PrintLine(m, arrayline)
            PrintLine(m, LongRecord & "," & LongRecord & "," & T & "," & itemao & "," & nvars)
        Next m
        If nrecords > LongRecord Then
            N = nrecords - LongRecord
            For I = 1 To N
                a = LineInput(20)
            Next I
        End If
        Records = 0
        For m = 1 To vsize
            z(m) = 0
        Next m

        ' Every remaining row adds one point to each variable file. The first row and row number
        ' LongRecord also supply the chart's start and end date and time.
        Do While EOF(20) = False
            Records = Records + 1
            a = LineInput(20)
            If Records = 1 Then
                ' The date is taken from characters 14-23 and the time from 1-8, and the time is
                ' converted to a 12-hour form. 14:05:30 becomes 14:05:30pm, then 2:05:30pm, then
                ' 02:05:30pm, while 09:15:00 becomes 09:15:00am.
                startdate = Mid(a, 14, 10)
                starttime = Mid(a, 1, 8) & "am"
                testitem = Val(Mid(starttime, 1, 2))
                If testitem >= 12 Then
                    starttime = Mid(starttime, 1, 8) & "pm"
                    If testitem >= 12 Then
                        testitem = testitem - 12
                        starttime = Mid(Str(testitem), 2) & Mid(starttime, InStr(starttime, ":"))
                        If InStr(starttime, ":") = 2 Then
                            starttime = "0" & starttime
                        End If
                    End If
                End If
            End If
            ' Row LongRecord is the last point charted, because the rows before the cap were
            ' skipped; the same conversion gives lasttime.
            If Records = LongRecord Then
                lastdat = Mid(a, 14, 10)
                lasttime = Mid(a, 1, 8) & "am"
                testitem = Val(Mid(lasttime, 1, 2))
                If testitem >= 12 Then
                    lasttime = Mid(lasttime, 1, 8) & "pm"
                    If testitem >= 12 Then
                        testitem = testitem - 12
                        lasttime = Mid(Str(testitem), 2) & Mid(lasttime, InStr(lasttime, ":"))
                        If InStr(lasttime, ":") = 2 Then
                            lasttime = "0" & lasttime
                        End If
                    End If
                End If
            End If
            ' Readings start at character 25. Each point line is 01,01, then the row number as
            ' four digits (7 gives 0007), then the value multiplied by 1 + Rnd()/100000. So 82
            ' becomes a number from 82 up to just under 82.00082, with Mid dropping the leading
            ' space Str gives a positive number.
            a = Mid(a, 25)
            For m = 1 To vsize
                z(m) = Val(Mid(a, 1, InStr(a, " ")))
                If m < vsize Then a = Mid(a, InStr(a, " ") + 1)
                PrintLine(m, "01,01," & Format(Records, "0000") & "," & Mid(Str(z(m) * (1 + (Rnd() / 100000))), 2))
            Next m

        Loop

        aplimit = -2147483643

        ' The layout globals depend on the variable count. One variable gets plan F with doubled
        ' width and height, and two to seven share plan L with heights divided by the count. For
        ' four variables chartheight is 4760 / 4 = 1190, or 5950 / 4 = 1487.5 when monitor is
        ' non-zero, and charttop2 is 6842.5 / 4 = 1710.625. A count outside 1 to 7 leaves the
        ' globals unchanged.
        If vsize = 1 Then
            chartplan = "F"
            chartx = 1
            charty = 1
            chartf = 1
            charttop1 = -900
            charttop2 = 0
            chartleft = 0
            chartwidth = 5236 * 2
            chartheight = 2975 * 2
        End If
        If vsize = 2 Then
            chartplan = "L"
            chartx = 1
            charty = 1.35 / vsize
            chartf = 0.9
            charttop1 = -4750
            charttop2 = 7140 / vsize
            chartleft = 0
            chartwidth = 5236 * 2
            chartheight = 8032.5 / vsize
            If monitor <> 0 Then chartheight = 5950 / vsize
        End If
        If vsize = 3 Then
            chartplan = "L"
            chartx = 1
            charty = 1.15 / vsize
            chartf = 0.6
            charttop1 = -3420
            charttop2 = 6842.5 / vsize
            chartleft = 0
            chartwidth = 5236 * 2
            chartheight = 4760 / vsize
            If monitor <> 0 Then chartheight = 5950 / vsize
        End If
        If vsize = 4 Then
            chartplan = "L"
            chartx = 1
            charty = 1.15 / vsize
            chartf = 0.5
            charttop1 = -2850
            charttop2 = 6842.5 / vsize
            chartleft = 0
            chartwidth = 5236 * 2
            chartheight = 4760 / vsize
            If monitor <> 0 Then chartheight = 5950 / vsize
        End If
        If vsize = 5 Then
            chartplan = "L"
            chartx = 1
            charty = 1 / vsize
            chartf = 0.35
            charttop1 = -2470
            charttop2 = 6842.5 / vsize
            chartleft = 0
            chartwidth = 5236 * 2
            chartheight = 4760 / vsize
            If monitor <> 0 Then chartheight = 5950 / vsize
        End If
        If vsize = 6 Then
            chartplan = "L"
            chartx = 1
            charty = 0.9 / vsize
            chartf = 0.3
            charttop1 = -2356
            charttop2 = 6961.5 / vsize
            chartleft = 0
            chartwidth = 5236 * 2
            chartheight = 4760 / vsize
            If monitor <> 0 Then chartheight = 5950 / vsize
        End If
        If vsize = 7 Then
            chartplan = "L"
            chartx = 1
            charty = 0.8 / vsize
            chartf = 0.25
            charttop1 = -2204
            charttop2 = 6961.5 / vsize
            chartleft = 0
            chartwidth = 5236 * 2
            chartheight = 4760 / vsize
            If monitor <> 0 Then chartheight = 5950 / vsize
        End If

        ' The layout just chosen is also stored in the matching globals ending in was, so both
        ' sets hold the same values when this handler ends.
        chartplanwas = chartplan
        chartxwas = chartx
        chartywas = charty
        chartfwas = chartf
        charttop1was = charttop1
        charttop2was = charttop2
        chartleftwas = chartleft
        chartwidthwas = chartwidth
        chartheightwas = chartheight

        ' The variable files and Hold.tmp are closed before the two temporary files are deleted
        ' from the client folder. continuereport is set to P only when ChartScroll is 0.
        FileClose()
        Me.Cursor = Cursors.Arrow
        Kill("download.his")
        Kill("HOLD.TMP")
        If (ChartScroll = 0) Then continuereport = "P"

        Exit Sub
' The arrow cursor is restored first for every error. Erl() gives the numeric label the failure is
' tied to: 6 is the first Client.his open, 9 the Download.arc open, and 12 the write to
' download.his.
errorhandler:
        System.Windows.Forms.Application.DoEvents()
        Me.Cursor = Cursors.Arrow

        If Erl() = 6 Then
            MsgBox("There are no items to review. Click on main menu Customize and make the appropriate selections before continuing.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Exit Sub
        End If

        If Erl() = 9 Then
            MsgBox("There are no historical data for " & Summaryname & ". Click on main menu Start Monitor to generate historical data.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Exit Sub
        End If

        ' A failed write to download.his is reported as lack of disk space only when it happens at
        ' EndRecord. At any other record the handler closes all files, disables the controls and
        ' returns without a message.
        If Erl() = 12 And I = EndRecord Then
            MsgBox("Insufficient disk space.", MsgBoxStyle.Critical, zensatix)
        End If
        If Erl() = 6 Or Erl() = 9 Or Erl() = 12 Then
            FileClose()
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Exit Sub
        End If
        ' Any other error resumes at the statement after the one that failed, with the arrow
        ' cursor already restored.
        Resume Next
    End Sub

End Class
