' Loads the stored model parameters for up to seven listed series, shows each input-to-response
' frequency response as a magnitude plot, turns it into an impulse response with an inverse
' mixed-radix FFT, and shows that as a lag table with an optional text plot. Names and options
' come from the RUNDES, LINK and FILES text files and from the second line of each listed file,
' and they are checked against the header of the .PW parameter file before any numbers are used.
' Data passes through two scratch files: WORK receives the full spectra and PARAM the real parts
' of the inverse transforms. Each holds frontps × frontps blocks that are read back in the same
' nested order. All the work sits in one Load handler whose numbered labels act as subroutines,
' entered by GoTo after CallFrom or returnTo is set and left by matching on that code.
Option Strict Off
Option Explicit On 
Public Class Form11
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	''' <summary>
	''' Class-level counters shared by every labelled block of Form11_Load, so a jump into another
	''' block can change them. L, for instance, is a name length, a plot page index and the -1 sign
	''' of the series routine at different times, and N is reset to the point count before each
	''' plot.
	''' </summary>
	Dim I, J, K, L, M, N, T As Integer

	''' <summary>
	''' Control moves mostly by GoTo between numbered labels. The plot (label 1830), the transform
	''' (2790), the series routine (7780) and the spectrum mirror (8390) are shared blocks that jump
	''' back according to CallFrom or returnTo, so that code must be set before each jump, and any
	''' new caller needs a matching return test in the block.
	''' </summary>
	Private Sub Form11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' The locals keep their values across every GoTo in the handler. xo and scratch are the
		' only transform buffers, and mag holds whatever the plot block draws: magnitudes in the
		' frequency pass and impulse values in the impulse pass.
		Dim w3r, w2r, w2i, w3i, wstpr, twowr As Single
		Dim nprev, span, twoNp0, stop1, ipar, mmax, lmax, jj, nhalf, lIdx, nrem, nDim, subSpan, factorIdx, np0hf, startCol, dimCount, direction, ntot, idim, np0, np1, ntwo, ifmin, icase, realFlag, i1rng, prevNp0, spare As Integer
		Dim tmem As Single
		Dim frontps As Integer
		Dim wi, wr As Single
		Dim twoPi, rootHalf, tempI, tempR As Single
		Dim oldOptions, bactp As String
		Dim theta, t0r, t0i, t1r, t1i, t2r As Single
		Dim baseStr As String
		Dim t2i, t3r, t3i, u1r, u2r, u2i, u3r, u3i, wstpi, sumr, sumi, oldsr, oldsi, difr, difi As Single
		Dim linkField1 As Integer
		Dim xo() As Single
		Dim paw2, namePrefix, driveKey As String
		Dim mag() As Single
		Dim wf, respName, inputName, savedWf As String
		Dim wfList() As String
		Dim fnum As Single
		' form2ref is the progress window; TextBox2 carries the heading and TextBox1 the current
		' step, and the exit paths close it before leaving.
		Dim form2ref As New Form2
		form2ref.Show()
		Dim output1, oldVaryp As String
		Dim offsetFlag, denom, levelVal As Single
		Dim levels() As Integer
		Dim term, rows As Single
		Dim i1, i2, i3, np2hf, i1max, pairMax, i2max, kmin, kdif, kstep As Integer
		Dim codes() As Integer
		Dim imid, colCount, j1max, jmin, jmax, unitDigit, j2max, kIdx, j1, j3, jEnd, jPair, imin, i2top, idxA, idxB, startPower, dcount, kStart, k0, k1, k2, k3, savedField8, kFact, rowCount, mult, plotWidth, outerVar, frontp, q1, halfT As Integer
		Dim msg As String
		Dim tenDigit, lagStart, lagEnd As Integer
		Dim factors() As Integer
		Dim linkField4, firstIdx, passl, secondIdx, linkField5 As Integer
		Dim dims() As Integer
		Dim colEnd, pb, nPart, iquot, linkField8, irem, ifStart, linkField2, linkField3 As Integer
		Dim linkField9, varyp, linkField10 As String
		Dim wt() As Single
		Dim parmName, parmFile, intro As String
		Dim returnTo As Integer
		Dim rundesLine As String
		Dim u1i, pageOffset As Single
		Dim oldWindow As Integer
		Dim scratch() As Single
		Dim tempRe, tempIm, targPer As Single
		Dim digitStr As String
		Dim seriesVal, maxVal, minVal, stepVal As Single
		Dim unitStr As String
		Dim sqrtVal As Single
		' Position and size are scaled by rsx and rsy and the font size by rsf, the same factors
		' used to place the result windows below.
		Me.SetBounds(80.4 * rsx, 160.8 * rsy, 493.45500000000004 * rsx, 296.475 * rsy)
		Me.Font = New System.Drawing.Font(Me.Font.Name, 8.25 * rsf)
10:
30:     ReDim xo(2 * psize)
		' xo (above) and scratch hold complex data interleaved from index 1, with the real part at
		' 2k-1 and the imaginary part at 2k, so 2*psize slots give psize points. T must not exceed
		' psize, because the transform addresses xo up to 2T.
		ReDim scratch(2 * psize)
40:     ReDim mag(psize)
50:     ReDim factors(psize)
		ReDim dims(1)
		ReDim codes(3)
60:     ReDim wfList(7)
		' levels receives one plot row number per point from the plot block, and mag holds one
		' value per point.
		ReDim levels(psize)
70:
		' xreal, wt and wfList are used from index 1 to frontps, so the FILES list may name at
		' most seven files. xreal(k) = 1 marks a file whose paw2 starts with a nonzero digit.
		Dim xreal(7) As Single
		ReDim wt(7)
90:     On Error GoTo ErrorHandler
		' ErrorHandler is armed only from here on, so a failure in the ReDims or sizing above is
		' not caught. After this point Erl() reports the last numbered label passed before the
		' error.
		form2ref.TextBox2.Text = "PLOT/TABULATE MODEL PARAMETERS"
100:
110:
120:    driveKey = ""
		parmFile = ""
		bactp = ""
		baseStr = ""
		msg = ""
		output1 = ""
		' Only the first line of RUNDES is kept; it heads each response's text block when frontp =
		' 1.
		FileOpen(1, "RUNDES", OpenMode.Input)
		rundesLine = LineInput(1)
		FileClose(1)
130:    FileOpen(1, "DUMMY", OpenMode.Input)
		Input(1, parmFile)
		FileClose(1)
140:    FileOpen(3, "LINK", OpenMode.Input)
150:    inputq = LineInput(3)
		' The single line of LINK must carry at least eleven comma fields: field 0 is a file name,
		' field 6 the window length T and field 7 paw2. The other fields are only written back at
		' the end, and fewer fields raise an index error that reaches ErrorHandler.
		myArray = Split(inputq, ",")
		wf = myArray(0)
		linkField1 = myArray(1)
		linkField2 = myArray(2)
		linkField3 = myArray(3)
		linkField4 = myArray(4)
		linkField5 = myArray(5)
		T = myArray(6)
		paw2 = myArray(7)
		linkField8 = myArray(8)
		linkField9 = myArray(9)
		linkField10 = myArray(10)
		' Field 8 and wf are saved because the FILES loop overwrites them. Both are restored
		' before LINK is rewritten, while linkField4, linkField5, T and paw2 go back with the
		' values of the last listed file.
		savedField8 = linkField8
160:    FileClose(3)
370:    savedWf = wf
380:    FileOpen(4, "FILES", OpenMode.Input)
390:    targPer = 0
400:    Input(4, frontps)
410:    parmName = ""
		varyp = ""
420:    For frontp = 1 To frontps
430:        Input(4, wfList(frontp))
			' FILES starts with the count frontps, followed by one name per entry; each name is
			' stored in wfList and processed in turn.
			wf = wfList(frontp)
			namePrefix = Mid(wf, 1, 2)
			' Only B: to F:, in either case, count as a drive prefix. The last prefixed name sets
			' driveKey, which is prepended to the WORK and PARAM scratch file names.
			If namePrefix = "B:" Or namePrefix = "b:" Or namePrefix = "C:" Or namePrefix = "c:" Or namePrefix = "D:" Or namePrefix = "d:" Or namePrefix = "E:" Or namePrefix = "e:" Or namePrefix = "F:" Or namePrefix = "f:" Then
				driveKey = namePrefix
			End If
440:        L = Len(wf)
450:        For I = 1 To L
460:            If Mid(wf, I, 1) = "." Then Exit For
470:            stop1 = I
480:        Next I
490:        FileOpen(1, wf, OpenMode.Input)
			' The scan just above leaves stop1 at the position before the first dot, or at the
			' full length when there is no dot; for example, C:AB.X gives 4. The second line of
			' the listed file supplies linkField4, linkField5, T, paw2 and linkField8, so T ends
			' as the window length of the last file.
			intro = LineInput(1)
			inputq = LineInput(1)
			myArray = Split(inputq, ",")
			linkField4 = myArray(0)
			linkField5 = myArray(1)
			T = myArray(2)
			paw2 = myArray(3)
			linkField8 = myArray(4)
			FileClose(1)
			' The first character of paw2 is passl and the rest is the weight. For example, "12"
			' gives passl 1 and wt 2, while "0A" gives Val("A") = 0, which is then stored as 1.
			' scratch(frontp) keeps the value from before that default for the later comparison
			' with the stored options.
			passl = Val(Mid(paw2, 1, 1))
			wt(frontp) = Val(Mid(paw2, 2))
			scratch(frontp) = wt(frontp)
			If wt(frontp) = 0 Then
				wt(frontp) = 1
			End If
			' tmem depends only on the file count and T; for example, 2 files with T = 100 give 2
			' × 3820 = 7640. It later decides whether impulse plots are drawn, with a limit of
			' 30000.
			tmem = frontps * (36 * T + 220)
