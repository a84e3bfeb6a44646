' Part of a settings form that rewrites the nine-line LOGON file in the launch directory and fills
' a shared help box, TextBox1, as the mouse moves over labels. Clicking Label25 turns the chosen
' baud rates into one-digit codes, patches fixed columns of LOGON's record 1 and records 4 to 9
' from shared custom settings, writes all nine lines to a temporary file and then copies that file
' over LOGON. The MouseMove handlers only set TextBox1.Text, some choosing their wording by the
' numeric range of monitortype, so the label hovered last decides what the box shows.
Partial Public Class Form17
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Records are picked by line number, not by content: record 1 gets the monitor label and data
    ''' baud code, records 4 to 9 get one callerID alert contact each, and records 2 and 3 are
    ''' copied through untouched. Only nine lines are written and the temporary file then replaces
    ''' LOGON, so any lines after the ninth are lost.
    ''' </summary>
    Private Sub Label25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label25.Click

        ' Both codes stay empty when the matching setting is none of the nine listed rates; an
        ' empty baud leaves column 68 as it was, and an empty databaud puts "81" in columns 68 and
        ' 69 of record 1 instead of 69 and 70.
        Dim baud As String = "", databaud As String = ""

        ' Rates map to codes in ascending order, 300 to "1" up to 115200 to "9", so "9600" gives
        ' "6"; the test is an exact string match, so "09600" or "9600 " gives no code.
        If custombaudrate = "300" Then baud = "1"
        If custombaudrate = "600" Then baud = "2"
        If custombaudrate = "1200" Then baud = "3"
        If custombaudrate = "2400" Then baud = "4"
        If custombaudrate = "4800" Then baud = "5"
        If custombaudrate = "9600" Then baud = "6"
        If custombaudrate = "19200" Then baud = "7"
        If custombaudrate = "28800" Then baud = "8"
        If custombaudrate = "115200" Then baud = "9"


        ' An error (a LOGON of fewer than nine lines) closes both files and leaves LOGON as it is.
        On Error GoTo shut
        ' File numbers 1 and 2 are the handles the loop reads and writes, and both exit paths
        ' close them.
        FileOpen(1, launchdir & "\LOGON", OpenMode.Input)
        FileOpen(2, launchdir & "\temporar", OpenMode.Output)

        For I = 1 To 9

            Dim rcrd As String

            ' The Mid statements below overwrite characters in place and never lengthen rcrd, so a
            ' record must already reach a column for that column to take the new value.
            rcrd = LineInput(1)

            If I = 1 Then

                ' Each data rate sets databaud and, unless the number setting is the literal
                ' "SEARCH", compares that digit with the first character of an eight-character
                ' number. A mismatch only shows a warning and the chosen rate is still written:
                ' 1200 gives "3", and a number beginning with "5" warns, yet record 1 still gets
                ' "3".
                If customdatabaudrate = "300" Then
                    databaud = "1"
                    If Not customnumbersearch = "SEARCH" Then
                        If Len(customnumbersearch) = 8 And Not Mid(customnumbersearch, 1, 1) = "1" Then MsgBox("The repeater baud rate and the baud rate setting that you selected do not match.", MsgBoxStyle.Exclamation, zensatix)
                    End If
                End If
                If customdatabaudrate = "600" Then
                    databaud = "2"
                    If Not customnumbersearch = "SEARCH" Then
                        If Len(customnumbersearch) = 8 And Not Mid(customnumbersearch, 1, 1) = "2" Then MsgBox("The repeater baud rate and the baud rate setting that you selected do not match.", MsgBoxStyle.Exclamation, zensatix)
                    End If
                End If
                If customdatabaudrate = "1200" Then
                    databaud = "3"
                    If Not customnumbersearch = "SEARCH" Then
                        If Len(customnumbersearch) = 8 And Not Mid(customnumbersearch, 1, 1) = "3" Then MsgBox("The repeater baud rate and the baud rate setting that you selected do not match.", MsgBoxStyle.Exclamation, zensatix)
                    End If
                End If
                If customdatabaudrate = "2400" Then
                    databaud = "4"
                    If Not customnumbersearch = "SEARCH" Then
                        If Len(customnumbersearch) = 8 And Not Mid(customnumbersearch, 1, 1) = "4" Then MsgBox("The repeater baud rate and the baud rate setting that you selected do not match.", MsgBoxStyle.Exclamation, zensatix)
                    End If
                End If
                If customdatabaudrate = "4800" Then
                    databaud = "5"
                    If Not customnumbersearch = "SEARCH" Then
                        If Len(customnumbersearch) = 8 And Not Mid(customnumbersearch, 1, 1) = "5" Then MsgBox("The repeater baud rate and the baud rate setting that you selected do not match.", MsgBoxStyle.Exclamation, zensatix)
                    End If
                End If
                If customdatabaudrate = "9600" Then
                    databaud = "6"
                    If Not customnumbersearch = "SEARCH" Then
                        If Len(customnumbersearch) = 8 And Not Mid(customnumbersearch, 1, 1) = "6" Then MsgBox("The repeater baud rate and the baud rate setting that you selected do not match.", MsgBoxStyle.Exclamation, zensatix)
                    End If
                End If
                If customdatabaudrate = "19200" Then
                    databaud = "7"
                    If Not customnumbersearch = "SEARCH" Then
                        If Len(customnumbersearch) = 8 And Not Mid(customnumbersearch, 1, 1) = "7" Then MsgBox("The repeater baud rate and the baud rate setting that you selected do not match.", MsgBoxStyle.Exclamation, zensatix)
                    End If
                End If
                If customdatabaudrate = "28800" Then
                    databaud = "8"
                    If Not customnumbersearch = "SEARCH" Then
                        If Len(customnumbersearch) = 8 And Not Mid(customnumbersearch, 1, 1) = "8" Then MsgBox("The repeater baud rate and the baud rate setting that you selected do not match.", MsgBoxStyle.Exclamation, zensatix)
                    End If
                End If
                If customdatabaudrate = "115200" Then
                    databaud = "9"
                    If Not customnumbersearch = "SEARCH" Then
                        If Len(customnumbersearch) = 8 And Not Mid(customnumbersearch, 1, 1) = "9" Then MsgBox("The repeater baud rate and the baud rate setting that you selected do not match.", MsgBoxStyle.Exclamation, zensatix)
                    End If
                End If
                ' These four tests run in order and each overwrites columns 1 to 15, so the last
                ' match wins: monitortype 5 with customtype "12" ends as "Pulse oximeter ". Every
                ' branch also puts the first two characters of customserial in columns 66 and 67
                ' and databaud followed by "81" in 68 to 70, so code "3" writes "381". If none
                ' match, record 1 is written back unchanged.
                If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then Mid(rcrd, 1, 15) = "Biomedical     " : Mid(rcrd, 66, 2) = Mid(customserial, 1, 2) : Mid(rcrd, 68, 3) = databaud & "81"
                If InStr(customtype, "1") Then Mid(rcrd, 1, 15) = "Heart Monitor  " : Mid(rcrd, 66, 2) = Mid(customserial, 1, 2) : Mid(rcrd, 68, 3) = databaud & "81"
                If InStr(customtype, "2") Then Mid(rcrd, 1, 15) = "Pulse oximeter " : Mid(rcrd, 66, 2) = Mid(customserial, 1, 2) : Mid(rcrd, 68, 3) = databaud & "81"
                If Val(monitortype) >= 11 And Val(monitortype) <= 20 Then Mid(rcrd, 1, 15) = "Process control" : Mid(rcrd, 66, 2) = Mid(customserial, 1, 2) : Mid(rcrd, 68, 3) = databaud & "81"
            End If

            ' Records 4 to 9 share one layout: label in columns 1 to 15, phone in 17 to 33, email
            ' in 35 to 64, custommodem in 66 and 67, the baud code in 68 and "81" in 69 and 70.
            ' Phone and email are blanked before being written, so a shorter new value leaves no
            ' tail of the old one. With "No" they are only blanked, and any other value of
            ' customautomaticphone leaves the record untouched.
            If I = 4 Then
                If customautomaticphone = "Yes" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    ' Prefix and number are joined with no separator and written for their
                    ' combined length, so prefix "0" and number "123456" fill columns 17 to 23 and
                    ' leave 24 to 33 blank, while two empty settings write nothing.
                    Mid(rcrd, 17, Len(customphoneprefixr5) + Len(customphonenumberr5)) = customphoneprefixr5 & customphonenumberr5
                    Mid(rcrd, 35, 30) = "                              "
                    ' Written after columns 35 to 64 are cleared, so an address shorter than 30
                    ' characters ends in spaces.
                    Mid(rcrd, 35, Len(customtoemailr5)) = customtoemailr5
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
                If customautomaticphone = "No" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    Mid(rcrd, 35, 30) = "                              "
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
            End If
            ' Records 5 to 9 repeat the record 4 layout, and the contact sets run backwards
            ' against the record number: record 4 takes the r5 settings, 5 takes r4, 6 takes r3, 7
            ' takes r2, 8 takes the L settings and 9 takes the r settings.
            If I = 5 Then
                If customautomaticphone = "Yes" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    Mid(rcrd, 17, Len(customphoneprefixr4) + Len(customphonenumberr4)) = customphoneprefixr4 & customphonenumberr4
                    Mid(rcrd, 35, 30) = "                              "
                    Mid(rcrd, 35, Len(customtoemailr4)) = customtoemailr4
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
                If customautomaticphone = "No" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    Mid(rcrd, 35, 30) = "                              "
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
            End If
            If I = 6 Then
                If customautomaticphone = "Yes" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    Mid(rcrd, 17, Len(customphoneprefixr3) + Len(customphonenumberr3)) = customphoneprefixr3 & customphonenumberr3
                    Mid(rcrd, 35, 30) = "                              "
                    Mid(rcrd, 35, Len(customtoemailr3)) = customtoemailr3
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
                If customautomaticphone = "No" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    Mid(rcrd, 35, 30) = "                              "
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
            End If
            If I = 7 Then
                If customautomaticphone = "Yes" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    Mid(rcrd, 17, Len(customphoneprefixr2) + Len(customphonenumberr2)) = customphoneprefixr2 & customphonenumberr2
                    Mid(rcrd, 35, 30) = "                              "
                    Mid(rcrd, 35, Len(customtoemailr2)) = customtoemailr2
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
                If customautomaticphone = "No" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    Mid(rcrd, 35, 30) = "                              "
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
            End If
            If I = 8 Then
                If customautomaticphone = "Yes" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    Mid(rcrd, 17, Len(customphoneprefixL) + Len(customphonenumberL)) = customphoneprefixL & customphonenumberL
                    Mid(rcrd, 35, 30) = "                              "
                    Mid(rcrd, 35, Len(customtoemailL)) = customtoemailL
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
                If customautomaticphone = "No" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    Mid(rcrd, 35, 30) = "                              "
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
            End If
            If I = 9 Then
                If customautomaticphone = "Yes" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    Mid(rcrd, 17, Len(customphoneprefixr) + Len(customphonenumberr)) = customphoneprefixr & customphonenumberr
                    Mid(rcrd, 35, 30) = "                              "
                    Mid(rcrd, 35, Len(customtoemailr)) = customtoemailr
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
                If customautomaticphone = "No" Then
                    Mid(rcrd, 1, 15) = "CallerID Alert:"
                    Mid(rcrd, 17, 17) = "                 "
                    Mid(rcrd, 35, 30) = "                              "
                    Mid(rcrd, 66, 2) = custommodem
                    Mid(rcrd, 68, 1) = baud
                    Mid(rcrd, 69, 2) = "81"
                End If
            End If

            ' Every record, changed or not, is written in order, so the temporary file mirrors the
            ' first nine lines of LOGON.
            PrintLine(2, rcrd)

        Next

        ' Closing both files before the copy flushes the temporary file and releases LOGON, so
        ' FileCopy can overwrite it.
        FileClose(1, 2)

        FileCopy(launchdir & "\temporar", launchdir & "\LOGON")
        ' Exit Sub keeps the success path from falling through into the error label.
        Exit Sub
