Imports System.Drawing.Imaging
Imports System.Reflection

''' <summary>
''' File › Save As (FormSaveMain, FormSave, FormJPEG, saveas), File › Print and Markup › Print
''' current page on the host's CUPS PDF printer, Other › Split multipage Tiff and Image information.
''' Multi-page TIFF writing (Save As of several pages, Append, Combine) is not tested: libgdiplus
''' has no Image.SaveAdd.
''' </summary>
<Collection("App")>
Public Class SaveAndPrintTests

    ''' <summary>A fresh folder for one test's files.</summary>
    Shared Function Fresh(ByVal name As String) As String
        Dim dir As String = Path.Combine(Pages.Folder, name)
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Answers Mono's print dialog with OK, after choosing the page range from-to when
    ''' from is above 0.</summary>
    Shared Function PrintOK(Optional ByVal from As Integer = 0, Optional ByVal [to] As Integer = 0) As Action(Of Form)
        Return Sub(f)
                   If from > 0 Then
                       AllControls(f).OfType(Of RadioButton).First(Function(r) r.Text = "Pa&ges").Checked = True
                       Dim boxes = AllControls(f).OfType(Of TextBox).Where(Function(t) t.Parent.Text = "Print range").ToList()
                       boxes(0).Text = from.ToString
                       boxes(1).Text = [to].ToString
                   End If
                   Press("OK")(f)
               End Sub
    End Function

    Shared Function MessageText(ByVal f As Form) As String
        Return CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
    End Function

    ''' <summary>Asserts that file holds an image of size w x h with the test page's black bar.</summary>
    Shared Sub AssertPage(ByVal file As String, ByVal fmt As ImageFormat, ByVal w As Integer, ByVal h As Integer)
        Using b As New Bitmap(file)
            Assert.Equal(fmt, b.RawFormat)
            Assert.Equal(New Size(w, h), b.Size)
            Assert.True(b.GetPixel(w \ 4, h \ 8 + h \ 16).GetBrightness < 0.2, file & ": bar")
            Assert.True(b.GetPixel(w - 5, h - 5).GetBrightness > 0.8, file & ": background")
        End Using
    End Sub

    ''' <summary>Where the host's cups-pdf writes (Out in /etc/cups/cups-pdf.conf, set by .ci/run).</summary>
    Shared ReadOnly PdfFolder As String = "/var/spool/cups-pdf/" & Environment.UserName

    Shared Function PdfsNow() As String()
        If Not Directory.Exists(PdfFolder) Then Return New String() {}
        Return Directory.GetFiles(PdfFolder, "*.pdf")
    End Function

    ''' <summary>Waits for the PDF that the print job writes, and returns each of its pages,
    ''' rendered by pdftoppm at 50 dpi.</summary>
    Shared Function PrintedPages(ByVal before As String()) As List(Of Bitmap)
        Dim pdf As String = Nothing
        Dim until As Date = Now.AddSeconds(60)
        Do While pdf Is Nothing AndAlso Now < until
            Threading.Thread.Sleep(500)
            pdf = PdfsNow().Except(before).FirstOrDefault()
        Loop
        Assert.True(pdf IsNot Nothing, "no PDF in " & PdfFolder)
        Threading.Thread.Sleep(1000)
        Dim prefix As String = Path.Combine(Fresh("printed"), "p")
        Using p = Process.Start(New ProcessStartInfo("pdftoppm", "-r 50 -png """ & pdf & """ """ & prefix & """") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
        Return Directory.GetFiles(Path.GetDirectoryName(prefix)).OrderBy(Function(s) s).Select(Function(s) New Bitmap(s)).ToList()
    End Function

    ''' <summary>The box around the dark pixels of a printed page.</summary>
    Shared Function DarkBox(ByVal b As Bitmap) As Rectangle
        Dim x0 = b.Width, y0 = b.Height, x1 = -1, y1 = -1
        For y As Integer = 0 To b.Height - 1
            For x As Integer = 0 To b.Width - 1
                If b.GetPixel(x, y).GetBrightness < 0.3 Then
                    x0 = Math.Min(x0, x) : y0 = Math.Min(y0, y) : x1 = Math.Max(x1, x) : y1 = Math.Max(y1, y)
                End If
            Next
        Next
        Return Rectangle.FromLTRB(x0, y0, x1 + 1, y1 + 1)
    End Function

    ''' <summary>Pages.Save, moved into the test's folder (the file dialogs open there).</summary>
    Shared Function Made(ByVal dir As String, ByVal name As String, ByVal ParamArray pagesToSave() As Bitmap) As String
        Dim target As String = Path.Combine(dir, name)
        File.Copy(Pages.Save(name, pagesToSave), target, True)
        Return target
    End Function

    ''' <summary>A three-page TIFF whose pages differ in size: 400x300, 200x600, 300x300.</summary>
    Shared Function ThreePages(ByVal dir As String) As String
        Return Made(dir, "three-sizes.tif", Pages.Page(400, 300), Pages.Page(200, 600), Pages.Page(300, 300))
    End Function

    <Fact>
    Public Sub Save_as_png_bmp_gif_and_tif_writes_the_page()
        AppHost.Run(AddressOf Save_as_png_bmp_gif_and_tif_writes_the_page_steps)
    End Sub
    Shared Sub Save_as_png_bmp_gif_and_tif_writes_the_page_steps()
        Dim dir As String = Fresh("save-formats")
        Pages.Open(Made(dir, "one.png", Pages.Page(320, 240)))
        For Each kv In {Tuple.Create("out.png", ImageFormat.Png), Tuple.Create("out.bmp", ImageFormat.Bmp),
                        Tuple.Create("out.gif", ImageFormat.Gif), Tuple.Create("out.tif", ImageFormat.Tiff)}
            Dim target As String = Path.Combine(dir, kv.Item1)
            Dialogs.Answer("Save As", ChooseFile(target))
            frmMain.SaveToolStrip.PerformClick()
            AssertPage(target, kv.Item2, 320, 240)
        Next
        Assert.True(filesaved)
    End Sub

    <Fact>
    Public Sub Save_as_jpeg_uses_the_quality_chosen_in_FormJPEG()
        AppHost.Run(AddressOf Save_as_jpeg_uses_the_quality_chosen_in_FormJPEG_steps)
    End Sub
    Shared Sub Save_as_jpeg_uses_the_quality_chosen_in_FormJPEG_steps()
        Dim dir As String = Fresh("save-jpeg")
        JPEGnoshowagain = 0
        Pages.Open(Made(dir, "photo.png", Pages.Page(320, 240)))
        For Each q In {100, 50}
            Dialogs.Answer("Save As", ChooseFile(Path.Combine(dir, "q" & q & ".jpg")))
            Dialogs.Answer("FormJPEG", Sub(f)
                                           CType(f, FormJPEG).ComboBoxJPEG.SelectedItem = q
                                           Press("OK")(f)
                                       End Sub)
            frmMain.SaveToolStrip.PerformClick()
            AssertPage(Path.Combine(dir, "q" & q & ".jpg"), ImageFormat.Jpeg, 320, 240)
        Next
        Assert.True(New FileInfo(Path.Combine(dir, "q50.jpg")).Length < New FileInfo(Path.Combine(dir, "q100.jpg")).Length)
        ' Close on FormJPEG writes nothing, and the file is not reported saved.
        filesaved = False
        Dialogs.Answer("Save As", ChooseFile(Path.Combine(dir, "closed.jpg")))
        Dialogs.Answer("FormJPEG", Press("Close"))
        Dialogs.Answer("Save", Press("OK"))
        frmMain.SaveToolStrip.PerformClick()
        Assert.False(File.Exists(Path.Combine(dir, "closed.jpg")))
        Assert.Contains("Save", Dialogs.Seen)
        Assert.False(filesaved)
    End Sub

    <Fact>
    Public Sub Save_as_over_an_existing_file_asks_first()
        AppHost.Run(AddressOf Save_as_over_an_existing_file_asks_first_steps)
    End Sub
    Shared Sub Save_as_over_an_existing_file_asks_first_steps()
        Dim dir As String = Fresh("save-overwrite")
        Dim png As String = Path.Combine(dir, "old.png")
        Dim tif As String = Path.Combine(dir, "old.tif")
        Pages.Page(50, 50).Save(png, ImageFormat.Png)
        Pages.Page(50, 50).Save(tif, ImageFormat.Tiff)
        Pages.Open(Made(dir, "new.png", Pages.Page(320, 240)))

        ' PNG: No keeps the old file (and the program says it was not saved), Yes replaces it.
        Dialogs.Answer("Save As", ChooseFile(png))
        Dialogs.Answer("Save", Press("No"))
        Dialogs.Answer("Save", Press("OK"))
        frmMain.SaveToolStrip.PerformClick()
        AssertPage(png, ImageFormat.Png, 50, 50)
        Dialogs.Answer("Save As", ChooseFile(png))
        Dialogs.Answer("Save", Press("Yes"))
        frmMain.SaveToolStrip.PerformClick()
        AssertPage(png, ImageFormat.Png, 320, 240)

        ' TIFF: FormSave offers Append / Overwrite / Cancel.
        Dialogs.Answer("Save As", ChooseFile(tif))
        Dialogs.Answer("FormSave", Press("Cancel"))
        Dialogs.Answer("Save", Press("OK"))
        frmMain.SaveToolStrip.PerformClick()
        AssertPage(tif, ImageFormat.Tiff, 50, 50)
        Dialogs.Answer("Save As", ChooseFile(tif))
        Dialogs.Answer("FormSave", Press("Overwrite"))
        frmMain.SaveToolStrip.PerformClick()
        AssertPage(tif, ImageFormat.Tiff, 320, 240)

        ' Overwriting the open file itself is warned about ("Alert").
        Dim open As String = ThreePages(dir)
        Pages.Open(open)
        Dialogs.Answer("Save As", ChooseFile(open))
        Dialogs.Answer("FormSaveMain", Press("Save current page"))
        Dialogs.Answer("FormSave", Press("Overwrite"))
        Dialogs.Answer("Alert", Press("No"))
        Dialogs.Answer("Save", Press("OK"))
        frmMain.SaveToolStrip.PerformClick()
        Assert.Contains("Alert", Dialogs.Seen)
        Using b As New Bitmap(open)
            Assert.Equal(3, b.GetFrameCount(FrameDimension.Page))
        End Using
    End Sub

    <Fact>
    Public Sub Save_as_of_a_multipage_tiff_saves_the_chosen_page()
        AppHost.Run(AddressOf Save_as_of_a_multipage_tiff_saves_the_chosen_page_steps)
    End Sub
    Shared Sub Save_as_of_a_multipage_tiff_saves_the_chosen_page_steps()
        Dim dir As String = Fresh("save-pages")
        Pages.Open(ThreePages(dir))
        frmMain.openpage(1, False)
        ' PNG holds one page: only "Save current page" is offered.
        Dim offered As Boolean = True
        Dialogs.Answer("Save As", ChooseFile(Path.Combine(dir, "current.png")))
        Dialogs.Answer("FormSaveMain", Sub(f)
                                           offered = CType(f, FormSaveMain).ButtonSaveAll.Enabled
                                           Press("Save current page")(f)
                                       End Sub)
        frmMain.SaveToolStrip.PerformClick()
        Assert.False(offered)
        AssertPage(Path.Combine(dir, "current.png"), ImageFormat.Png, 200, 600)

        ' A typed range: "E" is the last page, "EE" the one before.
        For Each spec In {Tuple.Create("E", 300, 300), Tuple.Create("EE", 200, 600), Tuple.Create("1", 400, 300)}
            Dim target As String = Path.Combine(dir, "page-" & spec.Item1 & ".tif")
            Dialogs.Answer("Save As", ChooseFile(target))
            Dialogs.Answer("FormSaveMain", Sub(f)
                                               Press("Specify page ranges")(f)
                                               CType(f, FormSaveMain).TextBox1.Text = spec.Item1
                                               Press("Save")(f)
                                           End Sub)
            frmMain.SaveToolStrip.PerformClick()
            AssertPage(target, ImageFormat.Tiff, spec.Item2, spec.Item3)
        Next
    End Sub

    <Fact>
    Public Sub Print_prints_all_pages_or_the_chosen_page_as_PDF()
        AppHost.Run(AddressOf Print_prints_all_pages_or_the_chosen_page_as_PDF_steps)
    End Sub
    Shared Sub Print_prints_all_pages_or_the_chosen_page_as_PDF_steps()
        Pages.Open(Made(Fresh("print"), "print.tif", Pages.Page(400, 300), Pages.Page(850, 1100), Pages.Page(300, 300)))
        Dim before = PdfsNow()
        Dialogs.Answer("Print", PrintOK())
        frmMain.PrintToolStrip.PerformClick()
        Dim printed = PrintedPages(before)
        Assert.Equal(3, printed.Count)
        ' A page that fits prints at its size at 100 dpi: its bar is w/4 x h/8 inches.
        Assert.InRange(DarkBox(printed(0)).Width, 48, 52)
        ' The 8.5 x 11 inch page is shrunk to A4's field (8.27 inches less 0.5) by 0.914: at 50 dpi
        ' its 2.12 x 1.37 inch bar is 97 x 63.
        Dim bar = DarkBox(printed(1))
        Assert.InRange(bar.Width, 95, 99)
        Assert.InRange(bar.Height, 61, 65)

        before = PdfsNow()
        Dialogs.Answer("Print", PrintOK(2, 2))
        frmMain.PrintToolStrip.PerformClick()
        printed = PrintedPages(before)
        Assert.Equal(1, printed.Count)
        Assert.Equal(bar.Size, DarkBox(printed(0)).Size)
    End Sub

    <Fact>
    Public Sub Markup_print_current_page_prints_the_page_as_shown()
        AppHost.Run(AddressOf Markup_print_current_page_prints_the_page_as_shown_steps)
    End Sub
    Shared Sub Markup_print_current_page_prints_the_page_as_shown_steps()
        Pages.Open(Made(Fresh("markup-print"), "turned.png", Pages.Page(850, 1100)))
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        frmMain.UpsideToolStripMenuItem.PerformClick()
        ' The Markup menu offers the print once the page is edited.
        frmMain.ContextMenuStripMarkup.Show(frmMain, New Point(0, 0))
        Assert.True(frmMain.PrintMarkupPage.Enabled)
        frmMain.ContextMenuStripMarkup.Close()
        Dim before = PdfsNow()
        Dialogs.Answer("Print", PrintOK())
        frmMain.PrintMarkupPage.PerformClick()
        Dim printed = PrintedPages(before)
        Assert.Equal(1, printed.Count)
        ' The page is shrunk to A4's field width (7.77 inches): at 50 dpi its bar, a quarter of the
        ' page's width, is 97 wide. Turned upside down, the bar lies in the lower right, from
        ' (243, 377) on instead of (49, 63).
        Dim bar = DarkBox(printed(0))
        Assert.InRange(bar.Width, 95, 99)
        Assert.True(bar.Left > 230 AndAlso bar.Top > 360, "bar at " & bar.ToString)
    End Sub

    <Fact>
    Public Sub Split_writes_one_numbered_file_per_page()
        AppHost.Run(AddressOf Split_writes_one_numbered_file_per_page_steps)
    End Sub
    Shared Sub Split_writes_one_numbered_file_per_page_steps()
        Dim dir As String = Fresh("split")
        Dim source As String = ThreePages(dir)
        For Each ext In {".png", ".tif"}
            Dialogs.Answer("Open", ChooseFile(source))
            Dialogs.Answer("Save As", ChooseFile(Path.Combine(dir, "part0001" & ext)))
            frmMain.SplitImageToolStripMenu.PerformClick()
            Dim fmt As ImageFormat = If(ext = ".png", ImageFormat.Png, ImageFormat.Tiff)
            AssertPage(Path.Combine(dir, "part0001" & ext), fmt, 400, 300)
            AssertPage(Path.Combine(dir, "part0002" & ext), fmt, 200, 600)
            AssertPage(Path.Combine(dir, "part0003" & ext), fmt, 300, 300)
        Next
    End Sub

    <Fact>
    Public Sub Image_information_describes_the_open_file()
        AppHost.Run(AddressOf Image_information_describes_the_open_file_steps)
    End Sub
    Shared Sub Image_information_describes_the_open_file_steps()
        Pages.Open(ThreePages(Fresh("info")))
        Dim text As String = ""
        Dialogs.Answer("Image information", Sub(f)
                                                text = MessageText(f)
                                                Press("OK")(f)
                                            End Sub)
        frmMain.ImageInformationToolStrip.PerformClick()
        Assert.Contains("Graphics format: TIFF", text)
        Assert.Contains("Width: 400 pixels, 100 PPI, 4.00 inches", text)
        Assert.Contains("Number of pages: 3", text)
    End Sub
End Class