500:        targPer = targPer + passl * 10 ^ (frontp - 1) + wt(frontp) * 10 ^ (frontp - 1)
510:        If Mid(wf, 2, 1) = ":" Then
				' With a drive prefix, parmName gains the character after the colon, and varyp
				' gains the name without the drive plus "*". A lone file instead uses its name up
				' to the dot. For example, C:AB.X alone gives parmName AB, and C:AB.X listed with
				' CD.Y gives AC and varyp AB.X*CD.Y*.
				parmName = parmName & Mid(wf, 3, 1)
				varyp = varyp & Mid(wf, 3) & "*"
				If frontps = 1 Then
					parmName = Mid(wf, 3, stop1 - 2)
				End If
			End If
520:        parmFile = Mid(wf, 1, 1)
			If Mid(wf, 2, 1) <> ":" Then
				parmName = parmName & parmFile
				varyp = varyp & wf & "*"
				If frontps = 1 Then
					parmName = Mid(wf, 1, stop1)
				End If
			End If
530:        FileOpen(1, wfList(frontp), OpenMode.Input)
			' The file is opened again and its second line is re-read with the same parsing. Only
			' this pass sets xreal and appends paw2 to bactp.
			intro = LineInput(1)
			inputq = LineInput(1)
			myArray = Split(inputq, ",")
			linkField4 = myArray(0)
			linkField5 = myArray(1)
			T = myArray(2)
			paw2 = myArray(3)
			linkField8 = myArray(4)
			FileClose(1)
			passl = Val(Mid(paw2, 1, 1))
			wt(frontp) = Val(Mid(paw2, 2))
			If passl <> 0 Then
				xreal(frontp) = 1
			End If
540:        If wt(frontp) = 0 Then
				wt(frontp) = 1
			End If
550:        bactp = bactp & paw2 & "+"
560:        If Mid(paw2, 2, 1) = "A" Or Mid(paw2, 2, 1) = "a" Or Mid(paw2, 2, 1) = "*" Then
				' bactp joins every paw2 with "+", for example "12+0A+", and is the option string
				' compared with the stored one. A second character of A, a or * sets baseStr,
				' which lets the stored weights be taken over.
				baseStr = "A"
			End If
570:    Next frontp
580:    FileClose(4)
		' targPer adds (passl + wt) × 10^(k-1) for file k, so paw2 values 12 then 03 give 3 + 30 =
		' 33. It is written to DUMMY without the leading space that Str adds for non-negative
		' numbers, then read back from that file.
		FileOpen(1, "DUMMY", OpenMode.Output)
		PrintLine(1, Mid(Str(targPer), 2))
		FileClose(1)
		FileOpen(1, "DUMMY", OpenMode.Input)
		Input(1, targPer)
		FileClose(1)
590:    parmName = parmName & ".PW"
600:    pb = linkField5 - T
610:    dims(1) = T
620:    q1 = T * 2
630:    GoTo 710
640:
650:
660:
670:
680:
690:
700:
710:    form2ref.TextBox1.Text = "Loading model parameter file"
720:    FileOpen(1, parmName, OpenMode.Input)
		' The first line of the .PW file holds the window length, option string and variable list
		' that were used when the parameters were computed. The rest of file 1 is parameter data,
		' read later pair by pair.
		inputq = LineInput(1)
		myArray = Split(inputq, ",")
		oldWindow = myArray(0)
		oldOptions = myArray(1)
		oldVaryp = myArray(2)
730:    If baseStr <> "A" Then
		Else
740:        L = 2
			' With baseStr A, the stored option string is split at each "+", and the text from the
			' second character of an entry up to its "+" becomes that entry's weight. For example,
			' "12+03+" gives wt(1) = 2, then L moves to 5 and wt(2) = 3.
			N = Len(oldOptions)
			frontp = 0
			For I = 1 To N
750:            If Mid(oldOptions, I, 1) = "+" Then
					frontp = frontp + 1
					wt(frontp) = Val(Mid(oldOptions, L, I - L))
					L = I + 2
				End If
760:        Next I
770:        For frontp = 1 To frontps
				' If a weight given explicitly, meaning a nonzero raw value, differs from the
				' stored one, oldOptions stays unchanged and the option check below fails.
				' Otherwise the stored string is taken as matching bactp.
				If scratch(frontp) <> 0 And scratch(frontp) <> wt(frontp) Then
					GoTo 790
				End If
780:        Next frontp
			oldOptions = bactp
		End If
790:    If oldVaryp <> varyp Then
			' A mismatch in the variable list, the window length or the options builds a message,
			' sets errors = 1, closes all files and form2ref, and ends the load. The checks run in
			' that order, so only the first mismatch is reported.
			msg = "The new variable(s): " & varyp & vbCrLf
		End If
		If oldVaryp <> varyp Then
			msg = msg & "are different from the old variable(s) :" & oldVaryp & vbCrLf
		End If
		If oldVaryp <> varyp Then
			msg = msg & "Either recalculate parameters using the new variables, or specify the list of variables (in the same order) as done previously, when parameters were calculated." & vbCrLf
		End If
		If oldVaryp <> varyp Then
			msg = msg & "(Click on File then Specify Variables to correct the names of the variables (names are case sensitive and order of listing is important). " & vbCrLf & "Click on Calculate then Model Parameters to calculate parameters)"
		End If
		If oldVaryp <> varyp Then
			MsgBox(msg, MsgBoxStyle.Critical, " ")
			errors = 1
			FileClose()
			form2ref.Close()
			Exit Sub
		End If
		' Variable names are case-sensitive and order-sensitive because varyp is compared as one
		' joined string.
		If oldWindow <> T Then
			msg = "New window length " & Str(T) & " is different from old window length " & Str(oldWindow) & " which was used to calculate parameters." & vbCrLf
		End If
		If oldWindow <> T Then
			msg = msg & "Either recalculate model parameters using current window length," & vbCrLf
		End If
		If oldWindow <> T Then
			msg = msg & "or change the window length back to " & Str(oldWindow) & vbCrLf & "(Click on File then Open/Import(List/UPDATE input data))."
		End If
		If oldWindow <> T Then
			MsgBox(msg, MsgBoxStyle.Critical, " ")
			errors = 1
			FileClose()
			form2ref.Close()
			Exit Sub
		End If
		If oldOptions <> bactp Then
			msg = "New differencing or power transformation option is different from old option which was used to calculate model parameters." & vbCrLf
		End If
		If oldOptions <> bactp Then
			msg = msg & "Either recalculate model parameters using current options," & vbCrLf
		End If
		If oldOptions <> bactp Then
			msg = msg & "or change the options back to the old ones" & vbCrLf & "(Click on File then Open/Import(List/UPDATE input data))."
		End If
		If oldOptions <> bactp Then
			MsgBox(msg, MsgBoxStyle.Critical, " ")
			errors = 1
			FileClose()
			form2ref.Close()
			Exit Sub
		End If
800:
810:
820:
830:
840:
850:    halfT = Int(T / 2) + 1
860:    FileOpen(3, driveKey & "WORK", OpenMode.Output)
870:    outerVar = 0
' For each of the frontps × frontps pairs (outer loop over responses, inner loop over inputs),
' halfT complex values are read from the .PW file, one "real,imag" line each; for example, T = 8
' gives halfT = 5 lines.
OuterWork:
		outerVar = outerVar + 1
		If outerVar > frontps Then GoTo 950
880:    frontp = 0
InnerWork:
		frontp = frontp + 1
		If frontp > frontps Then GoTo 940
890:    J = -1
		' The pairs fill xo from index 1 to 2·halfT; the mirror block at label 8390 then fills the
		' upper bins so that xo holds all T points.
		For I = 1 To halfT
			J = J + 2
			inputq = LineInput(1)
			myArray = Split(inputq, ",")
			xo(J) = myArray(0)
			xo(J + 1) = myArray(1)
		Next I
900:
910:    CallFrom = 910
		' Setting CallFrom = 910 is what brings the mirror block back to label 911. Reached
		' without it, that block closes every file and ends the load.
		GoTo 8390
911:
920:    J = -1
		' All T points are written to WORK one pair per line, so WORK holds frontps² blocks of T
		' lines in the same pair order that the next pass reads.
		For I = 1 To T
			J = J + 2
			PrintLine(3, Str(xo(J)) & "," & Str(xo(J + 1)))
		Next I
930:    GoTo InnerWork
940:    GoTo OuterWork
950:    FileClose(1)
		FileClose(3)
960:    q1 = T * 2
970:    FileOpen(2, driveKey & "PARAM", OpenMode.Output)
980:    FileOpen(3, driveKey & "WORK", OpenMode.Input)
990:    outerVar = 0
' The second pass takes the same pair order: it reads a spectrum back, plots its magnitude,
' inverse-transforms it and writes the real parts to PARAM.
OuterFft:
		outerVar = outerVar + 1
		If outerVar > frontps Then GoTo 1320
1000:   frontp = 0
InnerFft:
		frontp = frontp + 1
		If frontp > frontps Then GoTo ShowFrequency
1010:   For I = 1 To q1 Step 2
1020:       inputq = LineInput(3)
			myArray = Split(inputq, ",")
			xo(I) = myArray(0)
			xo(I + 1) = myArray(1)
1030:   Next I
1040:   N = Int(T / 2)
1050:   N = N + 1
1060:   offsetFlag = 1
1070:
1080:   For I = 1 To N
			' Only the first N = Int(T/2) + 1 bins are plotted, as sqrt(re² + im²) from the
			' interleaved pairs; for example, bin 3 uses xo(5) and xo(6). offsetFlag = 1 gives the
			' plot axes one extra leading space and makes their counters stop one column earlier.
			K = (I - 1) * 2 + 1
			mag(I) = xo(K) * xo(K) + xo(K + 1) * xo(K + 1)
			mag(I) = Math.Sqrt(mag(I))
		Next I
