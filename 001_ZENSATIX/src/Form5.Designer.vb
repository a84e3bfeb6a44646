' A plain window, which Start Monitor closes when it opens and on Cancel. The monitor is
' PulseMonitor: it goes on recording until main menu STOP.
Partial Class Form5
    Inherits System.Windows.Forms.Form
End Class
