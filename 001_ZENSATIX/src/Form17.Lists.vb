Partial Public Class Form17
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' numberofnames counts the names held in the lists; firstname and lastname are the inclusive
    ''' 1-based bounds of the window VScrollBar1_Scroll shows, so lastname is firstname + 14 when
    ''' the list is long enough.
    ''' </summary>
    Dim numberofnames As Integer, firstname As Integer, lastname As Integer
    ' 1-based, one slot per name read from Client.his (at most 1001, see Label10_Click).
    Dim listnames(1001) As String, listports(1001) As String
    Dim social(1001), customername(1001), portnumber(1001) As String

    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox13 As System.Windows.Forms.ComboBox
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar

    ''' <summary>
    ''' Builds a header chosen by the monitortype range, then one line per name with its port in
    ''' parentheses, for a window of up to 15 names starting one past the scroll value, because the
    ''' lists are 1-based and the scroll bar starts at 0.
    ''' </summary>
    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        Dim T As String
        T = ""
        firstname = VScrollBar1.Value + 1
        lastname = firstname + 14
        ' Near the end of the list the window is pulled back so it still holds 15 names: with 40
        ' names and a value of 30, firstname 31 becomes 26 and lastname becomes 40. With fewer
        ' than 15 names firstname would drop below 1, so it is clamped to 1 and the window shows
        ' the whole list.
        If numberofnames - firstname < 15 Then
            firstname = numberofnames - 14
            lastname = numberofnames
            If firstname < 1 Then
                firstname = 1
            End If
        End If
        If lastname > numberofnames Then lastname = numberofnames
        ' A monitortype outside 1 to 30 leaves the header empty, so the text then begins with a
        ' line break. Val reads the leading number of the string, so a non-numeric value gives 0.
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            T = T & "NAME (PORT NUMBER)"
        End If
        If Val(monitortype) >= 11 And Val(monitortype) <= 20 Then
            T = T & "MACHINES/PROCESSES (PORT NUMBER)"
        End If
        If Val(monitortype) >= 21 And Val(monitortype) <= 30 Then
            T = T & "CLIENTS (PORT NUMBER)"
        End If
        For I = firstname To lastname
            T = T & vbCrLf & listnames(I) & " (" & listports(I) & ")"
        Next I
        TextBox1.Text = T

    End Sub

    Private Sub VScrollBar1_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar1.SizeChanged
    End Sub

    ''' <summary>
    ''' When the value lies past firstname - 1, as after Scroll has pulled the window back from the
    ''' end of the list, the value is set to firstname. In the example of 40 names and a value of
    ''' 30, that gives 26.
    ''' </summary>
    Private Sub VScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        If VScrollBar1.Value > firstname - 1 Then
            VScrollBar1.Value = firstname
        End If
    End Sub

    Private Sub ComboBox10_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox10.SelectedIndexChanged
        ' When pause.exe does not exist, Kill raises an error. Resume Next continues at the
        ' statement after the failing one, so anyaccept is still set. The other handlers below use
        ' the same pattern.
        On Error GoTo 999
        Kill(launchdir & "\pause.exe")
        anyaccept = 1
        Exit Sub
999:
        Resume Next
    End Sub

    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged
        On Error GoTo 999
        Kill(launchdir & "\pause.exe")
        anyaccept = 1
        Exit Sub
999:
        Resume Next
    End Sub

    Private Sub Label17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label17.Click

    End Sub

    Private Sub Label26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label26.Click

    End Sub

    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click

    End Sub

    ''' <summary>
    ''' The training-zone paragraph is added only for monitortype 1 to 10. The control-limit and
    ''' model lines and the closing sentence are shown for every type.
    ''' </summary>
    Private Sub Button4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button4.MouseMove
        Dim T As String
        T = "Advanced options include:" & vbCrLf & vbCrLf
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            T = T & "- The setting of personalized training zones depending on age, resting heart rate, and training objective. Training objectives may be regular, fat burning, athletic endurance or maximum effort." _
& vbCrLf & vbCrLf
        End If
        T = T & "- The setting of upper and lower control limits." & vbCrLf & vbCrLf
        T = T & "- The selection of special mathematical models." & vbCrLf & vbCrLf
        T = T & "Some advanced options are intended for professionals with expertise in the variables being monitored and/or professionals with expertise in mathematical models."
        TextBox1.Text = T
    End Sub

    Private Sub Button3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button3.MouseMove
        TextBox1.Text = "Save." & vbCrLf & vbCrLf & "Accept and save the current settings." _
& vbCrLf & vbCrLf & "To return to this screen, click on the main menu 'Customize'." & vbCrLf & vbCrLf & "To start the monitor, click SAVE then OK then click on the main menu 'Start Monitor'."
    End Sub

    Private Sub Button5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button5.MouseMove
        TextBox1.Text = "OK." & vbCrLf & vbCrLf & "Close this customization screen and return to the main menu." _
& vbCrLf & vbCrLf & "To return to this screen, click on the main menu 'Customize'." & vbCrLf & vbCrLf & "To start the monitor, click SAVE then OK then click on the main menu 'Start Monitor'."
    End Sub

    Private Sub Button2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseMove
        TextBox1.Text = "Add." & vbCrLf & vbCrLf & "This name will be added to the list of names." _
& " The settings for this name will be set to their default values. The default settings may then be modified. Then, to save the settings, click on Save."
    End Sub


    ''' <summary>
    ''' Refills ComboBox8 with choices for the time unit picked here and also marks the settings as
    ''' changed.
    ''' </summary>
    Private Sub ComboBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox9.TextChanged
        On Error GoTo 999
        Kill(launchdir & "\pause.exe")
        anyaccept = 1
        ' The text is set before the items are added, so 'Most recent data only' shows as the
        ' default; the list holds that entry and 10 to 55 in steps of 5.
        If ComboBox9.Text = "Minutes" Then
            ComboBox8.Items.Clear()
            ComboBox8.Text = "Most recent data only"
            ComboBox8.Items.Add("Most recent data only")
            ComboBox8.Items.Add("10")
            ComboBox8.Items.Add("15")
            ComboBox8.Items.Add("20")
            ComboBox8.Items.Add("25")
            ComboBox8.Items.Add("30")
            ComboBox8.Items.Add("35")
            ComboBox8.Items.Add("40")
            ComboBox8.Items.Add("45")
            ComboBox8.Items.Add("50")
            ComboBox8.Items.Add("55")
        End If
        ' Hours offers 1 to 8, then 12 and 24, with 1 as the default. Any other text leaves
        ' ComboBox8 as it was.
        If ComboBox9.Text = "Hours" Then
            ComboBox8.Items.Clear()
            ComboBox8.Text = "1"
            ComboBox8.Items.Add("1")
            ComboBox8.Items.Add("2")
            ComboBox8.Items.Add("3")
            ComboBox8.Items.Add("4")
            ComboBox8.Items.Add("5")
            ComboBox8.Items.Add("6")
            ComboBox8.Items.Add("7")
            ComboBox8.Items.Add("8")
            ComboBox8.Items.Add("12")
            ComboBox8.Items.Add("24")
        End If
        Exit Sub
999:
        Resume Next
    End Sub

    Private Sub Label22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label22.Click

    End Sub

    ''' <summary>
    ''' Records the chosen type in customtype, sets up ComboBox11 and TextBox7 for it, writes the
    ''' FILES list, and recomputes the limits through the ComboBox4 handler.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        On Error GoTo 999
        Kill(launchdir & "\pause.exe")
        customtype = ComboBox2.Text
        Dim I As Integer
        ' InStr returns the position of the digit, and If treats any nonzero position as True. The
        ' checks are not exclusive, so a text holding both 1 and 2 runs both blocks, and the type
        ' 2 settings are the ones left.
        If InStr(customtype, "1") Then
            I = 1
            ' Type 1 gets the search choices AUTO, R+T, R and T, with AUTO shown. Type 2 empties
            ' the list and shows PID, and it clears TextBox7.
            TextBox7.Text = "SEARCH"
            ComboBox11.Items.Clear()
            ComboBox11.Text = "AUTO"
            ComboBox11.Items.Add("AUTO")
            ComboBox11.Items.Add("R+T")
            ComboBox11.Items.Add("R")
            ComboBox11.Items.Add("T")
        End If
        If InStr(customtype, "2") Then
            I = 2
            ComboBox11.Items.Clear()
            ComboBox11.Text = "PID"
            TextBox7.Text = ""
        End If
        ' FILES, opened by a relative path in the current directory, holds a count on its first
        ' line followed by that many data file names. Type 1 lists one file, written with Print,
        ' so no line break follows it.
        If InStr(customtype, "1") Then
            FileOpen(1, "FILES", OpenMode.Output)
            PrintLine(1, "1")
            Print(1, "HR_(BPM).dat")
            FileClose(1)
        End If
        ' Type 2 lists SpO2% before HR, the same order as its two limit pairs in the ComboBox4
        ' handler: the first pair is fixed and the second is age-based.
        If InStr(customtype, "2") Then
            FileOpen(1, "FILES", OpenMode.Output)
            PrintLine(1, "2")
            PrintLine(1, "SpO2%.dat")
            PrintLine(1, "HR_(BPM).dat")
            FileClose(1)
        End If
        ' Calls the age-group handler directly so the limit pairs are rebuilt under the new
        ' customtype. That handler does not use sender or e, so passing Nothing is enough.
        ComboBox4_SelectedIndexChanged(Nothing, Nothing)
        anyaccept = 1
        Exit Sub
