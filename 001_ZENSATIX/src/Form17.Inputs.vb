' Fills the help panel TextBox1 with explanations as the pointer moves over labels and option
' buttons, and reacts to edits of the form's input fields. The Label8 handler and both
' option-button MouseMove handlers show heart-rate limits from an age-group and sex table. The
' option-button Click handler uses the same table to write the shared variables
' lowerlimit1/upperlimit1 and lowerlimit2/upperlimit2, so all four copies must be changed
' together. The display handlers only read state (edition, monitortype, customtype and the stored
' limits), so stored limits change only after a Click. The TextChanged handlers record ComboBox1's
' text in previousname and rewrite pause.exe in launchdir; those for TextBox2 to TextBox4 also set
' anyaccept to 1. Two KeyPress handlers discard typed characters, TextBox7's only in the AUTO or T
' mode.
Imports System.Media
Imports System.Threading
Imports Microsoft.Win32

Partial Public Class Form17
    Inherits System.Windows.Forms.Form

    Dim T As Integer

    ''' <summary>
    ''' ComboBox11 is declared here with WithEvents, and its Text decides whether TextBox7 accepts
    ''' typing (see TextBox7_KeyPress).
    ''' </summary>
    Friend WithEvents ComboBox11 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Rebuilds the whole help text on every mouse move over Label6: the port description first,
    ''' then the multi-client notes. Only the edition suffix and the list category depend on state,
    ''' and nothing is stored.
    ''' </summary>
    Private Sub Label6_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        Dim t1, t3, t3a As String
        Dim t2 As String = ""

        t3 = "Serial COMport at which the sensor/monitor is connected to the computer."
        Dim t4 As String = ""

        ' When edition does not contain "PROFESSIONAL", InStr returns 0 and the multi-client
        ' sentence gets the Professional Edition note; otherwise t2 stays empty.
        If InStr(edition, "PROFESSIONAL") = 0 Then
            t2 = " (Professional Edition only)"
        End If

        t1 = vbCrLf & "In a multi-client environment" & t2 & ", more than one monitor may be in use simultaneously. "
        t1 += "Each monitor must have a unique code to produce a unique chart. "
        t1 += "Each short range monitor must use a separate serial port. "
        t1 += "Each long range monitor must have a separate repeater."
        t1 += vbCrLf & vbCrLf & "Whenever a new monitor is added by plugging it into a USB serial port, the windows device manager automatically assigns it the next available port number."
        t1 += " To determine a port connection do the following. WindowsXP: open Device Manager and click Ports. Windows 7: click on DEVICES and Printers, double click on an icon, then click hardware (in the case of the bluetooth monitor click 'services'). It may help to plug the monitor out and back in or to remove and pair the bluetooth monitor once again. The bluetooth pairing code for the mid range heart monitor is 1234."
        t1 += vbCrLf & vbCrLf & "Select SmartPhone if data are to be read by a smart phone and transmitted to the computer via the internet to folder: DropBox\Apps\" & zensatix & "\" & customname & "\. The Smart Phone APP is located at readingsapp.example."
        t1 += vbCrLf & vbCrLf & "Click on the vertical scroll bar to review the current " & zensatix & " list of "
        ' The category name comes from the numeric value of monitortype in bands of ten: 1-10
        ' persons, 11-20 machines/processes, 21-30 clients, so "15" gives 'Machines/Processes'.
        ' Val of a non-numeric string is 0, so such a value, like any value above 30, adds no
        ' category and the sentence runs straight on to " to be monitored".
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            t1 += "'Names of persons'"
        End If
        If Val(monitortype) >= 11 And Val(monitortype) <= 20 Then
            t1 += "'Machines/Processes'"
        End If
        If Val(monitortype) >= 21 And Val(monitortype) <= 30 Then
            t1 += "'Clients'"
        End If
        t1 += " to be monitored and the corresponding serial port assignments that were entered here. "
        t1 += vbCrLf
        ' The port description goes first, then the longer notes, replacing whatever help text was
        ' shown before.
        TextBox1.Text = t3 & vbCrLf & t1
    End Sub

    ''' <summary>
    ''' Builds the name-field help for the monitor category given by monitortype, using the same
    ''' bands of ten as the Label6 handler.
    ''' </summary>
    Private Sub Label7_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        Dim t2, t3, t3a As String
        t2 = ""
        t3 = " (maximum 1000)"
        ' t3 carries the limit note: " (maximum 1000)" for Professional editions, otherwise a
        ' sentence saying multiple names need the Professional Edition. Either way two line breaks
        ' follow before it is spliced into the category text.
        If InStr(edition, "PROFESSIONAL") = 0 Then
            t3 = "(1000 Multiple client names may be added in the Professional Edition only.)"
        End If
        t3 += vbCrLf & vbCrLf
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            t2 = "Name of person being monitored (in " & zensatix & " subfolder: " & Customfolder & " )" & vbCrLf & vbCrLf & t3 & _
            "This will appear as a legend on all output text and charts." & vbCrLf & vbCrLf & _
            "IMPORTANT! Click on Save to save all the monitor settings related to this Name and to create the correct charts for this Name."
        End If
        If Val(monitortype) >= 11 And Val(monitortype) <= 20 Then
            t2 = "Machine/Process being monitored (in " & zensatix & " subfolder: " & Customfolder & " )" & vbCrLf & vbCrLf & t3 & _
            "This will appear as a legend on all output text and charts." & vbCrLf & vbCrLf & _
            "IMPORTANT! Click on Save to save all the monitor settings related to this Machine/Process and to create the correct charts for this Machine/Process."
        End If
        If Val(monitortype) >= 21 And Val(monitortype) <= 30 Then
            t2 = "Client (in " & zensatix & " subfolder: " & Customfolder & " )" & vbCrLf & vbCrLf & t3 & _
            "This will appear as a legend on all output text and charts." & vbCrLf & vbCrLf & _
            "IMPORTANT! Click on Save to save all the monitor settings related to this Client and to create the correct charts for this Client."
        End If
        ' If monitortype falls outside 1 to 30, no branch runs, t2 stays empty and the help panel
        ' is cleared.
        TextBox1.Text = t2
    End Sub

    ''' <summary>
    ''' Explains the age-group choice and shows the heart-rate range the current selections would
    ''' give, followed by the limits now stored. The same body is repeated in RadioButton1_MouseMove
    ''' and RadioButton2_MouseMove.
    ''' </summary>
    Private Sub Label8_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseMove
        Dim t1, t2, t3, t4, t5 As String
        Dim t6 As String = ""

        ' t2 is the walk-about lower limit for the checked option button: 50 for RadioButton1, 55
        ' for RadioButton2. With neither checked it stays Nothing, which VB concatenates as an
        ' empty string.
        If RadioButton1.Checked = True Then t2 = "50"
        If RadioButton2.Checked = True Then t2 = "55"
        t3 = "Age group and sex of person being monitored." & vbCrLf & vbCrLf & _
        "Normal pulse varies depending on age and sex. " & _
        "The preselected choices that follow are for a person who is at rest, sitting down or sleeping. " & _
        "If the person being monitored will be walking around or exercising, their pulse will normally rise far above their resting pulse. " & _
        "In that case select the WALK ABOUT MODE. This will avoid excessive false alarms from occurring. " & _
        "The lower pulse limit will be set to " & t2 & " bpm, but there will be no effective upper limit. " & _
        "An alarm will still be activated if there is a large sudden change (increase or decrease), greater than the preset limits on the standard deviation chart."
        t4 = ""
        t1 = "Heart rate chart control limits:"

        ' Up to "6-10 years old" each age group has one range whatever the sex. From "10-12 years
        ' old" on, the range depends on the checked option button. RadioButton2 raises both limits
        ' by 5 bpm, except in walk-about mode where the upper stays 250. A ComboBox4 text matching
        ' no entry leaves t4 empty.
        If ComboBox4.Text = "Newborn" Then t4 = " 70 to 170"
        If ComboBox4.Text = "1 year old" Then t4 = " 80 to 160"
        If ComboBox4.Text = "1-2 years old" Then t4 = " 80 to 130"
        If ComboBox4.Text = "2-4 years old" Then t4 = " 80 to 120"
        If ComboBox4.Text = "4-6 years old" Then t4 = " 75 to 115"
        If ComboBox4.Text = "6-10 years old" Then t4 = " 70 to 110"
        If ComboBox4.Text = "10-12 years old" And RadioButton1.Checked = True Then t4 = " 65 to 105"
        If ComboBox4.Text = "10-12 years old" And RadioButton2.Checked = True Then t4 = " 70 to 110"
        If ComboBox4.Text = "12-14 years old" And RadioButton1.Checked = True Then t4 = " 60 to 100"
        If ComboBox4.Text = "12-14 years old" And RadioButton2.Checked = True Then t4 = " 65 to 105"
        If ComboBox4.Text = "14-16 years old" And RadioButton1.Checked = True Then t4 = " 55 to 95"
        If ComboBox4.Text = "14-16 years old" And RadioButton2.Checked = True Then t4 = " 60 to 100"
        If ComboBox4.Text = "Over 16 years old" And RadioButton1.Checked = True Then t4 = " 50 to 90"
        If ComboBox4.Text = "Over 16 years old" And RadioButton2.Checked = True Then t4 = " 55 to 95"
        If ComboBox4.Text = "Walk about mode" And RadioButton1.Checked = True Then t4 = " 50 to 250"
        If ComboBox4.Text = "Walk about mode" And RadioButton2.Checked = True Then t4 = " 55 to 250"
        ' Example: "Over 16 years old" with RadioButton2 checked gives t4 = " 55 to 95", so the
        ' line reads "Heart rate chart control limits: 55 to 95 bpm".
        t5 = t3 & vbCrLf & vbCrLf & t1 & t4 & " bpm"
        ' How the stored limits are read depends on customtype. With "1" in it, limit1 holds heart
        ' rate; with "2", limit2 holds heart rate and limit1 oxygen saturation. If both digits are
        ' present, the second assignment replaces the first; if neither, t6 stays empty and no
        ' current settings are shown.
        If InStr(customtype, "1") <> 0 Then t6 = vbCrLf & vbCrLf & "The current settings are Heart rate: " & lowerlimit1 & " to " & upperlimit1 & " bpm"
        If InStr(customtype, "2") <> 0 Then t6 = vbCrLf & vbCrLf & "The current settings are" & vbCrLf & _
         "Heart rate: " & lowerlimit2 & " to " & upperlimit2 & " bpm." & vbCrLf & _
         "Oxygen saturation: " & lowerlimit1 & " to " & upperlimit1 & "%"
        ' The proposed range comes from the current selections, while t6 shows the stored
        ' variables, so the two can differ when ComboBox4 has changed since the limits were last
        ' stored.
        TextBox1.Text = t5 & t6
    End Sub

    ''' <summary>
    ''' Shows the alarm-criterion help and relabels the threshold fields to match ComboBox5. The
    ''' labels are only updated while the pointer moves over Label9.
    ''' </summary>
    Private Sub Label9_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseMove
        TextBox1.Text = "Alarm criterion." & vbCrLf & vbCrLf & _
                        "This is a graduated sound color print phone/email alarm system. The criterion may be specified in terms of:" & vbCrLf & vbCrLf & _
                        "-The number of times either the upper or lower control limit of a chart is exceeded" & vbCrLf & _
                        "-The length of time that either the upper or lower control limit is exceeded."
        ' "Number of breaches" makes the threshold a count; "Duration of breaches" makes it
        ' minutes. Any other ComboBox5 text leaves Label13 and Label14 as they were.
        If ComboBox5.Text = "Number of breaches" Then
            Label13.Text = "No. of breaches before phone/email alarm"
            Label14.Text = "Breaches"
        End If
        If ComboBox5.Text = "Duration of breaches" Then
            Label13.Text = "Time before printer/phone/email alarm"
            Label14.Text = "Minutes"
        End If

    End Sub

    ''' <summary>
    ''' Same help text and limit lookup as Label8_MouseMove, shown while the pointer is over
    ''' RadioButton1. The lookup reads Checked, so it reflects the checked button, not the one under
    ''' the pointer.
    ''' </summary>
    Private Sub RadioButton1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RadioButton1.MouseMove
        Dim t1, t2, t3, t4, t5 As String
        Dim t6 As String = ""

        If RadioButton1.Checked = True Then t2 = "50"
        If RadioButton2.Checked = True Then t2 = "55"
        t3 = "Age group and sex of person being monitored." & vbCrLf & vbCrLf & _
        "Normal pulse varies depending on age and sex. " & _
        "The preselected choices that follow are for a person who is at rest, sitting down or sleeping. " & _
        "If the person being monitored will be walking around or exercising, their pulse will normally rise far above their resting pulse. " & _
        "In that case select the WALK ABOUT MODE. This will avoid excessive false alarms from occurring. " & _
        "The lower pulse limit will be set to " & t2 & " bpm, but there will be no effective upper limit. " & _
        "An alarm will still be activated if there is a large sudden change (increase or decrease), greater than the preset limits on the standard deviation chart."
        t4 = ""
        t1 = "Heart rate chart control limits:"

        If ComboBox4.Text = "Newborn" Then t4 = " 70 to 170"
        If ComboBox4.Text = "1 year old" Then t4 = " 80 to 160"
        If ComboBox4.Text = "1-2 years old" Then t4 = " 80 to 130"
        If ComboBox4.Text = "2-4 years old" Then t4 = " 80 to 120"
        If ComboBox4.Text = "4-6 years old" Then t4 = " 75 to 115"
        If ComboBox4.Text = "6-10 years old" Then t4 = " 70 to 110"
        If ComboBox4.Text = "10-12 years old" And RadioButton1.Checked = True Then t4 = " 65 to 105"
        If ComboBox4.Text = "10-12 years old" And RadioButton2.Checked = True Then t4 = " 70 to 110"
        If ComboBox4.Text = "12-14 years old" And RadioButton1.Checked = True Then t4 = " 60 to 100"
        If ComboBox4.Text = "12-14 years old" And RadioButton2.Checked = True Then t4 = " 65 to 105"
        If ComboBox4.Text = "14-16 years old" And RadioButton1.Checked = True Then t4 = " 55 to 95"
        If ComboBox4.Text = "14-16 years old" And RadioButton2.Checked = True Then t4 = " 60 to 100"
        If ComboBox4.Text = "Over 16 years old" And RadioButton1.Checked = True Then t4 = " 50 to 90"
        If ComboBox4.Text = "Over 16 years old" And RadioButton2.Checked = True Then t4 = " 55 to 95"
        If ComboBox4.Text = "Walk about mode" And RadioButton1.Checked = True Then t4 = " 50 to 250"
        If ComboBox4.Text = "Walk about mode" And RadioButton2.Checked = True Then t4 = " 55 to 250"
        t5 = t3 & vbCrLf & vbCrLf & t1 & t4 & " bpm"
        If InStr(customtype, "1") <> 0 Then t6 = vbCrLf & vbCrLf & "The current settings are Heart rate: " & lowerlimit1 & " to " & upperlimit1 & " bpm"
        If InStr(customtype, "2") <> 0 Then t6 = vbCrLf & vbCrLf & "The current settings are" & vbCrLf & _
         "Heart rate: " & lowerlimit2 & " to " & upperlimit2 & " bpm." & vbCrLf & _
         "Oxygen saturation: " & lowerlimit1 & " to " & upperlimit1 & "%"
        TextBox1.Text = t5 & t6
    End Sub

    ''' <summary>
    ''' Handles clicks on both option buttons. It works out the heart-rate range from ComboBox4 and
    ''' the checked button, then stores it in the shared limit variables chosen by customtype. In
    ''' this file it is the only handler that writes those limits.
    ''' </summary>
    Private Sub RadioButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.Click, RadioButton2.Click
        Dim t1 As String
        Dim lower As String = ""
        Dim upper As String = ""
        ' A click stores the button's sex, "Male" or "Female", before the limits are worked out.
        customsex = sender.Text
        t1 = "Heart rate chart control limits: "
        ' Same table as the MouseMove handlers, kept as separate lower and upper strings. If
        ' ComboBox4's text matches no entry, both stay empty and empty strings are stored below.
        If ComboBox4.Text = "Newborn" Then lower = "70" : upper = "170"
        If ComboBox4.Text = "1 year old" Then lower = "80" : upper = "160"
        If ComboBox4.Text = "1-2 years old" Then lower = "80" : upper = "130"
        If ComboBox4.Text = "2-4 years old" Then lower = "80" : upper = "120"
        If ComboBox4.Text = "4-6 years old" Then lower = "75" : upper = "115"
        If ComboBox4.Text = "6-10 years old" Then lower = "70" : upper = "110"
        ' RadioButton's default auto-check sets Checked on the clicked button before Click is
        ' raised, so the sex-dependent rows use the button just clicked.
        If ComboBox4.Text = "10-12 years old" And RadioButton1.Checked = True Then lower = "65" : upper = "105"
        If ComboBox4.Text = "10-12 years old" And RadioButton2.Checked = True Then lower = "70" : upper = "110"
        If ComboBox4.Text = "12-14 years old" And RadioButton1.Checked = True Then lower = "60" : upper = "100"
        If ComboBox4.Text = "12-14 years old" And RadioButton2.Checked = True Then lower = "65" : upper = "105"
        If ComboBox4.Text = "14-16 years old" And RadioButton1.Checked = True Then lower = "55" : upper = "95"
        If ComboBox4.Text = "14-16 years old" And RadioButton2.Checked = True Then lower = "60" : upper = "100"
        If ComboBox4.Text = "Over 16 years old" And RadioButton1.Checked = True Then lower = "50" : upper = "90"
        If ComboBox4.Text = "Over 16 years old" And RadioButton2.Checked = True Then lower = "55" : upper = "95"
        If ComboBox4.Text = "Walk about mode" And RadioButton1.Checked = True Then lower = "50" : upper = "250"
        If ComboBox4.Text = "Walk about mode" And RadioButton2.Checked = True Then lower = "55" : upper = "250"
        ' With "1" in customtype, the heart-rate range goes into limit1.
        If InStr(customtype, "1") <> 0 Then lowerlimit1 = lower : upperlimit1 = upper
        ' With "2" in customtype, limit1 is fixed at 94 to 100 for oxygen saturation and the
        ' heart-rate range goes to limit2 instead. This runs after the previous line, so a
        ' customtype holding both digits ends with 94 and 100 in limit1.
        If InStr(customtype, "2") <> 0 Then lowerlimit1 = "94" : upperlimit1 = "100"
        If InStr(customtype, "2") <> 0 Then lowerlimit2 = lower : upperlimit2 = upper
        ' Sets the same anyaccept flag that the TextBox2 to TextBox4 handlers set.
        anyaccept = 1

    End Sub

    ''' <summary>
    ''' Copy of Label8_MouseMove, shown while the pointer is over RadioButton2.
    ''' </summary>
    Private Sub RadioButton2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RadioButton2.MouseMove
        Dim t1, t2, t3, t4, t5 As String
        Dim t6 As String = ""

        If RadioButton1.Checked = True Then t2 = "50"
        If RadioButton2.Checked = True Then t2 = "55"
        t3 = "Age group and sex of person being monitored." & vbCrLf & vbCrLf & _
        "Normal pulse varies depending on age and sex. " & _
        "The preselected choices that follow are for a person who is at rest, sitting down or sleeping. " & _
        "If the person being monitored will be walking around or exercising, their pulse will normally rise far above their resting pulse. " & _
        "In that case select the WALK ABOUT MODE. This will avoid excessive false alarms from occurring. " & _
        "The lower pulse limit will be set to " & t2 & " bpm, but there will be no effective upper limit. " & _
        "An alarm will still be activated if there is a large sudden change (increase or decrease), greater than the preset limits on the standard deviation chart."
        t4 = ""
        t1 = "Heart rate chart control limits:"

        If ComboBox4.Text = "Newborn" Then t4 = " 70 to 170"
        If ComboBox4.Text = "1 year old" Then t4 = " 80 to 160"
        If ComboBox4.Text = "1-2 years old" Then t4 = " 80 to 130"
        If ComboBox4.Text = "2-4 years old" Then t4 = " 80 to 120"
        If ComboBox4.Text = "4-6 years old" Then t4 = " 75 to 115"
        If ComboBox4.Text = "6-10 years old" Then t4 = " 70 to 110"
        If ComboBox4.Text = "10-12 years old" And RadioButton1.Checked = True Then t4 = " 65 to 105"
        If ComboBox4.Text = "10-12 years old" And RadioButton2.Checked = True Then t4 = " 70 to 110"
        If ComboBox4.Text = "12-14 years old" And RadioButton1.Checked = True Then t4 = " 60 to 100"
        If ComboBox4.Text = "12-14 years old" And RadioButton2.Checked = True Then t4 = " 65 to 105"
        If ComboBox4.Text = "14-16 years old" And RadioButton1.Checked = True Then t4 = " 55 to 95"
        If ComboBox4.Text = "14-16 years old" And RadioButton2.Checked = True Then t4 = " 60 to 100"
        If ComboBox4.Text = "Over 16 years old" And RadioButton1.Checked = True Then t4 = " 50 to 90"
        If ComboBox4.Text = "Over 16 years old" And RadioButton2.Checked = True Then t4 = " 55 to 95"
        If ComboBox4.Text = "Walk about mode" And RadioButton1.Checked = True Then t4 = " 50 to 250"
        If ComboBox4.Text = "Walk about mode" And RadioButton2.Checked = True Then t4 = " 55 to 250"
        t5 = t3 & vbCrLf & vbCrLf & t1 & t4 & " bpm"
        If InStr(customtype, "1") <> 0 Then t6 = vbCrLf & vbCrLf & "The current settings are Heart rate: " & lowerlimit1 & " to " & upperlimit1 & " bpm"
        If InStr(customtype, "2") <> 0 Then t6 = vbCrLf & vbCrLf & "The current settings are" & vbCrLf & _
        "Heart rate: " & lowerlimit2 & " to " & upperlimit2 & " bpm." & vbCrLf & _
        "Oxygen saturation: " & lowerlimit1 & " to " & upperlimit1 & "%"
        TextBox1.Text = t5 & t6
    End Sub

    Private Sub TextBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Click

    End Sub

    ''' <summary>
    ''' Any typed character with a nonzero code is marked handled and never reaches TextBox1. The
    ''' help text therefore stays exactly as the handlers wrote it; only a NUL character would pass.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If Asc(e.KeyChar) <> 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseMove

    End Sub

    Private Sub TextBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.Click

    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

    End Sub

    ''' <summary>
    ''' Shows the social-security help text on each change of TextBox2, not on hover, then does the
    ''' same bookkeeping as the other text fields.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        TextBox1.Text = "Social security number of person being monitored."
        anyaccept = 1
        ' An error in the next three steps, such as an unusable launchdir, jumps to label 11. On
        ' Error GoTo 0 there restores normal error raising, so a failed file write is skipped
        ' without a message.
        On Error GoTo 11
        ' previousname takes ComboBox1's text before the file write, so it is recorded even if
        ' that write fails.
        previousname = ComboBox1.Text
        ' Opening file number 1 for output creates or empties pause.exe; the single line "20" is
        ' then written and the file closed. The same three steps appear in each TextChanged
        ' handler below.
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
11:     On Error GoTo 0
    End Sub

    Private Sub TextBox3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox3.MouseMove
        TextBox1.Text = "Care giver for person being monitored." & vbCrLf & vbCrLf & _
        "This will appear as a legend on all output text and charts."
    End Sub

    ''' <summary>
    ''' Same bookkeeping as TextBox2_TextChanged, without changing the help text.
    ''' </summary>
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        anyaccept = 1
        On Error GoTo 11
        previousname = ComboBox1.Text
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
11:     On Error GoTo 0
    End Sub

    Private Sub TextBox4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox4.MouseMove

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        ' For person monitors (monitortype 1 to 10), the help panel echoes the contact text as
        ' typed; for other types it is left unchanged.
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            TextBox1.Text = "Contact information" & vbCrLf & vbCrLf & "Street address, Email address, Phone number, etc., for person being monitored:" & _
                    vbCrLf & vbCrLf & TextBox4.Text
        End If
        anyaccept = 1
        On Error GoTo 11
        previousname = ComboBox1.Text
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
11:     On Error GoTo 0
    End Sub


    ''' <summary>
    ''' Unlike the TextBox2 to TextBox4 handlers, this one leaves anyaccept unchanged and only
    ''' records previousname and rewrites pause.exe.
    ''' </summary>
    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        On Error GoTo 11
        previousname = ComboBox1.Text
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
11:     On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Same steps as TextBox5_TextChanged, with the same error handling.
    ''' </summary>
    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        On Error GoTo 11
        previousname = ComboBox1.Text
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
11:     On Error GoTo 0
    End Sub

    ''' <summary>
    ''' TextBox7 accepts typing only while ComboBox11 shows neither "AUTO" nor "T". In those two
    ''' modes, every character with a nonzero code is marked handled and discarded.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        If ComboBox11.Text = "AUTO" Or ComboBox11.Text = "T" Then
            If Asc(e.KeyChar) <> 0 Then
                e.Handled = True
            End If
        End If
    End Sub
End Class
