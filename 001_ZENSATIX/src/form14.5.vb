Imports System.Data.OleDb

Partial Public Class Form14
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fires on every text change, including text set from code.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
    End Sub
End Class
