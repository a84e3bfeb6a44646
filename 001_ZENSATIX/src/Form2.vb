''' <summary>
''' Holds three text boxes and menus for editing, formatting and printing the third box's text, and
''' saves and restores the form's look in a comma-separated settings file. The load and save format
''' commands handle four lines in a fixed order (form, TextBox1, TextBox2, TextBox3), so the two
''' must stay in step. Print and preview both write the chosen text to a temporary file and open it
''' in fileToPrint. PrintDocument1 then pulls lines from that reader: BeginPrint rewinds it, and
''' each PrintPage call continues where the last one stopped. Click handlers record the clicked area
''' in savetext, the font and colour dialogs clear it, and sizes and positions are multiplied by
''' rsx, rsy and rsf.
''' </summary>
Public Class Form2

    ''' <summary>
    ''' writer and fileToPrint carry the text to print through a temporary file. The print and
    ''' preview handlers write the file and open the reader, BeginPrint rewinds it and PrintPage
    ''' reads from it, so the reader must be open before PrintDocument1.Print or a preview runs.
    ''' </summary>
    Dim writer As System.IO.StreamWriter
    Dim fileToPrint As System.IO.StreamReader
    ''' <summary>
    ''' Set by the print and preview handlers just before printing; PrintPage measures and draws
    ''' with it and has no font of its own.
    ''' </summary>
    Dim printFont As Font
    ''' <summary>
    ''' Filled by CaptureScreen with a copy of what the form shows.
    ''' </summary>
    Private memoryImage As Bitmap
    ''' <summary>
    ''' Windows GDI block copy from one device context to another, called by CaptureScreen.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint:="BitBlt", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
     Private Shared Function BitBlt(ByVal hdcDest As IntPtr, ByVal nXDest _
      As Int32, ByVal nYDest As Int32, ByVal nWidth As Int32, _
      ByVal nHeight As Int32, ByVal hdcSrc As IntPtr, ByVal nXSrc As Int32, _
      ByVal nYSrc As Int32, ByVal dwRop As Int32) As Long
    End Function

    ''' <summary>
    ''' Copies the form's on-screen pixels into memoryImage. The bitmap takes the form's outer size
    ''' but only the client rectangle is copied, so the strip beyond the client area is left
    ''' unfilled.
    ''' </summary>
    Private Sub CaptureScreen()
        Dim myGraphics As Graphics = Me.CreateGraphics()
        Dim s As Size = Me.Size
        memoryImage = New Bitmap(s.Width, s.Height, myGraphics)
        Dim memoryGraphics As Graphics = _
        Graphics.FromImage(memoryImage)
        ' Both device-context handles are held only around the BitBlt call and released right
        ' after it; while a handle is out, its Graphics must not be drawn on.
        Dim dc1 As IntPtr = myGraphics.GetHdc
        Dim dc2 As IntPtr = memoryGraphics.GetHdc
        BitBlt(dc2, 0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height, dc1, 0, 0, 13369376)
        myGraphics.ReleaseHdc(dc1)
        memoryGraphics.ReleaseHdc(dc2)
    End Sub

    Private Sub mnuPrintPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPrint.Click
        On Error GoTo errhandl

        ' Binding the dialog to PrintDocument1 makes the printer and settings picked in it the
        ' ones Print uses.
        Dim PrintDialog1 As New PrintDialog()
        PrintDialog1.Document = PrintDocument1
        If PrintDialog1.ShowDialog() = DialogResult.OK Then
            Dim fromPage As Integer = PrintDialog1.PrinterSettings.FromPage
            Dim toPage As Integer = PrintDialog1.PrinterSettings.ToPage
            Dim Copies As Integer = PrintDialog1.PrinterSettings.Copies

            Dim printText As String
            printText = TextBox3.Text
            ' The print font is always 9 points and keeps only TextBox3's face and style, so the
            ' box's on-screen size does not change the printout.
            printFont = New Font(TextBox3.Font.Name, 9, TextBox3.Font.Style)
            ' A non-empty selection replaces the whole text, so only the selected part is printed.
            If TextBox3.SelectedText <> "" Then
                printText = TextBox3.SelectedText
            End If

            ' The writer is closed before the reader opens so the text reaches the file; the final
            ' line break WriteLine adds does not come back from ReadLine as an extra line.
            writer = New System.IO.StreamWriter("temp.exe")
            writer.WriteLine(printText)
            writer.Close()
            fileToPrint = New System.IO.StreamReader("temp.exe")
            ' Mono's preview leaves its own controller on the document: printing takes the printer's.
            PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController
            PrintDocument1.Print()
            fileToPrint.Close()
        End If
errhandl:
        ' An error in printing comes here past the Close above; the reader is closed here too.
        If fileToPrint IsNot Nothing Then fileToPrint.Close()
    End Sub

   
    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click


    End Sub

    ''' <summary>
    ''' Cut reuses the copy handler, then empties the active control's text; a PictureBox is copied
    ''' but left as it is.
    ''' </summary>
    Private Sub mnuEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCut.Click
        On Error GoTo errhandl

        mnuEditCopy_Click(Nothing, Nothing)
        If TypeOf ActiveControl Is TextBox Then
            ActiveControl.Text = ""
        ElseIf TypeOf ActiveControl Is ComboBox Then
            ActiveControl.Text = ""
        ElseIf TypeOf ActiveControl Is PictureBox Then
        ElseIf TypeOf ActiveControl Is ListBox Then
            ActiveControl.Text = ""

        End If
        mnuEditPaste.Enabled = True
errhandl:
    End Sub

    ''' <summary>
    ''' Puts the active control's text on the clipboard as plain text; for a PictureBox the control
    ''' object itself is stored under the bitmap format. Other control types put nothing there, but
    ''' Paste is still enabled.
    ''' </summary>
    Private Sub mnuEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCopy.Click
        On Error GoTo errhandl

        Dim dataobj As New DataObject
        If TypeOf ActiveControl Is TextBox Then
            dataobj.SetData(DataFormats.Text, ActiveControl.Text)
            Clipboard.SetDataObject(dataobj)
        ElseIf TypeOf ActiveControl Is ComboBox Then
            dataobj.SetData(DataFormats.Text, ActiveControl.Text)
            Clipboard.SetDataObject(dataobj)
        ElseIf TypeOf ActiveControl Is PictureBox Then
            dataobj.SetData(DataFormats.Bitmap, ActiveControl)
            Clipboard.SetDataObject(dataobj)
        ElseIf TypeOf ActiveControl Is ListBox Then
            dataobj.SetData(DataFormats.Text, ActiveControl.Text)
            Clipboard.SetDataObject(dataobj)
        End If
        mnuEditPaste.Enabled = True
