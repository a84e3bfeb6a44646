''' <summary>
''' Converts downloaded price files into this program's own .DAT series files, and lets the user
''' restyle the window. Button1_Click picks one of three routes from the chosen file's name. A
''' master-list route pairs each listed symbol with a numbered comma-separated file and writes
''' daily, weekly and monthly close, volume and interest series into launchdir. A fixed-column
''' DOWNLOAD route finds marker columns, counts records per symbol and writes the open, high, low,
''' close, volume and interest series the user picks; a BASENAME route only opens its file. The
''' click handlers record the last clicked control in the shared savetext for the font and color
''' menus, mnuS and mnuFormatA write and read the same style file, and Timer1_Tick scrolls two
''' ticker boxes from one shared counter.
''' </summary>
Public Class Form4

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Shared step counter for Timer1_Tick; it cycles 1 through 9, and whether it is a multiple of
    ''' 4 or of 8 decides when each ticker box moves.
    ''' </summary>
    Dim ticking As Int32
    ''' <summary>
    ''' Start position in the longer ticker string shown in TextBox6; it advances at counter values
    ''' 4 and 8 and wraps from 105 back to 1.
    ''' </summary>
    Dim ticker As Int32
    ''' <summary>
    ''' Start position in the shorter ticker string shown in TextBox5; it advances only at counter
    ''' value 8 and wraps from 57 back to 1.
    ''' </summary>
    Dim tick As Int32
    Dim time1 As Int32
    Dim time2 As Int32
    ''' <summary>
    ''' Holds Int(counter / divisor), so quotient * divisor = counter tests whether the counter is
    ''' an exact multiple.
    ''' </summary>
    Dim quotient As Int32
    Dim tickerText As String
    ''' <summary>
    ''' Lays out and scales the window, fills the help text and shows the form. Positions and sizes
    ''' are multiplied by rsx and rsy, and font sizes by rsf, so the same layout holds at other
    ''' scale settings.
    ''' </summary>
    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failing statement is skipped through the L0 handler's Resume Next, so a bad font or
        ' bound leaves the rest of the setup running.
        On Error GoTo L0
        ' A nonzero monitortype leaves the form unsized, empty and hidden.
        If Val(monitortype) <> 0 Then Exit Sub
        Me.Text = zensatix
        Me.SetBounds(64.32 * rsx, 96.48 * rsy, 578.88 * rsx, 388.935 * rsy)
        Me.Font = New Drawing.Font(Me.Font.Name, 8.25 * rsf)
        Button1.SetBounds(472 * rsx, 8 * rsy, 89 * rsx, 57 * rsy)
        Button1.Font = New Drawing.Font(Button1.Font.Name, 12 * rsf)
        Button2.SetBounds(472 * rsx, 75 * rsy, 89 * rsx, 89 * rsy)
        Button2.Font = New Drawing.Font(Button2.Font.Name, 12 * rsf)
        TextBox1.SetBounds(8 * rsx, 8 * rsy, 449 * rsx, 57 * rsy)
        ' The style is captured before the resize because building a font from a name and size
        ' alone gives a regular style; the next two lines restore it.
        Dim earlierStyle As Object = TextBox1.Font.Style
        TextBox1.Font = New Drawing.Font(TextBox1.Font.Name, 13.5 * rsf)
        TextBox1.Font = New Drawing.Font(TextBox1.Font, earlierStyle)
        TextBox2.SetBounds(8 * rsx, 75 * rsy, 449 * rsx, 89 * rsy)
        TextBox2.Font = New Drawing.Font(TextBox2.Font.Name, 8 * rsf)
        TextBox3.SetBounds(8 * rsx, 168 * rsy, 553 * rsx, 41 * rsy)
        TextBox3.Font = New Drawing.Font(TextBox3.Font.Name, 8 * rsf)
        TextBox4.SetBounds(8 * rsx, 216 * rsy, 553 * rsx, 121 * rsy)
        TextBox4.Font = New Drawing.Font(TextBox4.Font.Name, 8 * rsf)
        TextBox5.SetBounds(8 * rsx, 38 * rsy, 449 * rsx, 20 * rsy)
        TextBox5.Font = New Drawing.Font(TextBox5.Font.Name, 7 * rsf)
        TextBox6.SetBounds(8 * rsx, 55 * rsy, 449 * rsx, 20 * rsy)
        TextBox6.Font = New Drawing.Font(TextBox6.Font.Name, 7 * rsf)
        ' Marks the form itself as the target for the font and color menus until a text box is
        ' clicked.
        savetext = "form4"
        ' With custom set to 1 the saved style file replaces the fonts and colors set above; it
        ' must come after them so the saved ones win.
        If custom = 1 Then mnuFormatA_Click(Nothing, Nothing)
        ' Builds a carriage return plus line feed pair for the multi-line help text in TextBox2.
        Dim lineBreak As String = Chr(13)
        lineBreak = lineBreak + Chr(10)
        ' All six boxes are cleared first, so TextBox3 to TextBox6 stay empty until a conversion
        ' or a ticker step fills them.
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox1.Text = "Source data may be downloaded from DIAL/DATA"
        TextBox2.Text = "Newly created file names will be constructed from the SYMBOL" + lineBreak + "(daily closing values) or SYMBOL + W(weekly average) or M(monthly average)" + lineBreak + "+ V(volume) or U(open interest for commodities and options or uptic volume for stocks) +.DAT, and stored in the folder: " + launchdir
        ' The form is shown only when monitor is 0; otherwise it stays hidden after layout.
        If monitor = 0 Then Me.Show()
        ' Steps the ticker counter once, from 0 to 1; since 1 is not a multiple of 4 or 8, neither
        ' ticker box changes on this call.
        Timer1_Tick(Nothing, Nothing)
