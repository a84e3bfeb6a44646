Partial Public Class Form12

    ' The record buttons of the chart window, enabled by Start Monitor: each writes its event line
    ' to the monitor's download.arc (shifted +7 like every archive line) and to start.arc or
    ' lap.arc, the lists that Review data history shows.
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        LapNumber = 0
        RecordEvent("Start event", "start.arc")
        Button5.Enabled = False
        Button6.Enabled = True
        Button7.Enabled = True
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        LapNumber = LapNumber + 1
        RecordEvent("Lap number" & Str(LapNumber), "lap.arc")
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        RecordEvent("Stop event", "start.arc")
        Button5.Enabled = True
        Button6.Enabled = False
        Button7.Enabled = False
    End Sub

    Private Sub RecordEvent(ByVal customx As String, ByVal list As String)
        On Error Resume Next
        Dim J, n As Integer
        n = FreeFile()
        FileOpen(n, list, OpenMode.Append)
        PrintLine(n, "     " & customx & " " & DateString & " " & TimeString)
        FileClose(n)
        For J = 1 To Len(customx)
            Mid(customx, J, 1) = Chr(Asc(Mid(customx, J, 1)) + 7)
        Next J
        FileOpen(n, "download.arc", OpenMode.Append)
        PrintLine(n, vbCrLf & customx)
        FileClose(n)
    End Sub
End Class
