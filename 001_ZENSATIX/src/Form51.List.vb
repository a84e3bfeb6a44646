Partial Public Class Form51
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
#End Region

    ''' <summary>
    ''' L holds a string length, and v2 and v4 hold the start and end scroll positions that are
    ''' saved to scrolbar.his and read back by Label10_Click.
    ''' </summary>
    Dim L As Integer
    Dim v2 As Integer
    Dim v4 As Integer
    ''' <summary>
    ''' a is the record buffer for FileGet reads from history.tmp and for the line written to
    ''' download.his; Label10_Click also uses it for the data part of a line.
    ''' </summary>
    Dim a As String
    ''' <summary>
    ''' Records per scroll step, set by Label10_Click to TotalRecords divided by
    ''' VScrollBar2.Maximum; Button5_Click divides record numbers by it to get scroll positions.
    ''' </summary>
    Dim ScrollRatio As Single

    '***********************************
    '* Plot Report                     *
    '***********************************

    Private Sub Button1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseMove
        Dim v As String
        v = "Plot chart" + Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
        "Plot chart for selected data, type of summary, and filter." + Chr(13) + Chr(10) + _
        "Then, select any desired data transformation"
        ' InStr returns 0 when edition lacks PROFESSIONAL, so the edition note is added only then.
        If InStr(edition, "PROFESSIONAL") = 0 Then
            v = v + " (Professional Edition only)"
        End If

        TextBox1.Text = v + "." + Chr(13) + Chr(10) + _
        "The most recent history chart includes a scroll bar."
    End Sub

    ''' <summary>
    ''' Closing saves the scroll state and deletes the work file, so the next Label10_Click finds no
    ''' history.tmp and decodes Download.arc again.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Every error resumes at the statement after the failing one, so a missing file skips only
        ' that step and the rest still runs.
        On Error GoTo 10

        ' File 2 is history.tmp, which Label10_Click leaves open; it is closed before the Kill
        ' below removes it.
        FileClose(2)

        ' Label10_Click reads these fields as the saved positions, then the last values, then the
        ' record count.
        FileOpen(1, launchdir + "\" + Customfolder + "\" + "scrolbar.his", OpenMode.Output)

        ' The next opening starts on all the records; the shown chart's scroll bars keep its range.
        PrintLine(1, CStr(v2) + ",1," + CStr(v4) + "," + CStr(VScrollBar4.Maximum) + "," + CStr(TotalRecords))
        FileClose(1)

        Kill(launchdir + "\" + Customfolder + "\history.tmp")
        ' The main form's date and time fields are stamped with the current system date and time.
        form1.dates.Text = DateString
        form1.times.Text = TimeString
        Close()
        Exit Sub
10:
        Resume Next

    End Sub

    Private Sub Button2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseMove
        On Error GoTo 10

        Dim v As String
        Dim history As String

        ' If FileLen fails, Resume Next skips the assignment, so the text shows 0 as the size; a
        ' 2,500,000-byte archive shows as 2.5.
        history = "0"
        history = Str(FileLen(launchdir + "\" + Customfolder + "\" + "download.arc") / 1000000)
        v = "Close." & _
            Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
            "If 'Close' is NOT selected: " + Chr(13) + Chr(10) + _
            "When the report menu is first selected, " & _
            "the currently " + history + " mega byte historical data file " & _
            "is loaded into a temporary work file. " & _
            "Then, the 'Start at' and End at' data values may be " & _
            "selected using the vertical scroll bars. " & _
            "The selected data are plotted by clicking on 'Plot chart,' " & _
            "or listed by clicking on 'List.' Another data selection may be made " & _
            "(from the temporary work file), followed by a new plot or listing."
        v = v + Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
            "If 'Close' IS selected:" + Chr(13) + Chr(10) + _
            "The temporary work file will be deleted to save disk space. " & _
            "The historical data file contains archived data and " & _
            "will become large over time. Therefore, if more plotting " & _
            "of historical data is requested, there will be a long " & _
            "time delay while the historical data file is reloaded into " & _
            "the temporary work file. " & _
            "The 'Start at' and 'End at' data values will be " & _
            "reset to the earliest and most recent values respectively."
        TextBox1.Text = v
        Exit Sub
10:
        Resume Next
    End Sub

    ''' <summary>
    ''' Reads the stored password, checks it against TextBox2, then enables browsing and loads the
    ''' history.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo 1

        Dim passin As String

        passin = ""
        FileOpen(1, launchdir + "\client.exe", OpenMode.Input)
        Input(1, passin)
        FileClose(1)

        ' An empty stored value returns without enabling anything.
        If passin = "" Then
            Exit Sub
        End If

        ' Values longer than four characters are decoded by subtracting 7 from each code and must
        ' equal TextBox2; values of four or fewer characters are accepted without comparison.
        If Len(passin) > 4 Then
            For I = 1 To Len(passin)
                Mid(passin, I, 1) = Chr(Asc(Mid(passin, I, 1)) - 7)
            Next
            If passin <> TextBox2.Text Then
                MsgBox("Invalid password", MsgBoxStyle.Exclamation, zensatix)
                Exit Sub
            End If
        End If

        ' The stored value becomes the global password, already decoded when it was longer than
        ' four characters.
        password = passin
        Label6_Click(Nothing, Nothing)
        Button1.Enabled = True
        Button5.Enabled = True
        Button6.Enabled = True
        VScrollBar2.Enabled = True
        VScrollBar4.Enabled = True
        GroupBox2.Visible = False
        ' Label10_Click runs after the controls are enabled, to load history.tmp and set the
        ' scroll bars; success also falls through to label 1.
        Label10_Click(Nothing, Nothing)