999:
        Resume Next
    End Sub

    Private Sub ComboBox1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedValueChanged

    End Sub

    Private Sub ComboBox1_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectionChangeCommitted

    End Sub

    Private Sub ComboBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.TextChanged

    End Sub

    Private Sub Label12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.TextChanged

    End Sub

    Private Sub Label10_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label10.Leave

    End Sub

    Private Sub TextBox8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.Click

    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged
        On Error GoTo 999
        FileOpen(1, launchdir & "\pause.exe", OpenMode.Output)
        PrintLine(1, "20")
        FileClose(1)
        Exit Sub
999:
        Resume Next
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

    End Sub

    ''' <summary>
    ''' Works out a lower and upper pulse limit in bpm from the age group and the checked radio
    ''' button, shows them after the help text, and stores them in the limit pair that fits
    ''' customtype.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        On Error GoTo 999
        Dim rest As String
        rest = ""

        Kill(launchdir & "\pause.exe")
        ' ComboBox7 defaults to 15, and only the groups up to 6 years old change it: 1 for Newborn
        ' through 2-4 years old, and 10 for 4-6 years old.
        ComboBox7.Text = "15"
        Dim T As Integer, helptext, namefound As String, T1 As String
        T = 0
        For I = 1 To ComboBox1.Items.Count + 1
            If ComboBox1.Text = ComboBox1.Items(I - 1) Then
                T = 1
            End If
        Next I
        ' rest is used only in the help text, and it matches the walk-about lower limits set
        ' below. With neither radio button checked it stays empty.
        If RadioButton1.Checked = True Then rest = "50"
        If RadioButton2.Checked = True Then rest = "55"
        helptext = "Age group and sex of person being monitored." & vbCrLf & vbCrLf & "Normal pulse varies depending on age and sex. The preselected choices that follow are for a person who is at rest, sitting down or sleeping." & _
        " If the person being monitored will be walking around or exercising, their pulse will normally rise far above their resting pulse. In that case select the WALK ABOUT MODE." _
        & " This will avoid excessive false alarms from occurring. The lower pulse limit will be set to " & rest & " bpm, but there will be no effective upper limit. An alarm will still be activated" & _
        " if there is a large sudden change (increase or decrease), greater than the preset limits on the standard deviation chart."
        namefound = ""
        T1 = ""
        Dim a1 As String, a2 As String
        a1 = "" : a2 = ""
        ' a1 is the lower limit and a2 the upper limit. From 10 years old the pair depends on the
        ' radio button, and RadioButton2 gives values 5 higher; for example, Over 16 years old
        ' gives 50 and 90, or 55 and 95. Text that matches no case leaves both limits empty.
        If ComboBox4.Text = "Newborn" Then a1 = "70" : a2 = "170" : ComboBox7.Text = "1"
        If ComboBox4.Text = "1 year old" Then a1 = "80" : a2 = "160" : ComboBox7.Text = "1"
        If ComboBox4.Text = "1-2 years old" Then a1 = "80" : a2 = "130" : ComboBox7.Text = "1"
        If ComboBox4.Text = "2-4 years old" Then a1 = "80" : a2 = "120" : ComboBox7.Text = "1"
        If ComboBox4.Text = "4-6 years old" Then a1 = "75" : a2 = "115" : ComboBox7.Text = "10"
        If ComboBox4.Text = "6-10 years old" Then a1 = "70" : a2 = "110"
        If ComboBox4.Text = "10-12 years old" And RadioButton1.Checked = True Then a1 = "65" : a2 = "105"
        If ComboBox4.Text = "10-12 years old" And RadioButton2.Checked = True Then a1 = "70" : a2 = "110"
        If ComboBox4.Text = "12-14 years old" And RadioButton1.Checked = True Then a1 = "60" : a2 = "100"
        If ComboBox4.Text = "12-14 years old" And RadioButton2.Checked = True Then a1 = "65" : a2 = "105"
        If ComboBox4.Text = "14-16 years old" And RadioButton1.Checked = True Then a1 = "55" : a2 = "95"
        If ComboBox4.Text = "14-16 years old" And RadioButton2.Checked = True Then a1 = "60" : a2 = "100"
        If ComboBox4.Text = "Over 16 years old" And RadioButton1.Checked = True Then a1 = "50" : a2 = "90"
        If ComboBox4.Text = "Over 16 years old" And RadioButton2.Checked = True Then a1 = "55" : a2 = "95"
        ' Walk about mode uses an upper limit of 250, which in effect removes the upper alarm.
        ' Only the lower limit still applies: 50, or 55 for RadioButton2, as the help text says.
        If ComboBox4.Text = "Walk about mode" And RadioButton1.Checked = True Then a1 = "50" : a2 = "250"
        If ComboBox4.Text = "Walk about mode" And RadioButton2.Checked = True Then a1 = "55" : a2 = "250"
        ' namefound is still empty at this point, so the last line reads, for example, '55 95
        ' bpm'.
        TextBox1.Text = helptext & vbCrLf & vbCrLf & namefound & a1 & " " & a2 & " bpm"
        ' Type 1 puts the pair into the first limits. Type 2 fixes the first limits at 94 to 100
        ' and moves the age-based pair to the second limits. Empty a1 and a2 are copied as they
        ' are.
        If InStr(customtype, "1") Then lowerlimit1 = a1 : upperlimit1 = a2
        If InStr(customtype, "2") Then lowerlimit1 = "94" : upperlimit1 = "100" : lowerlimit2 = a1 : upperlimit2 = a2
        anyaccept = 1
        Exit Sub
