' Drives a record browser form. Two vertical bars pick a start record and an end record in a
' random-access file that must already be open as file number 2. Each move reads that record and
' its neighbour, reformats them into StartData/LastRecord or EndData/NextRecord, and then calls
' Label11_Click. Other bars set two-digit hour, minute and second labels and a value yy, which
' refresh through GroupBox4_Click. A pause.exe file in launchdir is written when TextBox2 changes
' and deleted on combo selections, and Button11 saves bar positions and copies lap.arc before a
' report.
Partial Public Class Form51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shown together with ComboBox2 by ComboBox1_SelectedIndexChanged, except for "Most recent
    ''' history" with a monitortype outside 1 to 10.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click
        ' Any runtime error skips the failing statement, so a null or odd Customfolder never stops
        ' the handler.
        On Error Resume Next
        Dim Filename As String
        ' Only the first eight characters are kept, because the reorder below reads positions 1 to
        ' 8.
        If Len(Customfolder) > 8 Then
            Customfolder = Mid$(Customfolder, 1, 8)
        End If
        ' Filename keeps an unchanged copy, so each position reads from the original string while
        ' Customfolder is rewritten in place.
        Filename = Customfolder
        For I = 1 To Len(Customfolder)
            ' The reorder takes characters alternately from the front and the back, so "ABCDEFGH"
            ' becomes "AHBGCFDE". On a shorter name Mid$ past the end gives "", which replaces
            ' nothing and leaves that position as it was.
            If I = 1 Then Mid(Customfolder, I, 1) = Mid$(Filename, 1, 1)
            If I = 2 Then Mid(Customfolder, I, 1) = Mid$(Filename, 8, 1)
            If I = 3 Then Mid(Customfolder, I, 1) = Mid$(Filename, 2, 1)
            If I = 4 Then Mid(Customfolder, I, 1) = Mid$(Filename, 7, 1)
            If I = 5 Then Mid(Customfolder, I, 1) = Mid$(Filename, 3, 1)
            If I = 6 Then Mid(Customfolder, I, 1) = Mid$(Filename, 6, 1)
            If I = 7 Then Mid(Customfolder, I, 1) = Mid$(Filename, 4, 1)
            If I = 8 Then Mid(Customfolder, I, 1) = Mid$(Filename, 5, 1)
            ' After the reorder, each punctuation character at this position is mapped to a fixed
            ' letter or digit, so the result holds only characters that were not in this list.
            If Mid$(Customfolder, I, 1) = " " Then Mid(Customfolder, I, 1) = "a"
            If Mid$(Customfolder, I, 1) = "." Then Mid(Customfolder, I, 1) = "b"
            If Mid$(Customfolder, I, 1) = ":" Then Mid(Customfolder, I, 1) = "c"
            If Mid$(Customfolder, I, 1) = "," Then Mid(Customfolder, I, 1) = "d"
            If Mid$(Customfolder, I, 1) = "?" Then Mid(Customfolder, I, 1) = "e"
            If Mid$(Customfolder, I, 1) = "<" Then Mid(Customfolder, I, 1) = "f"
            If Mid$(Customfolder, I, 1) = ">" Then Mid(Customfolder, I, 1) = "g"
            If Mid$(Customfolder, I, 1) = "/" Then Mid(Customfolder, I, 1) = "h"
            If Mid$(Customfolder, I, 1) = "\" Then Mid(Customfolder, I, 1) = "i"
            If Mid$(Customfolder, I, 1) = "*" Then Mid(Customfolder, I, 1) = "j"
            If Mid$(Customfolder, I, 1) = "+" Then Mid(Customfolder, I, 1) = "k"
            If Mid$(Customfolder, I, 1) = "=" Then Mid(Customfolder, I, 1) = "l"
            If Mid$(Customfolder, I, 1) = "|" Then Mid(Customfolder, I, 1) = "m"
            If Mid$(Customfolder, I, 1) = Chr(34) Then Mid(Customfolder, I, 1) = "n"
            If Mid$(Customfolder, I, 1) = "]" Then Mid(Customfolder, I, 1) = "o"
            If Mid$(Customfolder, I, 1) = "[" Then Mid(Customfolder, I, 1) = "p"
            If Mid$(Customfolder, I, 1) = "'" Then Mid(Customfolder, I, 1) = "q"
            If Mid$(Customfolder, I, 1) = ";" Then Mid(Customfolder, I, 1) = "r"
            If Mid$(Customfolder, I, 1) = "{" Then Mid(Customfolder, I, 1) = "s"
            If Mid$(Customfolder, I, 1) = "}" Then Mid(Customfolder, I, 1) = "t"
            If Mid$(Customfolder, I, 1) = "!" Then Mid(Customfolder, I, 1) = "u"
            If Mid$(Customfolder, I, 1) = "@" Then Mid(Customfolder, I, 1) = "v"
            If Mid$(Customfolder, I, 1) = "#" Then Mid(Customfolder, I, 1) = "w"
            If Mid$(Customfolder, I, 1) = "$" Then Mid(Customfolder, I, 1) = "x"
            If Mid$(Customfolder, I, 1) = "%" Then Mid(Customfolder, I, 1) = "y"
            If Mid$(Customfolder, I, 1) = "^" Then Mid(Customfolder, I, 1) = "z"
            If Mid$(Customfolder, I, 1) = "&" Then Mid(Customfolder, I, 1) = "1"
            If Mid$(Customfolder, I, 1) = "(" Then Mid(Customfolder, I, 1) = "2"
            If Mid$(Customfolder, I, 1) = ")" Then Mid(Customfolder, I, 1) = "3"
            If Mid$(Customfolder, I, 1) = "-" Then Mid(Customfolder, I, 1) = "4"
            If Mid$(Customfolder, I, 1) = "_" Then Mid(Customfolder, I, 1) = "5"
            If Mid$(Customfolder, I, 1) = "~" Then Mid(Customfolder, I, 1) = "6"
            If Mid$(Customfolder, I, 1) = "`" Then Mid(Customfolder, I, 1) = "7"
        Next
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Every key except a null character is marked handled, so typing never changes TextBox1.
        If Asc(e.KeyChar) <> 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.Click

    End Sub
    Private Sub TextBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseMove
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        On Error GoTo Last
        ' ComboBox1's current choice is remembered before pause.exe is written.
        previousname = ComboBox1.Text
        ' pause.exe is only a text file holding "20". The ComboBox selection handlers delete it
        ' again.
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)    '' Open the file to write values to.
        PrintLine(1, "20")
        FileClose(1)
        Exit Sub
Last:
        ' Execution resumes after the failing statement, so a failed FileOpen still runs PrintLine
        ' and FileClose, which fail in turn.
        Resume Next
    End Sub
    ''' <summary>
    ''' Holds the last minute value from VScrollBar7. It is kept at form level, unlike hr and ss.
    ''' </summary>
    Dim mm As Object
    Private Sub VScrollBar2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar2.ValueChanged

        On Error GoTo Last
        Dim record As String
        record = ""
        ' Bar movements are ignored while Calendar is 1.
        If Calendar = 1 Then Exit Sub
        I = VScrollBar2.Value - xcroll2
        ' A step smaller than LargeChange moves StartRecord by the same number of records. A
        ' larger jump maps the bar position through ScrollRatio: with ratio 10 and value 50,
        ' StartRecord becomes 500.
        If Math.Abs(I) < VScrollBar2.LargeChange Then
            StartRecord = StartRecord + I
            ' Near the top of the bar the position is used directly as the record number.
            If VScrollBar2.Value <= ScrollRatio Then StartRecord = VScrollBar2.Value
        Else
            StartRecord = Int(VScrollBar2.Value * ScrollRatio)
        End If
        If StartRecord < 1 Then StartRecord = 1
        ' The start may not pass the end. The bar is pushed back to match EndRecord, which raises
        ' ValueChanged again, and xcroll2 is left unchanged.
        If StartRecord > EndRecord Then
            StartRecord = EndRecord
            VScrollBar2.Value = StartRecord / ScrollRatio
            Exit Sub
        End If
        ' File number 2 must already be open for record reads. If it is not, the error is resumed
        ' and record keeps its empty value.
        FileGet(2, record, StartRecord)
        ' InStr returns 0 or a positive position, so the bitwise Or of the results is nonzero
        ' exactly when any marker text appears.
        If InStr(record, "Start recording") Or InStr(record, "Alarm initiated") Or InStr(record, "Start event") Or InStr(record, "Lap number") Or InStr(record, "Stop event") Or InStr(record, "Stop recording") Then
            ' When several markers match, the later assignment wins. A lap record is kept whole.
            If InStr(record, "Start recording") Then StartData = "Start recording"
            If InStr(record, "Alarm initiated") Then StartData = "Alarm initiated"
            If InStr(record, "Start event") Then StartData = "Start event"
            If InStr(record, "Lap number") Then
                StartData = record
            End If
            If InStr(record, "Stop event") Then StartData = "Stop event"
            If InStr(record, "Stop recording") Then StartData = "Stop recording"
        Else

            ' A data record is rearranged as characters 14 to 23, then 1 to 12, then 25 onward.
            ' "AAAAAAAAAAAA BBBBBBBBBB x" gives "BBBBBBBBBB AAAAAAAAAAAA x". StartSpan only
            ' follows data records.
            StartData = Mid(record, 14, 10) + " " + Mid(record, 1, 12) + " " + Mid(record, 25)
            StartSpan = StartData
        End If
        ' LastRecord stays " " when the start is record 1, since there is no earlier record.
        LastRecord = " "
        If StartRecord > 1 Then
            FileGet(2, record, StartRecord - 1)
            LastRecord = Mid(record, 14, 10) + " " + Mid(record, 1, 12) + " " + Mid(record, 25)
        End If
        xcroll2 = VScrollBar2.Value
        ' Label11_Click is given Nothing for both arguments and uses the updated shared values.
        Label11_Click(Nothing, Nothing)
        Exit Sub