' Reached by normal fall-through, where Err.Number is 0 and the sub ends, and after an error,
' where execution resumes at the statement after the failing one.
L0:     If Err.Number Then Resume Next
    End Sub
    ''' <summary>
    ''' Clicking the form or one of TextBox1 to TextBox4 records that control in the shared
    ''' savetext, which mnuFormatF_Click and mnuFormatB_Click read to decide what to restyle.
    ''' </summary>
    Private Sub Form4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        savetext = "form4"
    End Sub

    Private Sub TextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Click
        savetext = "form4.textbox1"
    End Sub
    ''' <summary>
    ''' Swallows every typed character except code 0 (Keys.None), so the box can be clicked and
    ''' selected but not typed into; TextBox2 to TextBox4 use the same rule.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If Asc(e.KeyChar) <> Keys.None Then e.Handled = True
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        If Asc(e.KeyChar) <> Keys.None Then e.Handled = True
    End Sub
    Private Sub TextBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.Click
        savetext = "form4.textbox2"
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        If Asc(e.KeyChar) <> Keys.None Then e.Handled = True
    End Sub

    Private Sub TextBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.Click
        savetext = "form4.textbox3"
    End Sub

    Private Sub TextBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.Click
        savetext = "form4.textbox4"
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        If Asc(e.KeyChar) <> Keys.None Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Runs one conversion session: the user picks a source file, and its name chooses the route.
    ''' Every route ends at label 10001, which closes all files and appends the closing instructions
    ''' to TextBox4. Errors jump to label 5960, where stage picks the missing-file message.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim newLine As String = vbCrLf
        Dim lastDay, yearPart, century As Single
        Dim fileName, dateText, periodCode, outName, drive, noFlag, dataFile As String
        Dim symbols(), factorName() As String
        Dim yearBase(), recordCounts() As Integer
        Dim factorValue() As Single
        Dim convFactor, dayNum, recordCount, fileNumber As Integer
        Dim openPrice, highPrice, lowPrice, closePrice, volume, interest As Single
        Dim weekCount, weekOpen, weekHigh, weekLow, weekClose, weekVolume, weekInterest As Single
        Dim monthCount, monthOpen, monthHigh, monthLow, monthClose, monthVolume, monthInterest As Single
        Dim sourceKind, volumeScaled, interestScaled, volumeTotal, interestTotal, stage As Single
        Dim idx, pos, sym, work, fractionBase, symbolCount, matched, recordNo, screenRow, screenCol, qPos, markPos As Integer
        Dim recordLength, monthNum, factorCount, dataPoints, dailyPoints, weeklyPoints, monthlyPoints, blockSize, headerWidth As Integer
        Dim dailySkip, weekSkip, monthSkip, lineLength, periodCount As Integer
        Dim folder, reply, field, record, masterLine, baseName, symbolType, symbol As String
        Dim openFlag, highFlag, lowFlag, closeFlag, volumeFlag, interestFlag, upticFlag As String
        Dim openValue, highValue, lowValue, closeValue, volumeValue, interestValue As Single
        Dim dateValue, yearValue As Single
        ' noFlag is assigned only here, so every noFlag <> "NO" test below passes and each chosen
        ' output file is opened.
        periodCode = ""
        noFlag = ""
20:
40:     ReDim symbols(psize)
        ' Name and factor table filled from index 1 by the DOWNLOAD route from CONVFACT.EXE.
        ReDim factorName(2000)
        ReDim factorValue(2000)
        ' recordCounts and yearBase are indexed by symbol number from 1, like symbols, and all
        ' three are sized to psize.
        ReDim recordCounts(psize)
        ReDim yearBase(psize)
60:     On Error GoTo 5960
70:
100:
        Dim AC As Single = 80
        Dim t As Single = 20
        Dim tot As Single = AC * t
140:    FileClose()
150:
151:    reply = ""
        fileName = ""
        symbol = ""
2052:   FileClose(1)
        ' stage tells the error handler which file was being opened: 1 the chosen file, 2 a
        ' numbered A file, 3 a BASENAME file. At 0 the handler clears the boxes, closes everything
        ' and exits.
        stage = 0
        OpenFileDialog1.InitialDirectory = CurDir()
        ' Three filter entries; FilterIndex 1 selects the first, whose pattern is the master
        ' list's full path.
        OpenFileDialog1.Filter = "DIALDATA|c:\DIALDATA\DTU\MASTER.ASC|DOWNLOAD|" & launchdir & "\DOWNLOAD|Other Files(*. )|*.*"
        OpenFileDialog1.FilterIndex = 1
        ' Cancelling the dialog ends the click with nothing converted.
        If OpenFileDialog1.ShowDialog <> DialogResult.OK Then Exit Sub
        fileName = OpenFileDialog1.FileName
        ' The DOWNLOAD, MASTER.ASC and BASENAME tests match in any case; the path keeps its own.
        drive = ""
        ' Keeps the drive letter and colon when the second character is a colon; for other paths
        ' drive stays empty.
        If Mid(fileName, 2, 1) = ":" Then drive = Mid(fileName, 1, 1) & ":"
        ' A DOWNLOAD path goes straight to the fixed-column route at 1910. When that route ends it
        ' jumps back to the MASTER.ASC test at 19101, which then sends it on to the BASENAME test
        ' and the end message.
        If InStr(fileName, "DOWNLOAD", CompareMethod.Text) <> 0 Then sourceKind = 6 : GoTo 1910
19101:  If InStr(fileName, "MASTER.ASC", CompareMethod.Text) = 0 Then GoTo 1601
19110:  CallFrom = 19110
        ' CallFrom = 19110 is the return marker. When the master-list scan at 162 finds no further
        ' symbol, it resets CallFrom and jumps to 19111, which goes on to the BASENAME test.
        GoTo 160
19111:
1601:   If InStr(fileName, "BASENAME", CompareMethod.Text) <> 0 Then GoTo 1000
10001:  FileClose()
        ' Common end of every route: the final instructions are appended to whatever TextBox4
        ' already shows.
        TextBox4.Text = TextBox4.Text & newLine & newLine & "End of file conversion." & newLine & "Click on CLOSE to end this data conversion session." & newLine & "Click on File then Open/Import(List/UPDATE input data) to edit/review the new " & zensatix & " files."
        Exit Sub
160:    stage = 1
        ' The master list is read as a single line; only its first line is scanned for symbols.
        FileOpen(1, fileName, OpenMode.Input)
        masterLine = LineInput(1)
        FileClose(1)
        ' fileNumber counts the symbols found so far; the n-th symbol is read from file A<n>.DAT
        ' beside the master list.
        fileNumber = 0
162:    For pos = 1 To Len(masterLine)
            ' An entry is "D" plus two spaces, then an 8-character symbol at offset 3 and a type
            ' letter S, O or C at offset 11. After a match the line is cut just past that letter,
            ' so re-entering this loop from 1 finds the next entry. Example: an entry at pos 5
            ' takes the symbol from positions 8 to 15 and keeps the line from 17.
            If Len(masterLine) >= 12 And Mid(masterLine, pos, 3) = "D  " Then
                If Mid(masterLine, pos + 11, 1) = "S" Or Mid(masterLine, pos + 11, 1) = "O" Or Mid(masterLine, pos + 11, 1) = "C" Then
                    symbol = Mid(masterLine, pos + 3, 8)
                    masterLine = Mid(masterLine, pos + 12)
                    GoTo 161
                End If
            End If
        Next pos
        If CallFrom = 19110 Then
            CallFrom = 0
            GoTo 19111
        End If
161:    If Mid(symbol, Len(symbol), 1) = " " Then symbol = Mid(symbol, 1, Len(symbol) - 1) : GoTo 161
        ' Trailing blanks were stripped by the label-161 line, which jumps to itself until the
        ' last character is not a space; this loop drops inner spaces so the symbol can form a
        ' file name.
        For idx = 1 To Len(symbol)
            If Mid(symbol, idx, 1) = " " Then symbol = Mid(symbol, 1, idx - 1) & Mid(symbol, idx + 1)
        Next idx
        TextBox3.Text = "CONVERTING: " & symbol
        fileNumber = fileNumber + 1
        ' folder is the path up to the first "MASTER" in any case, so A files are looked for in
        ' the master list's folder. Example: fileNumber 3 gives Str " 3", Mid(..., 2) drops the
        ' sign space, and dataFile ends in A3.DAT.
        folder = Mid(fileName, 1, InStr(fileName, "MASTER", CompareMethod.Text) - 1)
        dataFile = folder & "A" & Mid(Str(fileNumber), 2) & ".DAT"
        ' From here a missing A file is reported by name through the error handler.
        stage = 2
        FileOpen(22, dataFile, OpenMode.Input)
        ' First pass over the A file: it counts records, totals volume and interest and checks for
        ' blank years, all before any output file is opened.
        recordCount = 0
        volumeTotal = 0
        interestTotal = 0
        ' Default century is 20; the first record can lower it to 19, and the second pass raises
        ' it on each year rollover.
        century = 20
163:    If EOF(22) Then
            FileClose(22)
            GoTo 164
        End If
        ' recordCount is raised before the line is read, so a final line without a comma is
        ' counted before this pass ends.
        recordCount = recordCount + 1
        inputq = LineInput(22)
        If InStr(inputq, ",") = 0 Then GoTo 164
        ' Each record is date, open, high, low, close, volume and interest in that order; a line
        ' with fewer than seven fields raises an error that goes to the handler at 5960.
        myArray = Split(inputq, ",")
        dateValue = myArray(0)
        openPrice = myArray(1)
        highPrice = myArray(2)
        lowPrice = myArray(3)
        closePrice = myArray(4)
        volume = myArray(5)
        interest = myArray(6)
        ' The date is read as a number, so leading zeros are lost here; the second pass pads it to
        ' six digits before splitting it.
        yearPart = Val(Mid(dateValue, 1, 2))
        volumeTotal = volumeTotal + volume
        interestTotal = interestTotal + interest
        ' A zero year ends the whole click after the message, before this symbol's output files
        ' are opened.
        If yearPart = 0 Then
            MsgBox("File " & dataFile & " contains missing data, or blank records")
            Exit Sub
        End If
        ' The first record's padded year sets the century from today's date, as the DOWNLOAD route
        ' does: above this year's two digits it is 19. The rollover check in the second pass raises
        ' it.
        If recordCount = 1 And Val(Mid(Format(dateValue, "000000"), 1, 2)) > Val(Mid(DateString, 9, 2)) Then century = 19
        GoTo 163
164:    FileClose(22)
        ' An empty A file yields no series, and the scan moves on to the next master-list entry.
        If recordCount = 0 Then GoTo 162
        ' Only the newest psize records go to the daily files; dailySkip is how many leading
        ' records to pass over, and it is not allowed below 0.
        dailySkip = recordCount - psize
        If dailySkip < 0 Then dailySkip = 0
        ' Weekly averages use groups of 5 that end at the last record. With at least psize*5
        ' records the skip keeps the last psize weeks; otherwise it drops only the remainder.
        ' Example: 1003 records and psize 300 give 1003 - 200*5 = 3, so records 4 to 1003 form 200
        ' weeks.
        If recordCount - psize * 5 >= 0 Then weekSkip = recordCount - psize * 5
        If recordCount - psize * 5 < 0 Then weekSkip = recordCount - Int(recordCount / 5) * 5
        ' Monthly groups are 22 records, placed the same way. Example: 1003 records and psize 300
        ' give 1003 - 45*22 = 13, leaving 45 months.
        If recordCount - psize * 22 >= 0 Then monthSkip = recordCount - psize * 22
        If recordCount - psize * 22 < 0 Then monthSkip = recordCount - Int(recordCount / 22) * 22
        ' Row counts written into each header, capped at psize; the same example gives 300 daily,
        ' 200 weekly and 45 monthly rows.
        dailyPoints = psize
        If dailyPoints > recordCount Then dailyPoints = recordCount
        weeklyPoints = psize
        If weeklyPoints > Int(recordCount / 5) Then weeklyPoints = Int(recordCount / 5)
        monthlyPoints = psize
        If monthlyPoints > Int(recordCount / 22) Then monthlyPoints = Int(recordCount / 22)
        ' Channels 4, 5 and 6 hold daily close, volume and interest; 11, 12 and 13 the weekly
        ' ones; 18, 19 and 20 the monthly ones. Volume files are made only when some volume was
        ' nonzero, and interest files only when both totals were. Every later write repeats these
        ' tests.
        FileOpen(4, launchdir & "\" & symbol & ".DAT", OpenMode.Output)
        If volumeTotal <> 0 Then
            FileOpen(5, launchdir & "\" & symbol & "V.DAT", OpenMode.Output)
            If interestTotal <> 0 Then FileOpen(6, launchdir & "\" & symbol & "U.DAT", OpenMode.Output)
        End If
        FileOpen(11, launchdir & "\" & symbol & "W.DAT", OpenMode.Output)
        If volumeTotal <> 0 Then
            FileOpen(12, launchdir & "\" & symbol & "WV.DAT", OpenMode.Output)
            If interestTotal <> 0 Then FileOpen(13, launchdir & "\" & symbol & "WU.DAT", OpenMode.Output)
        End If
        FileOpen(18, launchdir & "\" & symbol & "M.DAT", OpenMode.Output)
        If volumeTotal <> 0 Then
            FileOpen(19, launchdir & "\" & symbol & "MV.DAT", OpenMode.Output)
            If interestTotal <> 0 Then FileOpen(20, launchdir & "\" & symbol & "MU.DAT", OpenMode.Output)
        End If
        ' Each file starts with a title line, then a line of row count, row count, period length,
        ' period code and 20.
        PrintLine(4, symbol & "- DAILY CLOSING price")
        If volumeTotal <> 0 Then
            PrintLine(5, symbol & "- DAILY VOLUME  x100000")
            If interestTotal <> 0 Then PrintLine(6, symbol & "- DAILY OPEN INTEREST (for commodities and options or UPTIC VOLUME for stocks) x100000")
        End If
        PrintLine(11, symbol & "- WEEKLY average CLOSING price")
        If volumeTotal <> 0 Then
            PrintLine(12, symbol & "- WEEKLY average VOLUME  x100000")
            If interestTotal <> 0 Then PrintLine(13, symbol & "- WEEKLY average OPEN INTEREST (for commodities and options or UPTIC VOLUME for stocks) x100000")
        End If
        PrintLine(18, symbol & "- MONTHLY average CLOSING price")
        If volumeTotal <> 0 Then
            PrintLine(19, symbol & "- MONTHLY average VOLUME  x100000")
            If interestTotal <> 0 Then PrintLine(20, symbol & "- MONTHLY average OPEN INTEREST (for commodities and options or UPTIC VOLUME for stocks) x100000")
        End If
        ' Daily period length is 80, or 40 when fewer than 85 rows are written.
        periodCount = 80
        If dailyPoints < 85 Then periodCount = 40
        PrintLine(4, dailyPoints & "," & dailyPoints & "," & periodCount & ",11, 20")
        If volumeTotal <> 0 Then
            PrintLine(5, dailyPoints & "," & dailyPoints & "," & periodCount & ",11, 20")
            If interestTotal <> 0 Then PrintLine(6, dailyPoints & "," & dailyPoints & "," & periodCount & ",11, 20")
        End If
        ' Weekly period length is 104, or 52 when fewer than 109 rows are written.
        periodCount = 104
        If weeklyPoints < 109 Then periodCount = 52
        PrintLine(11, weeklyPoints & "," & weeklyPoints & "," & periodCount & ", 11, 20")
        If volumeTotal <> 0 Then
            PrintLine(12, weeklyPoints & "," & weeklyPoints & "," & periodCount & ", 11, 20")
            If interestTotal <> 0 Then PrintLine(13, weeklyPoints & "," & weeklyPoints & "," & periodCount & ", 11, 20")
        End If
        ' Monthly period length steps down with fewer rows: 48 at 53 or more, 36 at 41 to 52, 24
        ' at 29 to 40, and 12 below 29. Example: 45 monthly rows give 36.
        periodCount = 48
        If monthlyPoints < 53 Then
            periodCount = 36
            If monthlyPoints < 41 Then
                periodCount = 24
                If monthlyPoints < 29 Then periodCount = 12
            End If
        End If
        PrintLine(18, monthlyPoints & "," & monthlyPoints & "," & periodCount & ", 1a, 20")
        If volumeTotal <> 0 Then
            PrintLine(19, monthlyPoints & "," & monthlyPoints & "," & periodCount & ", 1a, 20")
            If interestTotal <> 0 Then PrintLine(20, monthlyPoints & "," & monthlyPoints & "," & periodCount & ", 1a, 20")
        End If
        ' The second pass re-reads the file from the start, with every weekly and monthly sum at
        ' zero.
        FileOpen(22, dataFile, OpenMode.Input)
        weekCount = 0
        weekOpen = 0
        weekHigh = 0
        weekLow = 0
        weekClose = 0
        weekVolume = 0
        weekInterest = 0
        monthCount = 0
        monthOpen = 0
        monthHigh = 0
        monthLow = 0
        monthClose = 0
        monthVolume = 0
        monthInterest = 0
        ' lastDay holds the previous record's two-digit year for the rollover test.
        lastDay = 0
        For idx = 1 To recordCount
166:        inputq = LineInput(22)
            If InStr(inputq, ",") = 0 Then Exit For
            myArray = Split(inputq, ",")
            dateValue = myArray(0)
            openPrice = myArray(1)
            highPrice = myArray(2)
            lowPrice = myArray(3)
            closePrice = myArray(4)
            volume = myArray(5)
            interest = myArray(6)
            ' Str leaves a leading sign space, which Mid removes; prefixing six zeros and keeping
            ' the right six restores lost leading zeros. Example: 50105 becomes "050105", year 05.
            dateText = "000000" & Mid(Str(dateValue), 2)
            dateText = Strings.Right(dateText, 6)
            yearPart = Val(Mid(dateText, 1, 2))
            ' Shows the first record and, on the last pass, appends the last one, so the range
            ' converted can be checked.
            If idx = 1 Then TextBox4.Text = "FIRST RECORD: " & dateText & " " & Str(openPrice) & " " & Str(highPrice) & " " & Str(lowPrice) & " " & Str(closePrice) & " " & Str(volume) & " " & Str(interest)
            If idx = recordCount Then TextBox4.Text = TextBox4.Text & newLine & "LAST  RECORD: " & dateText & " " & Str(openPrice) & " " & Str(highPrice) & " " & Str(lowPrice) & " " & Str(closePrice) & " " & Str(volume) & " " & Str(interest)
            ' A year lower than the previous record's marks a new century. Example: 99 followed by
            ' 00 raises century from 19 to 20.
            If yearPart < lastDay Then century = century + 1
            lastDay = yearPart
            ' Rewrites the YYMMDD text as month, day and four-digit year. Example: "991231" with
            ' century 19 gives "12,31,1999".
            dateText = Mid(dateText, 3, 2) & "," & Mid(dateText, 5, 2) & "," & Mid(Str(century), 2) & Mid(dateText, 1, 2)
            If idx > dailySkip Then
                ' Daily volume and interest are divided by 1000 before being written.
                volumeScaled = Str(Val(volume) / 1000)
                interestScaled = Str(Val(interest) / 1000)
                PrintLine(4, dateText & "," & Str(closePrice))
                If volumeTotal <> 0 Then
                    PrintLine(5, dateText & "," & volumeScaled)
                    If interestTotal <> 0 Then PrintLine(6, dateText & "," & interestScaled)
                End If
            End If
165:        If idx >= weekSkip + 1 Then
                ' Weekly block: it sums from record weekSkip+1 on. At every fifth record each sum
                ' is divided by 5 and written with that record's date, then the sums restart. Only
                ' the close, volume and interest averages are written.
                weekCount = weekCount + 1
                weekOpen = weekOpen + openPrice
                weekHigh = weekHigh + highPrice
                weekLow = weekLow + lowPrice
                weekClose = weekClose + closePrice
                weekVolume = weekVolume + volume
                weekInterest = weekInterest + interest
                If weekCount < 5 Then GoTo 167
                weekOpen = weekOpen / 5
                weekHigh = weekHigh / 5
                weekLow = weekLow / 5
                weekClose = weekClose / 5
                weekVolume = weekVolume / 5
                weekInterest = weekInterest / 5
                ' The averaged volume and interest are divided by 1000 again, matching the daily
                ' scaling.
                weekVolume = Str(Val(weekVolume) / 1000)
                weekInterest = Str(Val(weekInterest) / 1000)
                PrintLine(11, dateText & "," & Str(weekClose))
                If volumeTotal <> 0 Then
                    PrintLine(12, dateText & "," & weekVolume)
                    If interestTotal <> 0 Then PrintLine(13, dateText & "," & weekInterest)
                End If
                weekCount = 0
                weekOpen = 0
                weekHigh = 0
                weekLow = 0
                weekClose = 0
                weekVolume = 0
                weekInterest = 0
            End If
167:        If idx >= monthSkip + 1 Then
                ' The monthly block works the same way with groups of 22 records, each dated by
                ' the 22nd record of its group.
                monthCount = monthCount + 1
                monthOpen = monthOpen + openPrice
                monthHigh = monthHigh + highPrice
                monthLow = monthLow + lowPrice
                monthClose = monthClose + closePrice
                monthVolume = monthVolume + volume
                monthInterest = monthInterest + interest
                If monthCount < 22 Then GoTo 168
                monthOpen = monthOpen / 22
                monthHigh = monthHigh / 22
                monthLow = monthLow / 22
                monthClose = monthClose / 22
                monthVolume = monthVolume / 22
                monthInterest = monthInterest / 22
                monthVolume = Str(Val(monthVolume) / 1000)
                monthInterest = Str(Val(monthInterest) / 1000)
                PrintLine(18, dateText & "," & Str(monthClose))
                If volumeTotal <> 0 Then
                    PrintLine(19, dateText & "," & monthVolume)
                    If interestTotal <> 0 Then PrintLine(20, dateText & "," & monthInterest)
                End If
                monthCount = 0
                monthHigh = 0
                monthLow = 0
                monthClose = 0
                monthVolume = 0
                monthInterest = 0
            End If
168:
        Next idx
169:    FileClose(22)
        ' Closes this route's output channels before the next symbol; the jump to 162 re-enters
        ' the scan on the shortened master line.
        FileClose(1, 2, 3, 4, 5, 6, 8, 9, 10, 11, 12, 13, 15, 16, 17, 18, 19, 20)
        GoTo 162
1000:   stage = 3
        ' The BASENAME route only opens the file, so a missing file is reported through stage 3;
        ' on success it goes straight to the end message.
        FileOpen(1, fileName, OpenMode.Input)
        GoTo 10001
1910:
2071:   TextBox3.Text = "Analysing " & fileName
2080:   stage = 1
        ' This route reads the file three times: to locate the marker columns, to count records
        ' per symbol and to convert.
        FileClose(1)
        FileOpen(1, fileName, OpenMode.Input)
2090:   qPos = -2
        ' qPos and markPos start at -2, which no column offset can equal, so the first "???" or
        ' "%%%" found is only a candidate.
        markPos = -2
2100:
2101:  If EOF(1) Then
            ' Reaching the end before both markers are confirmed means no usable records; the
            ' route then leaves through 3810.
            FileClose(1)
            MsgBox("", MsgBoxStyle.Critical, "No data found in file " & fileName)
            TextBox3.Text = ""
            TextBox4.Text = ""
            GoTo 3810
        End If
2110:   record = LineInput(1)
        ' Strips up to 10 leading spaces so columns count from the first text character; the later
        ' passes repeat this so their columns agree.
        For idx = 1 To 10
            If Mid(record, 1, 1) <> " " Then Exit For
2120:       record = Mid(record, 2)
        Next idx
2130:   For idx = 13 To 19
            ' In a "???" record, spaces in columns 13 to 19 are removed one at a time, restarting
            ' the scan after each removal, so the text after them shifts left into place.
            If Mid(record, 1, 3) = "???" And Mid(record, idx, 1) = " " Then
                record = Mid(record, 1, idx - 1) & Mid(record, idx + 1)
                GoTo 2130
            End If
2140:
        Next idx
2150:   lineLength = Len(record)
2160:   For idx = 1 To lineLength
            ' The "???" marker must sit at the same column on two consecutive lines before it is
            ' accepted. The first sighting sets qPos to that column minus 1 and reads the next
            ' line; a match there moves on to the "%%%" search on that same line.
            If Mid(record, idx, 3) = "???" And qPos = idx - 1 Then GoTo 2190
2170:       If Mid(record, idx, 3) = "???" Then
                qPos = idx - 1
                GoTo 2100
            End If
2180:
        Next idx
        GoTo 2100
2190:   For idx = 1 To lineLength
            ' "%%%" is confirmed the same way, across two consecutive lines; markPos then becomes
            ' its 1-based column. The field positions used below are chosen by markPos being 52 or
            ' 56.
            If Mid(record, idx, 3) = "%%%" And markPos = idx - 1 Then
                FileClose(1)
                markPos = markPos + 1
                GoTo 2220
            End If
2200:       If Mid(record, idx, 3) = "%%%" Then
                markPos = idx - 1
                GoTo 2100
            End If
2210:
        Next idx
        GoTo 2100
2220:   outName = "CONVFACT.EXE"
2230:   FileClose(1)
        ' CONVFACT.EXE is read as text lines of name,value; reading stops at the end of the file
        ' or at the first line without a comma.
        FileOpen(1, outName, OpenMode.Input)
2240:   For factorCount = 1 To 10000
2250:       If EOF(1) Then
                FileClose(1)
                Exit For
            End If
2260:       inputq = LineInput(1)
            If InStr(inputq, ",") = 0 Then Exit For
            myArray = Split(inputq, ",")
            factorName(factorCount) = myArray(0)
            factorValue(factorCount) = myArray(1)
        Next factorCount
2270:   FileClose(1)
        FileOpen(1, fileName, OpenMode.Input)
2280:   recordLength = 0
2290:   symbolCount = 1
        ' Counting pass: recordCounts is cleared and symbols(1) emptied before the whole file is
        ' read again.
        symbols(symbolCount) = ""
        For idx = 1 To psize
            recordCounts(idx) = 0
        Next idx
2300:   If EOF(1) Then
            FileClose()
            GoTo 2430
        End If
2310:   record = LineInput(1)
        For idx = 1 To 10
            If Mid(record, 1, 1) <> " " Then Exit For
2320:       record = Mid(record, 2)
        Next idx
2330:   If Mid(record, 1, 1) <> "?" Then GoTo 2420
2340:   work = 12
        ' Finds the last non-blank column within the first 12, so that inner spaces of the symbol
        ' field can be removed.
        For idx = 1 To 12
            If Mid(record, 13 - idx, 1) <> " " Then Exit For
2350:       work = work - 1
        Next idx
2360:   For idx = 1 To work
            If Mid(record, idx, 1) = " " Then
                ' Each removal rebuilds the first 12 columns as 10 kept characters plus two
                ' spaces, so columns 13 onward keep their positions. The loop restarts with work
                ' lowered by one until no space is left before the last non-blank.
                record = Mid(record, 1, idx - 1) & Mid(record, idx + 1, 11 - idx) & "  " & Mid(record, 13)
                work = work - 1
                GoTo 2360
            End If
2370:
        Next idx
2380:   For idx = 13 To 19
            ' Unlike the symbol field, spaces in columns 13 to 19 are removed without padding,
            ' which shifts the rest of the record left.
            If Mid(record, idx, 1) = " " Then
                record = Mid(record, 1, idx - 1) & Mid(record, idx + 1)
                GoTo 2380
            End If
2390:
        Next idx
2400:   record = Mid(record, qPos + 1)
        ' The record was cut at qPos+1 just above, so the "???" marker starts it. recordLength is
        ' set once, from the first line seen, to that line's length less 2.
        lineLength = Len(record)
        If recordLength = 0 Then
            If lineLength > recordLength Then recordLength = lineLength - 2
        End If
2410:   If recordLength > 0 Then
            ' Counts run one slot ahead: a record is credited to recordCounts(symbolCount), and a
            ' new symbol takes that slot, cancels the credit and advances symbolCount. So the
            ' count for symbols(k) builds up in recordCounts(k+1), leaving out the symbol's first
            ' record; the shift after the pass corrects both.
            If Mid(record, markPos, 3) = "%%%" Then
                recordCounts(symbolCount) = recordCounts(symbolCount) + 1
                ' The 8 characters after "???" are the symbol; a change from the previous symbol
                ' starts a new entry.
                baseName = Mid(record, 4, 8)
                If baseName <> symbols(symbolCount - 1) Then
                    symbols(symbolCount) = baseName
                    recordCounts(symbolCount) = recordCounts(symbolCount) - 1
                    symbolCount = symbolCount + 1
                    ' The new symbol's year base starts at the current century times 100, taken
                    ' from the first two year digits of DateString.
                    yearBase(symbolCount - 1) = Val(Mid(DateString, 7, 2)) * 100
                    lastDay = 0
                End If
            End If
        End If
        If recordLength > 0 Then
            If Mid(record, markPos, 3) = "%%%" Then
                yearPart = Val(Mid(record, 14, 2))
                ' A two-digit year lower than the previous record's lowers this symbol's base by
                ' 100.
                If yearPart < lastDay Then yearBase(symbolCount - 1) = yearBase(symbolCount - 1) - 100
            End If
        End If
        ' Updated for every line, including lines that are not records, so yearPart carries over
        ' from the last record that set it.
        lastDay = yearPart
2420:   GoTo 2300
2430:
2440:   symbolCount = symbolCount - 1
        ' Shifts the counts down one slot and adds back each symbol's first record. Example: A
        ' with 3 records and B with 2 leave recordCounts 0, 2, 1 and symbolCount 3; after this
        ' step symbolCount is 2 and the counts are 3 and 2.
        For idx = 1 To symbolCount
            recordCounts(idx) = recordCounts(idx + 1) + 1
        Next idx
        recordCounts(symbolCount + 1) = 0
2450:   FileOpen(1, fileName, OpenMode.Input)
2460:   recordNo = 0
2470:   For sym = 1 To symbolCount
            ' Conversion pass: the file is read once from the top for all symbols in order, so
            ' each symbol's loop continues where the previous one stopped. Records of other
            ' symbols are shown and passed over, and lastDay restarts for each symbol.
            lastDay = 0
2480:
2481:      TextBox3.Text = "Analysing " & fileName & newLine & "Analysing " & symbols(sym)
            ' Answering No skips to the next symbol without reading any record for it.
            reply = ""
            work = MsgBox("", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Convert  " & symbols(sym))
            If work = MsgBoxResult.Yes Then reply = "C" : GoTo 2510
2490:       TextBox3.Text = ""
2500:       GoTo 3800
2510:
2511:      If recordCounts(sym) < 100 Then MsgBox("Not good for forecasting.", MsgBoxStyle.Information, "**WARNING** Number of data points is less than 100")
2520:
2530:      symbolType = ""
2540:       periodCount = 80
            ' dataPoints is the symbol's record count capped at psize. The first letter picks
            ' period length and code: D gives 80 with 11, W gives 32 with 11, and M gives 48 with
            ' 1a. Other letters keep 80 and whatever periodCode was last set.
            dataPoints = psize
            If recordCounts(sym) < psize Then dataPoints = recordCounts(sym)
2550:       If Mid(symbols(sym), 1, 1) = "D" Then
                periodCount = 80
                periodCode = "11"
            End If
2560:       If Mid(symbols(sym), 1, 1) = "W" Then
                periodCount = 32
                periodCode = "11"
            End If
2570:       If Mid(symbols(sym), 1, 1) = "M" Then
                periodCount = 48
                periodCode = "1a"
            End If
2580:       blockSize = dataPoints
            ' periodCount is kept at least 5 below blockSize and never under 4. Example: 30 rows
            ' turn 80 into 25; 7 rows give 2, which is raised to 4.
            If periodCount > blockSize - 5 Then periodCount = blockSize - 5
2590:       If periodCount < 4 Then periodCount = 4
2600:       headerWidth = 20
2610:       symbol = symbols(sym)
            ' Strips trailing blanks from the 8-character symbol field.
            work = Len(symbol)
2620:       For idx = 1 To work
                If Mid(symbol, work - idx + 1, 1) <> " " Then Exit For
2630:           symbol = Mid(symbol, 1, work - idx)
            Next idx
2640:       work = Len(symbol)
            ' A symbol ending in 1600 or 1599 is typed C and loses those four characters. A second
            ' character of * or # types it I, any other symbol containing a digit is rejected for
            ' this run, and the rest are typed S.
            If work > 4 Then
                If Mid(symbol, work - 3, 4) = "1600" Or Mid(symbol, work - 3, 4) = "1599" Then
                    symbol = Mid(symbol, 1, work - 4)
                    symbolType = "C"
                    GoTo 2730
                End If
            End If
2650:       If Mid(symbol, 2, 1) = "*" Or Mid(symbol, 2, 1) = "#" Then symbolType = "I" : GoTo 2730
2660:       For idx = 1 To work
                If Mid(symbol, idx, 1) >= "0" And Mid(symbol, idx, 1) <= "9" Then GoTo 2690
2670:
            Next idx
2680:       symbolType = "S"
            GoTo 2730
2690:
2691:      MsgBox(symbol & " is not an INDEX, STOCK or CONSTANT/CASH PRICE COMMODITY.", MsgBoxStyle.Critical, "Not valid for forecasting")
2720:       GoTo 3800
2730:       baseName = drive & Mid(symbol, 2) & Mid(symbol, 1, 1)
2740:       field = ""
            ' Forms the output base name by prefixing the drive, moving the symbol's first
            ' character to the end and dropping spaces, dots, *, #, ?, / and \. Example: drive C:
            ' and symbol DABC give C:ABCD.
            work = Len(baseName)
2750:       For idx = 1 To work
                reply = Mid(baseName, idx, 1)
                If Not reply = " " And Not reply = "." And Not reply = "*" And Not reply = "#" And Not reply = "?" And Not reply = "/" And Not reply = "\" Then field = field & Mid(baseName, idx, 1)
2760:
            Next idx
2770:       baseName = field
            ' The factor lookup key is the base name without its drive and without its last
            ' character, e.g. ABC from C:ABCD.
            symbol = baseName
            If Mid(baseName, 2, 1) = ":" Then symbol = Mid(baseName, 3)
2780:       idx = Len(symbol)
            symbol = Mid(symbol, 1, idx - 1)
2790:       openFlag = ""
            highFlag = ""
            lowFlag = ""
            closeFlag = ""
            volumeFlag = ""
            interestFlag = ""
            upticFlag = ""
2800:       If symbolType = "S" Then convFactor = -3 : GoTo 2860
2810:       For idx = 1 To factorCount
2820:           If symbol = factorName(idx) Then convFactor = factorValue(idx) : GoTo 2860
2830:
            Next idx
2841:       reply = InputBox("Enter CONVERSION FACTOR or ENTER to skip", "No conversion factor found")
            ' Type S symbols use -3 directly; others take the table value or the number typed
            ' here. convFactor 0 or more is the count of implied decimals, -1 means whole part
            ' plus eighths, and below -1 means whole part plus a two-digit fraction over
            ' fractionBase. A blank entry gives 0 through Val.
            convFactor = Val(reply)
            If reply = vbCr Then GoTo 3800
2850:       openFlag = ""
            highFlag = ""
            lowFlag = ""
            closeFlag = ""
            volumeFlag = ""
            interestFlag = ""
            upticFlag = ""
2860:       TextBox4.Text = ""
            ' The drive is removed here, so output files are created under the bare base name in
            ' the current directory.
            If Mid(baseName, 2, 1) = ":" Then baseName = Mid(baseName, 3)
2861:       openFlag = "O"
            ' Each series is offered in turn, and a Yes opens its own channel: open 2, high 3, low
            ' 4, close 5, volume 6, and interest or uptick volume 7. Each file gets a title line
            ' and a header of dataPoints, blockSize, periodCount, periodCode and 20.
            If MsgBox("", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "convert OPENING prices") = MsgBoxResult.No Then openFlag = ""
2871:       If openFlag = "O" Then
                outName = baseName & "O"
                If noFlag <> "NO" Then
                    TextBox4.Text = "Opening file " & outName
                    FileOpen(2, outName & ".dat", OpenMode.Output)
                    PrintLine(2, outName & "- OPENING price")
                    PrintLine(2, dataPoints & "," & blockSize & "," & periodCount & "," & periodCode & "," & headerWidth)
                End If
            End If
2881:       highFlag = "H"
            If MsgBox("", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "convert HIGH prices") = MsgBoxResult.No Then highFlag = ""
2891:       If highFlag = "H" Then
                outName = baseName & "H"
                If noFlag <> "NO" Then
                    TextBox4.Text = TextBox4.Text & newLine & "Opening file " & outName
                    FileOpen(3, outName & ".dat", OpenMode.Output)
                    PrintLine(3, outName & "- HIGH price")
                    PrintLine(3, dataPoints & "," & blockSize & "," & periodCount & "," & periodCode & "," & headerWidth)
                End If
            End If
2901:       lowFlag = "L"
            If MsgBox("", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "convert LOW prices") = MsgBoxResult.No Then lowFlag = ""
2911:       If lowFlag = "L" Then
                outName = baseName & "L"
                If noFlag <> "NO" Then
                    TextBox4.Text = TextBox4.Text & newLine & "Opening file " & outName
                    FileOpen(4, outName & ".dat", OpenMode.Output)
                    PrintLine(4, outName & "- LOW price")
                    PrintLine(4, dataPoints & "," & blockSize & "," & periodCount & "," & periodCode & "," & headerWidth)
                End If
            End If
2921:       closeFlag = "C"
            If MsgBox("", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "convert CLOSING prices") = MsgBoxResult.No Then closeFlag = ""
2931:       If closeFlag = "C" Then
                outName = baseName & "C"
                If noFlag <> "NO" Then
                    TextBox4.Text = TextBox4.Text & newLine & "Opening file " & outName
                    FileOpen(5, outName & ".dat", OpenMode.Output)
                    PrintLine(5, outName & "- CLOSING price")
                    PrintLine(5, dataPoints & "," & blockSize & "," & periodCount & "," & periodCode & "," & headerWidth)
                End If
            End If
2941:       volumeFlag = "V"
            If MsgBox("", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "convert VOLUME") = MsgBoxResult.No Then volumeFlag = ""
2951:       If volumeFlag = "V" Then
                outName = baseName & "V"
                If noFlag <> "NO" Then
                    TextBox4.Text = TextBox4.Text & newLine & "Opening file " & outName
                    FileOpen(6, outName & ".dat", OpenMode.Output)
                    PrintLine(6, outName & "- VOLUME (x10000)")
                    PrintLine(6, dataPoints & "," & blockSize & "," & periodCount & "," & periodCode & "," & headerWidth)
                End If
            End If
2960:       If symbolType = "S" Or symbolType = "I" Then GoTo 3000
2971:       interestFlag = "I"
            If MsgBox("", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "convert OPEN INTEREST") = MsgBoxResult.No Then interestFlag = ""
2981:       If interestFlag = "I" Then
                outName = baseName & "I"
                If noFlag <> "NO" Then
                    TextBox4.Text = TextBox4.Text & newLine & "Opening file " & outName
                    FileOpen(7, outName & ".dat", OpenMode.Output)
                    PrintLine(7, outName & "- OPEN INTEREST (x10000)")
                    PrintLine(7, dataPoints & "," & blockSize & "," & periodCount & "," & periodCode & "," & headerWidth)
                End If
            End If
2990:       GoTo 3020
3000:       upticFlag = "U"
            If MsgBox("", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "convert UPTIC VOLUME") = MsgBoxResult.No Then upticFlag = ""
3010:       If upticFlag = "U" Then
                outName = baseName & "U"
                If noFlag <> "NO" Then
                    TextBox4.Text = "Opening file" & outName
                    FileOpen(7, outName & ".dat", OpenMode.Output)
                    PrintLine(7, outName & "- UPTIC VOLUME (x10000)")
                    PrintLine(7, dataPoints & "," & blockSize & "," & periodCount & "," & periodCode & "," & headerWidth)
                End If
            End If
            ' Checked only on the uptick path: when no series was chosen, the symbol is skipped
            ' before any record is read.
            If Not openFlag = "O" And Not highFlag = "H" And Not lowFlag = "L" And Not closeFlag = "C" And Not volumeFlag = "V" And Not interestFlag = "I" And Not upticFlag = "U" Then GoTo 3800
3020:       matched = 0
3030:       screenRow = 21
            screenCol = 3
3040:       If EOF(1) Then
                ' Reaching the end of the file closes every channel and shows the end message
                ' before the loop moves to the next symbol.
                FileClose()
                GoTo 3760
            End If
3050:       recordNo = recordNo + 1
            record = LineInput(1)
            ' Same stripping and column rules as the counting pass, so the "%%%" test at markPos
            ' lines up the same way.
            For idx = 1 To 10
                If Mid(record, 1, 1) <> " " Then Exit For
3060:           record = Mid(record, 2)
            Next idx
3070:       If Mid(record, 1, 1) <> "?" Then GoTo 3140
3080:       work = 12
            For idx = 1 To 12
                If Mid(record, 13 - idx, 1) <> " " Then Exit For
3090:           work = work - 1
            Next idx
3100:       For idx = 1 To work
                If Mid(record, idx, 1) = " " Then
                    record = Mid(record, 1, idx - 1) & Mid(record, idx + 1, 11 - idx) & "  " & Mid(record, 13)
                    work = work - 1
                    GoTo 3100
                End If
3110:
            Next idx
3120:       For idx = 13 To 19
                If Mid(record, idx, 1) = " " Then
                    record = Mid(record, 1, idx - 1) & Mid(record, idx + 1)
                    GoTo 3120
                End If
3130:
            Next idx
3140:       record = Mid(record, qPos + 1)
3160:       If Mid(record, 1, 3) = "???" And symbols(sym) = Mid(record, 4, 8) And Mid(record, markPos, 3) = "%%%" Then
                ' Only the symbol's newest psize records are converted: matched counts its
                ' records, and conversion starts once matched passes recordCounts(sym) - psize.
                ' Example: 350 records and psize 300 convert matches 51 to 350.
                matched = matched + 1
                If matched > recordCounts(sym) - psize Then GoTo 3180
            End If
3171:       TextBox4.Text = newLine & "RECORD NUMBER " & Str(recordNo)
            ' Records not converted are shown in TextBox4 as a progress trace.
            TextBox4.Text = TextBox4.Text & "CONTENT"
            TextBox4.Text = TextBox4.Text & record
            GoTo 3040
3180:
3181:      TextBox4.Text = TextBox4.Text & "RECORD NUMBER " & Str(recordNo) & "CONTENT"
3191:       TextBox4.Text = TextBox4.Text & record
3200:
3210:      openValue = 0
            highValue = 0
            lowValue = 0
            closeValue = 0
            volumeValue = 0
            interestValue = 0
3220:       fractionBase = Int(convFactor * convFactor / 2) * 8
3230:       If openFlag <> "O" Then GoTo 3300
3240:       If markPos = 52 And convFactor >= 0 Then
                ' fractionBase is Int(convFactor squared / 2) times 8: -2 gives 16, -3 gives 32,
                ' -4 gives 64. Layout 52 reads open from columns 20 to 24, and layout 56 from 20
                ' to 25. Example with convFactor 2: "12345" becomes 123.45.
                field = Mid(record, 20, 5)
                openValue = Val(field) / 10 ^ convFactor
            End If
3250:       If markPos = 56 And convFactor >= 0 Then
                field = Mid(record, 20, 6)
                openValue = Val(field) / 10 ^ convFactor
            End If
3260:       If markPos = 52 And convFactor = -1 Then
                ' For convFactor -1 the leading digits are the whole part and the last digit
                ' counts eighths. Example: "0123" then "5" give 123 + 5 * 0.125 = 123.625.
                field = Mid(record, 20, 4)
                openValue = Val(field)
                field = Mid(record, 24, 1)
                openValue = openValue + Val(field) * 0.125
            End If
3270:       If markPos = 56 And convFactor = -1 Then
                field = Mid(record, 20, 5)
                openValue = Val(field)
                field = Mid(record, 25, 1)
                openValue = openValue + Val(field) * 0.125
            End If
3280:       If markPos = 52 And convFactor < -1 Then
                ' Below -1, the last two digits are a fraction over fractionBase. Example with
                ' convFactor -3: "123" and "25" give 123 + 25/32 = 123.78125.
                field = Mid(record, 20, 3)
                openValue = Val(field)
                field = Mid(record, 23, 2)
                openValue = openValue + Val(field) / fractionBase
            End If
3290:       If markPos = 56 And convFactor < -1 Then
                field = Mid(record, 20, 4)
                openValue = Val(field)
                field = Mid(record, 24, 2)
                openValue = openValue + Val(field) / fractionBase
            End If
3300:       If highFlag <> "H" Then GoTo 3370
3310:       If markPos = 52 And convFactor >= 0 Then
                ' High, low and close follow the same three rules on the following fields. Under
                ' layout 52 each is 5 wide, starting at columns 25, 30 and 35; under layout 56
                ' each is 6 wide, starting at 26, 32 and 38.
                field = Mid(record, 25, 5)
                highValue = Val(field) / 10 ^ convFactor
            End If
3320:       If markPos = 56 And convFactor >= 0 Then
                field = Mid(record, 26, 6)
                highValue = Val(field) / 10 ^ convFactor
            End If
3330:       If markPos = 52 And convFactor = -1 Then
                field = Mid(record, 25, 4)
                highValue = Val(field)
                field = Mid(record, 29, 1)
                highValue = highValue + Val(field) * 0.125
            End If
3340:       If markPos = 56 And convFactor = -1 Then
                field = Mid(record, 26, 5)
                highValue = Val(field)
                field = Mid(record, 31, 1)
                highValue = highValue + Val(field) * 0.125
            End If
3350:       If markPos = 52 And convFactor < -1 Then
                field = Mid(record, 25, 3)
                highValue = Val(field)
                field = Mid(record, 28, 2)
                highValue = highValue + Val(field) / fractionBase
            End If
3360:       If markPos = 56 And convFactor < -1 Then
                field = Mid(record, 26, 4)
                highValue = Val(field)
                field = Mid(record, 30, 2)
                highValue = highValue + Val(field) / fractionBase
            End If
3370:       If lowFlag <> "L" Then GoTo 3440
3380:       If markPos = 52 And convFactor >= 0 Then
                field = Mid(record, 30, 5)
                lowValue = Val(field) / 10 ^ convFactor
            End If
3390:       If markPos = 56 And convFactor >= 0 Then
                field = Mid(record, 32, 6)
                lowValue = Val(field) / 10 ^ convFactor
            End If
3400:       If markPos = 52 And convFactor = -1 Then
                field = Mid(record, 30, 4)
                lowValue = Val(field)
                field = Mid(record, 34, 1)
                lowValue = lowValue + Val(field) * 0.125
            End If
3410:       If markPos = 56 And convFactor = -1 Then
                field = Mid(record, 32, 5)
                lowValue = Val(field)
                field = Mid(record, 37, 1)
                lowValue = lowValue + Val(field) * 0.125
            End If
3420:       If markPos = 52 And convFactor < -1 Then
                field = Mid(record, 30, 3)
                lowValue = Val(field)
                field = Mid(record, 33, 2)
                lowValue = lowValue + Val(field) / fractionBase
            End If
3430:       If markPos = 56 And convFactor < -1 Then
                field = Mid(record, 32, 4)
                lowValue = Val(field)
                field = Mid(record, 36, 2)
                lowValue = lowValue + Val(field) / fractionBase
            End If
3440:       If closeFlag <> "C" Then GoTo 3510
3450:       If markPos = 52 And convFactor >= 0 Then
                field = Mid(record, 35, 5)
                closeValue = Val(field) / 10 ^ convFactor
            End If
3460:       If markPos = 56 And convFactor >= 0 Then
                field = Mid(record, 38, 6)
                closeValue = Val(field) / 10 ^ convFactor
            End If
3470:       If markPos = 52 And convFactor = -1 Then
                field = Mid(record, 35, 4)
                closeValue = Val(field)
                field = Mid(record, 39, 1)
                closeValue = closeValue + Val(field) * 0.125
            End If
3480:       If markPos = 56 And convFactor = -1 Then
                field = Mid(record, 38, 5)
                closeValue = Val(field)
                field = Mid(record, 43, 1)
                closeValue = closeValue + Val(field) * 0.125
            End If
3490:       If markPos = 52 And convFactor < -1 Then
                field = Mid(record, 35, 3)
                closeValue = Val(field)
                field = Mid(record, 38, 2)
                closeValue = closeValue + Val(field) / fractionBase
            End If
3500:       If markPos = 56 And convFactor < -1 Then
                field = Mid(record, 38, 4)
                closeValue = Val(field)
                field = Mid(record, 42, 2)
                closeValue = closeValue + Val(field) / fractionBase
            End If
3510:       If markPos = 52 And volumeFlag = "V" Then
                ' Volume is a one-digit power of ten at column 40 followed by a five-digit
                ' mantissa, scaled down by 10000. Example: exponent 2 and mantissa 12345 give
                ' 1234500 / 10000 = 123.45. Layout 56 uses column 44 and columns 45 to 49.
                field = Mid(record, 41, 5)
                volumeValue = Val(field)
                field = Mid(record, 40, 1)
                volumeValue = volumeValue * 10 ^ Val(field)
                volumeValue = volumeValue / 10000
            End If
3520:       If markPos = 56 And volumeFlag = "V" Then
                field = Mid(record, 45, 5)
                volumeValue = Val(field)
                field = Mid(record, 44, 1)
                volumeValue = volumeValue * 10 ^ Val(field)
                volumeValue = volumeValue / 10000
            End If
3530:       If markPos = 52 And (interestFlag = "I" Or upticFlag = "U") Then
                ' Open interest and uptick volume share this value. Its exponent is at column 46
                ' and its mantissa at 47 to 51 for layout 52, or at 50 and 51 to 55 for layout 56.
                field = Mid(record, 47, 5)
                interestValue = Val(field)
                field = Mid(record, 46, 1)
                interestValue = interestValue * 10 ^ Val(field)
                interestValue = interestValue / 10000
            End If
3540:       If markPos = 56 And (interestFlag = "I" Or upticFlag = "U") Then
                field = Mid(record, 51, 5)
                interestValue = Val(field)
                field = Mid(record, 50, 1)
                interestValue = interestValue * 10 ^ Val(field)
                interestValue = interestValue / 10000
            End If
3550:       field = Mid(record, 16, 2)
            ' Dates have a two-digit year at columns 14 and 15, month at 16 and 17, and day at 18
            ' and 19.
            monthNum = Val(field)
3560:       field = Mid(record, 18, 2)
            dayNum = Val(field)
3570:       field = Mid(record, 14, 2)
            yearValue = Val(field)
            ' A year above the current year's last two digits puts the base in the previous
            ' century, and a drop below the previous record's year adds 100. Example: years 98, 99
            ' and 03 with century digits 20 give 1998, 1999 and then 2003.
            If yearValue > Val(Mid(DateString, 9, 2)) Then yearBase(sym) = Val(Mid(DateString, 7, 2)) * 100 - 100
            If yearValue < lastDay Then yearBase(sym) = yearBase(sym) + 100
            lastDay = yearValue
            yearValue = yearBase(sym) + yearValue
3590:       screenRow = 23
            screenCol = 1
            ' TextBox4 is rebuilt for each converted record to show the last value written to each
            ' chosen series.
            TextBox4.Text = ""
            If Mid(baseName, 2, 1) = ":" Then baseName = Mid(baseName, 3)
3600:       outName = baseName & "O"
            If openFlag = "O" Then
                TextBox4.Text = "Last OPENING PRICE converted was " & outName & " :" & Str(monthNum) & "/" & Str(dayNum) & "/" & Str(yearValue) & " " & Str(openValue)
                ' Each output row is month, day, four-digit year and value.
                PrintLine(2, monthNum & "," & dayNum & "," & yearValue & "," & Str(openValue))
            End If
3610:       screenRow = 23
            screenCol = 1
3620:       outName = baseName & "H"
            If highFlag = "H" Then
                TextBox4.Text = TextBox4.Text & newLine & "Last HIGH PRICE converted was " & outName & " :" & Str(monthNum) & "/" & Str(dayNum) & "/" & Str(yearValue) & " " & Str(highValue)
                PrintLine(3, monthNum & "," & dayNum & "," & yearValue & "," & Str(highValue))
            End If
3630:       screenRow = 23
            screenCol = 1
3640:       outName = baseName & "L"
            If lowFlag = "L" Then
                TextBox4.Text = TextBox4.Text & newLine & "Last LOW PRICE converted was " & outName & " :" & Str(monthNum) & "/" & Str(dayNum) & "/" & Str(yearValue) & " " & Str(lowValue)
                PrintLine(4, monthNum & "," & dayNum & "," & yearValue & "," & Str(lowValue))
            End If
3650:       screenRow = 23
            screenCol = 1
3660:       outName = baseName & "C"
            If closeFlag = "C" Then
                TextBox4.Text = TextBox4.Text & newLine & "Last CLOSING PRICE converted was " & outName & " :" & Str(monthNum) & "/" & Str(dayNum) & "/" & Str(yearValue) & " " & Str(closeValue)
                PrintLine(5, monthNum & "," & dayNum & "," & yearValue & "," & Str(closeValue))
            End If
3670:       screenRow = 23
            screenCol = 1
3680:       outName = baseName & "V"
            If volumeFlag = "V" Then
                TextBox4.Text = TextBox4.Text & newLine & "Last VOLUME converted was " & outName & " :" & Str(monthNum) & "/" & Str(dayNum) & "/" & Str(yearValue) & " " & Str(volumeValue)
                PrintLine(6, monthNum & "," & dayNum & "," & yearValue & "," & Str(volumeValue))
            End If
3690:       screenRow = 23
            screenCol = 1
3700:       outName = baseName & "I"
            If interestFlag = "I" Then
                TextBox4.Text = TextBox4.Text & newLine & "Last OPEN INTEREST converted was " & outName & " :" & Str(monthNum) & "/" & Str(dayNum) & "/" & Str(yearValue) & " " & Str(interestValue)
                PrintLine(7, monthNum & "," & dayNum & "," & yearValue & "," & Str(interestValue))
            End If
3710:       screenRow = 23
            screenCol = 1
3720:       outName = baseName & "U"
            If upticFlag = "U" Then
                TextBox4.Text = TextBox4.Text & newLine & "Last UPTIC VOLUME converted was " & outName & " :" & Str(monthNum) & "/" & Str(dayNum) & "/" & Str(yearValue) & " " & Str(interestValue)
                PrintLine(7, monthNum & "," & dayNum & "," & yearValue & "," & Str(interestValue))
            End If
3740:       If matched = recordCounts(sym) Then
                FileClose(2)
                FileClose(3)
                FileClose(4)
                FileClose(5)
                FileClose(6)
                FileClose(7)
                GoTo 3800
            End If
3750:       GoTo 3040
3760:
3761:      screenRow = 22
            screenCol = 1
            MsgBox("End of file  " & fileName, MsgBoxStyle.OkOnly, "")
3800:
        Next sym
3810:   GoTo 19101
5960:   TextBox3.Text = ""
        TextBox4.Text = ""
        ' stage picks the message. Stages 1 to 4 resume at 2052, which closes channel 1, resets
        ' stage to 0 and shows the file dialog again. Any other stage falls through to 6390, which
        ' clears the boxes, closes all files and ends the click.
        If stage = 1 Then
            MsgBox("File " & fileName & " not found." & vbCr & "If the missing file is 'MASTER.ASC' then use the DIAL/DATA downloader (see www.ddata.com) to download the data. Then use the DIAL/DATA data manager to configure the ASCII export data path to c:\DIALDATA\DTU before continuing.", MsgBoxStyle.OkOnly, "")
            Resume 2052
        End If
        If stage = 2 Then
            MsgBox("File " & dataFile & " not found." & vbCr & "If the missing file name begins with the letter 'A' then use the DIAL/DATA downloader (see www.ddata.com) to download the data. Then use the DIAL/DATA data manager to configure the ASCII export data path to c:\DIALDATA\DTU before continuing.", MsgBoxStyle.OkOnly, "")
            Resume 2052
        End If
        If stage = 3 Then
            MsgBox("File " & fileName & " not found." & vbCr & "If the missing file is BASENAME then the TeleChart2000 files are missing and must be created before continuing.", MsgBoxStyle.OkOnly, "")
            Resume 2052
        End If
        If stage = 4 Then
            MsgBox("File " & dataFile & " not found." & vbCr & "If the missing file is BASENAME then the TeleChart2000 files are missing and must be created before continuing.", MsgBoxStyle.OkOnly, "")
            Resume 2052
        End If
6390:   TextBox3.Text = ""
        TextBox4.Text = ""
        FileClose()
        Exit Sub
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closes every open file number before closing the form, so a conversion stopped part way
        ' leaves no channel open.
        FileClose()
        Me.Close()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat.Click
    End Sub

    ''' <summary>
    ''' Applies the style file written by mnuS_Click. The L0 handler resumes after any failing
    ''' statement, so a missing or short file leaves the affected properties as they were.
    ''' </summary>
    Private Sub mnuFormatA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatA.Click
        On Error GoTo L0
        ' Each line holds back color (OLE), font name, size before rsf scaling, style written
        ' three times, and fore color (OLE). Fields 4 and 5 are not read. The five lines go to the
        ' form and TextBox1 through TextBox4 in the order mnuS writes them.
        FileOpen(1, "prop4.exe", OpenMode.Input)
        inputq = LineInput(1)
        myArray = Split(inputq, ",")
        Dim fbcolor As Object = myArray(0)
        Dim fname As String = myArray(1)
        Dim fsize As Object = myArray(2)
        Dim fstyle As Object = myArray(3)
        Dim ffcolor As Object = myArray(6)
        Me.BackColor = ColorTranslator.FromOle(fbcolor)
        ' Sizes in the file are stored divided by rsf and are scaled back here. Example: rsf 1.25
        ' and a stored 8 give a 10-point font.
        Me.Font = New Drawing.Font(fname, Val(fsize) * rsf)
        ' The style is applied by building a second font from the first, because the name-and-size
        ' constructor gives a regular style.
        Me.Font = New Drawing.Font(Me.Font, fstyle)
        Me.ForeColor = ColorTranslator.FromOle(ffcolor)
        inputq = LineInput(1)
        myArray = Split(inputq, ",")
        fbcolor = myArray(0)
        fname = myArray(1)
        fsize = myArray(2)
        fstyle = myArray(3)
        ffcolor = myArray(6)
        TextBox1.BackColor = ColorTranslator.FromOle(fbcolor)
        TextBox1.Font = New Drawing.Font(fname, Val(fsize) * rsf)
        TextBox1.Font = New Drawing.Font(TextBox1.Font, fstyle)
        TextBox1.ForeColor = ColorTranslator.FromOle(ffcolor)
        inputq = LineInput(1)
        myArray = Split(inputq, ",")
        fbcolor = myArray(0)
        fname = myArray(1)
        fsize = myArray(2)
        fstyle = myArray(3)
        ffcolor = myArray(6)
        TextBox2.BackColor = ColorTranslator.FromOle(fbcolor)
        TextBox2.Font = New Drawing.Font(fname, Val(fsize) * rsf)
        TextBox2.Font = New Drawing.Font(TextBox2.Font, fstyle)
        TextBox2.ForeColor = ColorTranslator.FromOle(ffcolor)
        inputq = LineInput(1)
        myArray = Split(inputq, ",")
        fbcolor = myArray(0)
        fname = myArray(1)
        fsize = myArray(2)
        fstyle = myArray(3)
        ffcolor = myArray(6)
        TextBox3.BackColor = ColorTranslator.FromOle(fbcolor)
        TextBox3.Font = New Drawing.Font(fname, Val(fsize) * rsf)
        TextBox3.Font = New Drawing.Font(TextBox3.Font, fstyle)
        TextBox3.ForeColor = ColorTranslator.FromOle(ffcolor)
        inputq = LineInput(1)
        myArray = Split(inputq, ",")
        fbcolor = myArray(0)
        fname = myArray(1)
        fsize = myArray(2)
        fstyle = myArray(3)
        ffcolor = myArray(6)
        TextBox4.BackColor = ColorTranslator.FromOle(fbcolor)
        TextBox4.Font = New Drawing.Font(fname, Val(fsize) * rsf)
        TextBox4.Font = New Drawing.Font(TextBox4.Font, fstyle)
        TextBox4.ForeColor = ColorTranslator.FromOle(ffcolor)
        FileClose(1)
L0:     If Err.Number Then Resume Next
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Opens the font dialog for the control last recorded in savetext, then applies the chosen
    ''' font, scaled by rsf, and color to that control. Setting MinSize equal to MaxSize allows one
    ''' size per text box: 14 for TextBox1, 10 for TextBox2, and 8 for TextBox3 and TextBox4.
    ''' </summary>
    Private Sub mnuFormatF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatF.Click
        On Error GoTo L0
        FontDialog1.ShowColor = True
        If savetext = "form4.textbox1" Then
            FontDialog1.MaxSize = 14
            FontDialog1.MinSize = 14
        End If
        If savetext = "form4.textbox2" Then
            FontDialog1.MaxSize = 10
            FontDialog1.MinSize = 10
        End If
        If savetext = "form4.textbox3" Then
            FontDialog1.MaxSize = 8
            FontDialog1.MinSize = 8
        End If
        If savetext = "form4.textbox4" Then
            FontDialog1.MaxSize = 8
            FontDialog1.MinSize = 8
        End If
        Dim result As DialogResult = FontDialog1.ShowDialog
        If result <> DialogResult.OK Then Exit Sub
        If savetext = "form4" Then
            Me.Font = New Drawing.Font(FontDialog1.Font.Name, FontDialog1.Font.Size * rsf, FontDialog1.Font.Style)
            Me.ForeColor = FontDialog1.Color
        End If
        If savetext = "form4.textbox1" Then
            TextBox1.Font = New Drawing.Font(FontDialog1.Font.Name, FontDialog1.Font.Size * rsf, FontDialog1.Font.Style)
            TextBox1.ForeColor = FontDialog1.Color
        End If
        If savetext = "form4.textbox2" Then
            TextBox2.Font = New Drawing.Font(FontDialog1.Font.Name, FontDialog1.Font.Size * rsf, FontDialog1.Font.Style)
            TextBox2.ForeColor = FontDialog1.Color
        End If
        If savetext = "form4.textbox3" Then
            TextBox3.Font = New Drawing.Font(FontDialog1.Font.Name, FontDialog1.Font.Size * rsf, FontDialog1.Font.Style)
            TextBox3.ForeColor = FontDialog1.Color
        End If
        If savetext = "form4.textbox4" Then
            TextBox4.Font = New Drawing.Font(FontDialog1.Font.Name, FontDialog1.Font.Size * rsf, FontDialog1.Font.Style)
            TextBox4.ForeColor = FontDialog1.Color
        End If
        ' savetext is cleared after use, so using a menu again changes nothing until a control is
        ' clicked again.
        savetext = ""
        Exit Sub
