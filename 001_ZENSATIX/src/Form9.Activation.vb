' Runs the forecast-function activation dialog. The TextBox8 click handler reads the required tier
' `tf` from "FILES" and the stored activation state `dem` from the `WinDir` file "FcAaMsUt". It
' also reads or creates a customer number in "customer.num", then prompts for and checks an
' activation code until it is accepted or the user cancels. The stored state is either a
' mm-dd-yyyy date or "FcAaMsUt" followed by a tier digit (1, 3 or 7), and the tier checks compare
' that digit with `tf`. The button handlers close or hide this form together with `form2`. The
' TextBox9 click handler busy-waits for `d` seconds.
Partial Public Class Form9
    Inherits System.Windows.Forms.Form

    Private Sub TextBox8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.Click
        ' The handler below uses Erl, so its behaviour depends on the numbered labels in this
        ' method. Errors from lines before label 1132 give Erl 0 and simply resume.
        On Error GoTo eRRORhANDLER
        Dim customerNumber, prompt As String
        Dim day, invalid, num, year As Single
        FileOpen(1, "FILES", OpenMode.Input)
        Input(1, tf)
        FileClose(1)
1132:   FileOpen(1, WinDir & "FcAaMsUt", OpenMode.Input)
        Input(1, dem)
        FileClose(1)
        If Len(dem) Then

        End If
eRRORhANDLER1132:
1137:   If Len(dem) < 9 Then dem = "000000000"

        'customer number=================================================================
2140:   customerNumber = ""
        ' If this file is missing, the handler closes the channel and resumes on the next line, so
        ' `customerNumber` stays empty and a new number is generated.
        FileOpen(1, launchdir & "customer.num", OpenMode.Input)
        Input(1, customerNumber)
        FileClose(1)
        If customerNumber = "" Then
            ' Scrambles the current time digits into a six-digit number. For example, "14:35:27"
            ' takes positions 7, 4, 2, 5, 8, 1 and gives "234571".
            customerNumber = Mid(TimeString, 7, 1) & Mid(TimeString, 4, 1) & Mid(TimeString, 2, 1) & Mid(TimeString, 5, 1) & Mid(TimeString, 8, 1) & Mid(TimeString, 1, 1)
            FileOpen(1, launchdir & "customer.num", OpenMode.Output)
            PrintLine(1, customerNumber)
            FileClose(1)
        End If
        'customer number=================================================================
        q = ""
        If Licensee <> "Educational Version" Then
            q = "Contact " & Licensee
        End If
        q = q & vbLf & VendorTelephone & vbLf & vbLf & "Or contact the DEALER (vendor) that sold you this product." & vbLf & vbLf & "Give them the following customer number: " & customerNumber & vbLf & "and request the appropriate activation code." & vbLf & vbLf & Website & vbLf & "For more information click on Help About " & zensatix
        ' A dash at positions 3 and 6 means the state holds a date written by the dashed-code
        ' branch below.
        If Mid(dem, 3, 1) = "-" And Mid(dem, 6, 1) = "-" Then
            ' Approximates elapsed days as month*31 + day + year*365 for today minus the stored
            ' date.
            num = Val(Mid(DateString, 1, 2)) * 31 + Val(Mid(DateString, 4, 2)) + Val(Mid(DateString, 7, 4)) * 365 - Val(Mid(dem, 1, 2)) * 31 - Val(Mid(dem, 4, 2)) - Val(Mid(dem, 7, 4)) * 365
            ' When 50 or fewer days have passed, `dem` stays "FcAaMsUt7", so the tier checks below
            ' skip the prompt for any `tf` up to 7.
            dem = "FcAaMsUt7"
            If num > 50 Then
                FileOpen(1, WinDir & "fcaamsut", OpenMode.Output)
                Mid(dem, 1, 10) = "00-00-0000"
                PrintLine(1, dem)
                FileClose(1)
                MsgBox("Congratulations!  You purchased " & zensatix & " at least 30 days ago. You are the proud new owner, and we thank you." & Chr(13) & Chr(10) & q, , "FORECAST FUNCTION ACTIVATION")
            End If
        End If
        prompt = "Before you can continue, a one-time-only forecast function activation is required for this computer. "
        prompt = prompt & "Please contact your vendor to obtain your activation code. "
        prompt = prompt & vbLf & vbLf & "Activation of the forecasting function is only required once. However, when you receive the code, please write it down for your convenience. " & vbLf
        'If variables were activated before, skip this entire if
        If tf = 1 Then
            If dem = "FcAaMsUt1" Or dem = "FcAaMsUt3" Or dem = "FcAaMsUt7" Then GoTo 34475
        End If
        If tf <= 3 Then
            If dem = "FcAaMsUt3" Or dem = "FcAaMsUt7" Then GoTo 34475
        End If
        If tf <= 7 Then
            If dem = "FcAaMsUt7" Then GoTo 34475
        End If
        If Len(dem) = 9 And Val(Mid(dem, 9, 1)) Then
            prompt = prompt & vbLf & vbLf & "Your computer is currently activated for " & Mid(dem, 9, 1) & "variable(s)." & vbLf
        End If
        If tf = 1 Then
            If Val(Mid(dem, 9, 1)) < 1 Then prompt = prompt & vbLf & "You must obtain a " & zensatix & " activation code for 1 variable, 3 variables or 7 variables." & vbLf & vbLf
        End If
        If tf > 1 And tf <= 3 Then
            If Val(Mid(dem, 9, 1)) < 3 Then prompt = prompt & vbLf & "You must obtain a " & zensatix & " activation code for 3 variables or 7 variables." & vbLf & vbLf
        End If
        If tf > 3 And tf <= 7 Then
            If Val(Mid(dem, 9, 1)) < 7 Then prompt = prompt & vbLf & "You must obtain a " & zensatix & " activation code for 7 variables." & vbLf & vbLf
        End If
        ' Cancel closes the form without changing the stored state.
        If MsgBox(prompt & vbLf & q, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, "FORECAST FUNCTION ACTIVATION") = MsgBoxResult.Cancel Then Me.Close() : Exit Sub