1090:   respName = wfList(outerVar)
		' Display names drop a two-character drive prefix and, unless they end in .emc or .EMC,
		' everything from the first dot onward; for example, C:AB.X becomes AB.
		If Mid(respName, 2, 1) = ":" Then
			respName = Mid(respName, 3)
		End If
1092:   If Strings.Right(respName, 4) = ".emc" Or Strings.Right(respName, 4) = ".EMC" Then
		Else
1093:       For I = 1 To Len(respName)
				If Mid(respName, I, 1) = "." Then
					respName = Mid(respName, 1, I - 1)
					Exit For
				End If
1094:       Next I
		End If
1100:   inputName = wfList(frontp)
		If Mid(inputName, 2, 1) = ":" Then
			inputName = Mid(inputName, 3)
		End If
1102:   If Strings.Right(inputName, 4) = ".emc" Or Strings.Right(inputName, 4) = ".EMC" Then
		Else
1103:       For I = 1 To Len(inputName)
				If Mid(inputName, I, 1) = "." Then
					inputName = Mid(inputName, 1, I - 1)
					Exit For
				End If
1104:       Next I
		End If
1110:   form31.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form31.TextBox3.Font = New System.Drawing.Font(form31.TextBox3.Font, FontStyle.Bold)
		form32.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form32.TextBox3.Font = New System.Drawing.Font(form32.TextBox3.Font, FontStyle.Bold)
		form33.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form33.TextBox3.Font = New System.Drawing.Font(form33.TextBox3.Font, FontStyle.Bold)
		form34.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form34.TextBox3.Font = New System.Drawing.Font(form34.TextBox3.Font, FontStyle.Bold)
		form35.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form35.TextBox3.Font = New System.Drawing.Font(form35.TextBox3.Font, FontStyle.Bold)
		form36.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form36.TextBox3.Font = New System.Drawing.Font(form36.TextBox3.Font, FontStyle.Bold)
		form37.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form37.TextBox3.Font = New System.Drawing.Font(form37.TextBox3.Font, FontStyle.Bold)
		' With monitor = 0, the window for response outerVar is shown and cascaded: each later
		' response moves right by 400 × 0.067 × rsx and down by 300 × 0.067 × rsy. With monitor
		' nonzero no window is shown, but the text is still built.
		If outerVar = 1 And monitor = 0 Then
			form31.Show()
			form31.Focus()
			form31.WindowState = FormWindowState.Normal
			form31.Left = (outerVar - 1) * 400 * 0.067 * rsx
			form31.Top = (firsttop + 300 + outerVar * 300) * 0.067 * rsy
			form31.Height = 289.44 * rsy
			form31.Width = 450.24 * rsx
			form31.Text = Module1.zensatix & " - (" & respName & "-Frequency Response function)"
		End If
		If outerVar = 2 And monitor = 0 Then
			form32.Show()
			form32.Focus()
			form32.WindowState = FormWindowState.Normal
			form32.Left = (outerVar - 1) * 400 * 0.067 * rsx
			form32.Top = (firsttop + 300 + outerVar * 300) * 0.067 * rsy
			form32.Height = 289.44 * rsy
			form32.Width = 450.24 * rsx
			form32.Text = Module1.zensatix & " - (" & respName & "-Frequency Response function)"
		End If
		If outerVar = 3 And monitor = 0 Then
			form33.Show()
			form33.Focus()
			form33.WindowState = FormWindowState.Normal
			form33.Left = (outerVar - 1) * 400 * 0.067 * rsx
			form33.Top = (firsttop + 300 + outerVar * 300) * 0.067 * rsy
			form33.Height = 289.44 * rsy
			form33.Width = 450.24 * rsx
			form33.Text = Module1.zensatix & " - (" & respName & "-Frequency Response function)"
		End If
		If outerVar = 4 And monitor = 0 Then
			form34.Show()
			form34.Focus()
			form34.WindowState = FormWindowState.Normal
			form34.Left = (outerVar - 1) * 400 * 0.067 * rsx
			form34.Top = (firsttop + 300 + outerVar * 300) * 0.067 * rsy
			form34.Height = 289.44 * rsy
			form34.Width = 450.24 * rsx
			form34.Text = Module1.zensatix & " - (" & respName & "-Frequency Response function)"
		End If
		If outerVar = 5 And monitor = 0 Then
			form35.Show()
			form35.Focus()
			form35.WindowState = FormWindowState.Normal
			form35.Left = (outerVar - 1) * 400 * 0.067 * rsx
			form35.Top = (firsttop + 300 + outerVar * 300) * 0.067 * rsy
			form35.Height = 289.44 * rsy
			form35.Width = 450.24 * rsx
			form35.Text = Module1.zensatix & " - (" & respName & "-Frequency Response function)"
		End If
		If outerVar = 6 And monitor = 0 Then
			form36.Show()
			form36.Focus()
			form36.WindowState = FormWindowState.Normal
			form36.Left = (outerVar - 1) * 400 * 0.067 * rsx
			form36.Top = (firsttop + 300 + outerVar * 300) * 0.067 * rsy
			form36.Height = 289.44 * rsy
			form36.Width = 450.24 * rsx
			form36.Text = Module1.zensatix & " - (" & respName & "-Frequency Response function)"
		End If
		If outerVar = 7 And monitor = 0 Then
			form37.Show()
			form37.Focus()
			form37.WindowState = FormWindowState.Normal
			form37.Left = (outerVar - 1) * 400 * 0.067 * rsx
			form37.Top = (firsttop + 300 + outerVar * 300) * 0.067 * rsy
			form37.Height = 289.44 * rsy
			form37.Width = 450.24 * rsx
			form37.Text = Module1.zensatix & " - (" & respName & "-Frequency Response function)"
		End If
		' Names get Chr(235) in front when xreal is 1 and Chr(237) when the weight is neither 0
		' nor 1, so a file with both ends up with Chr(237) first.
		If xreal(outerVar) = 1 Then
			respName = Chr(235) & respName
		End If
1120:   If wt(outerVar) <> 1 And wt(outerVar) <> 0 Then
			respName = Chr(237) & respName
		End If
1130:   If xreal(frontp) = 1 Then
			inputName = Chr(235) & inputName
		End If
1140:   If wt(frontp) <> 1 And wt(frontp) <> 0 Then
			inputName = Chr(237) & inputName
		End If
1150:   wf = respName & "    frequency response to    " & inputName
		' The RUNDES heading and Module1.Label open each response's text only once, at its first
		' input.
		If frontp = 1 Then
			output1 = output1 & rundesLine & ". " & Module1.Label & vbCrLf
		End If
1160:   CallFrom = 1160
		' CallFrom = 1160 makes the plot block return to label 1161 after appending the magnitude
		' plot to output1. N, mag, wf and offsetFlag must be set before this jump.
		GoTo PlotStart
1161:
1170:   dimCount = 1
1180:   direction = 1
1190:   realFlag = 1
1200:   q1 = T * 2
		' Dividing by T here, with direction = 1 and realFlag = 1, turns the block at label 2790
		' into a complex transform of length dims(1) = T with a positive exponent, which is the
		' inverse DFT under the usual convention. For example, a flat spectrum of 1s gives 1 in
		' the first slot and 0 elsewhere. scratch is cleared because the transform uses it as a
		' work buffer.
		For K = 1 To q1
			scratch(K) = 0
			xo(K) = xo(K) / T
		Next K
1210:   dims(1) = T
1220:
1230:
1240:
1250:
1260:   CallFrom = 1260
		' The transform comes back through label 7730 only because CallFrom = 1260. The real
		' parts, at the odd xo indices, are then written to PARAM, T lines per pair.
		GoTo 2790
1261:
1270:   For I = 1 To q1 Step 2
1280:       PrintLine(2, Str(xo(I)))
1290:   Next I
1300:   GoTo InnerFft
' After the inner loop, the text gathered for all inputs of this response goes to its window
' (form3 followed by outerVar), and output1 is cleared for the next response.
ShowFrequency:
		If outerVar = 1 Then
			form31.TextBox3.Text = output1
		End If
		If outerVar = 2 Then
			form32.TextBox3.Text = output1
		End If
		If outerVar = 3 Then
			form33.TextBox3.Text = output1
		End If
		If outerVar = 4 Then
			form34.TextBox3.Text = output1
		End If
		If outerVar = 5 Then
			form35.TextBox3.Text = output1
		End If
		If outerVar = 6 Then
			form36.TextBox3.Text = output1
		End If
		If outerVar = 7 Then
			form37.TextBox3.Text = output1
		End If
		output1 = ""
1310:   GoTo OuterFft
1320:   FileClose(3)
1330:   FileClose(2)
1340:
1350:   N = T
1360:   FileOpen(2, driveKey & "PARAM", OpenMode.Input)
1370:
1380:   For I = 1 To 500
			sqrtVal = Math.Sqrt(9)
		Next I
1390:   outerVar = 0
' PARAM is read in the order it was written, T values per pair, so the response and input indices
' here match those of the frequency pass.
OuterImpulse:
		outerVar = outerVar + 1
		If outerVar > frontps Then GoTo 1750
1400:   frontp = 0
InnerImpulse:
		frontp = frontp + 1
		If frontp > frontps Then GoTo ShowImpulse
1410:   For I = 1 To T
			' Here mag receives the T impulse values themselves, not magnitudes, and the plot
			' below draws them unchanged.
			Input(2, mag(I))
		Next I
1420:   respName = wfList(outerVar)
		If Mid(respName, 2, 1) = ":" Then
			respName = Mid(respName, 3)
		End If
1422:   If Strings.Right(respName, 4) = ".emc" Or Strings.Right(respName, 4) = ".EMC" Then
		Else
1423:       For I = 1 To Len(respName)
				If Mid(respName, I, 1) = "." Then
					respName = Mid(respName, 1, I - 1)
					Exit For
				End If
1424:       Next I
		End If
1430:   inputName = wfList(frontp)
		If Mid(inputName, 2, 1) = ":" Then
			inputName = Mid(inputName, 3)
		End If