L0:     If Err.Number Then Resume Next
        savetext = ""
    End Sub

    ''' <summary>
    ''' Uses the same savetext target rule as the font menu, here for the background color.
    ''' </summary>
    Private Sub mnuFormatB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatB.Click
        On Error GoTo L0
        If ColorDialog1.ShowDialog <> DialogResult.OK Then Exit Sub
        If savetext = "form4" Then Me.BackColor = ColorDialog1.Color
        If savetext = "form4.textbox1" Then TextBox1.BackColor = ColorDialog1.Color
        If savetext = "form4.textbox2" Then TextBox2.BackColor = ColorDialog1.Color
        If savetext = "form4.textbox3" Then TextBox3.BackColor = ColorDialog1.Color
        If savetext = "form4.textbox4" Then TextBox4.BackColor = ColorDialog1.Color
        savetext = ""
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Writes the style file that mnuFormatA_Click reads back. Dividing each size by rsf lets a
    ''' later load at another scale multiply it back; TextBox5 and TextBox6 are not saved.
    ''' </summary>
    Private Sub mnuS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuS.Click
        On Error GoTo L0
        FileOpen(1, "prop4.exe", OpenMode.Output)
        PrintLine(1, ColorTranslator.ToOle(Me.BackColor) & "," & Me.Font.Name & "," & Str(Me.Font.Size / rsf) & "," & Me.Font.Style & "," & Me.Font.Style & "," & Me.Font.Style & "," & ColorTranslator.ToOle(Me.ForeColor))
        PrintLine(1, ColorTranslator.ToOle(TextBox1.BackColor) & "," & TextBox1.Font.Name & "," & Str(TextBox1.Font.Size / rsf) & "," & TextBox1.Font.Style & "," & TextBox1.Font.Style & "," & TextBox1.Font.Style & "," & ColorTranslator.ToOle(TextBox1.ForeColor))
        PrintLine(1, ColorTranslator.ToOle(TextBox2.BackColor) & "," & TextBox2.Font.Name & "," & Str(TextBox2.Font.Size / rsf) & "," & TextBox2.Font.Style & "," & TextBox2.Font.Style & "," & TextBox2.Font.Style & "," & ColorTranslator.ToOle(TextBox2.ForeColor))
        PrintLine(1, ColorTranslator.ToOle(TextBox3.BackColor) & "," & TextBox3.Font.Name & "," & Str(TextBox3.Font.Size / rsf) & "," & TextBox3.Font.Style & "," & TextBox3.Font.Style & "," & TextBox3.Font.Style & "," & ColorTranslator.ToOle(TextBox3.ForeColor))
        PrintLine(1, ColorTranslator.ToOle(TextBox4.BackColor) & "," & TextBox4.Font.Name & "," & Str(TextBox4.Font.Size / rsf) & "," & TextBox4.Font.Style & "," & TextBox4.Font.Style & "," & TextBox4.Font.Style & "," & ColorTranslator.ToOle(TextBox4.ForeColor))
        FileClose(1)
        Exit Sub
L0:
        If Err.Number Then Resume Next
    End Sub
    ''' <summary>
    ''' Drives both ticker boxes from one counter running 1 to 9: TextBox6 moves at counts 4 and 8
    ''' and TextBox5 only at 8, so the first moves twice as often. Each move shows the text from the
    ''' next start position, scrolling it left by one character.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ticking = ticking + 1
        If ticking = 10 Then ticking = 1
        tickerText = " IBM  AT&T CocaCL  Disney  GM  WalMart  FedExp  ProcGm  GTE GenDyn  KnghtR  Ford  Kmart  Penny  GenElec  Exxon....  AT&T GenElec  CocaCL  IBM  Disney  GM  FedExp  ProcGm  WalMart  GenDyn  KnghtR  GTE  Ford  Kmart  Penny  Exxon...."
        ' Int(ticking / 4) * 4 equals ticking only for 4 and 8 in the range 1 to 9.
        quotient = Int(ticking / 4)
        If quotient * 4 = ticking Then
            ticker = ticker + 1
            TextBox6.Text = Mid(tickerText, ticker)
            ' The start position wraps back to 1 after position 105 is shown.
            If ticker = 105 Then ticker = 1
        End If
        ' This text holds its 56-character list twice, so the wrap after position 57 comes where
        ' the second copy begins.
        tickerText = " DJIA  TRAN  UTIL  OEX  S&P500  NYSE  AMEX  XOI  XMI....  DJIA  TRAN  UTIL  OEX  S&P500  NYSE  AMEX  XOI  XMI...."
        quotient = Int(ticking / 8)
        If quotient * 8 = ticking Then
            tick = tick + 1
            TextBox5.Text = Mid(tickerText, tick)
            If tick = 57 Then tick = 1
        End If
    End Sub
    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
