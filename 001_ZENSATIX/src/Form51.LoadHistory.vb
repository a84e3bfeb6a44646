' Builds the form's browsable history. It either decodes the Download.arc archive of the selected
' folder into fixed records in history.tmp, or reuses that cache with the count and scroll
' positions saved in scrolbar.his. It then sizes both scroll bars to the record count, reads the
' records at StartRecord and EndRecord into StartSpan and EndSpan, and hands over to
' Label11_Click. Every error goes to one handler that branches on Erl, the last numbered line
' reached, so the numeric labels steer recovery. This method leaves history.tmp open on channel 2
' when it returns.
Option Strict Off
Option Explicit On
Partial Public Class Form51
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Carry count in the clock arithmetic, the whole units moved up to the next field.
	''' </summary>
	Dim K As Integer
	''' <summary>
	''' Property count from the files list; a data line is kept only when exactly this many of its
	''' values are nonzero.
	''' </summary>
	Dim TF As Integer
	''' <summary>
	''' Text of the first and last records in view, as date, time, then values.
	''' </summary>
	Dim StartSpan As String
	Dim EndSpan As String
	''' <summary>
	''' Scroll bar positions after loading.
	''' </summary>
	Dim xcroll2 As Object
	Dim xcroll4 As Object
	Dim xLasttime As Object
	''' <summary>
	''' Reset to 1000 on each load; the event-time fraction takes its value after each Label57_Click
	''' call.
	''' </summary>
	Dim RandomNumber As Object

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        On Error GoTo DiskError
        Dim proplist(7), inputstring As String
        Dim recordinc As Integer
        Dim tmpLength, B, c As Integer
        Dim fraction, minutes, seconds, hours As Object
        Dim recorddate, msg, oldmsg, lastdate As String
        Dim X, Y As Integer
        fraction = 0
        seconds = 0
        minutes = 0
        hours = 0
        lastdate = ""
        msg = ""
        oldmsg = ""
        Customfolder = ComboBox3.Text
        Call Label9_Click(Nothing, Nothing)
        xLasttime = 0
        RandomNumber = 1000
        ' Channels 1 and 2 are closed first because the method reuses both numbers.
        FileClose(1, 2)
        ' A changed monitor type invalidates the cache, so both files are deleted and the archive
        ' is decoded afresh.
        If ChangeMonitorType Then
            Kill(launchdir & "\" & Customfolder & "\history.tmp")
            Kill(launchdir & "\" & Customfolder & "\scrolbar.his")
            ChangeMonitorType = 0
            TotalRecords = 0
        End If
14:     tmpLength = 0
        tmpLength = CInt(FileLen(launchdir & "\" & Customfolder & "\history.tmp"))
        FileOpen(1, launchdir & "\" & Customfolder & "\scrolbar.his", OpenMode.Input)
        inputq = LineInput(1)
        ' scrolbar.his holds one line with two pairs of scroll positions, then the record count;
        ' the first and third are used for chart scrolling, the second and fourth otherwise.
        myArray = Split(inputq, ",")
        X = CInt(myArray(0))
        v2 = CInt(myArray(1))
        Y = CInt(myArray(2))
        v4 = CInt(myArray(3))
        TotalRecords = CInt(myArray(4))
        FileClose(1)

        If ChartScroll <> 0 Then
            v2 = X
            v4 = Y
        End If

        ' The cache is reused when it exists and a record count was saved with it; otherwise the
        ' archive is decoded again.
        If tmpLength <> 0 AndAlso TotalRecords <> 0 Then
            GoTo skipdat
        End If
        ' With no cache, the range runs from record 1 to the scroll bar maximum, capped at the
        ' saved count.
        If ChartScroll = 0 Then
            v2 = 1
            v4 = VScrollBar4.Maximum
            If VScrollBar4.Maximum > TotalRecords Then v4 = TotalRecords
        End If


16:     If CurDir() = launchdir Then FileCopy("files", launchdir & "\" & Customfolder & "\files") 'copy up date file if default file
        ' The first value in files is the property count, followed by that many names.
        FileOpen(1, launchdir & "\" & Customfolder & "\files", OpenMode.Input)
        Input(1, TF)
        For B = 1 To TF
            Input(1, proplist(B))
        Next B
        FileClose(1)

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
1:      FileOpen(1, launchdir & "\" & Customfolder & "\Download.arc", OpenMode.Input)
        FileOpen(2, launchdir & "\" & Customfolder & "\history.tmp", OpenMode.Random)

2:      TextBox1.Text = "Please wait while the historical data file, currently of " & Str(FileLen(launchdir & "\" & Customfolder & "\download.arc") / 1000000) & "mega bytes, is loaded. This file contains archived data, and will become large over time."
        TotalRecords = 0
        recordinc = 0
        Do Until EOF(1)
            System.Windows.Forms.Application.DoEvents()
            msg = LineInput(1)
            L = Len(msg)
            ' Each character code is lowered by 7 to decode the line.
            For c = 1 To L
                Mid$(msg, c, 1) = Chr(Asc(Mid$(msg, c, 1)) - 7)
            Next c
            ' Or joins the InStr positions, so any match gives a nonzero result; event lines are
            ' stored with 39 leading spaces, so their time and date columns read as blanks.
            If InStr(msg, "Start recording") Or
               InStr(msg, "Alarm initiated") Or
               InStr(msg, "Start event") Or
               InStr(msg, "Lap number") Or
               InStr(msg, "Stop event") Or
               InStr(msg, "Stop recording") Then
                TotalRecords = TotalRecords + 1
                recordinc = recordinc + 1

                FilePut(2, "                                       " & msg, TotalRecords)

            Else

                ' Only lines that start with an hh:mm:ss time and are long enough are data;
                ' inserting .000 puts the time in columns 1 to 12, the date at 14 to 23 and the
                ' values from 25.
                If Mid$(msg, 3, 1) = ":" And Len(msg) > 21 Then
                    msg = Mid$(msg, 1, 8) & ".000" & Mid$(msg, 9)  'cobble up second substitute for millisecond
                    a = Mid$(msg, 25)
                    Do While InStr(Mid$(a, 1, 1), " ") > 0 Or InStr(Mid$(a, Len(a), 1), " ") > 0
                        If Mid$(a, 1, 1) = " " Then a = Mid$(a, 2)
                        If Mid$(a, Len(a), 1) = " " Then a = Mid$(a, 1, Len(a) - 1)
                    Loop
                    a = " " & a & " "

                    ' Counts tokens with a nonzero numeric value: in " 12 0 7 " the tokens 12 and
                    ' 7 count and 0 does not, giving B = 2.
                    L = Len(a) - 1
                    B = 0
                    For I = 1 To L
                        If Mid$(a, I, 1) = " " And Mid$(a, I + 1, 1) <> " " Then
                            inputstring = Mid$(a, I + 1)
                            If Val(Mid$(inputstring, 1, InStr(inputstring, " "))) <> 0 Then B = B + 1


                        End If
                    Next I

5:                  If B = TF Then
                        TotalRecords = TotalRecords + 1
                        If Val(monitortype) <> 0 Then
                            recorddate = Mid$(msg, 14, 10)

                            ' recordinc counts event records only, so this equality holds just for
                            ' the first data record in the archive, which seeds the clock from its
                            ' own timestamp.
                            If TotalRecords = recordinc + 1 Then                        'Compensate for event times
                                hours = Val(Mid$(msg, 1, 2))
                                minutes = Val(Mid$(msg, 4, 2))
                                seconds = Val(Mid$(msg, 7, 6))
                                Call Label57_Click(Nothing, Nothing)
                                fraction = RandomNumber
                            Else
                                ' Each later record advances the clock by 60 divided by the value
                                ' at column 25 or 29, by monitor type; a value of 120 adds 0.5
                                ' seconds.
                                If Val(monitortype) = 1 Then fraction = fraction + 60 / Val(Mid$(msg, 25))
                                If Val(monitortype) = 2 Then fraction = fraction + 60 / Val(Mid$(msg, 29))

                                ' Whole seconds carry into seconds, and the fraction stays in
                                ' fraction.
                                If fraction >= 1 Then
                                    ' For example, fraction 1.3 with seconds 59 gives K = 1,
                                    ' fraction 0.3 and seconds 60, which carries to seconds 0 and
                                    ' one more minute; hours wrap past 23.
                                    K = Int(fraction)
                                    fraction = fraction - K
                                    seconds = seconds + K                                             'adjust for event times
                                    If seconds > 59 Then                                             'on a monitor
                                        K = Int(seconds / 60)
                                        seconds = seconds - K * 60
                                        minutes = minutes + K
                                        If minutes > 59 Then
                                            K = Int(minutes / 60)
                                            minutes = minutes - K * 60
                                            hours = hours + K
                                            If hours > 23 Then
                                                K = Int(hours / 24)
                                                hours = hours - K * 24
                                            End If
                                        End If
                                    End If
                                End If

                            End If
                            ' The clock resets to the logged time when it lags by more than 300
                            ' seconds or the date changes: logged 10:05:30 against computed
                            ' 10:00:00.5 gives 329.5, so it resets. A clock ahead of the log is
                            ' not reset.
                            If (Val(Mid$(msg, 1, 2)) - hours) * 60 * 60 + (Val(Mid$(msg, 4, 2)) - minutes) * 60 + Val(Mid$(msg, 7, 2)) - seconds - fraction > 300 Or recorddate <> lastdate Then
                                hours = Val(Mid$(msg, 1, 2))
                                minutes = Val(Mid$(msg, 4, 2))
                                seconds = Val(Mid$(msg, 7, 6))
                                Call Label57_Click(Nothing, Nothing)
                                fraction = RandomNumber

                            End If

                            ' Rewrites the line with the computed time, truncating fraction to
                            ' three decimal places.
                            msg = Format$(hours, "00") & ":" & Format$(minutes, "00") & ":" & Format$(seconds, "00") &
                            Format$(Int(fraction * 1000) / 1000, ".000") & " " & Mid$(msg, 14, 10) & " " & Mid$(msg, 25)
                            lastdate = recorddate
                        End If

                        ' Kept data lines are written whether or not the clock was adjusted.
                        FilePut(2, msg, TotalRecords)                                          'processed it writes to TMP file
                    End If

                End If
            End If

        Loop                                                                                'Cycle through the whole file

        FileClose()                                                                            'Close down it is fine
        FileOpen(2, launchdir & "\" & Customfolder & "\history.tmp", OpenMode.Random)     'Have removed last incomplete record
        ' Walks back from the last record, dropping trailing empty and event records so the
        ' history ends on data; if none remain, reading record 0 fails under Erl 13 and browsing
        ' is disabled.
        Do
13:         msg = ""                                                                           'Start from the end of the file
            FileGet(2, msg, TotalRecords)
            If msg = "" Or InStr(msg, "Start recording") Or
        InStr(msg, "Alarm initiated") Or
        InStr(msg, "Start event") Or
        InStr(msg, "Lap number") Or
        InStr(msg, "Stop event") Or
        InStr(msg, "Stop recording") Then
                TotalRecords = TotalRecords - 1
            Else
                Exit Do
            End If
        Loop
        FileClose(2)

skipdat:
15:
17:     ScrollRatio = 1
        VScrollBar2.Value = 1
        ' With no records the bars keep their limits and ScrollRatio becomes 0.
        If TotalRecords Then
            VScrollBar2.Minimum = 1
            If VScrollBar2.Maximum > TotalRecords Then VScrollBar2.Maximum = TotalRecords
            VScrollBar4.Minimum = 1
            If VScrollBar4.Maximum > TotalRecords Then VScrollBar4.Maximum = TotalRecords

        End If
        ' Records per scroll step: 5000 records on a bar with maximum 1000 give 5.
        ScrollRatio = TotalRecords / VScrollBar2.Maximum
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        FileOpen(2, launchdir & "\" & Customfolder & "\history.tmp", OpenMode.Random)
        VScrollBar2.Value = 1
        ' Zero positions fall back to the top of bar 2 and the end of bar 4.
        If v2 = 0 Then v2 = VScrollBar2.Value
        VScrollBar4.Value = VScrollBar4.Maximum
        If v4 = 0 Then v4 = VScrollBar4.Value

        ' Saved positions are applied when a cached history existed, and always to the chart's
        ' scroll.
        If tmpLength <> 0 Or ChartScroll <> 0 Then
            VScrollBar2.Value = v2
            VScrollBar4.Value = v4
        End If

        xcroll2 = VScrollBar2.Value
        xcroll4 = VScrollBar4.Value
        If Calendar = 0 Then
            If StartRecord < 1 Then StartRecord = 1
        End If

        FileGet(2, msg, StartRecord)
        ' Reorders the record to date, then time with milliseconds, then values.
        StartData = Mid$(msg, 14, 10) & " " & Mid$(msg, 1, 12) & " " & Mid$(msg, 25)
        StartSpan = StartData
        FileGet(2, msg, EndRecord)
        EndData = Mid$(msg, 14, 10) & " " & Mid$(msg, 1, 12) & " " & Mid$(msg, 25)
        EndSpan = EndData
        Call Label11_Click(Nothing, Nothing)
        Exit Sub
DiskError:
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        ' Erl 14 covers the cache probe and the scrolbar.his read; Erl 15 resumes at label 17;
        ' other errors not listed continue at the next statement.
        If Erl = 14 Then Resume Next
        If Erl = 15 Then Resume 17
        If Erl = 1 Then
            MsgBox("There are no historical data for " & ComboBox3.Text & ". Click on main menu Start Monitor to generate historical data.", MsgBoxStyle.Critical, zensatix)
        End If
        ' A missing archive, a failure during record writing, or no data record left once the walk
        ' back passes record 1 (record 0 cannot be read) disables browsing.
        If Erl = 1 Or Erl = 5 Or Erl = 13 Then
            FileClose()
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Exit Sub
        End If
        Resume Next
    End Sub
End Class