1432:   If Strings.Right(inputName, 4) = ".emc" Or Strings.Right(inputName, 4) = ".EMC" Then
		Else
1433:       For I = 1 To Len(inputName)
				If Mid(inputName, I, 1) = "." Then
					inputName = Mid(inputName, 1, I - 1)
					Exit For
				End If
1434:       Next I
		End If
1440:   If outerVar = 1 And monitor = 0 Then
			' Impulse text goes to form41 to form47, one window per response, mirroring the
			' frequency windows.
			form41.Show()
		End If
		If outerVar = 2 And monitor = 0 Then
			form42.Show()
		End If
		If outerVar = 3 And monitor = 0 Then
			form43.Show()
		End If
		If outerVar = 4 And monitor = 0 Then
			form44.Show()
		End If
		If outerVar = 5 And monitor = 0 Then
			form45.Show()
		End If
		If outerVar = 6 And monitor = 0 Then
			form46.Show()
		End If
		If outerVar = 7 And monitor = 0 Then
			form47.Show()
		End If
		form41.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form41.TextBox3.Font = New System.Drawing.Font(form41.TextBox3.Font, FontStyle.Bold)
		form42.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form42.TextBox3.Font = New System.Drawing.Font(form42.TextBox3.Font, FontStyle.Bold)
		form43.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form43.TextBox3.Font = New System.Drawing.Font(form43.TextBox3.Font, FontStyle.Bold)
		form44.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form44.TextBox3.Font = New System.Drawing.Font(form44.TextBox3.Font, FontStyle.Bold)
		form45.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form45.TextBox3.Font = New System.Drawing.Font(form45.TextBox3.Font, FontStyle.Bold)
		form46.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form46.TextBox3.Font = New System.Drawing.Font(form46.TextBox3.Font, FontStyle.Bold)
		form47.TextBox3.Font = New System.Drawing.Font(MyFonts.Families(1).Name, 9 * rsf)
		form47.TextBox3.Font = New System.Drawing.Font(form47.TextBox3.Font, FontStyle.Bold)
		' Impulse windows continue the cascade frontps steps past the frequency windows, both
		' across and down.
		If outerVar = 1 And monitor = 0 Then
			form31.Show()
			form41.Focus()
			form41.WindowState = FormWindowState.Normal
			form41.Left = (outerVar - 1 + frontps) * 400 * 0.067 * rsx
			form41.Top = (firsttop + 300 + (outerVar + frontps) * 300) * 0.067 * rsy
			form41.Height = 289.44 * rsy
			form41.Width = 450.24 * rsx
			form41.Text = Module1.zensatix & " - (" & respName & "-Impulse Response function)"
		End If
		If outerVar = 2 And monitor = 0 Then
			form32.Show()
			form42.Focus()
			form42.WindowState = FormWindowState.Normal
			form42.Left = (outerVar - 1 + frontps) * 400 * 0.067 * rsx
			form42.Top = (firsttop + 300 + (outerVar + frontps) * 300) * 0.067 * rsy
			form42.Height = 289.44 * rsy
			form42.Width = 450.24 * rsx
			form42.Text = Module1.zensatix & " - (" & respName & "-Impulse Response function)"
		End If
		If outerVar = 3 And monitor = 0 Then
			form33.Show()
			form43.Focus()
			form43.WindowState = FormWindowState.Normal
			form43.Left = (outerVar - 1 + frontps) * 400 * 0.067 * rsx
			form43.Top = (firsttop + 300 + (outerVar + frontps) * 300) * 0.067 * rsy
			form43.Height = 289.44 * rsy
			form43.Width = 450.24 * rsx
			form43.Text = Module1.zensatix & " - (" & respName & "-Impulse Response function)"
		End If
		If outerVar = 4 And monitor = 0 Then
			form34.Show()
			form44.Focus()
			form44.WindowState = FormWindowState.Normal
			form44.Left = (outerVar - 1 + frontps) * 400 * 0.067 * rsx
			form44.Top = (firsttop + 300 + (outerVar + frontps) * 300) * 0.067 * rsy
			form44.Height = 289.44 * rsy
			form44.Width = 450.24 * rsx
			form44.Text = Module1.zensatix & " - (" & respName & "-Impulse Response function)"
		End If
		If outerVar = 5 And monitor = 0 Then
			form35.Show()
			form45.Focus()
			form45.WindowState = FormWindowState.Normal
			form45.Left = (outerVar - 1 + frontps) * 400 * 0.067 * rsx
			form45.Top = (firsttop + 300 + (outerVar + frontps) * 300) * 0.067 * rsy
			form45.Height = 289.44 * rsy
			form45.Width = 450.24 * rsx
			form45.Text = Module1.zensatix & " - (" & respName & "-Impulse Response function)"
		End If
		If outerVar = 6 And monitor = 0 Then
			form36.Show()
			form46.Focus()
			form46.WindowState = FormWindowState.Normal
			form46.Left = (outerVar - 1 + frontps) * 400 * 0.067 * rsx
			form46.Top = (firsttop + 300 + (outerVar + frontps) * 300) * 0.067 * rsy
			form46.Height = 289.44 * rsy
			form46.Width = 450.24 * rsx
			form46.Text = Module1.zensatix & " - (" & respName & "-Impulse Response function)"
		End If
		If outerVar = 7 And monitor = 0 Then
			form37.Show()
			form47.Focus()
			form47.WindowState = FormWindowState.Normal
			form47.Left = (outerVar - 1 + frontps) * 400 * 0.067 * rsx
			form47.Top = (firsttop + 300 + (outerVar + frontps) * 300) * 0.067 * rsy
			form47.Height = 289.44 * rsy
			form47.Width = 450.24 * rsx
			form47.Text = Module1.zensatix & " - (" & respName & "-Impulse Response function)"
		End If
		If xreal(outerVar) = 1 Then
			respName = Chr(235) & respName
		End If
1450:   If wt(outerVar) <> 1 And wt(outerVar) <> 0 Then
			respName = Chr(237) & respName
		End If
1460:   If xreal(frontp) = 1 Then
			inputName = Chr(235) & inputName
		End If
1470:   If wt(frontp) <> 1 And wt(frontp) <> 0 Then
			inputName = Chr(237) & inputName
		End If
1480:   wf = respName & "    impulse response to    " & inputName
1490:   output1 = output1 & vbCrLf
		' Each impulse block gets a blank line first, and the first input of a response also
		' repeats the RUNDES heading.
		If frontp = 1 Then
			output1 = output1 & rundesLine & ". " & Module1.Label & vbCrLf
		End If
1500:   output1 = output1 & wf & vbCrLf & vbCrLf
1510:
1520:
1530:
1540:
1550:
1560:
1570:
1580:
1590:   For I = 1 To T Step 10
1600:       lagStart = I
			' The lag table prints ten values per row under a header of their indices; for
			' example, T = 25 gives rows for 1–10, 11–20 and 21–25.
			lagEnd = I + 9
			If lagEnd > T Then
				lagEnd = T
			End If
1610:       If I = 1 Then
				' The first header row has three spaces after "Lag" and later rows have two.
				' Values use ####.##0 for the first column and ###.##0 for the rest, padded to 8
				' and 7 characters.
				output1 = output1 & "Lag   " & Space(Math.Max(0, 2 - Len(Format(lagStart, "#0")))) & Format(lagStart, "#0")
				For J = lagStart + 1 To lagEnd
					output1 = output1 & Space(7 - Len(Format(J, "######0"))) & Format(J, "######0")
				Next J
				output1 = output1 & vbCrLf
			End If
1620:
1630:       If I > 1 Then
				output1 = output1 & "Lag  " & Space(Math.Max(0, 2 - Len(Format(lagStart, "#0")))) & Format(lagStart, "#0")
				For J = lagStart + 1 To lagEnd
					output1 = output1 & Space(7 - Len(Format(J, "######0"))) & Format(J, "######0")
				Next J
				output1 = output1 & vbCrLf
			End If
1640:
1650:       output1 = output1 & Space(Math.Max(0, 8 - Len(Format(mag(lagStart), "####.##0")))) & Format(mag(lagStart), "####.##0") & " "
			For J = lagStart + 1 To lagEnd
				output1 = output1 & Space(Math.Max(0, 7 - Len(Format(mag(J), "###.##0")))) & Format(mag(J), "###.##0")
			Next J
			output1 = output1 & vbCrLf
1660:
1670:   Next I
1680:
1690:   output1 = output1 & vbCrLf
1695:
1700:   offsetFlag = 0
1710:
1720:   If tmem <= 30000 Then
			' Impulse plots are drawn only while tmem <= 30000; otherwise a note replaces the
			' plot. With return code 1720, the flow falls into PlotStart to reach the plot.
			CallFrom = 1720
		Else
			GoTo 1721
		End If
PlotStart:
		' PlotStart is only a jump to the plot block at label 1830, so the frequency pass can
		' reach it by name.
		GoTo 1830
1721:   If tmem > 30000 Then
			output1 = output1 & vbCrLf & "[A plot of the parameters was omitted to save space.]" & vbCrLf
		End If
1730:   GoTo InnerImpulse
ShowImpulse:
		If outerVar = 1 Then
			form41.TextBox3.Text = output1
		End If
		If outerVar = 2 Then
			form42.TextBox3.Text = output1
		End If
		If outerVar = 3 Then
			form43.TextBox3.Text = output1
		End If
		If outerVar = 4 Then
			form44.TextBox3.Text = output1
		End If
		If outerVar = 5 Then
			form45.TextBox3.Text = output1
		End If
		If outerVar = 6 Then
			form46.TextBox3.Text = output1
		End If
		If outerVar = 7 Then
			form47.TextBox3.Text = output1
		End If
		output1 = ""
