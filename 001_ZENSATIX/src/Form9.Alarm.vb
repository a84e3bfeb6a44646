' When TextBox7 is clicked, the form reads an alarm settings row from SPCALARM to get a threshold.
' It then scores two series of n values, the residuals and then the fitted values, by how often
' their standardized values cross a ladder of seven cut levels. Both series go through the same
' steps: read and standardize the values, count crossings for each value and for its negation,
' keep the larger side, and turn the counts into observations per crossing and a mean squared
' excess. The fourteen numbers from each series go to file number 102 as one shared line, so that
' file must already be open for output, and the globals nh, t, mf and dt must be ready before the
' click.
Imports System.Drawing.Printing
Imports System.Windows.Forms.Application
Partial Public Class Form9
    Inherits System.Windows.Forms.Form

    Private Sub TextBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.Click

        Dim [out] As String, std As Single, cond As Single, mean1 As Single
        Dim resid As Single, pos As Single, estd As Single, rstd As Single, sigvalue As Single, moniter As String
        Dim xcen As Object, alarmtype As String
        Dim a1 As Single, a2 As Single, a3 As Single, a4 As Single, a5 As Single, a6 As Single, a7 As Single
        Dim a8 As Single, a9 As Single, a10 As Single, a11 As Single, a12 As Single, a13 As Single, a14 As Single
        Dim b1 As Single, b2 As Single, b3 As Single, b4 As Single, b5 As Single, b6 As Single, b7 As Single
        Dim b8 As Single, b9 As Single, b10 As Single, b11 As Single, b12 As Single, b13 As Single, b14 As Single
        Dim normalthreshold As Single, alpha As Single

        On Error GoTo L1
        ' n is both the number of values read from each data file and the divisor for every mean
        ' below, so each file must hold at least n values after its header line.
        n = nh - t - 1
75:
        ' If SPCALARM cannot be read, this value is kept and later clamped to 2.
        normalthreshold = 1000.0
        [out] = "1000"
        'find normal threshold
        FileOpen(1, "SPCALARM", OpenMode.Input)
        ' Only the first line is used. Fields are peeled off left to right: each step takes the
        ' text before the next comma, then cuts the string just past that comma, and the first
        ' field is discarded unread.
        [out] = LineInput(1)
        [out] = Mid([out], InStr([out], ",") + 1)
        ' If a field has no following comma, InStr returns 0 and Mid gets a length of -1, which
        ' raises an error; with Erl at 75 that leads to L0 and the fallback threshold.
        moniter = Mid([out], 1, InStr([out], ",") - 1)
        [out] = Mid([out], InStr([out], ",") + 1)
        sigvalue = CSng(Mid([out], 1, InStr([out], ",") - 1))
        [out] = Mid([out], InStr([out], ",") + 1)
        xcen = Mid([out], 1, InStr([out], ",") - 1)
        [out] = Mid([out], InStr([out], ",") + 1)
        xcen = xcen & "," & Mid([out], 1, InStr([out], ",") - 1)
        [out] = Mid([out], InStr([out], ",") + 1)
        xcen = xcen & "," & Mid([out], 1, InStr([out], ",") - 1)
        [out] = Mid([out], InStr([out], ",") + 1)
        alarmtype = Mid([out], 1, InStr([out], ",") - 1)
        [out] = Mid([out], InStr([out], ",") + 1)
        ' This field is taken without its first character, which is why the start is 2 and the
        ' length is reduced by 2.
        monitortype = Mid([out], 2, InStr([out], ",") - 2)
        [out] = Mid([out], InStr([out], ",") + 1)
        ' Val reads the leading number of what remains, so trailing text is ignored and a
        ' non-numeric field gives 0.
        normalthreshold = Val([out])