1:
        ' An unreadable client.exe lands here with file 1 still open.
        FileClose(1)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        GroupBox2.Visible = False
        Me.Close()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        On Error GoTo 10

        Dim Abnormal(7) As Single
        Dim ItemDescription(7) As String

        Dim reportItem, Count4, ErrorFromNoneExist As Integer

        Dim Summaryitem As String
        Dim SumMax

        ' With EndRecord 0 there is no range to list.
        If EndRecord = 0 Then
            MsgBox("There are no recorded data. If the data has not been fully loaded, wait and try again.", MsgBoxStyle.OkOnly, zensatix)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        ' Record numbers are turned back into scroll positions; with StartRecord 2500 and
        ' ScrollRatio 5, v2 is 500.
        v2 = StartRecord / ScrollRatio
        v4 = EndRecord / ScrollRatio
        FileOpen(1, launchdir + "\" + Customfolder + "\" + "scrolbar.his", OpenMode.Output)
        ' Both saved pairs hold the same positions, so Label10_Click restores them whatever
        ' ChartScroll is.
        PrintLine(1, v2 & "," & v2 & "," & v4 & "," & v4 & "," & TotalRecords)
        FileClose(1)

        ' history.tmp is closed here because it is reopened below as file 1.
        FileClose(2)

        Application.DoEvents()

        ' None sets bounds wide enough to pass any value; Val of None is 0, so the branches below
        ' leave those bounds in place.
        If ComboBox4.Text = "None" Then
            xupper = 1000000000
            xlower = -1000000000
        End If
        SumMax = Val(ComboBox4.Text)
        ' A percentage gives bounds around 1, so 10% yields 1.1 and 0.9; a plain nonzero number
        ' gives the range 0 to that number.
        If InStr(ComboBox4.Text, "%") Then
            xupper = 1 + SumMax / 100
            xlower = 1 - SumMax / 100
        ElseIf SumMax Then
            xupper = SumMax
            xlower = 0
        End If

        ' The flag becomes 1 only if the name chosen in ComboBox3 is found in Client.his.
        ErrorFromNoneExist = 0
60:
        ' This open only tests that Client.his exists; a failure here reaches the handler as Erl
        ' 60.
        FileOpen(1, launchdir + "\" + "Client.his", OpenMode.Input)
        FileClose(1)

70:
        FileOpen(1, launchdir + "\" + "Client.his", OpenMode.Input)

        ' The first line is decoded but never compared, so it cannot count as a match.
        Summaryitem = LineInput(1)
        For I = 1 To Len(Summaryitem)
            Mid(Summaryitem, I, 1) = Chr(Asc(Mid(Summaryitem, I, 1)) - 7)
        Next


        While EOF(1) = 0
            Summaryitem = LineInput(1)
            For I = 1 To Len(Summaryitem)
                Mid(Summaryitem, I, 1) = Chr(Asc(Mid(Summaryitem, I, 1)) - 7)
            Next
            If InStr(Summaryitem, "|") Then
                ' The name is the text before the first bar, so a line Run1|x matches a selection
                ' of Run1.
                If ComboBox3.Text = Mid(Summaryitem, 1, InStr(Summaryitem, "|") - 1) Then
                    ErrorFromNoneExist = 1
                End If
            End If
        End While

80:
        FileClose(1)
        If ErrorFromNoneExist = 0 Then
            MsgBox(ComboBox3.Text + " is not in the data base. Click on main menu Customize and make the appropriate selections before continuing.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If


        Summaryname = ComboBox3.Text
        reportchart = ComboBox1.Text
        summarychart = ComboBox2.Text
        customname = Summaryname
        form1.Text = zensatix + " - " + customname

        ChDir(launchdir + "\" + Customfolder)
        ' files holds a count N followed by N item names.
        FileOpen(1, launchdir + "\" + Customfolder + "\" + "files", OpenMode.Input)
        Dim N As Integer
        Input(1, N)
        For reportItem = 1 To N
            Input(1, ItemDescription(reportItem))
        Next
        FileClose(1)

        ' Any item name containing HR_(BPM) switches the time units to milliSecs.
        timeunits = "Seconds"
        For reportItem = 1 To N
            If InStr(ItemDescription(reportItem), "HR_(BPM)") Then
                timeunits = "milliSecs"
            End If
        Next
90:
        ' This open only tests that Download.arc exists; its failure reaches the handler as Erl
        ' 90.
        FileOpen(1, launchdir + "\" + Customfolder + "\" + "Download.arc", OpenMode.Input)
        FileClose(1)
        ''*** Create .His File ***
100:
        Me.Cursor = Cursors.WaitCursor
        ' history.tmp, built by Label10_Click, is read by record number, and download.his receives
        ' the list.
        FileOpen(1, launchdir + "\" + Customfolder + "\" + "history.tmp", OpenMode.Random)
        FileOpen(2, launchdir + "\" + Customfolder + "\" + "download.his", OpenMode.Output)

        ' Only for monitor types 1 to 10 listing time between records does the file start with
        ' this five-line header naming the columns and their units.
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            If summarychart = "Time between records" Then
                PrintLine(2, "2")
                PrintLine(2, "1")
                PrintLine(2, "date,time,RRI")
                PrintLine(2, "d,s,ms")
                PrintLine(2, "0,0,0")
            End If
        End If

        TextBox1.Text = "Please wait while summarizing & preparing data ..........."

        For I = StartRecord To EndRecord

            Application.DoEvents()

            ' Records hold the time at column 1, the date at 14 and the data at 25, as
            ' Label10_Click writes them.
            FileGet(1, a, I)

            ' Event records are left as read, leading spaces included, and listed as they are.
            If InStr(a, "Start recording") Or InStr(a, "Alarm initiated") Or InStr(a, "Start event") Or InStr(a, "Lap number") Or InStr(a, "Stop event") Or InStr(a, "Stop recording") Then
            Else
                If summarychart = "Recorded data" Then
                    ' The record is reordered to date, time, then data.
                    Me.a = Mid(a, 14, 10) + " " + Mid(a, 1, 12) + " " + Mid(a, 25)
                ElseIf summarychart = "Time between records" Then
                    ' Label56_Click is called first; the line then keeps the date and time and
                    ' ends with xTimeDiff rounded to a whole number.
                    Label56_Click(Nothing, Nothing)
                    a = Mid(a, 14, 10) + " " + Mid(a, 1, 12) + " "
                    For Count4 = 1 To 1
                        a = a + Format(xTimeDiff, "0") + " "
                    Next

                End If
            End If
120:
            ' The record at StartRecord itself is never printed, so listing begins with the next
            ' one; a write failure here reaches the handler as Erl 120.
            If I > StartRecord Then PrintLine(2, a)
130:
        Next
        ' The list ends with a Stop recording line.
        PrintLine(2, "Stop recording")
        FileClose()               ' Close all files.
        continuereport = "L"
        Exit Sub
10:
        Application.DoEvents()
        Me.Cursor = Cursors.Arrow

        ' Erl gives the last numbered label passed, which tells which check failed.
        If Erl() = 60 Then
            MsgBox("There are no items to review. Click on main menu Customize and make the appropriate selections before continuing.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Exit Sub
        ElseIf Erl() = 90 Then
            MsgBox("There are no historical data for " + Summaryname + ". Click on main menu Start Monitor to generate historical data.", MsgBoxStyle.Critical, zensatix)
            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Exit Sub
        ElseIf Erl() = 120 And I = EndRecord Then
            MsgBox("Insufficient disk space.", MsgBoxStyle.Critical, zensatix)
        End If

        If Erl() = 60 Or Erl() = 90 Or Erl() = 120 Then
            FileClose()

            Button1.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            VScrollBar2.Enabled = False
            VScrollBar4.Enabled = False
            Exit Sub
        End If
        ' Any other error skips the failing statement and continues.
        Resume Next

    End Sub

    Private Sub Button5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button5.MouseMove
        Dim v As String
        v = " (Recorded data)"
        ' The suffix names the chosen summary type, which is Recorded data unless Time between
        ' records is selected.
        If ComboBox2.Text = "Time between records" Then v = " (" + ComboBox2.Text + ")"

        v = v + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "The list contains " & _
        "the dates and times of the following occurrences:"
        v = v + Chr(13) + Chr(10) + "Start recording"
        v = v + Chr(13) + Chr(10) + "Remote alarm initiation"
        v = v + Chr(13) + Chr(10) + "Start event"
        v = v + Chr(13) + Chr(10) + "Lap number"
        v = v + Chr(13) + Chr(10) + "Stop event"
        v = v + Chr(13) + Chr(10)
        v = v + Chr(13) + Chr(10) + "Use the vertical scroll bars to select the " & _
        "date and time segment of interest"
        TextBox1.Text = "List/Export all selected data" & v + "." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
        "Once the historical data (Download.his) appear, " & _
        "click on 'File/Save As' to rename and export the data " & _
        "to the folder of your choice, or right click on the mouse " & _
        "to copy and paste the data into another file. " & _
        Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
        "NOTE: Lists are created in WORDPAD. WORDPAD must be " & _
        "terminated before a new list will appear."
    End Sub

End Class
