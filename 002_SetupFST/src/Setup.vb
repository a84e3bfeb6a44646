Imports System.IO

Module Setup

    Public IsValidPath As Boolean
    Public DestPath As String
    Public I As Integer
    Public rsx, rsy, rsf, rrsx, rrsy As Single

    Sub Main()
        Dim dlg As New PathDlg
        ' Continue only hides the dialog; Exit Setup ends the process.
        dlg.ShowDialog()
        If CStr(dlg.outButton.Tag) = "continue" Then Install(CStr(dlg.outPath.Tag))
    End Sub

    ' Copies the program that is built beside this setup, with its data files, into the folder.
    ' Where the setting SETUPFST_ROOT names a folder (a system without drive letters), the drive
    ' letter becomes a folder under it: c:\Zensatix\ is SETUPFST_ROOT/c/Zensatix/.
    Sub Install(ByVal folder As String)
        Dim root As String = Environ("SETUPFST_ROOT")
        If root <> "" Then folder = Path.Combine(root, Strings.Left(folder, 1), Mid(folder, 4).Replace("\", Path.DirectorySeparatorChar))
        Directory.CreateDirectory(folder)
        For Each source As String In Directory.GetFiles(My.Application.Info.DirectoryPath)
            If Not Path.GetFileName(source).StartsWith("SetupFST") Then File.Copy(source, Path.Combine(folder, Path.GetFileName(source)), True)
        Next
    End Sub
End Module