errhandl:
    End Sub

    ''' <summary>
    ''' Restores the look from prop2.exe, one comma-separated line each for the form, TextBox1,
    ''' TextBox2 and TextBox3, in the order mnuFormatS writes them. Fields 0, 1, 2, 3 and 6 are the
    ''' OLE back colour, font name, unscaled size, style and OLE fore colour; fields 4 and 5 repeat
    ''' the style and are skipped.
    ''' </summary>
    Private Sub mnuFormatA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatA.Click


        On Error GoTo errhandl

        FileOpen(100, "prop2.exe", OpenMode.Input)
        Dim fbcolor, fsize, fstyle, ffcolor
        Dim fname As String
        inputq = LineInput(100)
        myArray = Split(inputq, ",")
        fbcolor = myArray(0) : fname = myArray(1) : fsize = myArray(2) : fstyle = myArray(3) : ffcolor = myArray(6)
        BackColor = ColorTranslator.FromOle(fbcolor)
        ' The stored size is multiplied back by rsf: a field holding " 9" with rsf at 1.5 gives a
        ' 13.5-point font, which mnuFormatS saves again as 9. Val ignores the leading space that
        ' Str writes.
        Font = New Font(fname, (Val(fsize) * rsf))
        ' The second Font, built from the first, keeps its face and size and adds the stored
        ' style.
        Font = New Font(Font, fstyle)
        ForeColor = ColorTranslator.FromOle(ffcolor)

        inputq = LineInput(100)
        myArray = Split(inputq, ",")
        fbcolor = myArray(0) : fname = myArray(1) : fsize = myArray(2) : fstyle = myArray(3) : ffcolor = myArray(6)
        TextBox1.BackColor = ColorTranslator.FromOle(fbcolor)
        TextBox1.Font = New Font(fname, (Val(fsize) * rsf))
        TextBox1.Font = New Font(TextBox1.Font, fstyle)
        TextBox1.ForeColor = ColorTranslator.FromOle(ffcolor)
        inputq = LineInput(100)
        myArray = Split(inputq, ",")


        fbcolor = myArray(0) : fname = myArray(1) : fsize = myArray(2) : fstyle = myArray(3) : ffcolor = myArray(6)
        TextBox2.BackColor = ColorTranslator.FromOle(fbcolor)
        TextBox2.Font = New Font(fname, (Val(fsize) * rsf))
        TextBox2.Font = New Font(TextBox2.Font, fstyle)
        TextBox2.ForeColor = ColorTranslator.FromOle(ffcolor)
        inputq = LineInput(100)
        myArray = Split(inputq, ",")


        fbcolor = myArray(0) : fname = myArray(1) : fsize = myArray(2) : fstyle = myArray(3) : ffcolor = myArray(6)
        TextBox3.BackColor = ColorTranslator.FromOle(fbcolor)
        TextBox3.Font = New Font(fname, (Val(fsize) * rsf))
        TextBox3.Font = New Font(TextBox3.Font, fstyle)
        TextBox3.ForeColor = ColorTranslator.FromOle(ffcolor)
        FileClose(100)
