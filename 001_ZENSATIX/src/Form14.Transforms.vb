' Click handlers here act on shared values: one screens and transforms the current data value x
' according to the transform code in fly, the other rounds the scale step ys up to a tidy value.
' TextBox2_Click first checks x against each transform's domain and size limits. On a failure it
' shows a message, clears fly and calls PictureBox1_Click; because fly is then empty, none of the
' later transform lines match and x is left as it was. Both handlers run under On Error Resume
' Next, so a runtime error moves on to the next statement instead of stopping. The remaining
' handlers have empty bodies.
Partial Public Class Form14
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TextBox2_Click calls this with Nothing arguments after rejecting a value, but the body is
    ''' empty, so that call adds nothing beyond the message and the cleared fly.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.Click

        On Error Resume Next
        ' In each single-line If, every statement after Then is conditional, so fly is cleared and
        ' the message shown only when the test fails the value.
        If fly = "R" And x = 0 Then MsgBox(message & " The data file contains a zero.", MsgBoxStyle.OkOnly, "Reciprocals") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        ' The size limits keep results below about 10000: 21.5443 cubed is about 10000, 99.999
        ' squared is about 9999.8, and 464.1588 to the power 1.5 is about 10000.
        If fly = "e1" Then If Math.Abs(x) > 21.5443 Then MsgBox(message & message2, MsgBoxStyle.OkOnly, "Exponentiation") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        If fly = "e2" Then If Math.Abs(x) > 99.999 Then MsgBox(message & message2, MsgBoxStyle.OkOnly, "Exponentiatin") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        ' Square roots, cube roots and the other fractional powers of a negative base are not
        ' real, so negatives are refused for these codes before the e3 size check runs.
        If fly = "e3" Or fly = "e4" Or fly = "e5" Or fly = "e8" Or fly = "e9" Or fly = "e10" Then If x < 0 Then MsgBox(message & " The data contains a negative number.", MsgBoxStyle.OkOnly, "Exponentiation") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        If fly = "e3" Then If Math.Abs(x) > 464.1588 Then MsgBox(message & message2, MsgBoxStyle.OkOnly, "Exponentiatin") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        ' The negative-exponent codes divide by x, so zero is refused first.
        If fly = "e6" Or fly = "e7" Or fly = "e8" Or fly = "e9" Or fly = "e10" Then If x = 0 Then MsgBox(message & " The data file contains a zero.", MsgBoxStyle.OkOnly, "Exponentiation") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        ' A limit on 1/x is a lower limit on x. For example, x = 0.04 gives 1/x = 25, above
        ' 21.5443, so it is rejected, since 0.04^-3 would be 15625.
        If fly = "e6" Then If Math.Abs(1 / x) > 21.5443 Then MsgBox(message & message2, MsgBoxStyle.OkOnly, "Exponentiation") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        If fly = "e7" Then If Math.Abs(1 / x) > 99.999 Then MsgBox(message & message2, MsgBoxStyle.OkOnly, "Exponentiatin") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        If fly = "e8" Then If Math.Abs(1 / x) > 464.1588 Then MsgBox(message & message2, MsgBoxStyle.OkOnly, "Exponentiatin") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        If fly = "L" Or fly = "L10" Then If x <= 0 Then MsgBox(message & " The data file contains a zero or a negative number.", MsgBoxStyle.OkOnly, "Logarithms") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        ' Exp(9.2) is about 9897 and 10^3.99 is about 9772, so these caps keep inverse logarithms
        ' below 10000 as well.
        If fly = "IL" Then If x > 9.2 Then MsgBox(message & message2, MsgBoxStyle.OkOnly, "Inverse Logarithms") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        If fly = "IL10" Then If x > 3.99 Then MsgBox(message & message2, MsgBoxStyle.OkOnly, "Inverse Logarithms") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        If fly = "L" Or fly = "L10" Then If x <= 0 Then MsgBox(message & " The data file contains a zero or a negative number.", MsgBoxStyle.OkOnly, "Logarithms") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        If fly = "IL" Then If x > 9.2 Then MsgBox(message & message2, MsgBoxStyle.OkOnly, "Inverse Logarithms") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        If fly = "IL10" Then If x > 3.99 Then MsgBox(message & message2, MsgBoxStyle.OkOnly, "Inverse Logarithms") : fly = "" : PictureBox1_Click(Nothing, Nothing)
        ' These lines are reached only if fly survived the checks, and each code matches at most
        ' one of them, so x is transformed once or not at all.
        If fly = "R" Then x = 1 / x
        If fly = "e1" Then x = x ^ 3
        If fly = "e2" Then x = x ^ 2
        If fly = "e3" Then x = x ^ 1.5
        If fly = "e4" Then x = x ^ (1 / 2)
        If fly = "e5" Then x = x ^ (1 / 3)
        If fly = "e6" Then x = x ^ -3
        If fly = "e7" Then x = x ^ -2
        If fly = "e8" Then x = x ^ -1.5
        If fly = "e9" Then x = x ^ -0.5
        If fly = "e10" Then x = x ^ -(1 / 3)
        If fly = "DT" Then x = x / I
        If fly = "Dt" Then x = x / Math.Sqrt(I)
        If fly = "L" Then x = Math.Log(x)
        ' 0.434294481 is 1/ln 10, so this gives the base-10 logarithm; x = 100 gives 4.60517 ×
        ' 0.434294481 = 2.
        If fly = "L10" Then x = Math.Log(x) * 0.434294481
        If fly = "IL" Then x = Math.Exp(x)
        ' 2.302585093 is ln 10, so this gives 10^x; x = 2 gives Exp(4.60517) = 100.
        If fly = "IL10" Then x = Math.Exp(x * 2.302585093)

    End Sub

    ''' <summary>
    ''' Rounds ys up to the next value in the 1, 2, 4, 5, 10 series for its decade, from 0.000000001
    ''' up to 1000.
    ''' </summary>
    Private Sub TextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Click

        On Error Resume Next
        ' Each test covers a band that is open below and closed above. Once ys is set to a band's
        ' upper bound, it fails the strict lower bound of the next test, so only one band applies.
        ' For example, 3 becomes 4, 0.07 becomes 0.1, and 2 stays 2.
        If ys > 0 And ys <= 0.000000001 Then
            ys = 0.000000001
        End If
        If ys > 0.000000001 And ys <= 0.000000002 Then
            ys = 0.000000002
        End If
        If ys > 0.000000002 And ys <= 0.000000004 Then
            ys = 0.000000004
        End If
        If ys > 0.000000004 And ys <= 0.000000005 Then
            ys = 0.000000005
        End If
        If ys > 0.000000005 And ys <= 0.00000001 Then
            ys = 0.00000001
        End If
        If ys > 0.00000001 And ys <= 0.00000002 Then
            ys = 0.00000002
        End If
        If ys > 0.00000002 And ys <= 0.00000004 Then
            ys = 0.00000004
        End If
        If ys > 0.00000004 And ys <= 0.00000005 Then
            ys = 0.00000005
        End If
        If ys > 0.00000005 And ys <= 0.0000001 Then
            ys = 0.0000001
        End If
        If ys > 0.0000001 And ys <= 0.0000002 Then
            ys = 0.0000002
        End If
        If ys > 0.0000002 And ys <= 0.0000004 Then
            ys = 0.0000004
        End If
        If ys > 0.0000004 And ys <= 0.0000005 Then
            ys = 0.0000005
        End If
        If ys > 0.0000005 And ys <= 0.000001 Then
            ys = 0.000001
        End If
        If ys > 0.000001 And ys <= 0.000002 Then
            ys = 0.000002
        End If
        If ys > 0.000002 And ys <= 0.000004 Then
            ys = 0.000004
        End If
        If ys > 0.000004 And ys <= 0.000005 Then
            ys = 0.000005
        End If
        If ys > 0.000005 And ys <= 0.00001 Then
            ys = 0.00001
        End If
        If ys > 0.00001 And ys <= 0.00002 Then
            ys = 0.00002
        End If
        If ys > 0.00002 And ys <= 0.00004 Then
            ys = 0.00004
        End If
        If ys > 0.00004 And ys <= 0.00005 Then
            ys = 0.00005
        End If
        If ys > 0.00005 And ys <= 0.0001 Then
            ys = 0.0001
        End If
        If ys > 0.0001 And ys <= 0.0002 Then
            ys = 0.0002
        End If
        If ys > 0.0002 And ys <= 0.0004 Then
            ys = 0.0004
        End If
        If ys > 0.0004 And ys <= 0.0005 Then
            ys = 0.0005
        End If
        If ys > 0.0005 And ys <= 0.001 Then
            ys = 0.001
        End If
        If ys > 0.001 And ys <= 0.002 Then
            ys = 0.002
        End If
        If ys > 0.002 And ys <= 0.004 Then
            ys = 0.004
        End If
        If ys > 0.004 And ys <= 0.005 Then
            ys = 0.005
        End If
        If ys > 0.005 And ys <= 0.01 Then
            ys = 0.01
        End If
        If ys > 0.01 And ys <= 0.02 Then
            ys = 0.02
        End If
        If ys > 0.02 And ys <= 0.04 Then
            ys = 0.04
        End If
        If ys > 0.04 And ys <= 0.05 Then
            ys = 0.05
        End If
        If ys > 0.05 And ys <= 0.1 Then
            ys = 0.1
        End If
        If ys > 0.1 And ys <= 0.2 Then
            ys = 0.2
        End If
        If ys > 0.2 And ys <= 0.4 Then
            ys = 0.4
        End If
        If ys > 0.4 And ys <= 0.5 Then
            ys = 0.5
        End If
        If ys > 0.5 And ys <= 1 Then
            ys = 1
        End If
        If ys > 1 And ys <= 2 Then
            ys = 2
        End If
        If ys > 2 And ys <= 4 Then
            ys = 4
        End If
        If ys > 4 And ys <= 5 Then
            ys = 5
        End If
        If ys > 5 And ys <= 10 Then
            ys = 10
        End If
        If ys > 10 And ys <= 20 Then
            ys = 20
        End If
        If ys > 20 And ys <= 40 Then
            ys = 40
        End If
        If ys > 40 And ys <= 50 Then
            ys = 50
        End If
        If ys > 50 And ys <= 100 Then
            ys = 100
        End If
        If ys > 100 And ys <= 200 Then
            ys = 200
        End If
        If ys > 200 And ys <= 400 Then
            ys = 400
        End If
        If ys > 400 And ys <= 500 Then
            ys = 500
        End If
        ' Values of zero or less, and values above 1000, match no band and pass through unchanged.
        If ys > 500 And ys <= 1000 Then
            ys = 1000
        End If

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

End Class
