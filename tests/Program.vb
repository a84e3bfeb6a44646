Imports System.Reflection
Imports System.Threading

<Assembly: Apartment(ApartmentState.STA)>

' Starts the programs as they start themselves and answers the dialogs that they raise.
Public Module Program

    ' Starts ZENSATIX's main window (the startup form) once, as the program does.
    Public Function StartMain() As ZENSATIX.Form1
        Dim main As ZENSATIX.Form1 = ZENSATIX.My.MyProject.Forms.Form1
        If Not main.Visible Then main.Show()
        Application.DoEvents()
        Return main
    End Function

    ' A fresh folder that the program treats as its own and as the current one.
    Public Function WorkFolder() As String
        StartMain()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "zensatix-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(folder)
        ZENSATIX.Module1.launchdir = folder
        ChDir(folder)
        Return folder
    End Function

    ' Runs action; each modal dialog it raises is answered by reply (given the dialog and its
    ' text); the texts of all the dialogs are returned.
    Public Function Answering(ByVal action As Action, Optional ByVal reply As Func(Of Form, String, DialogResult) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim done As New HashSet(Of Form)
        Dim ticker As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler ticker.Tick,
            Sub()
                For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If dialog.Modal AndAlso dialog.Visible AndAlso Not done.Contains(dialog) Then
                        done.Add(dialog)
                        Dim text As String = DialogText(dialog)
                        seen.Add(text)
                        Dim result As DialogResult = If(reply Is Nothing, DialogResult.OK, reply(dialog, text))
                        If result <> DialogResult.None Then dialog.DialogResult = result
                    End If
                Next
            End Sub
        ticker.Start()
        Try
            action()
        Finally
            ticker.Stop()
            ticker.Dispose()
        End Try
        Return seen
    End Function

    ' The caption and message of a dialog, with the text of its boxes and labels.
    Public Function DialogText(ByVal dialog As Form) As String
        Dim text As String = dialog.Text
        For Each field As FieldInfo In dialog.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If field.FieldType Is GetType(String) AndAlso field.Name.ToLower().Contains("text") Then text &= vbLf & CStr(field.GetValue(dialog))
        Next
        For Each child As Control In dialog.Controls
            text &= vbLf & child.Text
        Next
        Return text
    End Function

    ' Types value into the first text box of an input dialog and confirms it.
    Public Function Typing(ByVal value As String) As Func(Of Form, String, DialogResult)
        Return Function(dialog As Form, text As String)
                   Dim box As TextBox = dialog.Controls.OfType(Of TextBox)().FirstOrDefault()
                   If box IsNot Nothing Then box.Text = value
                   Return DialogResult.OK
               End Function
    End Function

    ' Runs action where the decimal separator is a comma (German), then puts the culture back.
    Public Sub WithCommaDecimals(ByVal action As Action)
        Dim culture As Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            action()
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Module
