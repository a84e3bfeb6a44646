' Handlers for part of Form51 that work on files in the folder launchdir\Customfolder. Button10
' writes the current scroll-bar positions and TotalRecords to scrolbar.his, then copies start.arc
' to download.his. Button12 turns StartSpan and EndSpan into second counts and copies download.arc
' through a temporary file, keeping only the lines from the first one timed at or after StartSpan;
' it then restarts the program. The mouse-move handlers put help text into TextBox1. StartSpan,
' EndSpan, launchdir, Customfolder and monitortype come from outside these handlers and must be
' set before the buttons are used.
Imports VB = Microsoft.VisualBasic
Partial Public Class Form51
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Any failure below, such as start.arc not existing, jumps to OOPS. OOPS reports it as
        ' missing start dates for the item named in ComboBox3.
        On Error GoTo OOPS
        ' Channels 1 and 2 are closed first so that opening channel 1 does not fail because it is
        ' still in use.
        FileClose(1, 2)
        FileOpen(1, launchdir & "\" & Customfolder & "\scrolbar.his", OpenMode.Output)
        ' Writes one comma-separated line: VScrollBar2's value twice, VScrollBar4's value twice,
        ' then TotalRecords.
        PrintLine(1, VScrollBar2.Value & "," & VScrollBar2.Value & "," & VScrollBar4.Value & "," & VScrollBar4.Value & "," & TotalRecords)
        FileClose(1)
        ChDir(launchdir & "\" & Customfolder)
        FileCopy(launchdir & "\" & Customfolder & "\start.arc", launchdir & "\" & Customfolder & "\download.his")
        ' continuereport is set only after both files are written, because an earlier error skips
        ' this line.
        continuereport = "A"
        ' FileClose with no arguments closes every file opened with FileOpen.
        FileClose()
        Exit Sub
OOPS:
        MsgBox("There are no start dates and times for " & ComboBox3.Text, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, zensatix)
        Exit Sub
        Resume Next
    End Sub

    Private Sub Label47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label47.Click

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub Button4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button4.MouseMove

    End Sub

    Private Sub GroupBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox2.MouseMove

        ' Restores the arrow pointer whenever the mouse moves over GroupBox2.
        Cursor = Cursors.Arrow
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' Errors jump to OOPS, which closes channels 1 and 3 and reports failure. download.arc is
        ' replaced only by the Kill and Rename after the copy loop.
        On Error GoTo OOPS
        Dim X As String
        Dim Y As String
        Dim D As Object
        Dim Hours As Object
        Dim Minutes As Object
        Dim Seconds As Object
        Dim MyAgeText As String

        Dim Years As Object
        Dim Months As Object
        Dim Remaining As Object
        Dim starttime As Double
        Dim recordtime As Double
        Dim endtime As Double
        If MsgBox("Are you sure that you want to permanently delete the selected records?", MsgBoxStyle.YesNo, "PERMANENTLY DELETE SELECTED RECORDS") = vbNo Then
            Exit Sub
        End If
        ' A span shorter than 19 characters, or one containing any of the event phrases, holds no
        ' date and gives 0. Otherwise fields are read by position: year at 7–10, month at 1–2, day
        ' at 4–5, hour at 12–13, minute at 15–16 and second at 18–19.
        If Len(StartSpan) < 19 Or StartSpan = "" Or InStr(StartSpan, "Start recording") Or InStr(StartSpan, "Alarm initiated") Or InStr(StartSpan, "Start event") Or InStr(StartSpan, "Lap number") Or InStr(StartSpan, "Stop event") Or InStr(StartSpan, "Stop recording") Then
            starttime = 0
        Else
            ' Each unit counts as a fixed number of seconds, with 31-day months and 12-month
            ' years, so the totals serve to order and subtract timestamps. For example, month 02
            ' adds 2 × 31 × 86400 = 5,356,800 and hour 10 adds 36,000.
            starttime = Val(Mid(StartSpan, 7, 4)) * 12 * 31 * 24 * 60 * 60
            starttime = starttime + Val(Mid(StartSpan, 1, 2)) * 31 * 24 * 60 * 60
            starttime = starttime + Val(Mid(StartSpan, 4, 2)) * 24 * 60 * 60
            starttime = starttime + Val(Mid(StartSpan, 12, 2)) * 60 * 60
            starttime = starttime + Val(Mid(StartSpan, 15, 2)) * 60
            starttime = starttime + Val(Mid(StartSpan, 18, 2))
        End If
        ' Checked before any file is opened, so nothing needs closing here.
        If starttime = 0 Then
            MsgBox("The 'Start at' record does not contain a date.")
            Exit Sub
        End If
        ' EndSpan is parsed the same way; its value is used only to show how much time remains.
        If Len(EndSpan) < 19 Or EndSpan = "" Or InStr(EndSpan, "Start recording") Or InStr(EndSpan, "Alarm initiated") Or InStr(EndSpan, "Start event") Or InStr(EndSpan, "Lap number") Or InStr(EndSpan, "Stop event") Or InStr(EndSpan, "Stop recording") Then
            endtime = 0
        Else
            endtime = Val(Mid(EndSpan, 7, 4)) * 12 * 31 * 24 * 60 * 60
            endtime = endtime + Val(Mid(EndSpan, 1, 2)) * 31 * 24 * 60 * 60
            endtime = endtime + Val(Mid(EndSpan, 4, 2)) * 24 * 60 * 60
            endtime = endtime + Val(Mid(EndSpan, 12, 2)) * 60 * 60
            endtime = endtime + Val(Mid(EndSpan, 15, 2)) * 60
            endtime = endtime + Val(Mid(EndSpan, 18, 2))
        End If
        ' The archive is read on channel 1, and the kept lines go to download.tmp on channel 3.
        FileOpen(1, launchdir & "\" & Customfolder & "\download.arc", OpenMode.Input)
        FileOpen(3, launchdir & "\" & Customfolder & "\download.tmp", OpenMode.Output)
        ' J stays 0 until the first line whose time reaches starttime. From then on every line is
        ' copied, marker lines included.
        J = 0
        X = ""
        Do While Not EOF(1)
            X = LineInput(1)
            Y = X
            For I = 1 To Len(X)
                ' Each character code is lowered by 7 in place so the text can be tested. Y keeps
                ' the line as stored, and Y is what gets written out.
                Mid(X, I, 1) = Chr(Asc(Mid(X, I, 1)) - 7)
            Next I
            ' Short lines and event lines keep recordtime 0. While J is 0 they are dropped,
            ' because starttime is above 0.
            If Len(X) < 19 Or X = "" Or InStr(X, "Start recording") Or InStr(X, "Alarm initiated") Or InStr(X, "Start event") Or InStr(X, "Lap number") Or InStr(X, "Stop event") Or InStr(X, "Stop recording") Then
                X = Y
                recordtime = 0

            Else
                ' The first 8 characters and the 10 starting at position 10 swap places around a
                ' space. This gives the same 19-character layout as StartSpan, so the same
                ' positions apply.
                X = Mid(X, 10, 10) & " " & Mid(X, 1, 8)
                recordtime = Val(Mid(X, 7, 4)) * 12 * 31 * 24 * 60 * 60
                recordtime = recordtime + Val(Mid(X, 1, 2)) * 31 * 24 * 60 * 60
                recordtime = recordtime + Val(Mid(X, 4, 2)) * 24 * 60 * 60
                recordtime = recordtime + Val(Mid(X, 12, 2)) * 60 * 60
                recordtime = recordtime + Val(Mid(X, 15, 2)) * 60
                recordtime = recordtime + Val(Mid(X, 18, 2))
            End If
            If recordtime >= starttime Then
                If J = 0 Then
                    ' Runs only for the first kept line. The gap to endtime is split into the same
                    ' fixed units; for example, 90061 seconds gives 0 years, 0 months, 1 day, 1
                    ' hour, 1 minute and 1 second.
                    Remaining = endtime - recordtime
                    Years = Int(Remaining / 12 / 31 / 24 / 60 / 60)
                    Remaining = Remaining - Years * 12 * 31 * 24 * 60 * 60
                    Months = Int(Remaining / 31 / 24 / 60 / 60)
                    Remaining = Remaining - Months * 31 * 24 * 60 * 60
                    D = Int(Remaining / 24 / 60 / 60)
                    Remaining = Remaining - D * 24 * 60 * 60
                    Hours = Int(Remaining / 60 / 60)
                    Remaining = Remaining - Hours * 60 * 60
                    Minutes = Int(Remaining / 60)
                    Remaining = Remaining - Minutes * 60
                    Seconds = Remaining
                    MyAgeText = "Only the most recent:" & vbCrLf & Str(Years) & "years " & Str(Months) & "months " & Str(D) & "days " & Str(Hours) & "hours " & Str(Minutes) & "minutes " & Format(Seconds, "00.000") & "seconds" & vbCrLf & "will remain."

                    ' Choosing No closes both channels before anything has been written to
                    ' download.tmp, and download.arc is left unchanged.
                    If MsgBox("All records prior to " & X & " will be deleted permanently." & vbCrLf & vbCrLf & MyAgeText & vbCrLf & vbCrLf & "Are you sure that you want to continue?", MsgBoxStyle.YesNo, "PERMANENTLY DELETE RECORDS") = vbNo Then
                        FileClose(1, 3)
                        Exit Sub
                    End If
                End If
                J = 1
            End If
            ' J is numeric here; any nonzero value counts as True.
            If J Then
                PrintLine(3, Y)
            End If
        Loop
        FileClose(1, 3)
        ' The old archive is deleted and the temporary copy takes its name, so download.arc
        ' changes only after the full pass.
        Kill(launchdir & "\" & Customfolder & "\download.arc")
        Rename(launchdir & "\" & Customfolder & "\download.tmp", launchdir & "\" & Customfolder & "\download.arc")

        MsgBox("The selected records were deleted")
        ' Button2_Click is called directly, with Nothing for both sender and e.
        Button2_Click(Nothing, Nothing)
        ' DoEvents lets pending window messages be handled before the program restarts.
        Application.DoEvents()

        ChDir(launchdir)
        ' The program is started again, by its full file name (so that it finds its .config), and
        ' End stops this instance. The Exit Sub below is never reached.
        T = Shell(launchdir & IO.Path.DirectorySeparatorChar & zensatix & ".exe", AppWinStyle.MaximizedFocus)
        End
        Exit Sub
OOPS:
        ' Reached on any error in the handler, including a missing download.arc.
        FileClose(1, 3)
        MsgBox("The delete operation failed.")
    End Sub

    Private Sub Button12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button12.MouseMove
        On Error GoTo OOPS
        ' The run of vbCr characters pushes the note further down the box.
        TextBox1.Text = "Delete" & vbCrLf & vbCrLf & "Permanently delete the records on and before the dates selected by the 'Start at' scroll bar." + vbCr + vbCr + vbCr + vbCr + vbCr + vbCr + vbCr + vbCr + vbCr + vbCr + vbCr + vbCr + "Note:" + vbCr & "-The historical data file contains archived data and will become large over time." & vbCr & "- Deleting very old records will reduce the size of the history file and permit faster loading and execution."
        Exit Sub
OOPS:
        ' Any error while setting the text is ignored, and the handler then ends.
        Resume Next
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub GroupBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox1.MouseMove
        Dim X As String
        Dim Y As String
        Dim machineorclient As String
        machineorclient = ""
        ' monitortype is read with Val. The ranges 1–10, 11–20 and 21–30 each pick the word used
        ' in the help text; any other value leaves it empty.
        If Val(monitortype) >= 1 And Val(monitortype) <= 10 Then
            machineorclient = "Name of person"
        End If
        If Val(monitortype) >= 11 And Val(monitortype) <= 20 Then
            machineorclient = "Machine/Process"
        End If
        If Val(monitortype) >= 21 And Val(monitortype) <= 30 Then
            machineorclient = "Client"
        End If
        ' The help text joins fixed sentences with zensatix, Customfolder and the chosen word. X
        ' adds blank lines and a closing note before both go into TextBox1.
        Y = zensatix & " records data as they are read and archives them for historical review in the " & zensatix & " subfolder: " & Customfolder & ", in a file named DOWNLOAD.ARC. The maximum size of DOWNLOAD.ARC is 900 mega bytes or the unused disk space, whichever is less. When recording a single variable measured at intervals of one second, 900 mega bytes will archive approximately one year of data. There is one DOWNLOAD.ARC file for each '" & machineorclient & "' created for monitoring. If you are running low on disk space, then delete a '" & machineorclient & "' that is no longer being monitored. To do so Click on Customize and select the '" & machineorclient & "' to be deleted."
        Y = Y & vbCrLf & vbCrLf & "The archived data may be retrieved, summarized according to various chart information criteria, and then plotted. "
        Y = Y & vbCrLf & vbCrLf & "The data that are created and plotted are stored in a newly created data file. The name of the file is printed on the chart. To look at the actual numbers in the file Click on Advanced then Click on File then Open or Look at. The data may be copied and pasted to another application."
        X = vbCrLf
        X = X & vbCrLf
        X = X & vbCrLf & "Your word processor (WORD) may be used to manually fax/email (click on the " & zensatix & " chart Edit/Copy then WORD Edit/Paste then WORD File/Send to fax/email)."
        TextBox1.Text = Y & X
    End Sub

End Class
