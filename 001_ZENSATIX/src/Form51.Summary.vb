' Builds the guidance text shown in TextBox1 and feeds clicks on a run of numbered labels into
' GroupBox4_Click. Label11_Click turns fixed-position timestamp strings into approximate second
' counts. It uses them to report how long the selected span is, how far the neighbouring records
' lie outside it, and whether the span looks sparse for its record count. Label2_MouseMove
' replaces the same text with help that depends on ComboBox1 and monitortype, so whichever handler
' ran last decides what the box shows. Each numbered label handler sets the shared dd before
' calling GroupBox4_Click, so that call can read it.
Option Strict Off
Option Explicit On
Partial Public Class Form51
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Timestamp text of the record just before the selected span, in the same character layout as
	''' StartSpan; Label11_Click adds a gap note only when Val of it is non-zero.
	''' </summary>
	Private LastRecord As String
	''' <summary>
	''' Timestamp text of the record just after the selected span; like LastRecord, an empty value
	''' or one starting with a non-digit yields Val 0 and suppresses the gap note.
	''' </summary>
	Private NextRecord As String

    ''' <summary>
    ''' Produces the span summary by running three timestamp subtractions, splitting the last result
    ''' into calendar units and then concatenating record counts, the first and last data lines and
    ''' optional warnings into TextBox1.
    ''' </summary>
    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click

        ' Any runtime error jumps to L0, which resumes at the statement after the failing one, so
        ' a bad parse or a zero divisor skips just that step and the summary is still written.
        On Error GoTo L0

        Dim DY As Object, HH As Object, MN As Object, SS As Object
        Dim s1 As String = "", s2 As String = ""
        Dim t1 As String, t3 As String
        Dim MM As Object, YY As Object, MO As Object
        Dim Timespan As Object = 0, D As String = "", N As String = ""

        ' The pass order matters: pass 3 runs last, so Timespan leaves the loop holding the length
        ' of the selected span, while passes 1 and 2 only feed the D and N notes.
        I = 1
        Do
            If I = 1 Then s1 = StartSpan : s2 = LastRecord 'get the time span between the start span and the last record which is before the subset starts
            If I = 2 Then s1 = NextRecord : s2 = EndSpan 'get the time span between the next record which is after the end of the span and the end of the span
            If I = 3 Then s1 = EndSpan : s2 = StartSpan 'get the time span of the subset

            ' Fields are read by position: month from characters 1-2, day 4-5, year 7-10, hour
            ' 12-13, minute 15-16 and seconds from 18 for six characters, with 31-day months and
            ' 372-day years. For example, "03/02/2020 10:00:05.500" minus "03/01/2020
            ' 09:59:00.000" gives 86400 + 3600 - 3540 + 5.5 = 86465.5 seconds.
            Timespan = (Val(Mid(s1, 7, 4)) - Val(Mid(s2, 7, 4))) * 12 * 31 * 24 * 60 * 60
            Timespan = Timespan + (Val(Mid(s1, 1, 2)) - Val(Mid(s2, 1, 2))) * 31 * 24 * 60 * 60
            Timespan = Timespan + (Val(Mid(s1, 4, 2)) - Val(Mid(s2, 4, 2))) * 24 * 60 * 60
            Timespan = Timespan + (Val(Mid(s1, 12, 2)) - Val(Mid(s2, 12, 2))) * 60 * 60
            Timespan = Timespan + (Val(Mid(s1, 15, 2)) - Val(Mid(s2, 15, 2))) * 60
            Timespan = Timespan + (Val(Mid(s1, 18, 6)) - Val(Mid(s2, 18, 6)))
            ' A reversed pair, such as an end before the start, is clamped to zero rather than
            ' shown as a negative span.
            If Timespan < 0 Then Timespan = 0
            ' The gap note goes after the "Starting at record" line for pass 1 and the "Ending at
            ' record" line for pass 2. Each note reports the raw seconds to three decimals.
            If I = 1 Then If Val(LastRecord) <> 0 Then D = " {time since last record=" & Format(Timespan, "0.000") & ", large implies gap in data}"
            If I = 2 Then If Val(NextRecord) <> 0 Then N = " {time until next record=" & Format(Timespan, "0.000") & ", large implies gap in data}"
            I = I + 1
        Loop While I <= 3

        ' MM keeps the total seconds before the breakdown below consumes Timespan; the sparse-data
        ' check needs that total.
        MM = Timespan
        ' Each unit is taken by integer division and its share is subtracted before the next,
        ' smaller unit. For example, 90061.5 seconds gives 0 years, 0 months, 1 day, 1 hour and 1
        ' minute, leaving 1.5 seconds in SS.
        YY = Int(Timespan / 12 / 31 / 24 / 60 / 60) : Timespan = Timespan - YY * 12 * 31 * 24 * 60 * 60
        MO = Int(Timespan / 31 / 24 / 60 / 60) : Timespan = Timespan - MO * 31 * 24 * 60 * 60
        DY = Int(Timespan / 24 / 60 / 60) : Timespan = Timespan - DY * 24 * 60 * 60
        HH = Int(Timespan / 60 / 60) : Timespan = Timespan - HH * 60 * 60
        MN = Int(Timespan / 60) : Timespan = Timespan - MN * 60
        SS = Timespan

        ' Str adds a leading space for non-negative numbers, which separates each value from the
        ' word before it; seconds are padded to two digits with three decimals.
        t1 = vbNewLine + vbNewLine + "The time span is " + Str(YY) + "years " + Str(MO) + "months " + Str(DY) + "days " + Str(HH) + "hours " + Str(MN) + "minutes " + Format(SS, "00.000") + "seconds"

        t3 = ""
        ' For monitortype 1 to 10, the warning appears when the span averages more than 4 seconds
        ' per record. For example, 1000 seconds over 200 records gives 5, which triggers it.
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 And (MM / (EndRecord - StartRecord + 1)) > 4 Then
            t3 = vbNewLine + vbNewLine + "WARNING! THE TIME SPAN OF THE DATA IS VERY LARGE COMPARED TO THE NUMBER OF DATA POINTS. VERIFY THAT THERE ARE NO LARGE GAPS OF TIME AND MISSING DATA."
        End If

        ' A leading two-digit month in StartData and EndData is replaced by a three-letter name.
        ' After a replacement, the first two characters are letters and no longer match any code,
        ' and data already converted is left unchanged.
        For I = 1 To 12
            If Mid(StartData, 1, 2) = "01" Then StartData = "Jan" + Mid(StartData, 3)
            If Mid(StartData, 1, 2) = "02" Then StartData = "Feb" + Mid(StartData, 3)
            If Mid(StartData, 1, 2) = "03" Then StartData = "Mar" + Mid(StartData, 3)
            If Mid(StartData, 1, 2) = "04" Then StartData = "Apr" + Mid(StartData, 3)
            If Mid(StartData, 1, 2) = "05" Then StartData = "May" + Mid(StartData, 3)
            If Mid(StartData, 1, 2) = "06" Then StartData = "Jun" + Mid(StartData, 3)
            If Mid(StartData, 1, 2) = "07" Then StartData = "Jul" + Mid(StartData, 3)
            If Mid(StartData, 1, 2) = "08" Then StartData = "Aug" + Mid(StartData, 3)
            If Mid(StartData, 1, 2) = "09" Then StartData = "Sep" + Mid(StartData, 3)
            If Mid(StartData, 1, 2) = "10" Then StartData = "Oct" + Mid(StartData, 3)
            If Mid(StartData, 1, 2) = "11" Then StartData = "Nov" + Mid(StartData, 3)
            If Mid(StartData, 1, 2) = "12" Then StartData = "Dec" + Mid(StartData, 3)
            If Mid(EndData, 1, 2) = "01" Then EndData = "Jan" + Mid(EndData, 3)
            If Mid(EndData, 1, 2) = "02" Then EndData = "Feb" + Mid(EndData, 3)
            If Mid(EndData, 1, 2) = "03" Then EndData = "Mar" + Mid(EndData, 3)
            If Mid(EndData, 1, 2) = "04" Then EndData = "Apr" + Mid(EndData, 3)
            If Mid(EndData, 1, 2) = "05" Then EndData = "May" + Mid(EndData, 3)
            If Mid(EndData, 1, 2) = "06" Then EndData = "Jun" + Mid(EndData, 3)
            If Mid(EndData, 1, 2) = "07" Then EndData = "Jul" + Mid(EndData, 3)
            If Mid(EndData, 1, 2) = "08" Then EndData = "Aug" + Mid(EndData, 3)
            If Mid(EndData, 1, 2) = "09" Then EndData = "Sep" + Mid(EndData, 3)
            If Mid(EndData, 1, 2) = "10" Then EndData = "Oct" + Mid(EndData, 3)
            If Mid(EndData, 1, 2) = "11" Then EndData = "Nov" + Mid(EndData, 3)
            If Mid(EndData, 1, 2) = "12" Then EndData = "Dec" + Mid(EndData, 3)
        Next I

        ' The "bpm" suffix is added only for monitortype 1, and only when neither the first nor
        ' the last data line contains any of the six event marker phrases.
        Dim bpm As String = ""
        If Val(monitortype) = 1 Then
            If InStr(StartData, "Start recording") = 0 And InStr(StartData, "Alarm initiated") = 0 And InStr(StartData, "Start event") = 0 And InStr(StartData, "Lap number") = 0 And InStr(StartData, "Stop event") = 0 And InStr(StartData, "Stop recording") = 0 And InStr(EndData, "Start recording") = 0 And InStr(EndData, "Alarm initiated") = 0 And InStr(EndData, "Start event") = 0 And InStr(EndData, "Lap number") = 0 And InStr(EndData, "Stop event") = 0 And InStr(EndData, "Stop recording") = 0 Then bpm = "bpm"
        End If

        Dim SpanTextMessage As String = ""
        ' The record-count sentence is omitted when start and end are the same record.
        If (EndRecord - StartRecord) <> 0 Then
            SpanTextMessage = "The Chart and/or List of data will be selected from " + Str(EndRecord - StartRecord + 1) + " records."
        End If
        ' Each data line shows its first 20 characters and then everything from character 25,
        ' dropping characters 21 to 24. The final count is the number of records after EndRecord.
        TextBox1.Text = "Click on 'Start at' and 'End at' to view a calendar and select the starting and ending dates and times, or use the scroll bars to locate the dates and times." & vbNewLine & vbNewLine & "The historical data file contains " & Str(TotalRecords) & " records." & vbNewLine & vbNewLine & SpanTextMessage & vbNewLine & vbNewLine & "Starting at record   " + Str(StartRecord) & D & vbNewLine + Mid(StartData, 1, 20) + " " + Mid(StartData, 25) & bpm & vbNewLine & vbNewLine & vbNewLine + Mid(EndData, 1, 20) + " " + Mid(EndData, 25) & bpm + vbNewLine & "Ending  at record    " + Str(EndRecord) & N & vbNewLine & vbNewLine & "which is " + Str(TotalRecords - EndRecord) + " record(s) from the end of the historical data file." + t1 & t3

        Exit Sub

' Resume Next continues with the statement after the one that raised the error, so later parts of
' the message are still attempted.
L0:
        Resume Next

    End Sub
	''' <summary>
	''' Label15 through Label44 share one pattern: dd is set to the label number minus 13 (2 to 31)
	''' before GroupBox4_Click runs. The label turns gray after the call returns, so the clicked
	''' label ends up gray whatever that call does.
	''' </summary>
	Private Sub Label15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label15.Click
		dd = 2
		GroupBox4_Click(Nothing, Nothing)
		Label15.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click
		dd = 3
		GroupBox4_Click(Nothing, Nothing)
		Label16.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label17.Click
		dd = 4
		GroupBox4_Click(Nothing, Nothing)
		Label17.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label18.Click
		dd = 5
		GroupBox4_Click(Nothing, Nothing)
		Label18.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label19.Click
		dd = 6
		GroupBox4_Click(Nothing, Nothing)
		Label19.BackColor = System.Drawing.Color.LightGray
	End Sub
	''' <summary>
	''' Help text is rebuilt on every mouse move over Label2, overwriting any span summary left in
	''' TextBox1.
	''' </summary>
	Private Sub Label2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
		
		Dim Time_Interval As String
        Time_Interval = ""

        Dim TB As String = "Select the chart information."
		TB = TB + ChrW(13) + ChrW(10)
		TB = TB + ChrW(13) + ChrW(10)

        ' Only the exact ComboBox1 text "Most recent history" selects the recorded-data help;
        ' every other value falls through to the averaged-history help.
        If ComboBox1.Text = "Most recent history" Then
            TB = TB + "Recorded data:" + ChrW(13) + ChrW(10) + "The recorded data values will be plotted."
            If Val(monitortype) = 1 Then
                TB = TB + ChrW(13) + ChrW(10) + ChrW(13) + ChrW(10) + "Interbeat times"
                ' The interbeat heading is marked as Professional Edition only when edition does
                ' not contain "PROFESSIONAL"; the explanation that follows is shown either way.
                If InStr(edition, "PROFESSIONAL") = 0 Then TB = TB + " (Professional Edition only)"
                TB = TB + ":" + ChrW(13) + ChrW(10) + "To obtain interbeat times, plot the 'Most recent history' of 'Recorded data'. When the chart appears, click on Transformations/Reciprocals."
            End If
            TB = TB + ChrW(13) + ChrW(10)
            TB = TB + ChrW(13) + ChrW(10) + "Time between records:" + ChrW(13) + ChrW(10) + "The time between recorded data values will be plotted."
            ' The gap explanation is added only for monitortype 1 to 10, and the product name is
            ' inserted from zensatix.
            If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then TB = TB + ChrW(13) + ChrW(10) & "If the Sensor/transmitter transmits every heart beat (for example the chest strap) and the recordng is continuous without interruption, then each record corresponds to a heart beat, and the time between records is the interbeat time. If the recording contains gaps when there was no monitoring, use 'Start at' and 'End at' to select the time period that contains no gaps. If a gap is detected " + zensatix + " will set the time to 9999. The CHART may be examined for such an occurrence, then the LIST (not the CHART estimate) may be used to identify the date and time of the gap."

        Else
            ' Each history choice maps to the interval word used in the three sentences below. A
            ' ComboBox1 value matching none of them leaves Time_Interval empty, so the sentences
            ' read "within each  will be plotted".
            If ComboBox1.Text = "Minutely history" Then Time_Interval = "minute"
            If ComboBox1.Text = "5 Minutely history" Then Time_Interval = "5minute"
            If ComboBox1.Text = "Hourly history" Then Time_Interval = "hour"
            If ComboBox1.Text = "Daily history" Then Time_Interval = "day"
            TB = TB + "Average values: " + ChrW(13) + ChrW(10) + "The average of all values within each " + Time_Interval + " will be plotted."
            TB = TB + ChrW(13) + ChrW(10)
            TB = TB + ChrW(13) + ChrW(10) + "Maximum values: " + ChrW(13) + ChrW(10) + "The highest of all values within each " + Time_Interval + " will be plotted."
            TB = TB + ChrW(13) + ChrW(10)
            TB = TB + ChrW(13) + ChrW(10) + "Minimum values: " + ChrW(13) + ChrW(10) + "The lowest of all values within each " + Time_Interval + " will be plotted."
        End If
        TextBox1.Text = TB
		
	End Sub
	''' <summary>
	''' Label20 sets dd to 7; like its neighbours, dd must be assigned before GroupBox4_Click
	''' because that call is what consumes it.
	''' </summary>
	Private Sub Label20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label20.Click
		dd = 7
		GroupBox4_Click(Nothing, Nothing)
		Label20.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label21.Click
		dd = 8
		GroupBox4_Click(Nothing, Nothing)
		Label21.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label22.Click
		dd = 9
		GroupBox4_Click(Nothing, Nothing)
		Label22.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label23.Click
		dd = 10
		GroupBox4_Click(Nothing, Nothing)
		Label23.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label24.Click
		dd = 11
		GroupBox4_Click(Nothing, Nothing)
		Label24.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label25.Click
		dd = 12
		GroupBox4_Click(Nothing, Nothing)
		Label25.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label26.Click
		dd = 13
		GroupBox4_Click(Nothing, Nothing)
		Label26.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label27.Click
		dd = 14
		GroupBox4_Click(Nothing, Nothing)
		Label27.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label28.Click
		dd = 15
		GroupBox4_Click(Nothing, Nothing)
		Label28.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label29.Click
		dd = 16
		GroupBox4_Click(Nothing, Nothing)
		Label29.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label30.Click
		dd = 17
		GroupBox4_Click(Nothing, Nothing)
		Label30.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label31.Click
		dd = 18
		GroupBox4_Click(Nothing, Nothing)
		Label31.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label32.Click
		dd = 19
		GroupBox4_Click(Nothing, Nothing)
		Label32.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label33.Click
		dd = 20
		GroupBox4_Click(Nothing, Nothing)
		Label33.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label34.Click
		dd = 21
		GroupBox4_Click(Nothing, Nothing)
		Label34.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label35.Click
		dd = 22
		GroupBox4_Click(Nothing, Nothing)
		Label35.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label36.Click
		dd = 23
		GroupBox4_Click(Nothing, Nothing)
		Label36.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label37.Click
		dd = 24
		GroupBox4_Click(Nothing, Nothing)
		Label37.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label38.Click
		dd = 25
		GroupBox4_Click(Nothing, Nothing)
		Label38.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label39.Click
		dd = 26
		GroupBox4_Click(Nothing, Nothing)
		Label39.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label40.Click
		dd = 27
		GroupBox4_Click(Nothing, Nothing)
		Label40.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label41.Click
		dd = 28
		GroupBox4_Click(Nothing, Nothing)
		Label41.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label42.Click
		dd = 29
		GroupBox4_Click(Nothing, Nothing)
		Label42.BackColor = System.Drawing.Color.LightGray
	End Sub
	Private Sub Label43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label43.Click
		dd = 30
		GroupBox4_Click(Nothing, Nothing)
		Label43.BackColor = System.Drawing.Color.LightGray
	End Sub
	''' <summary>
	''' Label44 sets the highest dd value in this run, 31, and follows the same order of steps as
	''' the other numbered labels.
	''' </summary>
	Private Sub Label44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label44.Click
		dd = 31
		GroupBox4_Click(Nothing, Nothing)
		Label44.BackColor = System.Drawing.Color.LightGray
	End Sub
End Class