shut:
        ' Only the copy at the end makes the temporary file become LOGON, so a run that lands here
        ' may leave a partly written temporary file.
        FileClose(1, 2)

    End Sub

    ''' <summary>
    ''' Label26 and Label27 show identical text, so a change to the wording has to be made in both
    ''' handlers.
    ''' </summary>
    Private Sub Label26_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label26.MouseMove
        TextBox1.Text = "Time before no-signal alarm." & vbCrLf & vbCrLf & "If no data are received for about this period of time, the chart will turn red and the local phone/email callerID alarm is initiated." & vbCrLf & vbCrLf & "If the no-signal alarm persists for about 10 minutes (cannot be changed), the remote phone/email callerID alarm is initiated." & vbCrLf & vbCrLf & "If more than one client is being monitored (professional edition), these times are increased automatically. The time before no-signal remote phone/email callerID alarm (in minutes) is set to 10 times the cube root of the number of clients being monitored."
    End Sub

    Private Sub Label27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label27.Click
    End Sub

    Private Sub Label27_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label27.MouseMove
        TextBox1.Text = "Time before no-signal alarm." & vbCrLf & vbCrLf & "If no data are received for about this period of time, the chart will turn red and the local phone/email callerID alarm is initiated." & vbCrLf & vbCrLf & "If the no-signal alarm persists for about 10 minutes (cannot be changed), the remote phone/email callerID alarm is initiated." & vbCrLf & vbCrLf & "If more than one client is being monitored (professional edition), these times are increased automatically. The time before no-signal remote phone/email callerID alarm (in minutes) is set to 10 times the cube root of the number of clients being monitored."
    End Sub

    Private Sub Label28_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label28.MouseMove

        Dim helptext As String

        ' The help text is built by appending lines that each end in vbCrLf, with a blank line
        ' between groups; it reads and sets no rate setting.
        helptext = "BAUD RATE - The BAUD RATE is determined as follows." & vbCrLf & vbCrLf
        helptext = helptext & "Before April 2008, Baud Rate =4800 for all short range monitors" & vbCrLf
        helptext = helptext & "After April 2008, Baud Rate =1200 for all short range monitors" & vbCrLf & vbCrLf
        helptext = helptext & "If the long  range monitor repeater is unmarked, Baud Rate =4800" & vbCrLf & vbCrLf
        helptext = helptext & "If the long  range monitor repeater is marked with an 8 digit code" & vbCrLf
        helptext = helptext & "     if the first digit is 3, baud rate =  1200" & vbCrLf
        helptext = helptext & "     if the first digit is 5, baud rate =  4800" & vbCrLf & vbCrLf
        helptext = helptext & "The bluetooth mid range monitor baud rate = 115200" & vbCrLf
        TextBox1.Text = helptext

    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove

        ' The wording follows the numeric range of monitortype: 1 to 10, 11 to 20 or 21 to 30. Val
        ' returns 0 for text that does not start with a number, so outside these ranges TextBox1
        ' keeps whatever it showed last.
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then TextBox1.Text = "Care giver for person being monitored." & vbCrLf & vbCrLf & "This will appear as a legend on all output text and charts."
        If Val(monitortype) >= 11 And Val(monitortype) <= 20 Then TextBox1.Text = "Quality control specialist." & vbCrLf & vbCrLf & "This will appear as a legend on all output text and charts."
        If Val(monitortype) >= 21 And Val(monitortype) <= 30 Then TextBox1.Text = "Auditor." & vbCrLf & vbCrLf & "This will appear as a legend on all output text and charts."

    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove

        ' In the 1 to 10 range the current contents of TextBox4 are appended, so the help shows
        ' the contact details as they stand when the mouse moves over the label.
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then TextBox1.Text = "Contact information" & vbCrLf & vbCrLf & "Street address, Email address, Phone number, etc., for person being monitored:" & vbCrLf & vbCrLf & TextBox4.Text
        If Val(monitortype) >= 11 And Val(monitortype) <= 20 Then TextBox1.Text = "Location." & vbCrLf & vbCrLf & "Physical location of Machine/Process being monitored."
        If Val(monitortype) >= 21 And Val(monitortype) <= 30 Then TextBox1.Text = "Account." & vbCrLf & vbCrLf & "Account being monitored."

    End Sub

    Private Sub Label5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseMove

        Dim helptext As String

        ' Only sensor type 1 is listed in this help text.
        helptext = "Type of sensor/monitor." & vbCrLf & vbCrLf
        helptext = helptext & "1-Wireless heart monitor (chest strap sensor/transmitter)" & vbCrLf
        TextBox1.Text = helptext

    End Sub

End Class