' A failing statement lands here, and Resume Next carries on after it, so a bad or missing field
' skips only that statement. When the body finishes without error, control falls through with
' Err.Number at 0 and the file is closed once more.
errhandl:
        If Err.Number Then
            Resume Next
        End If
        FileClose(100)
    End Sub

    ''' <summary>
    ''' Lets the user pick a font and colour for TextBox3. Min and max size are both 8, so the
    ''' dialog offers only 8 points, and the box gets 8 times rsf; with rsf at 1.25 that is 10
    ''' points.
    ''' </summary>
    Private Sub mnuFormatF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatF.Click
        On Error GoTo errhandl

        FontDialog1.ShowColor = True
        FontDialog1.MaxSize = 8
        FontDialog1.MinSize = 8
        Dim result As DialogResult = FontDialog1.ShowDialog()
        If result = DialogResult.OK Then
            TextBox3.Font = New Font(FontDialog1.Font.Name, FontDialog1.Font.Size * rsf, FontDialog1.Font.Style)
            TextBox3.ForeColor = FontDialog1.Color
            ' Clearing savetext drops the record of the last clicked area, which the click
            ' handlers set.
            savetext = ""
        End If
        Exit Sub
errhandl:
        If Err.Number Then
            Resume Next
        End If
        savetext = ""
    End Sub

    Private Sub mnuFormatB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatB.Click
        On Error GoTo errhandl

        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            ' Only TextBox3's background changes; mnuFormatS stores it on the next save.
            TextBox3.BackColor = ColorDialog1.Color
            savetext = ""
        End If
errhandl:
    End Sub

    ''' <summary>
    ''' Writes the four lines mnuFormatA reads: the form first, then TextBox1, TextBox2 and
    ''' TextBox3. Sizes are divided by rsf so the file holds unscaled values, and Str puts a space
    ''' before positive numbers. The style is written three times to fill fields 3 to 5, which keeps
    ''' the fore colour at field 6, where the reader looks.
    ''' </summary>
    Private Sub mnuFormatS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatS.Click
        On Error GoTo errhandl

        ' OpenMode.Output replaces whatever the file held before.
        FileOpen(100, "prop2.exe", OpenMode.Output)

        PrintLine(100, ColorTranslator.ToOle(BackColor) & "," & Font.Name & "," & Str(Font.Size / rsf) & "," & Font.Style & "," & Font.Style & "," & Font.Style & "," & ColorTranslator.ToOle(ForeColor))

        PrintLine(100, ColorTranslator.ToOle(TextBox1.BackColor) & "," & TextBox1.Font.Name & "," & Str(TextBox1.Font.Size / rsf) & "," & TextBox1.Font.Style & "," & TextBox1.Font.Style & "," & TextBox1.Font.Style & "," & ColorTranslator.ToOle(TextBox1.ForeColor))
        PrintLine(100, ColorTranslator.ToOle(TextBox2.BackColor) & "," & TextBox2.Font.Name & "," & Str(TextBox2.Font.Size / rsf) & "," & TextBox2.Font.Style & "," & TextBox2.Font.Style & "," & TextBox2.Font.Style & "," & ColorTranslator.ToOle(TextBox2.ForeColor))
        PrintLine(100, ColorTranslator.ToOle(TextBox3.BackColor) & "," & TextBox3.Font.Name & "," & Str(TextBox3.Font.Size / rsf) & "," & TextBox3.Font.Style & "," & TextBox3.Font.Style & "," & TextBox3.Font.Style & "," & ColorTranslator.ToOle(TextBox3.ForeColor))
        FileClose(100)
        Exit Sub
errhandl:
        If Err.Number Then
            Resume Next
        End If
        FileClose(100)
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Form2_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub


    ''' <summary>
    ''' Places the form and boxes from fixed coordinates multiplied by rsx and rsy. With both at 1,
    ''' the form lands at 193, 188 and measures 450 by 295, since CInt rounds each product.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Module1.zensatix
        Dim startScaleX As Single = rsx
        Dim startScaleY As Single = rsy
        Me.SetBounds(CInt(192.96 * rsx), CInt(187.6 * rsy), CInt(450.24 * rsx), CInt(294.8 * rsy))
        ' Only the size is scaled by rsf; a Font built from a name and size alone has the regular
        ' style.
        Font = New Font(Font.Name, CType(8.25 * Module1.rsf, Single))
        TextBox1.SetBounds(CInt(8 * rsx), CInt(48 * rsy), CInt(417 * rsx), CInt(180 * rsy))
        TextBox2.SetBounds(CInt(8 * rsx), CInt(16 * rsy), CInt(417 * rsx), CInt(36 * rsy))
        ' TextBox3 starts at the client origin and covers the area where TextBox1 and TextBox2
        ' sit; Form2_Resize keeps it near the form's size afterwards.
        TextBox3.SetBounds(CInt(0 * rsx), CInt(0 * rsy), CInt(441 * rsx), CInt(241 * rsy))
    End Sub

    Private Sub Form2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' The click handlers leave in savetext a name for the area clicked last.
        savetext = "form2"
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click

    End Sub


    ''' <summary>
    ''' Rebuilt each time the Edit menu is selected. Cut and Copy are enabled, and Paste is enabled
    ''' only when the clipboard holds a format the active control takes: text for text boxes, combo
    ''' boxes and list boxes, a bitmap for a picture box. An error skips the remaining checks and
    ''' leaves Paste as it stood.
    ''' </summary>
    Private Sub mnuEdit_Select(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Select
        On Error GoTo errhandl

        mnuEditCut.Enabled = True
        mnuEditCopy.Enabled = True
        mnuEditPaste.Enabled = False
        If TypeOf ActiveControl Is TextBox AndAlso Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
            mnuEditPaste.Enabled = True
        End If
        If TypeOf ActiveControl Is ComboBox AndAlso Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
            mnuEditPaste.Enabled = True
        End If
        If TypeOf ActiveControl Is PictureBox AndAlso Clipboard.GetDataObject().GetDataPresent(DataFormats.Bitmap) Then
            mnuEditPaste.Enabled = True
        End If
        If TypeOf ActiveControl Is ListBox AndAlso Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
            mnuEditPaste.Enabled = True
        End If
errhandl:
    End Sub

    ''' <summary>
    ''' Keeps TextBox3 at 90% of the form's outer height and 99% of its width. A 450 by 300 form
    ''' gives a box 446 wide and 270 high, since CInt rounds 445.5 to the even 446.
    ''' </summary>
    Private Sub Form2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        TextBox3.Height = CInt(Me.Height * 0.9)
        TextBox3.Width = CInt(Me.Width * 0.99)
    End Sub

    Private Sub TextBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Click
        savetext = "form2.textbox1"
    End Sub

   
   
    ''' <summary>
    ''' Any key giving a character other than code 0 is marked handled, so typing puts nothing into
    ''' TextBox1; its text changes only through code such as the Edit menu's Paste.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If Not Asc(e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Click
        savetext = "form2.textbox2"
    End Sub

    ''' <summary>
    ''' As with TextBox1, typed characters are discarded.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        If Not Asc(e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Click


        savetext = "form2.textbox3"
        ' Clicking TextBox3 also turns the Print menu on.
        mnuPrint.Enabled = True
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub


    Private Sub mnuFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormat.Click

    End Sub

  
    ''' <summary>
    ''' Prints one page. It draws lines from fileToPrint, which the caller opens before Print() and
    ''' closes afterwards. The reader keeps its place between pages, so each call goes on where the
    ''' last page stopped. Lines per page is margin height over line height: with a margin height of
    ''' 900 hundredths of an inch (648 points) and a line height of 10.8 points, that gives 60 lines.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        On Error GoTo errhandl

        Dim y As Single
        y = 0
        Dim RowCount As Integer = 0
        ' The page is drawn in points, which Mono's printing honours as .NET does; the margins are in
        ' hundredths of an inch, and 100 of them make 72 points.
        e.Graphics.PageUnit = GraphicsUnit.Point
        Dim left As Single = e.MarginBounds.Left * 0.72
        Dim top As Single = e.MarginBounds.Top * 0.72
        Dim line As String = Nothing
        Dim linesPerPage As Single = 0
        linesPerPage = e.MarginBounds.Height * 0.72 / printFont.GetHeight(e.Graphics)
        ' Print each line of the file.
        While (RowCount < linesPerPage)
            line = fileToPrint.ReadLine()
            If line Is Nothing Then
                Exit While
            End If
            ' Rows are placed down from the top margin. With the top margin at 100 hundredths (72
            ' points) and a 10.8-point line, row 2 draws at 93.6 points.
            y = top + (RowCount * printFont.GetHeight(e.Graphics))
            e.Graphics.DrawString(line, printFont, _
                    Brushes.Black, left, y, _
                    New StringFormat())
            RowCount = RowCount + 1
        End While
        ' line is still set only when the loop stopped because the page was full, so another page
        ' is requested; when the file runs out, line is Nothing and printing ends.
        If (Not (line) Is Nothing) Then
            e.HasMorePages = True
        End If
errhandl:
    End Sub

    ''' <summary>
    ''' Replaces the active control's whole text with the clipboard text rather than inserting at
    ''' the caret; a PictureBox gets nothing.
    ''' </summary>
    Private Sub mnuEditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditPaste.Click
        On Error GoTo errhandl

        If TypeOf ActiveControl Is TextBox Then
            ActiveControl.Text = Clipboard.GetDataObject().GetData(DataFormats.Text)
        ElseIf TypeOf ActiveControl Is ComboBox Then
            ActiveControl.Text = Clipboard.GetDataObject().GetData(DataFormats.Text)
        ElseIf TypeOf ActiveControl Is PictureBox Then
        ElseIf TypeOf ActiveControl Is ListBox Then
            ActiveControl.Text = Clipboard.GetDataObject().GetData(DataFormats.Text)

        End If
        mnuEditCopy.Enabled = True
        mnuEditCut.Enabled = True
errhandl:
    End Sub

    Private Sub mnuPrintAll1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintAll1.Click


    End Sub

    Private Sub mnuPrintAll2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintAll2.Click

    End Sub


    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub


    Private Sub Form2_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing


    End Sub

    Private Sub mnuFormat_Select(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFormat.Select

    End Sub

  
    Private Sub FontDialog1_Apply(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontDialog1.Apply

    End Sub

    ''' <summary>
    ''' Prepares the same temporary file and 9-point font as the print command, then previews
    ''' PrintDocument1 from that reader.
    ''' </summary>
    Private Sub mnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPreview.Click
        On Error GoTo errhandl

        Dim printText As String
        printText = TextBox3.Text
        printFont = New Font(TextBox3.Font.Name, 9, TextBox3.Font.Style)
        If TextBox3.SelectedText <> "" Then
            printText = TextBox3.SelectedText
        End If
        writer = New System.IO.StreamWriter("temp.exe")
        writer.WriteLine(printText)
        writer.Close()
        fileToPrint = New System.IO.StreamReader("temp.exe")
        Dim PrintPreviewDialog1 As New PrintPreviewDialog()
        PrintPreviewDialog1.Document = PrintDocument1
        ' The preview draws its pages by running PrintDocument1, which fires BeginPrint and
        ' PrintPage; an OK result then sends the document to the printer as well.
        If PrintPreviewDialog1.ShowDialog = DialogResult.OK Then
            PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController
            PrintDocument1.Print()
        End If
        fileToPrint.Close()
errhandl:
        If fileToPrint IsNot Nothing Then fileToPrint.Close()
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Every run, a preview's included, reads the text from its first line, so printing after a
        ' preview still prints the text.
        fileToPrint.BaseStream.Position = 0
        ' After the stream moves, the reader's own buffer can still hold text it read ahead;
        ' discarding it makes the next ReadLine start at the first line.
        fileToPrint.DiscardBufferedData()
    End Sub

    Private Sub PrintPreviewDialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Load

    End Sub

End Class