1740:   GoTo OuterImpulse
1750:   FileClose(2)
1760:   wf = savedWf
1770:
1780:
1790:   linkField8 = savedField8
		' LINK is rewritten as one line in the same eleven-field order in which it was read.
		FileOpen(3, "LINK", OpenMode.Output)
		PrintLine(3, wf & "," & linkField1 & "," & linkField2 & "," & linkField3 & "," & linkField4 & "," & linkField5 & "," & T & "," & paw2 & "," & linkField8 & "," & linkField9 & "," & linkField10)
		FileClose(3)
1800:
1810:   form2ref.Close()
1820:   Exit Sub
1830:
1840:   plotWidth = 590
1850:   dcount = Int(plotWidth / 10)
1860:   dcount = dcount + 1
1870:   rows = 18
1880:   rowCount = rows + 1
1890:   maxVal = 0
1900:   minVal = 9999
1910:   nPart = Int(N / plotWidth)
1920:   If N > nPart * plotWidth Then
			' nPart is the number of 590-column pages: the ceiling of N/590, then overridden by
			' the bands below and capped at 4. For example, N = 1181 still gives 2 pages and N =
			' 1182 gives 3.
			nPart = nPart + 1
		End If
1930:   If N <= plotWidth Then
			nPart = 1
		End If
1940:   If N > plotWidth And N <= 2 * plotWidth + 1 Then
			nPart = 2
		End If
1950:   If N > 2 * plotWidth + 1 And N <= 3 * plotWidth + 2 Then
			nPart = 3
		End If
1960:   If N > 3 * plotWidth + 2 Then
			nPart = 4
		End If
1970:
1980:   For I = 1 To N
1990:       If mag(I) > maxVal Then
				' maxVal starts at 0 and minVal at 9999, so the top of the scale is never below 0
				' and its bottom never above 9999.
				maxVal = mag(I)
			End If
2000:       If mag(I) < minVal Then
				minVal = mag(I)
			End If
2010:   Next I
2020:   stepVal = (maxVal - minVal) / rows
2030:   If stepVal = 0 And T > 1 Then
			' A flat series gives stepVal 0. The message appears when T > 1, no plot is drawn, and
			' the block still returns by CallFrom.
			MsgBox("The maximum and minimum values of are the same. This is a horizontal straight line.", MsgBoxStyle.OkOnly, Module1.zensatix)
		End If
2040:   If stepVal = 0 Then
		Else
2050:       For I = 1 To N
2060:           levels(I) = (mag(I) - minVal) / stepVal + 1
2070:       Next I
2080:       colCount = -1
2090:       kIdx = -1
2100:       For L = 1 To nPart
2110:           pageOffset = (L - 1) * plotWidth
2120:
2130:           output1 = vbCrLf & output1 & wf & vbCrLf
2140:           q1 = plotWidth * (L - 1) + 1
2150:           If L > 1 Then
					' Page L covers columns q1 to colEnd. Page 1 is 1–590, and later pages start
					' at 590(L-1) + L-1 and span 591 columns, so page 2 is 591–1181 and page 3 is
					' 1182–1772, clipped to N.
					q1 = plotWidth * (L - 1) + L - 1
				End If
2160:           colEnd = q1 + plotWidth - 1
2170:           If L > 1 Then
					colEnd = q1 + plotWidth
				End If
2180:           If colEnd > N Then
					colEnd = N
				End If
2190:           levelVal = maxVal + stepVal
2200:           For J = 1 To rowCount
2210:               M = rowCount - J + 1
2220:               levelVal = levelVal - stepVal
2230:               output1 = output1 & Space(Math.Max(0, 8 - Len(Format(levelVal, "####.##0")))) & Format(levelVal, "####.##0") & "|"
2240:               For I = q1 To colEnd
2250:                   K = I
2260:                   If levels(K) <> M Then
							' levels(I) = (mag - minVal)/stepVal + 1 is stored as an Integer, so
							' it is rounded into 1..19. Row M counts from 19 at the top down to 1
							' and prints * where levels equals M and - elsewhere. For example, min
							' 0 and max 1.8 give a step of 0.1, and a value of 0.94 lands on row
							' 10.
							output1 = output1 & "-"
						End If
2270:                   If levels(K) = M Then
							output1 = output1 & "*"
						End If
2280:                   If levels(K) = M Then
							' A drawn point's level is cleared to 0, so it cannot match any later
							' row.
							levels(K) = 0
						End If
2290:               Next I
2300:               output1 = output1 & "|" & vbCrLf
2310:           Next J
2320:           If L = 1 Then
					' Page 1 indents the axis lines by eight spaces and later pages by nine, plus
					' one more when offsetFlag is 1, so they line up under the | after the
					' 8-character row label.
					output1 = output1 & "        "
				End If
2330:           If L > 1 Then
					output1 = output1 & "         "
				End If
2340:           If offsetFlag = 1 Then
					output1 = output1 & " "
				End If
				If N = halfT Then
					' startCol is the first column of the hundreds-digit line: 1 when N equals
					' halfT and 0 when N equals T, with the second test winning when both hold (T
					' = 1 or 2). This line spans the whole series, not only the current page.
					startCol = 1
				End If
				If N = T Then
					startCol = 0
				End If
				For J = startCol To N
					' Each character is the last digit of Int(J/100); for example, column 250
					' shows 2.
					output1 = output1 & Strings.Right(Str(Int(J / 100)), 1)
				Next J
				output1 = output1 & vbCrLf
				' The tens line that follows prints the last digit of tenDigit = J - 1 + (L - 1) ×
				' 60 ten times per group. colCount counts on from -1 across pages and stops the
				' line once it reaches N, or N - 1 when offsetFlag is 1. For example, N = 25 with
				' offsetFlag 1 gives 0000000000111111111122222.
				If L = 1 Then
					output1 = output1 & "        "
				End If
				If L > 1 Then
					output1 = output1 & "         "
				End If
				If offsetFlag = 1 Then
					output1 = output1 & " "
				End If
2350:           For J = 1 To dcount
2360:               tenDigit = J - 1 + (L - 1) * dcount
2370:               For I = 1 To 10
2380:                   colCount = colCount + 1
2390:                   digitStr = Str(tenDigit)
2400:                   digitStr = Strings.Right(digitStr, 1)
2410:                   output1 = output1 & digitStr
2420:                   If colCount = N Then GoTo 2460
2430:                   If offsetFlag = 1 And colCount = N - 1 Then GoTo 2460
2440:               Next I
2450:           Next J
2460:           output1 = output1 & " " & vbCrLf
2470:           If L = 1 Then
					' The units line repeats 0–9 in each group and is stopped by kIdx in the same
					' way, so each column reads as its tens digit above its units digit.
					output1 = output1 & "        "
				End If
2480:           If L > 1 Then
					output1 = output1 & "         "
				End If
2490:           If offsetFlag = 1 Then
					output1 = output1 & " "
				End If
2500:           For J = 1 To dcount
2510:               For I = 1 To 10
2520:                   unitDigit = I - 1
2530:                   unitStr = Str(unitDigit)
2540:                   unitStr = Strings.Right(unitStr, 1)
2550:                   output1 = output1 & unitStr
2560:                   kIdx = kIdx + 1
2570:                   If kIdx = N Then GoTo 2610
2580:                   If offsetFlag = 1 And kIdx = N - 1 Then GoTo 2610
2590:               Next I
2600:           Next J
2610:           output1 = output1 & " " & vbCrLf
2620:
2630:
2640:
2650:
2655:
2660:       Next L
		End If
2670:
2680:   output1 = output1 & vbCrLf
2690:   spare = spare - 2
2700:
2710:   If CallFrom = 1160 Then
			' The plot returns by CallFrom: 1160 goes back to the frequency pass and 1720 to the
			' impulse pass. The code is cleared first, so a later jump cannot reuse it.
			CallFrom = 0
			GoTo 1161
		End If
		If CallFrom = 1720 Then
			CallFrom = 0
			GoTo 1721
		End If
2790:
2800:   twoPi = 6.2831855
2810:   rootHalf = Math.Sqrt(2) / 2
2820:   firstIdx = 1
2830:   secondIdx = 2
2840:   If dimCount - 1 < 0 Then GoTo 7730
2850:   ntot = 2
2860:   For idim = 1 To dimCount
2870:       If dims(idim) <= 0 Then GoTo 7730
2880:       ntot = ntot * dims(idim)
2890:   Next idim
2900:   np0 = 2
2910:   idim = 0
' The block from label 2790 is an in-place mixed-radix FFT over xo for dimCount dimensions of
' sizes dims(1..dimCount). ntot is twice the product of the sizes, and np0 is the step in xo
' between neighbouring points of the current dimension, starting at 2. Each dimension is factored
' and reordered, then put through radix-4 butterflies (with one radix-2 pass if needed) for its
' power-of-two part and one pass per odd factor. A size of 1 skips to label 7680; a size of 0 or
' less, or the end of the dimensions, goes to label 7730.
NextFactor:
		idim = idim + 1
		If idim > dimCount Then GoTo 7730
2920:
2930:   nDim = dims(idim)
2940:   np1 = np0 * nDim
2950:   If nDim - 1 < 0 Then GoTo 7730
2960:   If nDim - 1 = 0 Then GoTo 7680
2970:   nrem = nDim
2980:   ntwo = np0
2990:   factorIdx = 1
3000:   nPart = 2
		' Factors of 2 are divided out first, and ntwo doubles for each, so it ends as np0 times
		' the power-of-two part of nDim. For example, nDim = 12 gives ntwo = 8 with np0 = 2 and
		' leaves nrem = 3, which is stored as the next factor.
		Do
