' Handles the label clicks and hovers of a date and time picker. Clicking Label7 or Label8 colors
' that label, sets the GroupBox4 caption and calls Label46_Click, which reads the caption to
' choose StartData or EndData and spreads its fixed-layout text over the month box, the year,
' hour, minute and second labels and inverted scroll bars, then fires the matching day label.
' Other handlers fill the name list from Client.his or rundes, build help text by monitor type,
' turn a timestamp into a gap in seconds, and step a pseudo-random value. StartData, EndData,
' xLasttime and RandomNumber carry state between calls.
Partial Public Class Form51
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Last nonzero gap from Label56_Click; a gap of zero leaves it unchanged.
	''' </summary>
	Dim xTimeDiffLast As Object
	''' <summary>
	''' Gap between the two latest timestamps from Label56_Click, after scaling and clamping to at
	''' most 9999.
	''' </summary>
	Dim xTimeDiff As Object

	Friend WithEvents VScrollBar5 As System.Windows.Forms.VScrollBar
	Friend WithEvents VScrollBar8 As System.Windows.Forms.VScrollBar
	Friend WithEvents VScrollBar7 As System.Windows.Forms.VScrollBar
	Friend WithEvents VScrollBar6 As System.Windows.Forms.VScrollBar
	
	Private Sub Label46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label46.Click
		On Error Resume Next
		Dim hh As Object
		Dim mm As Object
		Dim ss As Object
		Dim dateend As String = ""
		
		Button8.Text = "Appl&y"
		Label14.Text = "1"
		Label15.Text = "2"
		Label16.Text = "3"
		Label17.Text = "4"
		Label18.Text = "5"
		Label19.Text = "6"
		Label20.Text = "7"
		Label21.Text = "8"
		Label22.Text = "9"
		Label23.Text = "10"
		Label24.Text = "11"
		Label25.Text = "12"
		Label26.Text = "13"
		Label27.Text = "14"
		Label28.Text = "15"
		Label29.Text = "16"
		Label30.Text = "17"
		Label31.Text = "18"
		Label32.Text = "19"
		Label33.Text = "20"
		Label34.Text = "21"
		Label35.Text = "22"
		Label36.Text = "23"
		Label37.Text = "24"
		Label38.Text = "25"
		Label39.Text = "26"
		Label40.Text = "27"
		Label41.Text = "28"
		Label42.Text = "29"
		Label43.Text = "30"
		Label44.Text = "31"
		' The caption set by Label7_Click or Label8_Click picks the source; if it holds neither
		' word, dateend stays empty, dd and yy come out 0, and the message below is shown.
		If InStr(GroupBox4.Text, "Start") Then dateend = StartData
		If InStr(GroupBox4.Text, "End") Then dateend = EndData
		' Fixed layout: month name in characters 1-3, day 5-6, year 8-11, hour 13-14, minute
		' 16-17, second 19-20.
		mnth = Mid(dateend, 1, 3)
		dd = Val(Mid(dateend, 5, 2))
		yy = Val(Mid(dateend, 8, 4))
		hh = Val(Mid(dateend, 13, 2))
		mm = Val(Mid(dateend, 16, 2))
		ss = Val(Mid(dateend, 19, 2))
		If dd = 0 Or yy = 0 Then
			MsgBox("The current end date is invalid. Scroll up to a valid date.", , zensatix)
			Exit Sub
		End If
		ComboBox5.Text = mnth
		Label13.Text = Str(yy)
		' The bars run inverted so that moving up raises the value; a year of 2020 sets 7979, and
		' an hour of 13 sets VScrollBar6 to 10.
		VScrollBar5.Value = 9999 - yy
		VScrollBar6.Value = 23 - hh
		VScrollBar7.Value = 59 - mm
		VScrollBar8.Value = 59 - ss
		Label47.Text = Format(hh, "00")
		Label48.Text = Format(mm, "00")
		Label49.Text = Format(ss, "00")
		GroupBox4.Visible = True
		
		' Only one of these matches, so the day label for dd is clicked exactly once; a day above
		' 31 selects none.
		If dd = 1 Then Call Label14_Click(Nothing, Nothing)
		If dd = 2 Then Call Label15_Click(Nothing, Nothing)
		If dd = 3 Then Call Label16_Click(Nothing, Nothing)
		If dd = 4 Then Call Label17_Click(Nothing, Nothing)
		If dd = 5 Then Call Label18_Click(Nothing, Nothing)
		If dd = 6 Then Call Label19_Click(Nothing, Nothing)
		If dd = 7 Then Call Label20_Click(Nothing, Nothing)
		If dd = 8 Then Call Label21_Click(Nothing, Nothing)
		If dd = 9 Then Call Label22_Click(Nothing, Nothing)
		If dd = 10 Then Call Label23_Click(Nothing, Nothing)
		If dd = 11 Then Call Label24_Click(Nothing, Nothing)
		If dd = 12 Then Call Label25_Click(Nothing, Nothing)
		If dd = 13 Then Call Label26_Click(Nothing, Nothing)
		If dd = 14 Then Call Label27_Click(Nothing, Nothing)
		If dd = 15 Then Call Label28_Click(Nothing, Nothing)
		If dd = 16 Then Call Label29_Click(Nothing, Nothing)
		If dd = 17 Then Call Label30_Click(Nothing, Nothing)
		If dd = 18 Then Call Label31_Click(Nothing, Nothing)
		If dd = 19 Then Call Label32_Click(Nothing, Nothing)
		If dd = 20 Then Call Label33_Click(Nothing, Nothing)
		If dd = 21 Then Call Label34_Click(Nothing, Nothing)
		If dd = 22 Then Call Label35_Click(Nothing, Nothing)
		If dd = 23 Then Call Label36_Click(Nothing, Nothing)
		If dd = 24 Then Call Label37_Click(Nothing, Nothing)
		If dd = 25 Then Call Label38_Click(Nothing, Nothing)
		If dd = 26 Then Call Label39_Click(Nothing, Nothing)
		If dd = 27 Then Call Label40_Click(Nothing, Nothing)
		If dd = 28 Then Call Label41_Click(Nothing, Nothing)
		If dd = 29 Then Call Label42_Click(Nothing, Nothing)
		If dd = 30 Then Call Label43_Click(Nothing, Nothing)
		If dd = 31 Then Call Label44_Click(Nothing, Nothing)
	End Sub
	
	Private Sub Label5_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseMove
		Dim a As String = ""
		' A monitortype outside 1-30 leaves the prefix empty, so the text starts with the folder
		' note.
		If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
			a = "Name of person to be reviewed"
		ElseIf Val(monitortype) >= 11 And Val(monitortype) <= 20 Then 
			a = "Machine/Process to be reviewed"
		ElseIf Val(monitortype) >= 21 And Val(monitortype) <= 30 Then 
			a = "Client to be reviewed"
		End If
		a = a & " (in " & zensatix & " subfolder: " & Customfolder & " )."
		If CurDir = launchdir Then
			a = a & vbCrLf & vbCrLf & "The default name that appears is the last name that was selected when the main menu Customize was used. The list of names are those that were entered into the data base of names using the main menu Customize. You may select any one of these before continuing."
		Else 
			a = a & vbCrLf & vbCrLf & "The name that appears is the name that is currently being monitored. To make another selection from the data base of names, click on the main menu Customize (or restart " & zensatix & "), then click on the main menu Report."
		End If
		TextBox1.Text = a
	End Sub
	
	Private Sub Label56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label56.Click
		On Error Resume Next
		Dim xtime As Object
		
		' Builds a seconds count from the shared string a with fixed positions: year 20-23, month
		' 14-15, day 17-18, hour 1-2, minute 4-5, seconds 7-12 with fraction. Months count as 31
		' days (2678400) and years as 12 such months (32140800).
		xtime = Val(Mid(a, 20, 4)) * 32140800
		xtime = xtime + Val(Mid(a, 14, 2)) * 2678400
		xtime = xtime + Val(Mid(a, 17, 2)) * 86400
		xtime = xtime + Val(Mid(a, 1, 2)) * 3600
		xtime = xtime + Val(Mid(a, 4, 2)) * 60
		xtime = xtime + Val(Mid(a, 7, 6))
		xTimeDiff = xtime - xLasttime
		xLasttime = xtime
		' A gap of 0.25 s becomes 250 in milliSecs mode; a negative gap is replaced by 1000, and
		' anything above 9999 is cut to 9999.
		If timeunits = "milliSecs" Then xTimeDiff = xTimeDiff * 1000
		If xTimeDiff < 0 Then xTimeDiff = 1000
		If xTimeDiff > 9999 Then xTimeDiff = 9999
		If xTimeDiff Then xTimeDiffLast = xTimeDiff
	End Sub
	
	Private Sub Label57_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label57.Click
		On Error Resume Next
		Dim rand As Object
		
		' Keeps only the fraction of (11 * RandomNumber + 1511) / 7, to three places: 0.5 gives
		' 1516.5 / 7 = 216.642857, so 0.643.
		rand = (11 * RandomNumber + 1511) / 7
		rand = rand - Int(rand)
		RandomNumber = Format(rand, "0.000")
	End Sub
	
	Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
		On Error GoTo Checknames
		Dim FileCustomer As String
		Dim recitem As String = ""
		Dim ccnt As Integer
		Dim reccust As String
		
		System.Windows.Forms.Application.DoEvents()
		
		' Started from launchdir, the list comes from Client.his; otherwise a single name is taken
		' from rundes.
		If CurDir = launchdir Then
			ccnt = 0
3:			FileOpen(1, launchdir & "\Client" & ".his", OpenMode.Input)
			FileClose(1)
4:			FileOpen(1, launchdir & "\Client" & ".his", OpenMode.Input)
			reccust = LineInput(1)
			For I = 1 To Len(reccust)
				' Each character code is lowered by 7 to read the stored text; the first line
				' gives the default name.
				Mid(reccust, I, 1) = Chr(Asc(Mid(reccust, I, 1)) - 7)
			Next 
			ComboBox3.Text = reccust
			Do Until EOF(1)
				reccust = LineInput(1)
				For I = 1 To Len(reccust)
					Mid(reccust, I, 1) = Chr(Asc(Mid(reccust, I, 1)) - 7)
				Next 
				' Only lines holding "|" give list entries, the text before it; a line whose entry
				' equals the default marks it found.
				If InStr(reccust, "|") Then
					ComboBox3.Items.Add(Mid(reccust, 1, InStr(reccust, "|") - 1))
					If ComboBox3.Text = Mid(reccust, 1, InStr(reccust, "|") - 1) Then recitem = reccust : ccnt = 1
				End If
			Loop 
			customdob = ""
			' Keeps everything from "Age:" to the end of the matching line, or leaves customdob
			' empty.
			If InStr(recitem, "Age:") Then customdob = Mid(recitem, InStr(recitem, "Age:"))
			If ccnt = 0 Then
				MsgBox("There are no items to review. If " & zensatix & " was reinstalled, stop and restart " & zensatix & " before continuing. Then, click on main menu Customize, make and save the appropriate selections before reviewing historical data.", MsgBoxStyle.Critical, zensatix)
				Button1.Enabled = False
				Button5.Enabled = False
				Button6.Enabled = False
				VScrollBar2.Enabled = False
				VScrollBar4.Enabled = False
				FileClose(1)
				Me.Close()
				Exit Sub
			End If
			FileClose(1)
			Exit Sub
		End If
		
		FileOpen(1, "rundes", OpenMode.Input)
		FileCustomer = LineInput(1)
		FileClose(1)
		I = InStr(FileCustomer, ":") + 1
		J = InStr(FileCustomer, "By:")
		J = (J - I) - 4
		
		ComboBox3.Text = Mid(FileCustomer, I + 1, J)
		
		FileClose(1)
		Exit Sub
		
Checknames:
		System.Windows.Forms.Application.DoEvents()
		' Only a failed first open of Client.his disables the controls; any other error resumes at
		' the following statement.
		If Erl = 3 Then
			ComboBox1.Text = ""
			MsgBox("There are no items to review. Click on main menu Customize and make the appropriate selections before continuing.", MsgBoxStyle.Critical, zensatix)
			Button1.Enabled = False
			Button5.Enabled = False
			Button6.Enabled = False
			VScrollBar2.Enabled = False
			VScrollBar4.Enabled = False
			FileClose(1)
			Exit Sub
		End If
		Resume Next
	End Sub

	Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
		
		Label7.ForeColor = System.Drawing.Color.White
		Label8.ForeColor = System.Drawing.Color.Black
		' Label46_Click reads this caption to load StartData.
		GroupBox4.Text = "Start Date"
		Call Label46_Click(Nothing, Nothing)
	End Sub
	
	Private Sub Label7_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
		Call Label11_Click(Nothing, Nothing)
	End Sub
	
	Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
		
		Label8.ForeColor = System.Drawing.Color.White
		Label7.ForeColor = System.Drawing.Color.Black
		' Label46_Click reads this caption to load EndData.
		GroupBox4.Text = "End Date"
		Call Label46_Click(Nothing, Nothing)
	End Sub
	
	Private Sub Label8_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseMove
		Call Label11_Click(Nothing, Nothing)
	End Sub
End Class
