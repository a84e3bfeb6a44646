' Form51's date panel (GroupBox4) lets the user pick a day, hour, minute and second, then moves
' the start or end of the record range to the first record at or past that moment. GroupBox4_Click
' lays out the month grid: it sets weekday headers from the weekday of the 1st, resets every day
' label to a white background, and hides days 29–31 as the month and leap year require.
' Button8_Click builds a target timestamp from the fields mnth, dd and yy and from the hour,
' minute and second labels. It then scans file number 2 backward from EndRecord or forward from
' StartRecord, stores the hit in StartRecord or EndRecord, and refreshes the view through
' Label10_Click and both scroll bars. Button9_Click closes the panel without a search, and the
' MouseMove handlers put help text in TextBox1, which the form's own MouseMove clears.
Partial Public Class Form51
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set during Button8_Click's search to the signed difference, in approximate seconds, between
    ''' the record being tested and the chosen moment.
    ''' </summary>
    Dim N As Integer
    Dim T As Integer
    ''' <summary>
    ''' Compared only against the three-letter abbreviations Jan through Dec, both to build the
    ''' month digits of the target and to decide how many day labels GroupBox4_Click shows.
    ''' </summary>
    Dim mnth As String
    ''' <summary>
    ''' dd and yy are the chosen day and year, written as two and four digits in the target string.
    ''' Calendar is 1 only while Button8_Click refreshes the view and sets the scroll bars, then
    ''' goes back to 0.
    ''' </summary>
    Dim dd, yy, Calendar As Object

    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label

    ''' <summary>
    ''' Applies the chosen date and time. It finds the matching record and moves StartRecord or
    ''' EndRecord to it, depending on whether the panel caption contains "Start" or "End".
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' With this in place a failing read, conversion or scroll-bar assignment skips to the next
        ' statement instead of ending the handler.
        On Error Resume Next
        Dim c As Integer
        Dim d As String
        Dim stp As Integer
        Dim mn As String

        mn = ""
        d = ""
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' A day counts as chosen when its label's background is anything but white.
        ' GroupBox4_Click resets all of them to white, so c = 1 here means none of days 1–28 is
        ' marked.
        If Label14.BackColor = Color.White And Label15.BackColor = Color.White And Label16.BackColor = Color.White And Label17.BackColor = Color.White And Label18.BackColor = Color.White And Label19.BackColor = Color.White And Label20.BackColor = Color.White And Label21.BackColor = Color.White And Label22.BackColor = Color.White And Label23.BackColor = Color.White And Label24.BackColor = Color.White And Label25.BackColor = Color.White And Label26.BackColor = Color.White And Label27.BackColor = Color.White And Label28.BackColor = Color.White And Label29.BackColor = Color.White And Label30.BackColor = Color.White And Label31.BackColor = Color.White And Label32.BackColor = Color.White And Label33.BackColor = Color.White And Label34.BackColor = Color.White And Label35.BackColor = Color.White And Label36.BackColor = Color.White And Label37.BackColor = Color.White And Label38.BackColor = Color.White And Label39.BackColor = Color.White And Label40.BackColor = Color.White And Label41.BackColor = Color.White Then
            c = 1
        End If
        ' Only when days 29–31 are also unmarked does the handler stop, leaving the prompt on the
        ' button.
        If c = 1 And Label42.BackColor = Color.White And Label43.BackColor = Color.White And Label44.BackColor = Color.White Then
            Button8.Text = "Select a day."
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            Exit Sub
        End If
        Label7.ForeColor = Color.Black
        Label8.ForeColor = Color.Black
        ' The button stays disabled after a search until GroupBox4_Click enables it again.
        Button8.Enabled = False
        Button8.Text = "Please wait"
        If InStr(GroupBox4.Text, "Start") <> 0 Then
            TextBox1.Text = "Please wait while starting date and time are updated"
        End If
        If InStr(GroupBox4.Text, "End") <> 0 Then
            TextBox1.Text = "Please wait while ending date and time are updated"
        End If
        ' Turns the month abbreviation into two digits so the target string has the same field
        ' positions as a rearranged record.
        If mnth = "Jan" Then
            mn = "01"
        End If
        If mnth = "Feb" Then
            mn = "02"
        End If
        If mnth = "Mar" Then
            mn = "03"
        End If
        If mnth = "Apr" Then
            mn = "04"
        End If
        If mnth = "May" Then
            mn = "05"
        End If
        If mnth = "Jun" Then
            mn = "06"
        End If
        If mnth = "Jul" Then
            mn = "07"
        End If
        If mnth = "Aug" Then
            mn = "08"
        End If
        If mnth = "Sep" Then
            mn = "09"
        End If
        If mnth = "Oct" Then
            mn = "10"
        End If
        If mnth = "Nov" Then
            mn = "11"
        End If
        If mnth = "Dec" Then
            mn = "12"
        End If
        ' For Mar, dd = 5, yy = 2021 and the labels "14", "30", "00", the target is "03-05-2021
        ' 14:30:00": month at 1–2, day at 4–5, year at 7–10, hour at 12–13, minute at 15–16 and
        ' seconds from 18.
        mn = mn & "-" & Format(dd, "00") & "-" & Format(yy, "0000") & " " & Label47.Text & ":" & Label48.Text & ":" & Label49.Text
        ' In Start mode the search runs backward from the current end record down to record 1 (a
        ' date before it starts the range there). In End mode it runs forward from the current
        ' start record.
        If InStr(GroupBox4.Text, "Start") <> 0 Then
            I = EndRecord
            stp = -1
        End If
        If InStr(GroupBox4.Text, "End") <> 0 Then
            I = StartRecord
            stp = 1
        End If
        N = 0
        Do

            ' Only the forward End search checks for end of file. The backward Start search ends
            ' when Loop While sees the position fall to 0.
            If InStr(GroupBox4.Text, "End") <> 0 Then
                If EOF(2) Then
                    Exit Do
                End If
            End If
            FileGet(2, d, I)

            ' A stored record has a 12-character time first and a 10-character date from position
            ' 14. Putting the date first gives the same layout as the target string, so the same
            ' Mid offsets read both.
            d = Mid(d, 14, 10) & " " & Mid(d, 1, 12)
            ' A record with a zero or non-numeric value in any of the six fields is flagged as not
            ' usable and never stops the search.
            J = 1
            If Val(Mid(d, 7, 4)) = 0 Then
                J = 0
            End If
            If Val(Mid(d, 1, 2)) = 0 Then
                J = 0
            End If
            If Val(Mid(d, 4, 2)) = 0 Then
                J = 0
            End If
            If Val(Mid(d, 12, 2)) = 0 Then
                J = 0
            End If
            If Val(Mid(d, 15, 2)) = 0 Then
                J = 0
            End If
            If Val(Mid(d, 18, 6)) = 0 Then
                J = 0
            End If
            ' Approximate seconds, using 31-day months and 12-month years. Example: record
            ' 03-06-2021 14:30:00 against target 03-05-2021 14:30:00 gives N = 1 × 86400 = 86400.
            N = (Val(Mid(d, 7, 4)) - Val(Mid(mn, 7, 4))) * 12 * 31 * 24 * 60 * 60
            N = N + (Val(Mid(d, 1, 2)) - Val(Mid(mn, 1, 2))) * 31 * 24 * 60 * 60
            N = N + (Val(Mid(d, 4, 2)) - Val(Mid(mn, 4, 2))) * 24 * 60 * 60
            N = N + (Val(Mid(d, 12, 2)) - Val(Mid(mn, 12, 2))) * 60 * 60
            N = N + (Val(Mid(d, 15, 2)) - Val(Mid(mn, 15, 2))) * 60
            N = N + (Val(Mid(d, 18, 6)) - Val(Mid(mn, 18, 6)))
            ' Multiplying by stp reverses the test. Forward (stp = 1) stops at the first usable
            ' record at or after the target, and backward (stp = −1) stops at the first one at or
            ' before it.
            If J <> 0 And N * stp >= 0 Then
                Exit Do
            End If
            I = I + stp
        Loop While I > 0
        If InStr(GroupBox4.Text, "Start") <> 0 Then
            ' The start becomes the record after the one where the backward scan stopped. If no
            ' record qualified, the position has reached 0 and this gives 1. The clamp keeps the
            ' start from passing EndRecord.
            StartRecord = I + 1
            If StartRecord < 1 Then
                StartRecord = 1
            End If
            If StartRecord > EndRecord Then
                StartRecord = EndRecord
            End If
        End If
        If InStr(GroupBox4.Text, "End") <> 0 Then
            ' The end becomes the record where the forward scan stopped, limited to TotalRecords
            ' and never below StartRecord.
            EndRecord = I
            If EndRecord > TotalRecords Then
                EndRecord = TotalRecords
            End If
            If EndRecord < StartRecord Then
                EndRecord = StartRecord
            End If
        End If
        ' Set to 1 only around the refresh call and the scroll-bar assignments below, and cleared
        ' straight after them.
        Calendar = 1
        Label10_Click(Nothing, Nothing)
        ' Record numbers below ScrollRatio go to the scroll bar unchanged. Larger ones are divided
        ' by it, so with ScrollRatio 10 record 250 becomes value 25.
        If StartRecord < ScrollRatio Then
            VScrollBar2.Value = StartRecord
        Else
            VScrollBar2.Value = StartRecord / ScrollRatio
        End If
        If EndRecord < ScrollRatio Then
            VScrollBar4.Value = EndRecord
        Else
            VScrollBar4.Value = EndRecord / ScrollRatio
        End If
        Calendar = 0
        GroupBox4.Visible = False
    End Sub

    ''' <summary>
    ''' Cancels the panel: no search runs and StartRecord and EndRecord keep their values.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Label7.ForeColor = Color.Black
        Label8.ForeColor = Color.Black
        GroupBox4.Visible = False
    End Sub

    ''' <summary>
    ''' The hover handlers below fill TextBox1 with help text, and moving over the bare form clears
    ''' it again.
    ''' </summary>
    Private Sub Form51_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        TextBox1.Text = ""
    End Sub

    Private Sub GroupBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Click
    End Sub

    Private Sub GroupBox3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox3.MouseMove
        TextBox1.Text = "Select a noise filter." & vbCrLf & vbCrLf & "The filter eliminates any recorded data value that is different from the immediately preceding data value by more than the amount specified."
    End Sub

    ''' <summary>
    ''' Rebuilds the month grid for the month in ComboBox5 and the year in Label13. It must run
    ''' before Button8_Click can accept a day, because it resets the selection and re-enables the
    ''' Apply button.
    ''' </summary>
    Private Sub GroupBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox4.Click
        On Error Resume Next
        ' Weekday counts Sunday as 1. If the 1st falls on a Wednesday (4), the headers read W T F
        ' S S M T, so the first grid column is always the 1st.
        I = Weekday(CDate(ComboBox5.Text & "-01-" & Label13.Text))
        If I = 1 Then
            Label45.Text = "S"
            Label50.Text = "M"
            Label51.Text = "T"
            Label52.Text = "W"
            Label53.Text = "T"
            Label54.Text = "F"
            Label55.Text = "S"
        End If
        If I = 2 Then
            Label45.Text = "M"
            Label50.Text = "T"
            Label51.Text = "W"
            Label52.Text = "T"
            Label53.Text = "F"
            Label54.Text = "S"
            Label55.Text = "S"
        End If
        If I = 3 Then
            Label45.Text = "T"
            Label50.Text = "W"
            Label51.Text = "T"
            Label52.Text = "F"
            Label53.Text = "S"
            Label54.Text = "S"
            Label55.Text = "M"
        End If
        If I = 4 Then
            Label45.Text = "W"
            Label50.Text = "T"
            Label51.Text = "F"
            Label52.Text = "S"
            Label53.Text = "S"
            Label54.Text = "M"
            Label55.Text = "T"
        End If
        If I = 5 Then
            Label45.Text = "T"
            Label50.Text = "F"
            Label51.Text = "S"
            Label52.Text = "S"
            Label53.Text = "M"
            Label54.Text = "T"
            Label55.Text = "W"
        End If
        If I = 6 Then
            Label45.Text = "F"
            Label50.Text = "S"
            Label51.Text = "S"
            Label52.Text = "M"
            Label53.Text = "T"
            Label54.Text = "W"
            Label55.Text = "T"
        End If
        If I = 7 Then
            Label45.Text = "S"
            Label50.Text = "S"
            Label51.Text = "M"
            Label52.Text = "T"
            Label53.Text = "W"
            Label54.Text = "T"
            Label55.Text = "F"
        End If
        Label12.Text = "Hour"
        Label58.Text = "Minute"
        Label59.Text = "Second"
        ' Every day label goes back to white, which Button8_Click reads as "no day chosen".
        Dim bg
        bg = Color.White
        Label14.BackColor = bg
        Label15.BackColor = bg
        Label16.BackColor = bg
        Label17.BackColor = bg
        Label18.BackColor = bg
        Label19.BackColor = bg
        Label20.BackColor = bg
        Label21.BackColor = bg
        Label22.BackColor = bg
        Label23.BackColor = bg
        Label24.BackColor = bg
        Label25.BackColor = bg
        Label26.BackColor = bg
        Label27.BackColor = bg
        Label28.BackColor = bg
        Label29.BackColor = bg
        Label30.BackColor = bg
        Label31.BackColor = bg
        Label32.BackColor = bg
        Label33.BackColor = bg
        Label34.BackColor = bg
        Label35.BackColor = bg
        Label36.BackColor = bg
        Label37.BackColor = bg
        Label38.BackColor = bg
        Label39.BackColor = bg
        Label40.BackColor = bg
        Label41.BackColor = bg
        Label42.BackColor = bg
        Label43.BackColor = bg
        Label44.BackColor = bg
        ' Label42 to Label44 act as days 29 to 31 (Label14 is day 1). Hiding them trims the grid
        ' to the month's length, which comes from mnth, not from ComboBox5.
        Label42.Visible = True
        Label43.Visible = True
        Label44.Visible = True
        If mnth = "Apr" Or mnth = "Jun" Or mnth = "Sep" Or mnth = "Nov" Then
            Label44.Visible = False
        End If
        If mnth = "Feb" Then
            Label42.Visible = False
            Label43.Visible = False
            Label44.Visible = False
            ' Gregorian leap-year rule on yy: 2024 shows day 29. 1900 shows it at the divide-by-4
            ' step, hides it at the divide-by-100 step, and leaves it hidden because 1900 is not
            ' divisible by 400. 2000 shows it again.
            If yy - (4 * Int(yy / 4)) < 0.5 Then
                Label42.Visible = True
            End If
            If yy - (100 * Int(yy / 100)) < 0.5 Then
                Label42.Visible = False
                If yy - (400 * Int(yy / 400)) < 0.5 Then
                    Label42.Visible = True
                End If
            End If
        End If
        Button8.Enabled = True
        ' The ampersand makes Alt+Y trigger Apply.
        Button8.Text = "Appl&y"
    End Sub

    Private Sub GroupBox4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox4.MouseMove
        TextBox1.Text = "Select the closest start date and time."
        If InStr(GroupBox4.Text, "End") <> 0 Then
            TextBox1.Text = "Select the closest end date and time."
        End If
    End Sub

    ''' <summary>
    ''' Builds the chart help text from psize. For psize = 1440 the periods come to 24.0 hours,
    ''' 120.0 hours, 60.0 days and 48.0 months.
    ''' </summary>
    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        Dim a, b As String
        a = ""
        ' The approximate span of the most recent history appears only when monitortype reads as a
        ' nonzero number. It runs from psize/150 to psize/30 minutes, so psize = 1440 gives "10-48
        ' minutes".
        If Val(monitortype) <> 0 Then
            a = " (approximately " & Format(psize / 150, "0") & "-" & Format(psize / 30, "0") & " minutes)"
        End If
        b = "Select the historical chart."
        b = b & vbCrLf
        b = b & vbCrLf & "Most rececent history" & a & ":" & vbCrLf & "Contains the most recent " & Str(psize) & " data values read and recorded by the monitor."
        b = b & vbCrLf
        b = b & vbCrLf & "Minutely history (" & Format(psize / 60, "0.0") & " hours): " & vbCrLf & "Aggregated and summarized into " & Str(psize) & " intervals of one minute each."
        b = b & vbCrLf
        b = b & vbCrLf & "5 Minutely history (" & Format(psize * 5 / 60, "0.0") & " hours): " & vbCrLf & "Aggregated and summarized into " & Str(psize) & " intervals of five minutes each."
        b = b & vbCrLf
        b = b & vbCrLf & "Hourly history (" & Format(psize / 24, "0.0") & " days): " & vbCrLf & "Aggregated and summarized into " & Str(psize) & " intervals of one hour each."
        b = b & vbCrLf
        b = b & vbCrLf & "Daily history (" & Format(psize / 30, "0.0") & " months): " & vbCrLf & "Aggregated and summarized into " & Str(psize) & " intervals of one day each."
        b = b & vbCrLf
        b = b & vbCrLf & "NOTE: If fewer than " & Str(psize) & " data values are requested, then the number requested will be included."
        b = b & vbCrLf
        b = b & vbCrLf & "NOTE: If fewer than " & Str(psize) & " data values are available, then the number available will be included."
        TextBox1.Text = b
    End Sub
End Class