1044:   prompt = InputBox("Your customer number is:" & vbLf & customerNumber & vbLf & vbLf & "Enter the activation code that you received from your vendor.", "ENTER ACTIVATION CODE")
        If prompt = "" Then Me.Close() : Exit Sub
        ' A code of fewer than nine characters is rejected, and the user is asked again at label
        ' 1044.
        If Len(prompt) < 9 Then MsgBox("You entered an invalid activation code.", , "FORECAST FUNCTION ACTIVATION") : GoTo 1044
        ' An undashed code has its first and last characters removed before it is decoded.
        If InStr(prompt, "-") = 0 Then prompt = Mid(prompt, 2) : prompt = Mid(prompt, 1, Len(prompt) - 1)
        If InStr(prompt, "-") Then
            ' A dashed (date) code is accepted only when no date and no tier is stored yet.
            If Mid(dem, 3, 1) = "-" And Mid(dem, 6, 1) = "-" Then MsgBox("You entered an invalid activation code.", , "FORECAST FUNCTION ACTIVATION") : GoTo 1044
            If dem = "FcAaMsUt1" Or dem = "FcAaMsUt3" Or dem = "FcAaMsUt7" Then MsgBox("You entered an invalid activation code.", , "FORECAST FUNCTION ACTIVATION") : GoTo 1044
            ' Keeps characters 1–2, 6–7 and everything from position 11 onward. The remaining
            ' digits are then reordered into month, day and year.
            prompt = Mid(prompt, 1, 2) & Mid(prompt, 6, 2) & Mid(prompt, 11)
            mm = Val(Mid(prompt, 8, 1) & Mid(prompt, 5, 1))
            day = Val(Mid(prompt, 4, 1) & Mid(prompt, 2, 1))
            year = Val(Mid(prompt, 3, 1) & Mid(prompt, 6, 1) & Mid(prompt, 1, 1) & Mid(prompt, 7, 1))
            invalid = 0
            ' The month must be 1 to 12, the day 1 to 31, and the year between 2007 and the
            ' current year. The combined date also may not lie after today, using the same 31/365
            ' measure.
            If mm < 1 Or mm > 12 Or day < 1 Or day > 31 Or year < 2007 Or year > Val(Mid(DateString, 7, 4)) Then invalid = 1
            If mm * 31 + day + year * 365 > Val(Mid(DateString, 1, 2)) * 31 + Val(Mid(DateString, 4, 2)) + Val(Mid(DateString, 7, 4)) * 365 Then invalid = 1
            If invalid Then MsgBox("You entered an invalid activation code.", , "MONITOR ACTIVATION") : GoTo 1044
            FileOpen(1, WinDir & "FcAaMsUt", OpenMode.Output)
            PrintLine(1, Mid(prompt, 8, 1) & Mid(prompt, 5, 1) & "-" & Mid(prompt, 4, 1) & Mid(prompt, 2, 1) & "-" & Mid(prompt, 3, 1) & Mid(prompt, 6, 1) & Mid(prompt, 1, 1) & Mid(prompt, 7, 1))
            FileClose(1)
        Else
            ' The first digit minus 2 is the tier. For example, "5" gives tier 3, while "1" gives
            ' -1 and is rejected. Str puts a leading space before non-negative numbers, so
            ' Mid(...,2,1) takes the digit itself.
            num = Val(Mid(prompt, 1, 1)) - 2
            prompt = Mid(Str(Val(Mid(prompt, 1, 1)) - 2), 2, 1) & Mid(prompt, 2)
            If num < 0 Or Len(prompt) < 2 Then MsgBox("You entered an invalid activation code.", , "FORECAST FUNCTION ACTIVATION") : GoTo 1044
            num = Val(Mid(prompt, 2))
            ' The rest of the code, minus 103070 and halved, must equal the customer number
            ' generated above.
            num = (num - 103070) / 2
            If num <> Val(customerNumber) Then MsgBox("You entered an invalid activation code.", , "FORECAST FUNCTION ACTIVATION") : GoTo 1044
            ' The string comparison keeps the stored tier when it is at least as high, so
            ' activating never lowers the tier.
            If Mid(dem, 9, 1) >= Mid(prompt, 1, 1) Then Mid(prompt, 1, 1) = Mid(dem, 9, 1)
            ' Non-professional editions accept only tier 1. Professional editions accept tiers 1,
            ' 3 and 7.
            If InStr(edition, "PROFESSIONAL") = 0 Then
                If Mid(prompt, 1, 1) = "1" Then
                    FileOpen(1, WinDir & "FcAaMsUt", OpenMode.Output)
                    PrintLine(1, "FcAaMsUt" & Mid(prompt, 1, 1))
                    FileClose(1)
                    ' If the written tier is still below `tf`, execution falls through to the
                    ' invalid-code message, although the new tier has already been saved.
                    If tf <= CDbl(Mid(prompt, 1, 1)) Then GoTo 34475
                End If
            End If
            If InStr(edition, "PROFESSIONAL") Then
                If Mid(prompt, 1, 1) = "1" Or Mid(prompt, 1, 1) = "3" Or Mid(prompt, 1, 1) = "7" Then
                    FileOpen(1, WinDir & "FcAaMsUt", OpenMode.Output)
                    PrintLine(1, "FcAaMsUt" & Mid(prompt, 1, 1))
                    FileClose(1)
                    If tf <= CDbl(Mid(prompt, 1, 1)) Then GoTo 34475
                End If
            End If
            MsgBox("You entered an invalid activation code.", , "FORECAST FUNCTION ACTIVATION") : GoTo 1044
        End If