3010:       iquot = Int(nrem / nPart)
3020:       irem = nrem - nPart * iquot
3030:       If iquot - nPart < 0 Then GoTo 3230
3040:       If irem < 0 Then Exit Do
3050:       If irem > 0 Then Exit Do
3060:       ntwo = ntwo + ntwo
3070:       factors(factorIdx) = nPart
3080:       factorIdx = factorIdx + 1
3090:       nrem = iquot
3100:   Loop
3110:   nPart = 3
3120:   ifmin = factorIdx
		' Odd trial divisors 3, 5, 7 and so on are stored in factors from index ifmin onward until
		' the quotient is smaller than the divisor, and whatever remains is stored as the last
		' factor. For example, 45 gives 3, 3, 5.
		Do
3130:       iquot = Int(nrem / nPart)
3140:       irem = nrem - nPart * iquot
3150:       If iquot - nPart < 0 Then GoTo 3280
3160:       If irem >= 0 Then
3170:           If irem <= 0 Then
3180:               factors(factorIdx) = nPart
					factorIdx = factorIdx + 1
3190:               nrem = iquot
3200:               Continue Do
				End If
			End If
3210:       nPart = nPart + 2
3220:   Loop
3230:   ifmin = factorIdx
3240:   If irem >= 0 Then
3250:       If irem <= 0 Then
3260:           ntwo = ntwo + ntwo
3270:           GoTo 3290
			End If
		End If
3280:   factors(factorIdx) = nrem
3290:   icase = 1
3300:   ifStart = 1
3310:   i1rng = np0
3320:   If idim - 4 < 0 Then
3330:       If realFlag <= 0 Then
3340:           icase = 2
3350:           i1rng = prevNp0 * (1 + Int(nprev / 2))
3360:           If idim - 1 <= 0 Then
3400:               icase = 3
3410:               i1rng = np0
3420:               If ntwo - np0 > 0 Then
3430:                   icase = 4
3440:                   ifStart = 2
3450:                   ntwo = Int(ntwo / 2)
3460:                   nDim = Int(nDim / 2)
3470:                   np1 = Int(np1 / 2)
3480:                   ntot = Int(ntot / 2)
3490:                   idxA = 1
3500:                   For idxB = 1 To ntot
3510:                       xo(idxB) = xo(idxA)
3520:                       idxA = idxA + 2
3530:                   Next idxB
					End If
				End If
			End If
		End If
3540:   If ntwo - np1 >= 0 Then
3550:       np2hf = Int(np1 / 2)
3560:       idxB = 1
3570:       For i2 = 1 To np1 Step np0
3580:           If idxB - i2 < 0 Then
3590:               i1max = i2 + np0 - 2
3600:               For i1 = i2 To i1max Step 2
3610:                   For i3 = i1 To ntot Step np1
3620:                       j3 = idxB + i3 - i2
3630:                       tempR = xo(i3)
3640:                       tempI = xo(i3 + 1)
3650:                       xo(i3) = xo(j3)
3660:                       xo(i3 + 1) = xo(j3 + 1)
3670:                       xo(j3) = tempR
3680:                       xo(j3 + 1) = tempI
3690:                   Next i3
3700:               Next i1
				End If
3710:           nrem = np2hf
				' With realFlag 1, as set by the caller here, icase stays 1 and i1rng = np0. When
				' nDim is a pure power of two (ntwo >= np1), the points are put in bit-reversed
				' order by swapping pairs, and this loop moves idxB to the next bit-reversed
				' index. For example, for 8 points at step 2, idxB runs 1, 9, 5, 13, 3, 11, 7, 15.
				Do
3720:               If idxB - nrem <= 0 Then Exit Do
3730:               idxB = idxB - nrem
3740:               nrem = Int(nrem / 2)
3750:           Loop While nrem - np0 >= 0
3760:           idxB = idxB + nrem
3770:       Next i2
3780:       GoTo 4120
		End If
3790:   pairMax = 2 * nDim
3800:   i1 = -1
' Otherwise the reorder goes through scratch. For each block of np1, every point is copied to
' scratch while idxB steps like an odometer over the digits of the factors from ifStart upward,
' and the block is then copied back in order.
NextRotation:
		i1 = i1 + 2
		If i1 > np0 Then GoTo 4120
3810:   i3 = i1 - np1
NextBlock:
		i3 = i3 + np1
		If i3 > ntot Then GoTo 4110
3820:   idxB = i3
3830:   idxA = -1
NextPoint:
		idxA = idxA + 2
		If idxA > pairMax Then GoTo 4030
3840:   If icase - 3 <> 0 Then
3850:       scratch(idxA) = xo(idxB)
3860:       scratch(idxA + 1) = xo(idxB + 1)
3870:
		Else
3880:       scratch(idxA) = xo(idxB)
3890:       scratch(idxA + 1) = 0
		End If
3900:   span = np1
3910:   factorIdx = ifStart
3920:   If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then
			' A zero at factors(factorIdx) halts the load. With optimizing T, F or TT it leaves
			' quietly after setting errors = 1 and closing files; otherwise a message is shown and
			' the load ends after form2ref closes.
			If factors(factorIdx) = 0 Then
				errors = 1
				FileClose()
				form2ref.Close()
				Exit Sub
			End If
		End If
		If factors(factorIdx) = 0 Then
			MsgBox("ARITHMETIC OPERATION CANNOT BE PERFORMED. CHANGE WINDOW LENGTH BY 1 AND RERUN. Click on File then Open/Import(List/UPDATE) to make changes", MsgBoxStyle.OkOnly)
		End If
3930:
3940:   If factors(factorIdx) = 0 Then
			form2ref.Close()
			Exit Sub
		End If
3950:   subSpan = Int(span / factors(factorIdx))
3960:   idxB = idxB + subSpan
3970:   If idxB - i3 - span >= 0 Then
3980:       idxB = idxB - span
3990:       span = subSpan
4000:       factorIdx = factorIdx + 1
4010:       If span - np0 > 0 Then GoTo 3920
		End If
4020:   GoTo NextPoint
4030:   i2max = i3 + np1 - np0
4040:   idxA = 1
4050:   For i2 = i3 To i2max Step np0
4060:       xo(i2) = scratch(idxA)
4070:       xo(i2 + 1) = scratch(idxA + 1)
4080:       idxA = idxA + 2
4090:   Next i2
4100:   GoTo NextBlock
4110:   GoTo NextRotation
4120:   If ntwo - np0 <= 0 Then GoTo 5320
4130:   twoNp0 = np0 + np0
4140:   ipar = Int(ntwo / np0)
		' ipar starts as the power-of-two count ntwo/np0 and is divided by 4 until it is 2 or
		' less. Ending at 2 means an odd power, so one radix-2 pass over each pair (k0, k0 + np0)
		' runs first: 8 points give 2 and that pass, while 16 points give 1 and no pass.
		Do
4150:       If ipar - 2 < 0 Then GoTo 4300
4160:       If ipar - 2 = 0 Then Exit Do
4170:       ipar = Int(ipar / 4)
4180:   Loop
4190:   For i1 = 1 To i1rng Step 2
4200:       For k0 = i1 To ntot Step twoNp0
4210:           k1 = k0 + np0
4220:           tempR = xo(k1)
4230:           tempI = xo(k1 + 1)
4240:           xo(k1) = xo(k0) - tempR
4250:           xo(k1 + 1) = xo(k0 + 1) - tempI
4260:           xo(k0) = xo(k0) + tempR
4270:           xo(k0 + 1) = xo(k0 + 1) + tempI
4280:       Next k0
4290:   Next i1
4300:   mmax = np0
4310:   If mmax - Int(ntwo / 2) >= 0 Then GoTo 5320
4320:
4330:
4340:   GoTo 7740
4350:   lIdx = np0 - twoNp0
' Each NextSpan pass handles the twiddle angle lIdx/(4·mmax) of a full turn, with lIdx stepping by
' twoNp0 up to lmax, before mmax doubles and ipar toggles between 1 and 2. While nrem + lmax stays
' within mmax, the same butterflies are rerun with w turned by an eighth of a turn through (1 ±
' i)·rootHalf instead of recomputing the series.
NextSpan:
		lIdx = lIdx + twoNp0
		If lIdx > lmax Then GoTo 5290
4360:   nrem = lIdx
4370:   If mmax - np0 <= 0 Then GoTo 4610
4380:   fnum = 4
4390:   denom = mmax
4400:   denom = denom * fnum
4410:   fnum = lIdx
4420:   theta = -twoPi * fnum / denom
4430:   If direction >= 0 Then
4440:       theta = -theta
		End If
4450:   returnTo = 1940
4460:   seriesVal = 1
4470:   term = 1
4480:   startPower = 0
4490:   GoTo 6810
4500:   wr = seriesVal
4510:   returnTo = 1950
4520:   seriesVal = theta
4530:   startPower = 1
4540:   term = theta
4550:   GoTo 6810
4560:   wi = seriesVal
4570:   w2r = wr * wr - wi * wi
4580:   w2i = 2 * wr * wi
4590:   w3r = w2r * wr - w2i * wi
4600:   w3i = w2r * wi + w2i * wr
4610:   i1 = -1
		' wr and wi come from the series routine at label 7780 via returnTo 1940 (cosine) and 1950
		' (sine). That routine sums alternating Taylor terms, multiplying term by θ²/((n-1)n) at
		' each step, up to θ^18 for the cosine or θ^19 for the sine, and it uses L as the -1 sign.
		' w² and w³ are formed from w by complex multiplication.
		Do
			i1 = i1 + 2
			If i1 > i1rng Then Exit Do
4620:       kmin = i1 + ipar * nrem
4630:       If mmax - np0 <= 0 Then
4640:           kmin = i1
			End If
4650:       kdif = ipar * mmax
			' Each butterfly combines four points kdif apart into four outputs, with the ±i
			' rotation in t3 chosen by the sign of direction. The first stage (mmax = np0) uses no
			' twiddles. kdif grows fourfold after each sweep until 4·kdif passes ntwo, and kmin is
			' rescaled so that the same offset within its group is kept.
			Do
