Partial Public Class Form17
    Inherits System.Windows.Forms.Form
    Dim J As Integer
    'separator bar==========================================================================
    'START OF CODE===========================================================================
    Private Sub Label11_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
        TextBox1.Text = "Time between chart updates." & vbCrLf & vbCrLf & "Enter the viewing time (1-60 seconds per chart) between when the charts are to be updated." & vbCrLf & vbCrLf & "Note: Data will be collected as they occur (possibly at shorter intervals) and held in memory for periodic updating of the chart." & vbCrLf & vbCrLf & "Note: When the monitor is started, if a single chart only is selected (example 'Real-time'), then the viewing time will be 1-60 seconds as specified. However, if more than one chart is selected (example 'Real-time & Standard deviation'), then the viewing time will automatically be reset to a minimum of 5 seconds,  that is, 5-60 seconds. If multiple monitors are started, then the viewing time will automatically be reset to a minimum of 5 + 2 x the number of monitors."
    End Sub
    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
    End Sub
    Private Sub Label12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        TextBox1.Text = "Time between chart updates." & vbCrLf & vbCrLf & "Enter the viewing time (1-60 seconds per chart) between when the charts are to be updated." & vbCrLf & vbCrLf & "Note: Data will be collected as they occur (possibly at shorter intervals) and held in memory for periodic updating of the chart." & vbCrLf & vbCrLf & "Note: When the monitor is started, if a single chart only is selected (example 'Real-time'), then the viewing time will be 1-60 seconds as specified. However, if more than one chart is selected (example 'Real-time & Standard deviation'), then the viewing time will automatically be reset to a minimum of 5 seconds,  that is, 5-60 seconds. If multiple monitors are started, then the viewing time will automatically be reset to a minimum of 5 + 2 x the number of monitors."
    End Sub
    Private Sub Label13_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label13.MouseMove
        If ComboBox5.Text = "Number of breaches" Then
            TextBox1.Text = "Number of breaches before printer/phone/email alarm." & vbCrLf & vbCrLf & "If a chart is red and the  upper or lower chart control limits are exceeded this many times, the Print alarm (if selected) and phone/email - CallerID alert are initiated." & vbCrLf & vbCrLf & "NOTE: If the number is 5 or less, then only the phone/email alarm will be activated. To prevent excessive waste of paper, the print chart alarm will not be activated. The phone/email alarm will continue to ring until the charts are no longer red."
        End If
        If ComboBox5.Text = "Duration of breaches" Then
            TextBox1.Text = "Time before printer/phone/email alarm." & vbCrLf & vbCrLf & "If due to data falling outside the user specified limits, a chart remains red for this period of time, the Print alarm (if selected) and phone/email - CallerID alert are initiated." & vbCrLf & vbCrLf & "EXAMPLE - For children up to 4 years old: 1 Minute." & vbCrLf & vbCrLf & "EXAMPLE - For adults: 15 Minutes." & vbCrLf & vbCrLf & "NOTE: If the time is 5 minutes or less, then only the phone/email alarm will be activated. To prevent excessive waste of paper, the print chart alarm will not be activated. The phone/email alarm will continue to ring until the charts are no longer red."
        End If
        If ComboBox5.Text = "Number of breaches" Then
            Label13.Text = "No. of breaches before phone/email alarm"
            Label14.Text = "Breaches"
        End If
        If ComboBox5.Text = "Duration of breaches" Then
            Label13.Text = "Time before printer/phone/email alarm"
            Label14.Text = "Minutes"
        End If
    End Sub
    Private Sub Label14_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label14.MouseMove
        If ComboBox5.Text = "Number of breaches" Then
            TextBox1.Text = "Number of breaches before printer/phone/email alarm." & vbCrLf & vbCrLf & "If a chart is red and the  upper or lower chart control limits are exceeded this many times, the Print alarm (if selected) and phone/email - CallerID alert are initiated." & vbCrLf & vbCrLf & "NOTE: If the number is 5 or less, then only the phone/email alarm will be activated. To prevent excessive waste of paper, the print chart alarm will not be activated. The phone/email alarm will continue to ring until the charts are no longer red."
        End If
        If ComboBox5.Text = "Duration of breaches" Then
            TextBox1.Text = "Time before printer/phone/email alarm." & vbCrLf & vbCrLf & "If due to data falling outside the user specified limits, a chart remains red for this period of time, the Print alarm (if selected) and phone/email - CallerID alert are initiated." & vbCrLf & vbCrLf & "EXAMPLE - For children up to 4 years old: 1 Minute." & vbCrLf & vbCrLf & "EXAMPLE - For adults: 15 Minutes." & vbCrLf & vbCrLf & "NOTE: If the time is 5 minutes or less, then only the phone/email alarm will be activated. To prevent excessive waste of paper, the print chart alarm will not be activated. The phone/email alarm will continue to ring until the charts are no longer red."
        End If
        If ComboBox5.Text = "Number of breaches" Then
            Label13.Text = "No. of breaches before phone/email alarm"
            Label14.Text = "Breaches"
        End If
        If ComboBox5.Text = "Duration of breaches" Then
            Label13.Text = "Time before printer/phone/email alarm"
            Label14.Text = "Minutes"
        End If
    End Sub
    Private Sub Label15_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label15.MouseMove
        Dim helptext As String
        helptext = "Display data." & vbCrLf & vbCrLf & "If the number of observations exceeds the charting capacity, the default sampling interval of 1 may be increased so as to include more observations. Upon request, observations will be grouped and averaged as necessary in order to span the data that are requested. It may be necessary to display more data than actually requested so as to make each group equal in size. If the amount of data needed to satisfy the request exceeds the allowable limit, the maximum amount possible will be displayed. " & vbCrLf & vbCrLf & "The length of data to be displayed may be specified in minutes or hours." & vbCrLf & vbCrLf & "EXAMPLES:" & vbCrLf & "Most recent data only (displays every data point on the chart)." & vbCrLf & "5 minutes of data (" & Str(300 / psize) & " second(s) between points on the chart)." & vbCrLf & "1 hour of data (" & Str(3600 / psize) & " seconds between points on the chart)." & vbCrLf & vbCrLf & "A short display of data will result in a more responsive chart and alarm system."
        helptext = helptext + vbCrLf & "A long display of data will result in a less responsive chart and alarm system."
        TextBox1.Text = helptext
    End Sub
    Private Sub Label16_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label16.MouseMove
        Dim str As String
        str = "Standard deviation alarm threshold." & vbCrLf & vbCrLf
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            str = str & "This is a graduated sound color print phone/email alarm system. The alarms are activated when the monitor is running and there is a sudden relative change in any one of the chart values, greater than the specified threshold."
            str = str + vbCrLf & vbCrLf & "Since the standardized chart is based on relative change, it automatically customizes to the individual being monitored, irrespective of age or sex. The alarm threshold increases as the amount of variability in the data increases."
        Else
            str = str & "This is a graduated sound color print phone/email alarm system. The alarms are activated when either the monitor is running or the special cause chart or the common cause chart is plotted (click on the main menu Advanced/Report/Plot special cause chart or Plot common cause chart) and any one of the chart values exceeds the specified threshold."
            str = str + vbCrLf & vbCrLf & "Since the standardized chart is based on relative change, it automatically customizes to the history of what is being monitored. The alarm threshold increases as the amount of variability in the data increases."
        End If
        str = str + vbCrLf & vbCrLf & "Example: 1 standard deviation will result in an alarm when a relatively small positive or negative change occurs on any chart." & vbCrLf & "Example: 3 standard deviations will result in an alarm when a relatively large positive or negative change occurs on any chart." & vbCrLf & "Example: 100 standard deviations will in effect turn off the alarm." & vbCrLf & vbCrLf & "If the chart values exceed the threshold, the chart color changes to:" & vbCrLf & "Blue (for 1 breach)." & vbCrLf & "Yellow (for 2 consecutive breaches)." & vbCrLf & "Red (for 3 consecutive breaches)."
        TextBox1.Text = str
    End Sub
    'END OF CODE=============================================================================

    Private Sub Label18_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label18.DoubleClick
        On Error GoTo aaa                                           '16/03/2007
        TextBox5.Text = ""
        TextBox6.Text = ""
        Label21.Text = "Check"                                      '01/09/2005