999:
        Resume Next
    End Sub

    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click

    End Sub

    ''' <summary>
    ''' Only type 1 reacts to the search choice, and it stores that choice in customautomaticsearch.
    ''' For type 2 nothing is stored beyond anyaccept.
    ''' </summary>
    Private Sub ComboBox11_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox11.SelectedIndexChanged
        On Error GoTo 999
        Kill(launchdir & "\pause.exe")

        If InStr(customtype, "1") Then
            customautomaticsearch = ComboBox11.Text
            ' AUTO and T set customnumbersearch and TextBox7 to SEARCH. Other choices clear
            ' TextBox7 only while it still shows SEARCH, so a value typed there is kept, and
            ' customnumbersearch is left unchanged.
            If ComboBox11.Text = "AUTO" Or ComboBox11.Text = "T" Then customnumbersearch = "SEARCH" : TextBox7.Text = "SEARCH"
            If ComboBox11.Text <> "AUTO" And ComboBox11.Text <> "T" And TextBox7.Text = "SEARCH" Then TextBox7.Text = ""
        End If

        If InStr(customtype, "2") Then
        End If
        anyaccept = 1
        Exit Sub
999:
        Resume Next
    End Sub

    Private Sub ComboBox13_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox13.SelectedIndexChanged
        On Error GoTo 999
        Kill(launchdir & "\pause.exe")
        ' Stores the combo text as it stands, without checking that it is a number.
        customdatabaudrate = ComboBox13.Text
        anyaccept = 1
        Exit Sub
