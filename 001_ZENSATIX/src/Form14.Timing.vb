Option Strict Off
Option Explicit On
Partial Public Class Form14
	Inherits System.Windows.Forms.Form
	
	
	Private Sub TextBox17_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox17.Click
		On Error Resume Next
		Dim FirstTIME, LastTIME As Object
		FirstTIME = Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2))
		LastTIME = Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2))
		' The seconds waited are counted modulo a day, so a wait across midnight lasts its full time.
		' TimeString steps in whole seconds.
		Do While (LastTIME - FirstTIME + 86400) Mod 86400 < XTIMEDelay
			LastTIME = Val(Mid(TimeString, 1, 2)) * 3600 + Val(Mid(TimeString, 4, 2)) * 60 + Val(Mid(TimeString, 7, 2))
			' DoEvents keeps the form responsive during this busy wait.
			System.Windows.Forms.Application.DoEvents()
		Loop 
	End Sub
	
	Private Sub TextBox17_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox17.TextChanged
		
	End Sub
	
	Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
		On Error Resume Next
		Me.Enabled = False
		' While the monitor records, the chart is drawn again from the files it appends to. The
		' redraw runs in the alarm routine's waits: it leaves that routine's contact counter I as it
		' was, and an alarm's chart is printed by one redraw only.
		Timer1.Enabled = False
		Dim counter As Integer = I
		If monitor <> 0 Then DrawCharts() : I = counter : printalarm = "" : Timer1.Enabled = True
	End Sub
	
	Private Sub TextBox18_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox18.Click
		
		On Error Resume Next
		
		Dim Years, Months, Days, Hours, Minutes, Seconds As Single
		
		' Each step shrinks LapseTime in place, so a repeat click starts from the leftover
		' seconds.
		Years = Int(LapseTime / 12 / 31 / 24 / 60 / 60)
		LapseTime = LapseTime - Years * 12 * 31 * 24 * 60 * 60
		
		Months = Int(LapseTime / 31 / 24 / 60 / 60)
		LapseTime = LapseTime - Months * 31 * 24 * 60 * 60
		
		Days = Int(LapseTime / 24 / 60 / 60)
		LapseTime = LapseTime - Days * 24 * 60 * 60
		
		Hours = Int(LapseTime / 60 / 60)
		LapseTime = LapseTime - Hours * 60 * 60
		
		Minutes = Int(LapseTime / 60)
		LapseTime = LapseTime - Minutes * 60
		
		Seconds = LapseTime
		' Days are removed first, so Hours stays under 24; e.g. 3725 gives "01:02:05".
		LapseTimeHMS = Format(Hours, "00") & ":" & Format(Minutes, "00") & ":" & Format(Seconds, "00")
		
	End Sub
	
	Private Sub TextBox18_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox18.TextChanged
		
	End Sub
End Class