4660:           kstep = 4 * kdif
4670:           If kstep - ntwo > 0 Then Exit Do
4680:           For k0 = kmin To ntot Step kstep
4690:               k1 = k0 + kdif
4700:               k2 = k1 + kdif
4710:               k3 = k2 + kdif
4720:               If mmax - np0 <= 0 Then
4730:                   t0r = xo(k0) + xo(k1)
4740:                   t0i = xo(k0 + 1) + xo(k1 + 1)
4750:                   t1r = xo(k2) + xo(k3)
4760:                   t1i = xo(k2 + 1) + xo(k3 + 1)
4770:                   t2r = xo(k0) - xo(k1)
4780:                   t2i = xo(k0 + 1) - xo(k1 + 1)
4790:                   If direction < 0 Then
4800:                       t3r = xo(k2 + 1) - xo(k3 + 1)
4810:                       t3i = xo(k3) - xo(k2)
4820:
						Else
4830:                       t3r = xo(k3 + 1) - xo(k2 + 1)
4840:                       t3i = xo(k2) - xo(k3)
4850:
						End If
					Else
4860:                   u1r = w2r * xo(k1) - w2i * xo(k1 + 1)
4870:                   u1i = w2r * xo(k1 + 1) + w2i * xo(k1)
4880:                   u2r = wr * xo(k2) - wi * xo(k2 + 1)
4890:                   u2i = wr * xo(k2 + 1) + wi * xo(k2)
4900:                   u3r = w3r * xo(k3) - w3i * xo(k3 + 1)
4910:                   u3i = w3r * xo(k3 + 1) + w3i * xo(k3)
4920:                   t0r = xo(k0) + u1r
4930:                   t0i = xo(k0 + 1) + u1i
4940:                   t1r = u2r + u3r
4950:                   t1i = u2i + u3i
4960:                   t2r = xo(k0) - u1r
4970:                   t2i = xo(k0 + 1) - u1i
4980:                   If direction < 0 Then
4990:                       t3r = u2i - u3i
5000:                       t3i = u3r - u2r
5010:
						Else
5020:                       t3r = u3i - u2i
5030:                       t3i = u2r - u3r
						End If
					End If
5040:               xo(k0) = t0r + t1r
5050:               xo(k0 + 1) = t0i + t1i
5060:               xo(k1) = t2r + t3r
5070:               xo(k1 + 1) = t2i + t3i
5080:               xo(k2) = t0r - t1r
5090:               xo(k2 + 1) = t0i - t1i
5100:               xo(k3) = t2r - t3r
5110:               xo(k3 + 1) = t2i - t3i
5120:           Next k0
5130:           kdif = kstep
5140:           kmin = 4 * (kmin - i1) + i1
5150:       Loop
5160:   Loop
5170:   nrem = nrem + lmax
5180:   If nrem - mmax <= 0 Then
5190:       If direction < 0 Then
5200:           tempR = wr
5210:           wr = (wr + wi) * rootHalf
5220:           wi = (wi - tempR) * rootHalf
5230:           GoTo 4570
			End If
5240:       tempR = wr
5250:       wr = (wr - wi) * rootHalf
5260:       wi = (tempR + wi) * rootHalf
5270:       GoTo 4570
		End If
5280:   GoTo NextSpan
5290:   ipar = 3 - ipar
5300:   mmax = mmax + mmax
5310:   GoTo 4310
5320:   If ntwo - np1 >= 0 Then GoTo 6640
5330:   subSpan = ntwo
5340:   factorIdx = ifmin
5350:   np0hf = Int(np0 / 2)
5360:   span = factors(factorIdx) * subSpan
5370:   colCount = np0 + 1
5380:   If colCount - subSpan > 0 Then GoTo 5760
5390:   jj = colCount - np0
' For each odd factor, span = factor × subSpan. Unless subSpan is still np0, the points are first
' multiplied by twiddles: group jj gets successive powers of exp(±2πi(jj-1)/span), whose cosine
' and sine come from the series routine.
NextTwiddle:
		jj = jj + np0
		If jj > subSpan Then GoTo 5760
5400:   fnum = jj
5410:   fnum = fnum - 1
5420:   denom = span
5430:   theta = -twoPi * fnum / denom
5440:   If direction >= 0 Then
5450:       theta = -theta
		End If
5460:   returnTo = 2850
5470:   seriesVal = 1
5480:   term = 1
5490:   startPower = 0
5500:   GoTo 6810
5510:   wstpr = seriesVal
5520:   returnTo = 2860
5530:   seriesVal = theta
5540:   term = theta
5550:   startPower = 1
5560:   GoTo 6810
5570:   wstpi = seriesVal
5580:   wr = wstpr
5590:   wi = wstpi
5600:   jmin = jj + subSpan
5610:   jmax = jj + span - subSpan
5620:   For j1 = jmin To jmax Step subSpan
5630:       i1max = j1 + i1rng - 2
5640:       For i1 = j1 To i1max Step 2
5650:           For j3 = i1 To ntot Step span
5660:               tempR = xo(j3)
5670:               xo(j3) = xo(j3) * wr - xo(j3 + 1) * wi
5680:               xo(j3 + 1) = tempR * wi + xo(j3 + 1) * wr
5690:           Next j3
5700:       Next i1
5710:       tempR = wr
5720:       wr = wr * wstpr - wi * wstpi
5730:       wi = tempR * wstpi + wi * wstpr
5740:   Next j1
5750:   GoTo NextTwiddle
5760:   fnum = factors(factorIdx)
5770:   If optimizing = "T" Or optimizing = "F" Or optimizing = "TT" Then
			' The same zero-factor stop as in the reorder applies to the odd-factor passes.
			If fnum = 0 Then
				errors = 1
				FileClose()
				form2ref.Close()
				Exit Sub
			End If
		End If
		If fnum = 0 Then
			MsgBox("ARITHMETIC OPERATION CANNOT BE PERFORMED. CHANGE WINDOW LENGTH BY 1 AND RERUN. Click on File then Open/Import(List/UPDATE) to make changes.", MsgBoxStyle.Critical, "")
		End If
5790:   If fnum = 0 Then
			form2ref.Close()
			Exit Sub
		End If
5800:   theta = -twoPi / fnum
5810:   If direction >= 0 Then
5820:       theta = -theta
		End If
5830:   returnTo = 3110
5840:   seriesVal = 1
5850:   term = 1
5860:   startPower = 0
5870:   GoTo 6810
5880:   wstpr = seriesVal
5890:   returnTo = 3120
5900:   seriesVal = theta
5910:   term = theta
5920:   startPower = 1
5930:   GoTo 6810
5940:   wstpi = seriesVal
5950:   unitDigit = subSpan * (1 + Int(factors(factorIdx) / 2))
5960:   For i1 = 1 To i1rng Step 2
5970:       For i3 = i1 To ntot Step np1
5980:           jmax = i3 + unitDigit - subSpan
5990:           For j1 = i3 To jmax Step subSpan
6000:               j1max = j1 + subSpan - np0
6010:               For jj = j1 To j1max Step np0
6020:                   j2max = jj + np1 - span
6030:                   For j3 = jj To j2max Step span
6040:                       kIdx = j3 - j1 + i3
6050:                       jEnd = kIdx + span - subSpan
6060:                       idxA = 1 + Int((j3 - i3) / np0hf)
6070:                       If j1 - i3 <= 0 Then
6080:                           sumr = 0
6090:                           sumi = 0
6100:                           For idxB = kIdx To jEnd Step subSpan
6110:                               sumr = sumr + xo(idxB)
6120:                               sumi = sumi + xo(idxB + 1)
6130:                           Next idxB
6140:                           scratch(idxA) = sumr
6150:                           scratch(idxA + 1) = sumi
6160:
							Else
6170:                           jPair = 1 + Int((span - 2 * j1 + i3 + j3) / np0hf)
6180:                           idxB = jEnd
6190:                           sumr = xo(idxB)
6200:                           sumi = xo(idxB + 1)
6210:                           oldsr = 0
6220:                           oldsi = 0
6230:                           idxB = idxB - subSpan
								' The factor-p transform produces outputs k and p - k together. A
								' second-order recurrence, s = 2cos·s - s_prev + x, runs over the
								' inputs from last to first, and one final step with cos and sin
								' splits the result into the pair. Output 0 is the plain sum, and
								' wr and wi advance by the 2π/p step for each k.
								Do
6240:                               tempR = sumr
6250:                               tempI = sumi
6260:                               sumr = twowr * sumr - oldsr + xo(idxB)
6270:                               sumi = twowr * sumi - oldsi + xo(idxB + 1)
6280:                               oldsr = tempR
6290:                               oldsi = tempI
6300:                               idxB = idxB - subSpan
6310:                           Loop While idxB - kIdx > 0
6320:                           tempR = wr * sumr - oldsr + xo(idxB)
6330:                           tempI = wi * sumi
6340:                           scratch(idxA) = tempR - tempI
6350:                           scratch(jPair) = tempR + tempI
6360:                           tempR = wr * sumi - oldsi + xo(idxB + 1)
6370:                           tempI = wi * sumr
6380:                           scratch(idxA + 1) = tempR + tempI
6390:                           scratch(jPair + 1) = tempR - tempI
							End If
6400:                       N = N
6410:                   Next j3
6420:               Next jj
6430:               If j1 - i3 <= 0 Then
6440:                   wr = wstpr
6450:                   wi = wstpi
6460:
					Else
6470:                   tempR = wr
6480:                   wr = wr * wstpr - wi * wstpi
6490:                   wi = tempR * wstpi + wi * wstpr
					End If