999:
        Resume Next
    End Sub

    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        On Error GoTo 999
        Kill(launchdir & "\pause.exe")
        anyaccept = 1
        Exit Sub
999:
        Resume Next
    End Sub

    Private Sub ComboBox12_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox12.SelectedIndexChanged

        On Error GoTo 999
        Kill(launchdir & "\pause.exe")
        anyaccept = 1
        Exit Sub
999:
        Resume Next
    End Sub

    ''' <summary>
    ''' Unlike the neighbouring handlers, this one does not delete pause.exe; it only sets
    ''' anyaccept.
    ''' </summary>
    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        On Error GoTo 999

        anyaccept = 1
        Exit Sub
999:
        Resume Next
    End Sub

    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        On Error GoTo 999
        Kill(launchdir & "\pause.exe")
        anyaccept = 1
        Exit Sub
999:
        Resume Next
    End Sub

    Private Sub ComboBox9_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox9.SelectedIndexChanged


    End Sub

    Private Sub ComboBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.TextChanged

    End Sub

    Private Sub ComboBox10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox10.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub ComboBox13_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox13.SelectedValueChanged

    End Sub

    Private Sub ComboBox13_TabIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox13.TabIndexChanged

    End Sub

    Private Sub ComboBox13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox13.TextChanged

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub CheckBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.TextChanged

    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Label28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label28.Click

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' Builds the general instructions and power-setting warning. Val reads the leading number of
    ''' customtype: values 1 to 10 add the reference-device and vital-signs wording and the
    ''' physician line, and any other value gets the generic sentence.
    ''' </summary>
    Private Sub GroupBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox1.MouseMove
        Dim T As String
        T = "General instructions." & vbCrLf & vbCrLf & "Some of the control values are set automatically during this customization process." & vbCrLf & vbCrLf & "This customization process also gives you an opportunity to change the values." _
& vbCrLf & vbCrLf & "To change these values click 'Advanced radiobuttons' and then click 'Customize Further.'   Finally, to save the changes, click Save."
        T = T & vbCrLf & vbCrLf & "WARNING! You must turn off all screen savers and deactivate sleep mode, hibernate mode and any other automatic power shutdown options. To do so click on the desktop POWER Configuration Options icon, or click on My Computer/Control Panel/Power Management or Options. "
        T = T & vbCrLf & vbCrLf & "WARNING! By using this "
        If Val(customtype) >= 1 And Val(customtype) <= 10 Then
            T = T & "reference-device "
        End If
        T = T & "product, the user accepts full and complete responsibility for the proper operation of the user's computer system to alarm when "
        If Val(customtype) >= 1 And Val(customtype) <= 10 Then
            T = T & "biological vital signs "
        End If
        T = T & "data fall outside any predetermined user specified range."
        If Val(customtype) >= 1 And Val(customtype) <= 10 Then
            T = T & " In case of illness consult a physician."
        End If
        TextBox1.Text = T
    End Sub

    Private Sub Label15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label15.Click

    End Sub

End Class
