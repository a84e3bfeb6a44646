''' <summary>
''' Declares a Windows Forms window that adds nothing here beyond the inherited Form behavior.
''' </summary>
Public Class Form19
    Inherits System.Windows.Forms.Form
End Class