Last:
        Resume Next
    End Sub

    Private Sub VScrollBar4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar4.ValueChanged
        Dim record As String
        On Error GoTo Last
        record = ""
        If Calendar = 1 Then Exit Sub
        I = VScrollBar4.Value - xcroll4
        If I And Math.Abs(I) < VScrollBar4.LargeChange Then
            EndRecord = EndRecord + I
            If VScrollBar4.Value < ScrollRatio Then EndRecord = VScrollBar4.Value
        Else
            EndRecord = Int(VScrollBar4.Value * ScrollRatio)
        End If
        ' EndRecord is clamped to TotalRecords above and to StartRecord below. The second case
        ' pushes the bar back and exits without saving xcroll4.
        If EndRecord > TotalRecords Then EndRecord = TotalRecords
        If EndRecord < StartRecord Then
            EndRecord = StartRecord
            VScrollBar4.Value = EndRecord / ScrollRatio
            Exit Sub
        End If
        FileGet(2, record, EndRecord)
        If InStr(record, "Start recording") Or InStr(record, "Alarm initiated") Or InStr(record, "Start event") Or InStr(record, "Lap number") Or InStr(record, "Stop event") _
        Or InStr(record, "Stop recording") Then
            ' The check order differs from the start bar. Here "Stop event" is checked last, so it
            ' wins over any other marker.
            If InStr(record, "Alarm initiated") Then EndData = "Alarm initiated"
            If InStr(record, "Start recording") Then EndData = "Start recording"
            If InStr(record, "Stop recording") Then EndData = "Stop recording"

            If InStr(record, "Start event") Then EndData = "Start event"
            If InStr(record, "Lap number") Then EndData = record

            If InStr(record, "Stop event") Then EndData = "Stop event"
        Else
            EndData = Mid(record, 14, 10) + " " + Mid(record, 1, 12) + " " + Mid(record, 25)
            EndSpan = EndData
        End If
        ' NextRecord stays " " when the end is the final record.
        NextRecord = " "
        If EndRecord < TotalRecords Then
            FileGet(2, record, EndRecord + 1)
            NextRecord = Mid(record, 14, 10) + " " + Mid(record, 1, 12) + " " + Mid(record, 25)
        End If
        xcroll4 = VScrollBar4.Value
        Label11_Click(Nothing, Nothing)
        Exit Sub
