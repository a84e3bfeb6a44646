''' <summary>
''' Estimates the model parameters from the window spectra that Form7 leaves in the WORK files and
''' writes the parameter file &lt;stem&gt;.PW, named as Form9 names it. The file holds the header
''' "window,options,varlist", then for each output series and each input series Int(t/2)+1 lines
''' "re,im" (the transfer weight at each frequency), then the tf*tf matrix W by rows. Form9
''' multiplies the spectrum of the last window of every input series by the weights to get the
''' spectrum of the window one step ahead; Form10 uses W for the prediction intervals. errors=1
''' signals failure to the caller.
''' </summary>
Module TransferWeights

    ''' <summary>
    ''' For each frequency the weights of output series m are the least squares solution of
    ''' Y(m, window s-1) = sum over l of H(m, l) * X(l, window s), taken over all pairs of windows
    ''' one step apart. W is the inverse of the sum of products of the series values that feed the
    ''' one-step forecasts (points t+1 to nh-1).
    ''' </summary>
    Public Sub EstimateTransferWeights()
        Dim tf, nh, t, mr, nw, mf, l, k, s, i, j As Integer
        Dim f, drive, pw, pf, adp, dp As String
        Dim re, im, ridge As Double
        On Error GoTo ErrorHandler
        FileClose()
        FileOpen(3, "LINK", OpenMode.Input)
        inputq = LineInput(3)
        myArray = Split(inputq, ",")
        nh = myArray(5)
        t = myArray(6)
        FileClose(3)
        mr = Int(t / 2) + 1
        nw = nh - t
        drive = ""
        pw = ""
        pf = ""
        adp = ""
        f = "FILES"
        FileOpen(4, "FILES", OpenMode.Input)
        Input(4, tf)
        Dim value(tf, nh) As Double
        For mf = 1 To tf
            Input(4, f)
            ' The last name with a B: or C: prefix gives the folder of the WORK files, as in Form7.
            If Mid(f, 1, 2) = "B:" Or Mid(f, 1, 2) = "b:" Or Mid(f, 1, 2) = "C:" Or Mid(f, 1, 2) = "c:" Then drive = Mid(f, 1, 2)
            ' The file name and the variable list are built as Form9 builds them.
            If Mid(f, 2, 1) = ":" Then
                pw = pw & Mid(f, 3, 1) : pf = pf & Mid(f, 3) & "*"
                If tf = 1 Then pw = Mid(f, 3, InStr(f & ".", ".") - 3)
            Else
                pw = pw & Mid(f, 1, 1) : pf = pf & f & "*"
                If tf = 1 Then pw = Mid(f, 1, InStr(f & ".", ".") - 1)
            End If
            FileOpen(1, f, OpenMode.Input)
            LineInput(1)
            inputq = LineInput(1)
            myArray = Split(inputq, ",")
            dp = myArray(3)
            adp = adp & dp & "+"
            For i = 1 To nh
                inputq = LineInput(1)
                myArray = Split(inputq, ",")
                value(mf, i) = Val(myArray(3))
            Next i
            FileClose(1)
        Next mf
        FileClose(4)
        ' Window i of a WORK file ends at point nh-i+1, so window s-1 is window s one step later.
        Dim xr(tf, nw, mr), xi(tf, nw, mr) As Double
        For mf = 1 To tf
            f = drive & "WORK" & Mid(Str(mf), 2)
            FileOpen(1, f, OpenMode.Input)
            For s = 1 To nw
                For k = 1 To mr
                    Input(1, xr(mf, s, k))
                    Input(1, xi(mf, s, k))
                Next k
            Next s
            FileClose(1)
        Next mf
        ' The complex normal equations G h = c are solved as the real system [Gr -Gi; Gi Gr].
        Dim hr(tf, tf, mr), hi(tf, tf, mr) As Double
        Dim a(2 * tf, 2 * tf), b(2 * tf, tf) As Double
        For k = 1 To mr
            For i = 1 To 2 * tf
                For j = 1 To 2 * tf
                    a(i, j) = 0
                Next j
                For mf = 1 To tf
                    b(i, mf) = 0
                Next mf
            Next i
            For s = 2 To nw
                For i = 1 To tf
                    For j = 1 To tf
                        re = xr(i, s, k) * xr(j, s, k) + xi(i, s, k) * xi(j, s, k)
                        im = xr(i, s, k) * xi(j, s, k) - xi(i, s, k) * xr(j, s, k)
                        a(i, j) = a(i, j) + re : a(tf + i, tf + j) = a(tf + i, tf + j) + re
                        a(i, tf + j) = a(i, tf + j) - im : a(tf + i, j) = a(tf + i, j) + im
                    Next j
                    For mf = 1 To tf
                        b(i, mf) = b(i, mf) + xr(mf, s - 1, k) * xr(i, s, k) + xi(mf, s - 1, k) * xi(i, s, k)
                        b(tf + i, mf) = b(tf + i, mf) + xi(mf, s - 1, k) * xr(i, s, k) - xr(mf, s - 1, k) * xi(i, s, k)
                    Next mf
                Next i
            Next s
            ' A frequency that no window carries (exactly periodic data) gets zero weights.
            ridge = 0
            For i = 1 To 2 * tf
                ridge = ridge + a(i, i)
            Next i
            ridge = ridge * 0.000000001 / (2 * tf) + 1.0E-30
            For i = 1 To 2 * tf
                a(i, i) = a(i, i) + ridge
            Next i
            Solved(a, b, 2 * tf, tf)
            For mf = 1 To tf
                For l = 1 To tf
                    hr(mf, l, k) = b(l, mf)
                    hi(mf, l, k) = b(tf + l, mf)
                Next l
            Next mf
        Next k
        Dim w(tf, tf), r(tf, tf) As Double
        For i = 1 To tf
            w(i, i) = 1
            For j = 1 To tf
                For s = t + 1 To nh - 1
                    r(i, j) = r(i, j) + value(i, s) * value(j, s)
                Next s
            Next j
        Next i
        If Not Solved(r, w, tf, tf) Then
            MsgBox("One time series is so close to or so highly correlated with another as to be unnecessary. Click on File then Specify Variables to change the list of variables.", MsgBoxStyle.Critical, zensatix)
            errors = 1
            Exit Sub
        End If
        FileOpen(2, pw & ".PW", OpenMode.Output)
        PrintLine(2, t & "," & adp & "," & pf)
        For mf = 1 To tf
            For l = 1 To tf
                For k = 1 To mr
                    PrintLine(2, Str(hr(mf, l, k)) & "," & Str(hi(mf, l, k)))
                Next k
            Next l
        Next mf
        For i = 1 To tf
            For j = 1 To tf
                PrintLine(2, Str(w(i, j)))
            Next j
        Next i
        FileClose(2)
        errors = 0
        Exit Sub
ErrorHandler:
        FileClose()
        If Err.Number = 53 Then
            MsgBox("File " & f & " not found. " & vbCrLf & "Click on Calculate then Model Parameters to recalculate the model.", MsgBoxStyle.Critical, zensatix)
        Else
            MsgBox("An unknown error has occurred", MsgBoxStyle.Critical, "Model parameters err=" & Str(Err.Number))
        End If
        errors = 1
    End Sub

    ''' <summary>
    ''' Gaussian elimination with partial pivoting: solves a x = b for the m columns of b, which
    ''' receive the solution. Returns False when a pivot vanishes against the largest entry (a
    ''' singular matrix).
    ''' </summary>
    Private Function Solved(ByVal a(,) As Double, ByVal b(,) As Double, ByVal n As Integer, ByVal m As Integer) As Boolean
        Dim i, j, k, p As Integer
        Dim x, big As Double
        For i = 1 To n
            For j = 1 To n
                If Math.Abs(a(i, j)) > big Then big = Math.Abs(a(i, j))
            Next j
        Next i
        For k = 1 To n
            p = k
            For i = k + 1 To n
                If Math.Abs(a(i, k)) > Math.Abs(a(p, k)) Then p = i
            Next i
            If Math.Abs(a(p, k)) <= big * 0.000000000001 Then Return False
            For j = 1 To n
                x = a(k, j) : a(k, j) = a(p, j) : a(p, j) = x
            Next j
            For j = 1 To m
                x = b(k, j) : b(k, j) = b(p, j) : b(p, j) = x
            Next j
            For i = 1 To n
                If i <> k Then
                    x = a(i, k) / a(k, k)
                    For j = k To n
                        a(i, j) = a(i, j) - x * a(k, j)
                    Next j
                    For j = 1 To m
                        b(i, j) = b(i, j) - x * b(k, j)
                    Next j
                End If
            Next i
        Next k
        For k = 1 To n
            For j = 1 To m
                b(k, j) = b(k, j) / a(k, k)
            Next j
        Next k
        Return True
    End Function
End Module