6500:               twowr = wr + wr
6510:           Next j1
6520:           idxA = 1
6530:           i2max = i3 + np1 - np0
6540:           For i2 = i3 To i2max Step np0
6550:               xo(i2) = scratch(idxA)
6560:               xo(i2 + 1) = scratch(idxA + 1)
6570:               idxA = idxA + 2
6580:           Next i2
6590:       Next i3
6600:   Next i1
6610:   factorIdx = factorIdx + 1
6620:   subSpan = span
6630:   If subSpan - np1 < 0 Then GoTo 5360
6640:   Select Case icase
			' icase selects how this dimension finishes: 1 and 3 go straight to the next
			' dimension, 2 goes to the conjugate fill at label 7410, and 4 falls into the
			' real-data unpacking below. Label 6810 there is also the common entry that every
			' caller uses to reach the series routine.
			Case 1
				GoTo 7680
			Case 2
				GoTo 7410
			Case 3
				GoTo 7680
			Case 4
		End Select
6650:   nhalf = nDim
6660:   nDim = nDim + nDim
6670:   fnum = nDim
6680:   theta = -twoPi / fnum
6690:   If direction >= 0 Then
6700:       theta = -theta
		End If
6710:   returnTo = 3890
6720:   seriesVal = 1
6730:   term = 1
6740:   startPower = 0
6750:   GoTo 6810
6760:   wstpr = seriesVal
6770:   returnTo = 3900
6780:   seriesVal = theta
6790:   term = theta
6800:   startPower = 1
6810:   GoTo 7780
6820:   wstpi = seriesVal
6830:   wr = wstpr
6840:   wi = wstpi
6850:   imin = 3
6860:   kIdx = 2 * nhalf - 1
6870:   GoTo 7070
6880:   idxB = kIdx
6890:   For idxA = imin To ntot Step np1
6900:       sumr = (xo(idxA) + xo(idxB)) / 2
6910:       sumi = (xo(idxA + 1) + xo(idxB + 1)) / 2
6920:       difr = (xo(idxA) - xo(idxB)) / 2
6930:       difi = (xo(idxA + 1) - xo(idxB + 1)) / 2
6940:       tempR = wr * sumi + wi * difr
6950:       tempI = wi * sumi - wr * difr
6960:       xo(idxA) = sumr + tempR
6970:       xo(idxA + 1) = difi + tempI
6980:       xo(idxB) = sumr - tempR
6990:       xo(idxB + 1) = -difi + tempI
7000:       idxB = idxB + np1
7010:   Next idxA
7020:   imin = imin + 2
7030:   kIdx = kIdx - 2
7040:   tempR = wr
7050:   wr = wr * wstpr - wi * wstpi
7060:   wi = tempR * wstpi + wi * wstpr
7070:   If imin - kIdx < 0 Then GoTo 6880
7080:   If imin - kIdx <= 0 Then
7090:       If direction < 0 Then
7100:           For i1 = imin To ntot Step np1
7110:               xo(i1 + 1) = -xo(i1 + 1)
7120:           Next i1
			End If
		End If
7130:   np1 = np1 + np1
7140:   ntot = ntot + ntot
7150:   idxB = ntot + 1
7160:   imid = Int(ntot / 2) + 1
		' The unpacking doubles np1 and ntot and fills the upper half of each row from the lower
		' half as complex conjugates. The edge points get real values built from the sum and
		' difference of the real and imaginary parts at imin.
		Do
7170:       imin = imid - 2 * nhalf
7180:       idxA = imin
7190:       GoTo 7220
7200:       xo(idxB) = xo(idxA)
7210:       xo(idxB + 1) = -xo(idxA + 1)
7220:       idxA = idxA + 2
7230:       idxB = idxB - 2
7240:       If idxA - imid < 0 Then GoTo 7200
7250:       xo(idxB) = xo(imin) - xo(imin + 1)
7260:       xo(idxB + 1) = 0
7270:       If idxA - idxB < 0 Then GoTo 7310
7280:       If idxA - idxB >= 0 Then Exit Do
7290:       xo(idxB) = xo(idxA)
7300:       xo(idxB + 1) = xo(idxA + 1)
7310:       idxA = idxA - 2
7320:       idxB = idxB - 2
7330:       If idxA - imin > 0 Then GoTo 7290
7340:       xo(idxB) = xo(imin) + xo(imin + 1)
7350:       xo(idxB + 1) = 0
7360:       imid = imin
7370:   Loop
7380:   xo(firstIdx) = xo(firstIdx) + xo(secondIdx)
7390:   xo(secondIdx) = 0
7400:   GoTo 7680
7410:   If i1rng - np0 < 0 Then
7420:       For i3 = 1 To ntot Step np1
7430:           i2top = i3 + np1 - np0
7440:           For i2 = i3 To i2top Step np0
7450:               imin = i2 + i1rng
7490:               imid = i2 + np0 - 2
7500:               jEnd = 2 * i3 + np0 - imin
7510:               If i2 - i3 > 0 Then
7520:                   jEnd = jEnd + np1
					End If
7530:               If idim - 2 > 0 Then
7540:                   idxB = jEnd + prevNp0
7550:                   For idxA = imin To imid Step 2
7560:                       xo(idxA) = xo(idxB)
7570:                       xo(idxA + 1) = -xo(idxB + 1)
7580:                       idxB = idxB - 2
7590:                   Next idxA
					End If
7600:               idxB = jEnd
7610:               For idxA = imin To imid Step prevNp0
7620:                   xo(idxA) = xo(idxB)
7630:                   xo(idxA + 1) = -xo(idxB + 1)
7640:                   idxB = idxB - prevNp0
7650:               Next idxA
7660:           Next i2
7670:       Next i3
		End If
7680:   prevNp0 = np0
7690:   np0 = np1
7700:   nprev = nDim
7710:
7720:   GoTo NextFactor
7730:   If CallFrom = 1260 Then
			' The transform ends here, and CallFrom = 1260 returns it to the PARAM-writing loop at
			' label 1261.
			CallFrom = 0
			GoTo 1261
		End If
7740:
7750:   lmax = Int(mmax / 2)
7760:   If twoNp0 > lmax Then
			' lmax is the larger of mmax/2 and twoNp0, and it is the last twiddle offset that
			' NextSpan visits before mmax doubles.
			lmax = twoNp0
		End If
7770:   GoTo 4350
7780:
7790:   L = -1
7800:   mult = 1
7810:   For dcount = startPower To 19 Step 2
7820:       If dcount > 1 Then
7830:           mult = mult * L
7840:           kStart = dcount - 1
7850:           For kFact = kStart To dcount
7860:               term = term * theta
7870:               term = term / kFact
7880:           Next kFact
7890:           seriesVal = seriesVal + mult * term
			End If
7900:   Next dcount
7910:   If returnTo = 1940 Then GoTo 4500
7920:   If returnTo = 1950 Then GoTo 4560
7930:   If returnTo = 2850 Then GoTo 5510
7940:   If returnTo = 2860 Then GoTo 5570
7950:   If returnTo = 3110 Then GoTo 5880
7960:   If returnTo = 3120 Then GoTo 5940
7970:   If returnTo = 3890 Then GoTo 6760
7980:   If returnTo = 3900 Then GoTo 6820
' When monitor is nonzero, any error just closes files and form2ref and leaves. Otherwise Erl()
' picks the message: 1020 while reading WORK, 490 while opening a listed file, and a general
' prompt to recompute the parameters for other labels, after which all files close and errors = 1.
ErrorHandler:
		If monitor <> 0 Then
			Application.DoEvents()
			FileClose()
			form2ref.Close()
			Exit Sub
		End If
7990:   If Erl() = 1810 Then
			Resume 1810
		End If
8000:   If Erl() = 3930 Then
			Resume 3930
		End If
8020:   If Erl() = 8070 Then
			Resume 8070
		End If
8030:   If Erl() = 8580 Then
			Resume 8580
		End If
8040:   If Erl() = 830 Then
			Resume 830
		End If
8050:   Beep()
		If Erl() = 1020 Then
			MsgBox("Click on Calculate then Model Parameters calculate the model parameters", MsgBoxStyle.Exclamation, "")
			GoTo 8080
		End If
8060:   If Erl() = 290 Then
			MsgBox("Printer device not ready", MsgBoxStyle.Information, Module1.zensatix)
			FileClose()
			GoTo 8080
		End If
8065:   If Erl() = 490 Then
			' wf still holds the listed name whose open failed, because it was set from wfList
			' just before the open.
			MsgBox("File " & wf & " not found. Click on 'Calculate: Model Parameters' and try again.", MsgBoxStyle.Critical, Module1.zensatix)
			FileClose()
			GoTo 8080
		End If
8070:   MsgBox("Click on 'Calculate: Model Parameters' and try again.", MsgBoxStyle.Critical, Module1.zensatix)
8080:
8090:
8110:
8120:
8130:   FileClose()
		errors = 1
		form2ref.Close()
		Exit Sub
8140:
8390:
8400:   M = Int(T / 2)
8410:   M = M * 2
8420:   N = Int(T / 2)
8430:   N = N + 1
8440:   M = M - T
8450:   If M = 0 Then
			' The mirror block fills bins N+1..T of xo with conjugates of the lower bins: as K
			' counts down from 2T+1, bin j lands at T + 2 - j. L = N - 1 for even T leaves the
			' middle bin as read, and L = N for odd T. For example, T = 4 copies bin 2 to bin 4,
			' and T = 5 copies bins 2 and 3 to bins 5 and 4.
			L = N - 1
		End If
8460:   If M <> 0 Then
			L = N
		End If
8470:   K = 2 * T + 1
8480:   mult = 1
8490:   For J = 2 To L
8500:       mult = mult + 2
8510:       tempRe = xo(mult)
8520:       tempIm = xo(mult + 1)
8530:       K = K - 2
8540:       xo(K) = tempRe
8550:       xo(K + 1) = -tempIm
8560:   Next J
8570:   If CallFrom = 910 Then
			' Only CallFrom = 910 returns to the WORK-building loop; reached any other way, the
			' block ends the load with errors = 1.
			CallFrom = 0
			GoTo 911
		End If
8580:   FileClose()
		errors = 1
		form2ref.Close()
		Exit Sub
8590:
	End Sub
End Class