Last:
        Resume Next
    End Sub

    Private Sub VScrollBar5_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar5.ValueChanged
        ' The range is reset on every change. The shown value 9999 - Value runs from 8999 at the
        ' top down to 0, and Str adds a leading space.
        VScrollBar5.Minimum = 1000
        VScrollBar5.Maximum = 9999
        Label13.Text = Str(9999 - VScrollBar5.Value)
        yy = 9999 - VScrollBar5.Value
        GroupBox4_Click(Nothing, Nothing)
    End Sub

    Private Sub VScrollBar6_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar6.ValueChanged
        Dim hr As Object
        ' The bar is inverted so that moving up raises the hour. A position past 23, such as 24,
        ' would give -1, so it is shown as 00 and the bar is stepped back one, which fires this
        ' handler again.
        hr = 23 - VScrollBar6.Value
        If hr < 0 Then
            hr = 0
            VScrollBar6.Value = VScrollBar6.Value - 1
        End If
        Label47.Text = Format(hr, "00")

    End Sub

    Private Sub VScrollBar7_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar7.ValueChanged
        ' Same inversion as the hour bar, bounded at 59.
        mm = 59 - VScrollBar7.Value
        If mm < 0 Then
            mm = 0
            VScrollBar7.Value = VScrollBar7.Value - 1
        End If
        Label48.Text = Format(mm, "00")

    End Sub

    Private Sub VScrollBar8_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar8.ValueChanged
        Dim ss As Object
        ' Same inversion as the hour bar, bounded at 59 for seconds.
        ss = 59 - VScrollBar8.Value
        If ss < 0 Then
            ss = 0
            VScrollBar8.Value = VScrollBar8.Value - 1
        End If
        Label49.Text = Format(ss, "00")
    End Sub

    Private Sub Label45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label45.Click

    End Sub
    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged
        ' The chosen month text is stored, then GroupBox4_Click refreshes from it, as VScrollBar5
        ' does.
        mnth = ComboBox5.Text
        GroupBox4_Click(Nothing, Nothing)
    End Sub

    Private Sub GroupBox4_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox4.Enter

    End Sub

    Private Sub VScrollBar3_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)

    End Sub

    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)

    End Sub

    Private Sub VScrollBar2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar2.Scroll

    End Sub

    Private Sub VScrollBar4_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar4.Scroll

    End Sub


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        On Error GoTo Last
        ' Selecting a source deletes pause.exe. If the file does not exist, the error is resumed
        ' and the rest still runs.
        Kill(launchdir & "\pause.exe")
        Button1.Enabled = True
        Button5.Enabled = True
        Button6.Enabled = True
        VScrollBar2.Enabled = True
        VScrollBar4.Enabled = True
        ComboBox2.Text = "Recorded data"
        ' ComboBox2_Click runs with "Recorded data" before the item list below is rebuilt.
        ComboBox2_Click(Nothing, Nothing)
        If ComboBox1.Text = "Most recent history" Then
            ComboBox2.Items.Clear()
            ComboBox2.Text = "Recorded data"
            ComboBox2.Items.Add("Recorded data")
            ComboBox2.Items.Add("Time between records")
            ' For recent history, the data-type choice is shown only when monitortype is from 1 to
            ' 10.
            If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
                Label2.Visible = True
                ComboBox2.Visible = True
            Else
                Label2.Visible = False
                ComboBox2.Visible = False
            End If
        Else
            ComboBox2.Items.Clear()
            ComboBox2.Text = "Average values"
            ComboBox2.Items.Add("Average values")
            ComboBox2.Items.Add("Maximum values")
            ComboBox2.Items.Add("Minimum values")
            Label2.Visible = True
            ComboBox2.Visible = True
        End If
        Exit Sub