34475:  dem = emm
        ' Deleting the customer number makes the next activation generate a fresh one.
        Kill(launchdir & "customer.num")
        Exit Sub
eRRORhANDLER:
        ' Resume to the label skips the rest of the state read, leaving `dem` for the length check
        ' at 1137.
        If Erl() = 1132 Then FileClose(1) : Resume eRRORhANDLER1132
        If Erl() = 2140 Then FileClose(1) : Resume Next
        Resume Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim nextForm As New Form10
        nextForm.Show()
        ' The Form10 instance is shown and closed at once, before `form2` and this form are
        ' closed.
        nextForm.Close()
        form2.Close()
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        form2.Hide()
        Me.Close()
    End Sub

    Private Sub Form9_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub Form9_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged

    End Sub

    Private Sub Form9_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

    End Sub

    Private Sub TextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Click

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.Click
        xtime2 = 0
        ' Converts TimeString into seconds since midnight. For example, "01:02:03" gives 3723.
        xtime1 = (Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2)))
        ' Spins until `d` seconds have passed. Starting `xtime2` at 0 makes the loop run at least
        ' once whenever `d` is 0 or more.
        While (xtime2 - xtime1) < d
            xtime2 = (Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2)))
            ' Adding 86400 keeps the difference positive when the clock passes midnight during the
            ' wait.
            If xtime2 < xtime1 Then xtime2 = xtime2 + 86400
        End While
    End Sub

    Private Sub TextBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged

    End Sub

End Class