6:
        FileOpen(1, launchdir & "\client.exe", OpenMode.Input)
        password = LineInput(1)                                                                'PSWD
        FileClose(1)
7:
        If Len(password) >= 4 Then
            For I = 1 To Len(password)                              '14/03/2007
                Mid(password, I, 1) = Chr(Asc(Mid(password, I, 1)) - 7)
            Next I
            Label19.Text = "Enter old password. Password must be at least 4 characters long."
            Label20.Visible = False
            TextBox6.Visible = False
        Else
            If Label21.Text <> "Check" Then
                Label19.Text = "Enter new password. Password must be at least 4 characters long."
            Else
                Label19.Text = "Enter new password. Password must be at least 4 characters long."
            End If
        End If
        GroupBox4.Visible = True
        TextBox5.Focus()
        Exit Sub
aaa:
        Application.DoEvents()
        If Erl() = 6 Then                                           '16/03/2007
            FileOpen(1, "password", OpenMode.Output)
            PrintLine(1, "")
            FileClose(1)
            Resume Next
        End If
        Resume Next                                                 '16/03/2007
    End Sub
    Private Sub Label18_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label18.MouseMove
        TextBox1.Text = "Set password. Double click here to set a password that will restrict access to these custom settings. Be sure to record the password in a safe place for retrieval in the event that you forget it." & vbCrLf & vbCrLf & "If you no longer want password protection, set the password to 'no'"
    End Sub
    Private Sub Label22_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label22.MouseMove
        Dim str As String
        str = ""
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then str = str + "NAME (PORT NUMBER)"    '20/03/2007
        If Val(monitortype) >= 11 And Val(monitortype) <= 20 Then str = str + "MACHINES/PROCESSES (PORT NUMBER)"
        If Val(monitortype) >= 21 And Val(monitortype) <= 30 Then str = str + "CLIENTS (PORT NUMBER)"
        For I = firstname To lastname
            str = str + vbCrLf & listnames(I) & " (" & listports(I) & ")"
        Next I
        TextBox1.Text = str
    End Sub
    Private Sub Label23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo aaa                                           '16/03/2007
        Customfolder = TextBox8.Text
        If Len(Customfolder) > 8 Then Customfolder = Mid(Customfolder, 1, 8)
        Dim exclusions As String
        exclusions = Customfolder
        For I = 1 To Len(Customfolder)
            If I = 1 Then Mid(Customfolder, I, 1) = Mid(exclusions, 1, 1)
            If I = 2 Then Mid(Customfolder, I, 1) = Mid(exclusions, 8, 1)
            If I = 3 Then Mid(Customfolder, I, 1) = Mid(exclusions, 2, 1)
            If I = 4 Then Mid(Customfolder, I, 1) = Mid(exclusions, 7, 1)
            If I = 5 Then Mid(Customfolder, I, 1) = Mid(exclusions, 3, 1)
            If I = 6 Then Mid(Customfolder, I, 1) = Mid(exclusions, 6, 1)
            If I = 7 Then Mid(Customfolder, I, 1) = Mid(exclusions, 4, 1)
            If I = 8 Then Mid(Customfolder, I, 1) = Mid(exclusions, 5, 1)
            If Mid(Customfolder, I, 1) = " " Then Mid(Customfolder, I, 1) = "a"
            If Mid(Customfolder, I, 1) = "." Then Mid(Customfolder, I, 1) = "b"
            If Mid(Customfolder, I, 1) = ":" Then Mid(Customfolder, I, 1) = "c"
            If Mid(Customfolder, I, 1) = "," Then Mid(Customfolder, I, 1) = "d"
            If Mid(Customfolder, I, 1) = "?" Then Mid(Customfolder, I, 1) = "e"
            If Mid(Customfolder, I, 1) = "<" Then Mid(Customfolder, I, 1) = "f"
            If Mid(Customfolder, I, 1) = ">" Then Mid(Customfolder, I, 1) = "g"
            If Mid(Customfolder, I, 1) = "/" Then Mid(Customfolder, I, 1) = "h"
            If Mid(Customfolder, I, 1) = "\" Then Mid(Customfolder, I, 1) = "i"
            If Mid(Customfolder, I, 1) = "*" Then Mid(Customfolder, I, 1) = "j"
            If Mid(Customfolder, I, 1) = "+" Then Mid(Customfolder, I, 1) = "k"
            If Mid(Customfolder, I, 1) = "=" Then Mid(Customfolder, I, 1) = "l"
            If Mid(Customfolder, I, 1) = "|" Then Mid(Customfolder, I, 1) = "m"
            If Mid(Customfolder, I, 1) = """" Then Mid(Customfolder, I, 1) = "n"
            If Mid(Customfolder, I, 1) = "]" Then Mid(Customfolder, I, 1) = "o"
            If Mid(Customfolder, I, 1) = "[" Then Mid(Customfolder, I, 1) = "p"
            If Mid(Customfolder, I, 1) = "'" Then Mid(Customfolder, I, 1) = "q"
            If Mid(Customfolder, I, 1) = ";" Then Mid(Customfolder, I, 1) = "r"
            If Mid(Customfolder, I, 1) = "{" Then Mid(Customfolder, I, 1) = "s"
            If Mid(Customfolder, I, 1) = "}" Then Mid(Customfolder, I, 1) = "t"
            If Mid(Customfolder, I, 1) = "!" Then Mid(Customfolder, I, 1) = "u"
            If Mid(Customfolder, I, 1) = "@" Then Mid(Customfolder, I, 1) = "v"
            If Mid(Customfolder, I, 1) = "#" Then Mid(Customfolder, I, 1) = "w"
            If Mid(Customfolder, I, 1) = "$" Then Mid(Customfolder, I, 1) = "x"
            If Mid(Customfolder, I, 1) = "%" Then Mid(Customfolder, I, 1) = "y"
            If Mid(Customfolder, I, 1) = "^" Then Mid(Customfolder, I, 1) = "z"
            If Mid(Customfolder, I, 1) = "&" Then Mid(Customfolder, I, 1) = "1"
            If Mid(Customfolder, I, 1) = "(" Then Mid(Customfolder, I, 1) = "2"
            If Mid(Customfolder, I, 1) = ")" Then Mid(Customfolder, I, 1) = "3"
            If Mid(Customfolder, I, 1) = "-" Then Mid(Customfolder, I, 1) = "4"
            If Mid(Customfolder, I, 1) = "_" Then Mid(Customfolder, I, 1) = "5"
            If Mid(Customfolder, I, 1) = "~" Then Mid(Customfolder, I, 1) = "6"
            If Mid(Customfolder, I, 1) = "`" Then Mid(Customfolder, I, 1) = "7"
        Next I
        Exit Sub
aaa:
        Application.DoEvents()                                      '16/03/2007
        Resume Next                                                 '16/03/2007
    End Sub
    Private Sub Label24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label24.Click
        On Error GoTo aaa                                           '16/03/2007
        Dim phonefield As String
        phonefield = customphonenumberr
        I = InStr(phonefield, "@")
        If I > 0 Then
            customphonenumberr = ""
            J = InStr(phonefield, " ")
            If J > 0 Then customphonenumberr = Mid(phonefield, 1, J)
        End If
        If I > 0 And J = 0 Then customphonenumberr = ""
        phonefield = customphonenumberL
        I = InStr(phonefield, "@")
        If I > 0 Then
            customphonenumberL = ""
            J = InStr(phonefield, " ")
            If J > 0 Then customphonenumberL = Mid(phonefield, 1, J)
        End If
        If I > 0 And J = 0 Then customphonenumberL = ""
        phonefield = customphonenumberr2
        I = InStr(phonefield, "@")
        If I > 0 Then
            customphonenumberr2 = ""
            J = InStr(phonefield, " ")
            If J > 0 Then customphonenumberr2 = Mid(phonefield, 1, J)
        End If
        If I > 0 And J = 0 Then customphonenumberr2 = ""
        phonefield = customphonenumberr3
        I = InStr(phonefield, "@")
        If I > 0 Then
            customphonenumberr3 = ""
            J = InStr(phonefield, " ")
            If J > 0 Then customphonenumberr3 = Mid(phonefield, 1, J)
        End If
        If I > 0 And J = 0 Then customphonenumberr3 = ""
        phonefield = customphonenumberr4
        I = InStr(phonefield, "@")
        If I > 0 Then
            customphonenumberr4 = ""
            J = InStr(phonefield, " ")
            If J > 0 Then customphonenumberr4 = Mid(phonefield, 1, J)
        End If
        If I > 0 And J = 0 Then customphonenumberr4 = ""
        phonefield = customphonenumberr5
        I = InStr(phonefield, "@")
        If I > 0 Then
            customphonenumberr5 = ""
            J = InStr(phonefield, " ")
            If J > 0 Then customphonenumberr5 = Mid(phonefield, 1, J)
        End If
        If I > 0 And J = 0 Then customphonenumberr5 = ""
        Exit Sub
aaa: End Sub
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
End Class