Last:
        Resume Next
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        On Error GoTo Last
        ' Any change of data type deletes pause.exe, and a missing file is ignored.
        Kill(launchdir & "\pause.exe")
        Exit Sub
Last:
        Resume Next
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        On Error GoTo Last
        ' Same deletion as for ComboBox2, with errors ignored.
        Kill(launchdir & "\pause.exe")
        Exit Sub
Last:
        Resume Next
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        On Error GoTo Last
        ' Files 1 and 2 are closed first, so the record file read by the scroll bars is no longer
        ' open after this.
        FileClose(1, 2)
        FileOpen(1, launchdir & "\" & Customfolder & "\scrolbar.his", OpenMode.Output)
        ' Writes one line: start position twice, end position twice, then the total, for example
        ' "12,12,40,40,500".
        PrintLine(1, VScrollBar2.Value & "," & VScrollBar2.Value & "," & VScrollBar4.Value & "," & VScrollBar4.Value & "," & TotalRecords)
        FileClose(1)

        ChDir(launchdir & "\" & Customfolder)
        ' If lap.arc is missing, the copy fails and the handler jumps to Last, which reports that
        ' there are no lap dates for ComboBox3's choice.
        FileCopy(launchdir & "\" & Customfolder & "\lap.arc", launchdir & "\" & Customfolder & "\download.his")
        ' continuereport is set to "A" only after the copy succeeds.
        continuereport = "A"
        FileClose()
        Exit Sub
Last:   MsgBox("There are no lap dates and times for " & ComboBox3.Text, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, zensatix)
        Exit Sub
        Resume Next
    End Sub

End Class
