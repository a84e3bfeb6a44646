' Builds plain-text report output: a legend of regression statistics, a header of file names, a
' table of forecast rows, and an asterisk chart with standard-deviation markers. Text gathers in
' the shared strings form2textbox3 and form9textbox2. Only TextBox5_Click copies a built string
' into TextBox2. Click handlers serve as routines called in sequence: TextBox5_Click resets
' form9textbox2, calls TextBox4_Click for the header, then appends rows. The chart routine writes
' to form9textbox2 when p1 is 0 and to form2textbox3 when p1 is 1. It reads n, dt, sm and other
' shared values, which must be filled before it is called.
Option Strict Off
Option Explicit On
Partial Public Class Form9
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Clears Errors along with the text, so an Errors = 1 left by the chart routine does not carry
	''' over.
	''' </summary>
	Private Sub mnuFE_Click( sender As Object,  e As EventArgs) Handles mnuFE.Click
		form2.Close()
		TextBox2.Text = ""
		Errors = 0
		Me.Close()
	End Sub
	
	Private Sub TextBox2_Click( sender As Object,  e As EventArgs) Handles TextBox2.Click
		
	End Sub
	
	Private Sub TextBox2_TextChanged( sender As Object,  e As EventArgs) Handles TextBox2.TextChanged
	End Sub
	
	''' <summary>
	''' Keeps TextBox2 at 90% of the form's height and 99% of its width; CInt rounds, so a
	''' 500-pixel-high form gives 450.
	''' </summary>
	Private Sub Form9_Resize( sender As Object,  e As EventArgs) Handles MyBase.Resize
		TextBox2.Height = CInt(Me.Height * 0.9)
		TextBox2.Width = CInt(Me.Width * 0.99)
	End Sub
	
	Private Sub TextBox3_TextChanged( sender As Object,  e As EventArgs) Handles TextBox3.TextChanged
	End Sub
	
	''' <summary>
	''' Appends a legend to form2textbox3. With tf = 1 only the plain Rsquared line is added; with
	''' tf above 1 the adjusted line and its continuation are added; with tf at 0 or below neither
	''' is.
	''' </summary>
	Private Sub TextBox3_Click( sender As Object,  e As EventArgs) Handles TextBox3.Click
		form2textbox3 = form2textbox3 & vbCrLf
		form2textbox3 = form2textbox3 & "*   - units are in ('OOO')" & vbCrLf
		form2textbox3 = form2textbox3 & "SST - total sum of squares" & vbCrLf
		form2textbox3 = form2textbox3 & "SSE - sum of squared errors" & vbCrLf
		If tf = 1 Then
			form2textbox3 = form2textbox3 & "Rsquared - coefficient of determination" & vbCrLf
		End If
		If tf > 1 Then
			form2textbox3 = form2textbox3 & "Rsquared(adj) - coefficient of multiple determination" & vbCrLf
		End If
		If tf > 1 Then
			form2textbox3 = form2textbox3 & "                adjusted for number of variables" & vbCrLf
		End If
		form2textbox3 = form2textbox3 & "DW  - Durbin Watson statistic (number of windows, number of variables)" & vbCrLf
		form2textbox3 = form2textbox3 & "MSM - mean square explained by model (degrees of freedom)" & vbCrLf
		form2textbox3 = form2textbox3 & "MSE - mean square unexplained by model (degrees of freedom)" & vbCrLf
		form2textbox3 = form2textbox3 & "F - (degrees of freedom in numerator,denominator, " & Chr(224) & "=1%)=" & alpha & vbCrLf
		' Str gives non-negative numbers a leading space, so the text shows two spaces after "=".
		form2textbox3 = form2textbox3 & "Number of historical data points = " & Str(nh) & ".  Window length=" & Str(t) & vbCrLf
	End Sub
	
	''' <summary>
	''' Appends a header: "NO   DATE    " followed by one name for each of fi(1) to fi(tf).
	''' </summary>
	Private Sub TextBox4_Click( sender As Object,  e As EventArgs) Handles TextBox4.Click
		Dim pad As Integer
		form9textbox2 = form9textbox2 & "NO   DATE    "
		For mf = 1 To tf
			file = fi(mf)
			' Strips a drive prefix such as "C:" when the second character is a colon.
			If Mid(file ,2,1)  = ":" Then
				file = Mid(file ,3) 
			End If
			' Names ending in .emc or .EMC keep their extension and get width 22. All others are
			' cut at the first dot and get width 18, including mixed-case forms such as ".Emc".
			If Microsoft.VisualBasic.Right(file ,4)  = ".emc" Or Microsoft.VisualBasic.Right(file ,4)  = ".EMC" Then
				n = 22
			Else
				n = 18
				For I = 1 To Len(file)
					If Mid(file ,I,1)  = "." Then
						file = Mid(file ,1,I - 1) 
						Exit For
					End If
				Next I
			End If
			' Prints at most eight characters, but the padding below is based on the full name
			' length.
			form9textbox2 = form9textbox2 & " " & Mid(file ,1,8) 
			' If forecast is neither "T" nor "O", pad keeps its earlier value: 0 at first, then
			' whatever the previous name set.
			If forecast = "T" Then
				pad = 8 - Len(file)
			End If
			If forecast = "O" Then
				pad = n - Len(file)
			End If
			' With "T", a 5-character name gives pad 3 and fills eight columns. A negative pad
			' adds nothing. With "O", "SALES.emc" gives 22 - 9 = 13 spaces.
			If pad <> 0 Then
				For I = 1 To pad
					form9textbox2 = form9textbox2 & " "
				Next I
			End If
		Next mf
		form9textbox2 = form9textbox2 & vbCrLf
	End Sub
	
	Private Sub TextBox5_TextChanged( sender As Object,  e As EventArgs) Handles TextBox5.TextChanged
	End Sub
	
	''' <summary>
	''' Rebuilds form9textbox2 from scratch, so the header and rows replace earlier text before
	''' TextBox2 is set.
	''' </summary>
	Private Sub TextBox5_Click( sender As Object,  e As EventArgs) Handles TextBox5.Click
		form9textbox2 = "Current trial forecast" & vbCrLf
		TextBox4_Click(Nothing, Nothing)
		For I = 1 To nr
			' While k is at most nd, dates come from T1, T2 and T3; after that they come from tm,
			' td and ty at index k - nd. For example, nh 40, nd 42 and I 3 give k 43, which reads
			' index 1.
			k = nh + I
			' Mid(Str(I),2) drops Str's sign space, and Space pads to two columns, so I = 7 prints
			' " 7".
			form9textbox2 = form9textbox2 & Space(2 - Len(Mid(Str(I) ,2))) & Mid(Str(I) ,2)  & " "
			If k <= nd Then
				form9textbox2 = form9textbox2 & Space(2 - Len(Format(T1(k), "00"))) & Format(T1(k), "00") & "/"
			End If
			If k > nd Then
				form9textbox2 = form9textbox2 & Space(2 - Len(Format(tm(k - nd), "00"))) & Format(tm(k - nd), "00") & "/"
			End If
			If k <= nd Then
				form9textbox2 = form9textbox2 & Space(2 - Len(Format(T2(k), "00"))) & Format(T2(k), "00") & "/"
			End If
			If k > nd Then
				form9textbox2 = form9textbox2 & Space(2 - Len(Format(td(k - nd), "00"))) & Format(td(k - nd), "00") & "/"
			End If
			If k <= nd Then
				form9textbox2 = form9textbox2 & Space(4 - Len(Format(T3(k), "0000"))) & Format(T3(k), "0000") & " "
			End If
			If k > nd Then
				form9textbox2 = form9textbox2 & Space(4 - Len(Format(ty(k - nd), "0000"))) & Format(ty(k - nd), "0000") & " "
			End If
			' df is read in blocks of nr: with nr 5 and I 2, the values come from df(2), df(7),
			' df(12) and so on.
			J = 0 - nr + I
			For mf = 1 To tf
				J = J + nr
				form9textbox2 = form9textbox2 & Space(8 - Len(Format(df(J), "###0.000"))) & Format(df(J), "###0.000") & " "
			Next mf
			form9textbox2 = form9textbox2 & vbCrLf
		Next I
		TextBox2.Text = form9textbox2
	End Sub
	
	Private Sub TextBox6_TextChanged( sender As Object,  e As EventArgs) Handles TextBox6.TextChanged
	End Sub
	
	Private Sub TextBox6_Click( sender As Object,  e As EventArgs) Handles TextBox6.Click
		' Any runtime error jumps to the end of the Sub and keeps the text already appended.
		On Error GoTo L_4470
		' The note appears only when mf is 1, but the next two lines exit without plotting
		' whatever mf is.
		If p1 = 1 And s28 > 2 And chart = 1 And mf = 1 Then form2textbox3 = form2textbox3 & "Residuals plot omitted to save space. " & vbCrLf _
         & "Click on Report then Plot Residuals to view them." & vbCrLf
		If p1 = 1 And s28 > 1 And chart = 2 And mf = 1 Then form2textbox3 = form2textbox3 & "Fitted values plot omitted to save space." & vbCrLf _
         & "Click on Report then Plot Fitted Values to view them."
		
		If p1 = 1 And s28 > 2 And chart = 1 Then Exit Sub
		If p1 = 1 And s28 > 1 And chart = 2 Then Exit Sub
		Dim a1, b1 As Single
		Dim a As String
		Dim w1, plotBottom, plotTop, w, b, d, f1, f2, be2 As Single
		Dim j1, k1, m1, a4, tens, units As Integer
		' Each panel holds 590 points. JX = 60 groups of ten columns for the scale rows.
		m1 = 590
		JX = Int(m1 / 10)
		JX = JX + 1
		' 20 intervals give k1 = 21 printed rows.
		w1 = 20
		k1 = w1 + 1
		plotTop = -99999
		plotBottom = 99999
		' The checks below override the ceiling: up to 590 points gives 1 panel, up to 1181 gives
		' 2, up to 1772 gives 3, and beyond that 4.
		NP = Int(n / m1)
		If n > NP * m1 Then
			NP = NP + 1
		End If
		If n <= m1 Then
			NP = 1
		End If
		If n > m1 And n <= 2 * m1 + 1 Then
			NP = 2
		End If
		If n > 2 * m1 + 1 And n <= 3 * m1 + 2 Then
			NP = 3
		End If
		If n > 3 * m1 + 2 Then
			NP = 4
		End If
		' range
		For I = 1 To n
			' For p1 1 with chart 1, the range is made symmetric from the largest absolute value,
			' so dt values -3 and 5 give -5 to 5. Otherwise the real minimum and maximum are used.
			If p1 = 1 And chart = 1 Then
				If Math.Abs(dt(I)) > plotTop Then
					plotTop = Math.Abs(dt(I))
					plotBottom = - plotTop
				End If
			End If
			If p1 = 0 Or chart = 2 Then
				If dt(I) > plotTop Then
					plotTop = dt(I)
				End If
			End If
			If p1 = 0 Or chart = 2 Then
				If dt(I) < plotBottom Then
					plotBottom = dt(I)
				End If
			End If
		Next I
		' With a range of -5 to 5 and 20 intervals, d is 0.5 per row.
		d = (plotTop - plotBottom) / w1
		If chart = 1 Then
			ex = 0
		End If
		' Maps each sm multiple to a row by rounding to the nearest row. With sm 1, d 0.5 and
		' plotBottom -5, 3sd gives Int(16 + 1.5) = 17. Setting ex to 0 for chart 1 centres these
		' lines on zero.
		f1 = Int((3 * sm - plotBottom + ex) / d + 1.5)
		f2 = Int((- 3 * sm - plotBottom + ex) / d + 1.5)
		be2 = Int((2 * sm - plotBottom + ex) / d + 1.5)
		w = Int((- 2 * sm - plotBottom + ex) / d + 1.5)
		b = Int((1 * sm - plotBottom + ex) / d + 1.5)
		b1 = Int((- 1 * sm - plotBottom + ex) / d + 1.5)
		If p1 <> 1 And (plotTop = 0 Or nr <= 1) Then
			MsgBox("A forecast of more than one time period must first be generated", MsgBoxStyle.Exclamation, "")
			Errors = 1
			Exit Sub
		End If
		' step 3580
		If d = 0 Then
			MsgBox("The maximum and minimum values are identical.", MsgBoxStyle.Information, "THIS IS A HORIZONTAL STRAIGHT LINE.")
		End If
		If p1 <> 1 And (plotTop = 0 Or nr <= 1) Then
			Exit Sub
		End If
		' step 3610
		If d = 0 Then
			' do nothing
		Else
			For I = 1 To n
				' Row position of each point. A star is drawn where it equals row M, and the value
				' is then zeroed so the point is not drawn again.
				g1(I) = (dt(I) - plotBottom) / d + 1
			Next I
			' Both counters start at -1 and run across all panels. When one reaches n, its scale
			' row stops early through GoTo.
			isalt = - 1
			IZ = - 1
			For l = 1 To NP
				If p1 = 0 Then
					form9textbox2 = form9textbox2 & vbCrLf & vbCrLf & file & vbCrLf
				End If
				If p1 = 1 Then
					form2textbox3 = form2textbox3 & vbCrLf & vbCrLf & file & vbCrLf
				End If
				' Panel 1 covers points 1 to 590, panel 2 covers 591 to 1181, and panel 3 covers
				' 1182 to 1772, matching the panel counts above.
				j1 = (l - 1) * m1
				mm = m1 * (l - 1) + 1
				If l > 1 Then
					mm = m1 * (l - 1) + l - 1
				End If
				nnx = mm + m1 - 1
				If l > 1 Then
					nnx = mm + m1
				End If
				If nnx > n Then
					nnx = n
				End If
				' Starts one step above the top so the first row is labelled plotTop. M counts
				' down from 21 to 1.
				a1 = plotTop + d
				For J = 1 To k1
					M = k1 - J + 1
					a1 = a1 - d
					If p1 = 0 Then
						form9textbox2 = form9textbox2 & Space(9 - Len(Format(a1, "####0.000"))) & Format(a1, "####0.000") & "|"
					End If
					If p1 = 1 Then
						form2textbox3 = form2textbox3 & Space(9 - Len(Format(a1, "####0.000"))) & Format(a1, "####0.000") & "|"
					End If
					For I = mm To nnx
						k = I
						If p1 = 0 And g1(k) <> M Then
							form9textbox2 = form9textbox2 & "-"
						End If
						If p1 = 1 And g1(k) <> M Then
							form2textbox3 = form2textbox3 & "-"
						End If
						If p1 = 0 And g1(k) = M Then
							form9textbox2 = form9textbox2 & "*"
						End If
						If p1 = 1 And g1(k) = M Then
							form2textbox3 = form2textbox3 & "*"
						End If
						If g1(k) = M Then
							g1(k) = 0
						End If
					Next I
					' The 3sd test comes first, so a row shared by several lines shows the
					' largest.
					If p1 = 0 Then
						If f1 = M Or f2 = M Then
							form9textbox2 = form9textbox2 & "|3sd" & vbCrLf
						ElseIf be2 = M Or w = M Then 
							form9textbox2 = form9textbox2 & "|2sd" & vbCrLf
						ElseIf b = M Or b1 = M Then 
							form9textbox2 = form9textbox2 & "|1sd" & vbCrLf
						Else
							form9textbox2 = form9textbox2 & "|" & vbCrLf
						End If
					Else
						' 1-sd,2-sd,3-sd
						If f1 = M Or f2 = M Then
							form2textbox3 = form2textbox3 & "|3sd" & vbCrLf
						ElseIf be2 = M Or w = M Then 
							form2textbox3 = form2textbox3 & "|2sd" & vbCrLf
						ElseIf b = M Or b1 = M Then 
							form2textbox3 = form2textbox3 & "|1sd" & vbCrLf
						Else
							form2textbox3 = form2textbox3 & "|" & vbCrLf
						End If
					End If
					' step 3880
				Next J
				If p1 = 0 And l = 1 Then
					form9textbox2 = form9textbox2 & "         "
				End If
				If p1 = 1 And l = 1 Then
					form2textbox3 = form2textbox3 & "         "
				End If
				If p1 = 0 And l > 1 Then
					form9textbox2 = form9textbox2 & "          "
				End If
				If p1 = 1 And l > 1 Then
					form2textbox3 = form2textbox3 & "          "
				End If
				' Splits t + 1 into digits: t 24 gives tens 2 and units 5.
				tens = Int((t + 1) / 10)
				units = t + 1 - 10 * tens
				If p1 = 1 Then
					form2textbox3 = form2textbox3 & " "
				End If
				' A hundreds-digit row, built only when p1 is 1.
				For J = t + 2 To nh
					If p1 = 1 Then
						form2textbox3 = form2textbox3 & Microsoft.VisualBasic.Right(Str(Int(J / 100)) ,1) 
					End If
				Next J
				' This newline is added to form2textbox3 even when p1 is 0.
				form2textbox3 = form2textbox3 & vbCrLf
				If p1 = 1 And l = 1 Then
					form2textbox3 = form2textbox3 & "         "
				End If
				If p1 = 1 And l > 1 Then
					form2textbox3 = form2textbox3 & "          "
				End If
				' The tens-digit row prints the last digit of a4, offset by tens when p1 is 1. The
				' first group then stops after 10 - units characters, so later groups line up on
				' multiples of ten.
				For J = 1 To JX
					a4 = J - 1 + (l - 1) * JX
					If p1 = 1 Then
						a4 = a4 + tens
					End If
					I = 1
					Do
						isalt = isalt + 1
						a = Str(a4)
						a = Microsoft.VisualBasic.Right(a ,1) 
						If J = 1 And I = 1 Then
							a = " "
						End If
						If p1 = 0 Then
							form9textbox2 = form9textbox2 & a
						End If
						If p1 = 1 Then
							form2textbox3 = form2textbox3 & a
						End If
						If isalt = n Then GoTo L_4000
						If p1 = 1 And J = 1 And I = 10 - units Then Exit Do
						I = I + 1
					Loop While I <= 10
					' step 4000
				Next J
				L_4000: 
				' step 4010
				If p1 = 0 Then
					form9textbox2 = form9textbox2 & vbCrLf
				End If
				If p1 = 1 Then
					form2textbox3 = form2textbox3 & vbCrLf
				End If
				If p1 = 0 And l = 1 Then
					form9textbox2 = form9textbox2 & "         "
				End If
				If p1 = 1 And l = 1 Then
					form2textbox3 = form2textbox3 & "         "
				End If
				If p1 = 0 And l > 1 Then
					form9textbox2 = form9textbox2 & "          "
				End If
				If p1 = 1 And l > 1 Then
					form2textbox3 = form2textbox3 & "          "
				End If
				' The units-digit row cycles 0 to 9, shifted by units when p1 is 1, so the first
				' column lines up with t + 1.
				For J = 1 To JX
					I = 1
					Do
						ix = I - 1
						If p1 = 1 Then
							ix = ix + units
							If ix > 9 Then
								ix = ix - 10
							End If
						End If
						a = Str(ix)
						a = Microsoft.VisualBasic.Right(a ,1) 
						If J = 1 And I = 1 Then
							a = " "
						End If
						If p1 = 0 Then
							form9textbox2 = form9textbox2 & a
						End If
						If p1 = 1 Then
							form2textbox3 = form2textbox3 & a
						End If
						IZ = IZ + 1
						' Reaching n skips the two form9textbox2 newlines below.
						If IZ = n Then GoTo L_4160
						I = I + 1
					Loop While I <= 10
					' step 4170
				Next J
				If p1 = 0 Then
					form9textbox2 = form9textbox2 & vbCrLf
				End If
				If p1 = 0 Then
					form9textbox2 = form9textbox2 & vbCrLf
				End If
				L_4160: 
				If p1 = 1 Then
					form2textbox3 = form2textbox3 & vbCrLf & vbCrLf
				End If
				If p1 = 1 Then
					form2textbox3 = form2textbox3 & vbCrLf
				End If
				' step 4210
			Next l
		End If
		' step 4240
		Exit Sub
' Error target: the Sub ends without a message.
L_4470: 
	End Sub
	
	Private Sub TextBox7_TextChanged( sender As Object,  e As EventArgs) Handles TextBox7.TextChanged
	End Sub
End Class