L0:
76:
        FileClose(1)
        ' Any threshold above 2, including the 1000 fallback, becomes 2. Values of 2 or less are
        ' used as read.
        If normalthreshold > 2 Then normalthreshold = 2
        ' Str gives a nonnegative number a leading space, and Mid from 2 drops it, so mf = 3 opens
        ' "resid3".
        FileOpen(1, "resid" & Mid(Str(mf), 2), OpenMode.Input)
        q = LineInput(1) 'skip the first line
        mean1 = 0
        For I = 1 To n
            ' Input reads one comma- or line-separated number into each slot of the shared dt
            ' array.
            Input(1, dt(I))
            mean1 = mean1 + dt(I)
        Next I
        mean1 = mean1 / n
        std = 0
        For I = 1 To n
            std = std + (dt(I) - mean1) * (dt(I) - mean1)
        Next I
        ' This is the population deviation, divided by n rather than n - 1. If all values are
        ' equal, std is 0 and the Single divisions below give infinity or NaN rather than an
        ' error.
        std = Math.Sqrt(std / n)

        a1 = 0
        a2 = 0
        a3 = 0
        a4 = 0
        a5 = 0
        a6 = 0
        a7 = 0
        b1 = 0
        b2 = 0
        b3 = 0
        b4 = 0
        b5 = 0
        b6 = 0
        b7 = 0
        a8 = 0
        a9 = 0
        a10 = 0
        a11 = 0
        a12 = 0
        a13 = 0
        a14 = 0
        b8 = 0
        b9 = 0
        b10 = 0
        b11 = 0
        b12 = 0
        b13 = 0
        b14 = 0

        ' Each value is standardized, then tested against seven cuts stepping down by 0.5 from the
        ' threshold. Cut k counts z > T - k or z < -T - k. With T = 2 and k = 1, a value counts
        ' when z > 1 or z < -3. Each hit adds (|z| - T)^2, measured from T in every band; for z =
        ' 1.2 that is 0.64 in the k = 1 band.
        For I = 1 To n
            resid = (dt(I) - mean1) / std
            If resid > normalthreshold Or resid < -normalthreshold Then
                a1 = a1 + 1
                a8 = a8 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 0.5 Or resid < -normalthreshold - 0.5 Then
                a2 = a2 + 1
                a9 = a9 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 1 Or resid < -normalthreshold - 1 Then
                a3 = a3 + 1
                a10 = a10 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 1.5 Or resid < -normalthreshold - 1.5 Then
                a4 = a4 + 1
                a11 = a11 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 2 Or resid < -normalthreshold - 2 Then
                a5 = a5 + 1
                a12 = a12 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 2.5 Or resid < -normalthreshold - 2.5 Then
                a6 = a6 + 1
                a13 = a13 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 3 Or resid < -normalthreshold - 3 Then
                a7 = a7 + 1
                a14 = a14 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If

            ' Repeating the tests on -z gives the mirror bands for b1..b14. For T = 2 and k = 1,
            ' these count z < -1 or z > 3.
            resid = -resid
            If resid > normalthreshold Or resid < -normalthreshold Then
                b1 = b1 + 1
                b8 = b8 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 0.5 Or resid < -normalthreshold - 0.5 Then
                b2 = b2 + 1
                b9 = b9 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 1 Or resid < -normalthreshold - 1 Then
                b3 = b3 + 1
                b10 = b10 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 1.5 Or resid < -normalthreshold - 1.5 Then
                b4 = b4 + 1
                b11 = b11 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 2 Or resid < -normalthreshold - 2 Then
                b5 = b5 + 1
                b12 = b12 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 2.5 Or resid < -normalthreshold - 2.5 Then
                b6 = b6 + 1
                b13 = b13 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 3 Or resid < -normalthreshold - 3 Then
                b7 = b7 + 1
                b14 = b14 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
        Next I

        ' For each band, the side with more crossings is kept. From here on, alpha, estd, rstd,
        ' cond, pos, resid and mean1 hold the seven band results in order from the highest cut to
        ' the lowest.
        alpha = a1
        If a1 < b1 Then alpha = b1
        estd = a2
        If a2 < b2 Then estd = b2
        rstd = a3
        If a3 < b3 Then rstd = b3
        cond = a4
        If a4 < b4 Then cond = b4
        pos = a5
        If a5 < b5 Then pos = b5
        resid = a6
        If a6 < b6 Then resid = b6
        mean1 = a7
        If a7 < b7 Then mean1 = b7

        ' A count becomes observations per crossing: with n = 200 and 8 crossings, the result is
        ' 25. A band with no crossings stays 0 instead of dividing by zero.
        If alpha > 0 Then alpha = n / alpha
        If estd > 0 Then estd = n / estd
        If rstd > 0 Then rstd = n / rstd
        If cond > 0 Then cond = n / cond
        If pos > 0 Then pos = n / pos
        If resid > 0 Then resid = n / resid
        If mean1 > 0 Then mean1 = n / mean1

        ' The same larger-side choice is made for the squared-excess sums, which reuse a1..a7.
        a1 = a8
        If a8 < b8 Then a1 = b8
        a2 = a9
        If a9 < b9 Then a2 = b9
        a3 = a10
        If a10 < b10 Then a3 = b10
        a4 = a11
        If a11 < b11 Then a4 = b11
        a5 = a12
        If a12 < b12 Then a5 = b12
        a6 = a13
        If a13 < b13 Then a6 = b13
        a7 = a14
        If a14 < b14 Then a7 = b14

        ' Dividing by n turns each kept sum into a mean squared excess per observation.
        a1 = a1 / n
        a2 = a2 / n
        a3 = a3 / n
        a4 = a4 / n
        a5 = a5 / n
        a6 = a6 / n
        a7 = a7 / n

        ' Print adds no line break, so all four result rows from both passes share one report
        ' line, ended by the PrintLine of the fitted pass.
        Print(102, " " & Format(alpha, "###0.000") & " " & Format(estd, "###0.000") & " " & Format(rstd, "###0.000") & " " & Format(cond, "###0.000") & " " & Format(pos, "###0.000") & " " & Format(resid, "###0.000") & " " & Format(mean1, "###0.000"))
        Print(102, " " & Format(a1, "###0.000000") & " " & Format(a2, "###0.000000") & " " & Format(a3, "###0.000000") & " " & Format(a4, "###0.000000") & " " & Format(a5, "###0.000000") & " " & Format(a6, "###0.000000") & " " & Format(a7, "###0.000000"))

        FileClose(1)

        ' The fitted series for the same mf goes through exactly the same steps, reusing every
        ' accumulator. That is why all of them are reset to 0 again first.
        FileOpen(1, "fitted" & Mid(Str(mf), 2), OpenMode.Input)
        q = LineInput(1) 'skip the first line
        mean1 = 0
        For I = 1 To n
            Input(1, dt(I))
            mean1 = mean1 + dt(I)
        Next I
        mean1 = mean1 / n
        std = 0
        For I = 1 To n
            std = std + (dt(I) - mean1) * (dt(I) - mean1)
        Next I
        std = Math.Sqrt(std / n)

        a1 = 0
        a2 = 0
        a3 = 0
        a4 = 0
        a5 = 0
        a6 = 0
        a7 = 0
        b1 = 0
        b2 = 0
        b3 = 0
        b4 = 0
        b5 = 0
        b6 = 0
        b7 = 0
        a8 = 0
        a9 = 0
        a10 = 0
        a11 = 0
        a12 = 0
        a13 = 0
        a14 = 0
        b8 = 0
        b9 = 0
        b10 = 0
        b11 = 0
        b12 = 0
        b13 = 0
        b14 = 0

        For I = 1 To n
            resid = (dt(I) - mean1) / std
            If resid > normalthreshold Or resid < -normalthreshold Then
                a1 = a1 + 1
                a8 = a8 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 0.5 Or resid < -normalthreshold - 0.5 Then
                a2 = a2 + 1
                a9 = a9 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 1 Or resid < -normalthreshold - 1 Then
                a3 = a3 + 1
                a10 = a10 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 1.5 Or resid < -normalthreshold - 1.5 Then
                a4 = a4 + 1
                a11 = a11 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 2 Or resid < -normalthreshold - 2 Then
                a5 = a5 + 1
                a12 = a12 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 2.5 Or resid < -normalthreshold - 2.5 Then
                a6 = a6 + 1
                a13 = a13 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 3 Or resid < -normalthreshold - 3 Then
                a7 = a7 + 1
                a14 = a14 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If

            resid = -resid
            If resid > normalthreshold Or resid < -normalthreshold Then
                b1 = b1 + 1
                b8 = b8 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 0.5 Or resid < -normalthreshold - 0.5 Then
                b2 = b2 + 1
                b9 = b9 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 1 Or resid < -normalthreshold - 1 Then
                b3 = b3 + 1
                b10 = b10 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 1.5 Or resid < -normalthreshold - 1.5 Then
                b4 = b4 + 1
                b11 = b11 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 2 Or resid < -normalthreshold - 2 Then
                b5 = b5 + 1
                b12 = b12 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 2.5 Or resid < -normalthreshold - 2.5 Then
                b6 = b6 + 1
                b13 = b13 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
            If resid > normalthreshold - 3 Or resid < -normalthreshold - 3 Then
                b7 = b7 + 1
                b14 = b14 + (Math.Abs(resid) - normalthreshold) ^ 2
            End If
        Next I

        alpha = a1
        If a1 < b1 Then alpha = b1
        estd = a2
        If a2 < b2 Then estd = b2
        rstd = a3
        If a3 < b3 Then rstd = b3
        cond = a4
        If a4 < b4 Then cond = b4
        pos = a5
        If a5 < b5 Then pos = b5
        resid = a6
        If a6 < b6 Then resid = b6
        mean1 = a7
        If a7 < b7 Then mean1 = b7

        If alpha > 0 Then alpha = n / alpha
        If estd > 0 Then estd = n / estd
        If rstd > 0 Then rstd = n / rstd
        If cond > 0 Then cond = n / cond
        If pos > 0 Then pos = n / pos
        If resid > 0 Then resid = n / resid
        If mean1 > 0 Then mean1 = n / mean1

        a1 = a8
        If a8 < b8 Then a1 = b8
        a2 = a9
        If a9 < b9 Then a2 = b9
        a3 = a10
        If a10 < b10 Then a3 = b10
        a4 = a11
        If a11 < b11 Then a4 = b11
        a5 = a12
        If a12 < b12 Then a5 = b12
        a6 = a13
        If a13 < b13 Then a6 = b13
        a7 = a14
        If a14 < b14 Then a7 = b14

        a1 = a1 / n
        a2 = a2 / n
        a3 = a3 / n
        a4 = a4 / n
        a5 = a5 / n
        a6 = a6 / n
        a7 = a7 / n

        ' These values follow the residual results on the same report line, in the same column
        ' order.
        Print(102, " " & Format(alpha, "###0.000") & " " & Format(estd, "###0.000") & " " & Format(rstd, "###0.000") & " " & Format(cond, "###0.000") & " " & Format(pos, "###0.000") & " " & Format(resid, "###0.000") & " " & Format(mean1, "###0.000"))
        ' PrintLine ends the line, so each click adds one row of 28 numbers to file 102.
        PrintLine(102, " " & Format(a1, "###0.000000") & " " & Format(a2, "###0.000000") & " " & Format(a3, "###0.000000") & " " & Format(a4, "###0.000000") & " " & Format(a5, "###0.000000") & " " & Format(a6, "###0.000000") & " " & Format(a7, "###0.000000"))
        FileClose(1)
        Exit Sub

' Errors land here. When monitor is nonzero, the handler only pumps pending window messages and
' the method ends.
L1:
        If monitor <> 0 Then
            DoEvents()
        Else
            ' Only a failure inside the SPCALARM read resumes, at L0, so scoring continues with
            ' the fallback threshold. A failure during scoring leaves Erl at 76 and ends the
            ' method.
            If Erl() = 75 Then Resume L0
        End If
    End Sub

    ''' <summary>
    ''' The handler body is empty, so editing TextBox8 has no effect here.
    ''' </summary>
    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged

    End Sub
End Class
