Imports System.Reflection

' The output window Form2 and the main menu's File/Look at, File/Print and Edit, which act on it.
<TestFixture>
Public Class OutputWindowTests

    ' Opens a file holding text through the main menu's File/Look at; returns its output window.
    Private Function LookAt(ByVal folder As String, ByVal name As String, ByVal text As String) As ZENSATIX.Form2
        Dim file As String = Path.Combine(folder, name)
        IO.File.WriteAllText(file, text)
        Dim main As ZENSATIX.Form1 = StartMain()
        ' Choosing types the path into the file dialog that Look at raises and clicks Open.
        ' Answering watches for that modal dialog on a timer while PerformClick blocks.
        Answering(Sub() main.mnuFileLook.PerformClick(), Choosing(file))
        ' Earlier or hidden output windows are passed over, provided OpenForms lists the newest
        ' window last.
        Return Application.OpenForms.OfType(Of ZENSATIX.Form2)().Last(Function(w) w.Visible)
    End Function

    Private Function Lines(ByVal marker As String, ByVal count As Integer) As String
        Return String.Join(vbCrLf, Enumerable.Range(1, count).Select(Function(i) marker & " LINE " & i))
    End Function

    <Test>
    Public Sub LookAtShowsTheChosenFileInAnOutputWindow()
        Dim window As ZENSATIX.Form2 = LookAt(WorkFolder(), "DOWNLOAD.arc", "12-15-2026 08:00 PULSE 72")
        Assert.That(window.TextBox3.Text, [Is].EqualTo("12-15-2026 08:00 PULSE 72"))
        Assert.That(window.Text, Does.Contain("DOWNLOAD.arc"))
        Assert.That(window.WindowState, [Is].EqualTo(FormWindowState.Normal))
        window.Close()
    End Sub

    <Test>
    Public Sub PrintThisWindowPrintsAllItsLinesPageAfterPage()
        ' Upper case: the printer's font joins "ff" into one glyph that pdftotext cannot read.
        Dim marker As String = "PRINTONE" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        ' The 120 lines are meant to overflow one page. The random upper-case marker tells this
        ' run's PDF apart from PDFs already in the folder.
        Dim window As ZENSATIX.Form2 = LookAt(WorkFolder(), "report.txt", Lines(marker, 120))
        ' This snapshot is taken before printing so that Printed looks only at PDFs written
        ' afterwards.
        Dim before As String() = PdfFiles()
        Answering(Sub() window.mnuPrintPrint.PerformClick())
        Dim pdfText As String = Printed(marker, before)
        Assert.That(pdfText, Does.Contain(marker & " LINE 1").And.Contain(marker & " LINE 120"))
        ' pdftotext ends each page with a form feed (ChrW(12)). Two or more chunks that hold the
        ' marker show that the text ran onto a second page.
        Assert.That(pdfText.Split(ChrW(12)).Count(Function(page) page.Contains(marker)), [Is].GreaterThanOrEqualTo(2))
        window.Close()
    End Sub

    <Test>
    Public Sub PreviewShowsThePagesAndPrintingAfterItPrintsTheSelection()
        Dim marker As String = "PREVIEW" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim window As ZENSATIX.Form2 = LookAt(WorkFolder(), "report.txt", "NOT SELECTED" & vbCrLf & marker & " SELECTED")
        ' The length covers the marker plus " SELECTED", which is 9 characters (a space and 8
        ' letters), so only the second line is selected.
        window.TextBox3.Select(window.TextBox3.Text.IndexOf(marker), marker.Length + 9)
        ' The reply sets this while the preview dialog is still open, from the timer tick inside
        ' Answering.
        Dim darkPixels As Integer = 0
        Dim before As String() = PdfFiles()
        Answering(Sub() window.mnuPrintPreview.PerformClick(),
                  Function(dialog As Form, text As String)
                      ' Every dialog, the preview included, is closed with OK. The preview is
                      ' sampled first, before it goes away.
                      If TypeOf dialog Is PrintPreviewDialog Then darkPixels = PreviewDarkPixels(dialog.Controls.OfType(Of PrintPreviewControl)().First())
                      Return DialogResult.OK
                  End Function)
        Assert.That(darkPixels, [Is].GreaterThan(0), "the preview page shows no text")
        Dim pdfText As String = Printed(marker, before)
        ' Only the selected line may reach the PDF.
        Assert.That(pdfText, Does.Contain(marker & " SELECTED").And.Not.Contain("NOT SELECTED"))
        window.Close()
    End Sub

    ' Mono's preview control keeps the pages it shows in its field page_infos.
    Private Function PreviewDarkPixels(ByVal preview As PrintPreviewControl) As Integer
        Dim pages As Printing.PreviewPageInfo() = Nothing
        ' Polls up to 100 times, 50 ms apart (about 5 seconds). DoEvents lets the control build
        ' its pages; page_infos stays Nothing until then.
        For i As Integer = 1 To 100
            pages = preview.GetType().GetField("page_infos", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(preview)
            If pages IsNot Nothing Then Exit For
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
        ' Copies the first page into a Bitmap so that GetPixel can read it.
        Dim page As New Bitmap(pages(0).Image)
        Dim dark As Integer = 0
        ' Samples every second column and row of the top third, counting pixels with brightness
        ' under 0.5. For example, an 800x1000 page gives 400 columns times 167 rows (y from 0 to
        ' 332).
        For x As Integer = 0 To page.Width - 1 Step 2
            For y As Integer = 0 To page.Height / 3 Step 2
                If page.GetPixel(x, y).GetBrightness() < 0.5 Then dark += 1
            Next
        Next
        Return dark
    End Function

    <Test>
    Public Sub CutCopyAndPasteWorkOnTheText()
        Dim window As ZENSATIX.Form2 = LookAt(WorkFolder(), "report.txt", "MEAN 72.5 SD 3.1")
        ' The Edit items are expected to act on the focused text box, so TextBox3 is made active
        ' first.
        window.ActiveControl = window.TextBox3
        window.mnuEditCopy.PerformClick()
        Assert.That(Clipboard.GetText(), [Is].EqualTo("MEAN 72.5 SD 3.1"))
        ' Overwriting the clipboard means the next check proves that Cut itself put the text
        ' there.
        Clipboard.SetText("other")
        window.mnuEditCut.PerformClick()
        Assert.That(window.TextBox3.Text, [Is].Empty)
        Assert.That(Clipboard.GetText(), [Is].EqualTo("MEAN 72.5 SD 3.1"))
        window.mnuEditPaste.PerformClick()
        Assert.That(window.TextBox3.Text, [Is].EqualTo("MEAN 72.5 SD 3.1"))
        window.Close()
    End Sub

    <Test>
    Public Sub CustomizeSavesTheLooksAndRestoresThemInTheNextSession()
        ' The same folder is reused for the second window, so launchdir and the current directory
        ' still point where the looks were saved.
        Dim folder As String = WorkFolder()
        Dim window As ZENSATIX.Form2 = LookAt(folder, "report.txt", "text")
        ' These dialog values are preset. Answering closes the font and colour dialogs with OK, so
        ' the values are taken as they are.
        window.FontDialog1.Font = New Font("DejaVu Serif", 8, FontStyle.Bold)
        window.FontDialog1.Color = Color.Blue
        window.ColorDialog1.Color = Color.FromArgb(200, 220, 240)
        Answering(Sub() window.mnuFormatF.PerformClick())
        ' ColorDialog1's colour is later expected as TextBox3's back colour.
        Answering(Sub() window.mnuFormatB.PerformClick())
        ' S saves without a dialog. The saved file is expected to be prop2.exe in the folder, with
        ' four lines.
        window.mnuFormatS.PerformClick()
        window.Close()
        Assert.That(File.ReadAllLines(Path.Combine(folder, "prop2.exe")).Length, [Is].EqualTo(4))

        Dim restored As ZENSATIX.Form2 = LookAt(folder, "report.txt", "text")
        ' A new window keeps its default looks until A applies the saved ones.
        Assert.That(restored.TextBox3.Font.Name, [Is].Not.EqualTo("DejaVu Serif"))
        restored.mnuFormatA.PerformClick()
        Assert.That(restored.TextBox3.Font.Name, [Is].EqualTo("DejaVu Serif"))
        Assert.That(restored.TextBox3.Font.Bold, [Is].True)
        ' The saved 8 points come back scaled by Module1.rsf.
        Assert.That(restored.TextBox3.Font.Size, [Is].EqualTo(8 * ZENSATIX.Module1.rsf).Within(0.1))
        Assert.That(restored.TextBox3.ForeColor.ToArgb(), [Is].EqualTo(Color.Blue.ToArgb()))
        Assert.That(restored.TextBox3.BackColor.ToArgb(), [Is].EqualTo(Color.FromArgb(200, 220, 240).ToArgb()))
        restored.Close()
    End Sub

    <Test>
    Public Sub SavedLooksComeBackWhereTheDecimalSeparatorIsAComma()
        Dim folder As String = WorkFolder()
        Dim window As ZENSATIX.Form2 = LookAt(folder, "report.txt", "text")
        ' The window's own font is 8.25 points unscaled, saved as " 8.25".
        window.mnuFormatS.PerformClick()
        ' The unscaled size is recorded so that it can be compared after the restore.
        Dim size As Single = window.TextBox3.Font.Size
        window.Close()
        Dim restored As ZENSATIX.Form2 = LookAt(folder, "report.txt", "text")
        ' The restore runs under de-DE, where the decimal separator is a comma, so the saved "
        ' 8.25" must still read back as 8.25 points.
        WithCommaDecimals(Sub() restored.mnuFormatA.PerformClick())
        Assert.That(restored.Font.Size, [Is].EqualTo(8.25 * ZENSATIX.Module1.rsf).Within(0.1))
        Assert.That(restored.TextBox3.Font.Size, [Is].EqualTo(size).Within(0.1))
        restored.Close()
    End Sub

    <Test>
    Public Sub MainMenuPrintAndCopyTakeAllOutputWindowsAfterAClickOnTheDisplayArea()
        Dim folder As String = WorkFolder()
        Dim marker As String = "ALLWINDOWS" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim first As ZENSATIX.Form2 = LookAt(folder, "first.txt", marker & " FIRST")
        Dim second As ZENSATIX.Form2 = LookAt(folder, "second.txt", marker & " SECOND")
        Dim main As ZENSATIX.Form1 = StartMain()

        ' With savetext cleared, no output window has been clicked, so main's Edit/Copy must leave
        ' "before" on the clipboard.
        ZENSATIX.Module1.savetext = ""
        Clipboard.SetText("before")
        main.mnuEditCopy.PerformClick()
        Assert.That(Clipboard.GetText(), [Is].EqualTo("before"), "Edit copied without a click on an output window")

        ' OnClick is protected, so it is invoked through reflection to raise the text box's Click
        ' as a user would. The click must set savetext.
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(first.TextBox3, {EventArgs.Empty})
        Assert.That(ZENSATIX.Module1.savetext, [Is].EqualTo("form2.textbox3"))
        main.mnuEditCopy.PerformClick()
        Application.DoEvents()
        ' Both windows' text is expected, not only the text of the clicked window.
        Assert.That(Clipboard.GetText(), Does.Contain(marker & " FIRST").And.Contain(marker & " SECOND"))

        Dim before As String() = PdfFiles()
        Answering(Sub() main.mnuFilePrint.PerformClick())
        Assert.That(Printed(marker, before), Does.Contain(marker & " FIRST").And.Contain(marker & " SECOND"))
        first.Close()
        second.Close()
    End Sub
End Class

' Answers for the file dialogs and a look at what the PDF printer printed.
Public Module OutputHelp

    ' Answers a file dialog by typing path into its file name box and clicking Open, as a user
    ' does; any other dialog gets other's answer (OK if none).
    Public Function Choosing(ByVal path As String, Optional ByVal other As Func(Of Form, String, DialogResult) = Nothing) As Func(Of Form, String, DialogResult)
        Return Function(dialog As Form, text As String)
                   ' Only a dialog with an "Open" button is treated as a file dialog.
                   Dim open As Button = dialog.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "Open")
                   If open Is Nothing Then Return If(other Is Nothing, DialogResult.OK, other(dialog, text))
                   ' The file name box is taken to be the editable combo whose exact type is
                   ' ComboBox; subclasses are excluded.
                   dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   open.PerformClick()
                   ' None leaves DialogResult alone, so the Open click closes the dialog its own
                   ' way.
                   Return DialogResult.None
               End Function
    End Function

    ' The PDF files the CUPS PDF printer has written so far.
    Public Function PdfFiles() As String()
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' A missing folder gives an empty array, so Except in Printed still works.
        Return If(Directory.Exists(folder), Directory.GetFiles(folder, "*.pdf"), New String() {})
    End Function

    ' The text of the first new PDF that holds marker (waits up to a minute for the printer).
    Public Function Printed(ByVal marker As String, ByVal before As String()) As String
        ' Tries 120 times, 500 ms apart, which makes up the minute.
        For i As Integer = 1 To 120
            For Each pdf As String In PdfFiles().Except(before)
                Dim run As New System.Diagnostics.ProcessStartInfo("pdftotext", """" & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
                ' A PDF that is still being written may not hold the marker yet, so it is read
                ' again on the next round.
                Dim text As String = System.Diagnostics.Process.Start(run).StandardOutput.ReadToEnd()
                If text.Contains(marker) Then Return text
            Next
            Threading.Thread.Sleep(500)
        Next
        ' An empty result on timeout makes the callers' Contains checks fail.
        Return ""
    End Function
End Module
