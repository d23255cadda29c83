Imports System.Reflection

''' <summary>File › Open of each format, Recent files, Next/Prior file, the pages of a multi-page TIFF and
''' its thumbnails, the view controls (zoom, size modes, rotate, pan, lock), blank sheet, Close,
''' Setup and Link to other applications, each through the main window's own items.</summary>
<Collection("App")>
Public Class OpenAndViewTests

    ''' <summary>A page whose width tells which page it is: 200 + 10 * n pixels wide.</summary>
    Shared Function Numbered(ByVal n As Integer) As Bitmap
        ' Widths run 210, 220, 230 for pages 1, 2, 3, so img.Width names the page shown; for
        ' example, width 250 means page 5.
        Return Pages.Page(200 + 10 * n, 150)
    End Function

    ''' <summary>A folder of its own under the test folder, for jobs that list a folder.</summary>
    Shared Function Subfolder(ByVal name As String) As String
        Dim d As String = Path.Combine(Pages.Folder, name)
        ' Any earlier folder of that name is removed with its files, so a listing sees only what
        ' this test saves.
        If Directory.Exists(d) Then Directory.Delete(d, True)
        Directory.CreateDirectory(d)
        ' The name, not the full path, is returned with a trailing separator, ready to have a file
        ' name appended and be passed to Pages.Save.
        Return name & Path.DirectorySeparatorChar
    End Function

    ''' <summary>True when the pixel is black, as the mark of Pages.Page is.</summary>
    Shared Function Dark(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' GetBrightness is the HSL lightness from 0 to 1; anything below 0.3 counts as dark.
        Return img.GetPixel(x, y).GetBrightness < 0.3
    End Function

    ''' <summary>Raises a control's protected On... event method, as the mouse or scroll bar does.</summary>
    Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        ' The method is found by name on the control's runtime type with non-public instance
        ' binding and called with e as its only argument. A name that is not found makes GetMethod
        ' return Nothing and the call fail.
        c.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    Shared Sub ClickMouse(ByVal c As Control)
        ' Only MouseUp is raised, at (5, 5) inside the control; Pages_of_a_multipage_tiff shows
        ' that the page buttons turn the page on it.
        Raise(c, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>XPS pages need WPF's renderer, which Mono lacks (no stand-in replaces it): opening
    ''' one ends in the program's own message, and the open page stays.</summary>
    <Fact>
    Public Sub Opening_an_xps_file_ends_in_the_programs_message()
        AppHost.Run(AddressOf Opening_an_xps_file_ends_in_the_programs_message_steps)
    End Sub
    Shared Sub Opening_an_xps_file_ends_in_the_programs_message_steps()
        ' The PNG is opened first so there is a current file that the failed open must leave in
        ' place.
        Dim png = Pages.Save(Subfolder("xps") & "a.png", Numbered(1))
        Pages.Open(png)
        Dim xps As String = Path.Combine(Path.GetDirectoryName(png), "doc.xps")
        ' A small file carrying the .xps extension.
        IO.File.WriteAllBytes(xps, New Byte() {80, 75, 3, 4})
        Dialogs.Answer("Open File", ChooseFile(xps))
        Dialogs.Answer("Error", Press("OK"))
        frmMain.OpenToolStripMenuItem.PerformClick()
        ' Exactly two windows appear, in this order: the file dialog, then the program's error
        ' message.
        Assert.Equal({"Open File", "Error"}, Dialogs.Seen.ToArray())
        ' currentfile still names the PNG.
        Assert.Equal(png, currentfile)
    End Sub

    <Fact>
    Public Sub File_Open_dialog_then_next_and_prior_file()
        AppHost.Run(AddressOf File_Open_dialog_then_next_and_prior_file_steps)
    End Sub
    Shared Sub File_Open_dialog_then_next_and_prior_file_steps()
        ' Three PNGs and one JPEG go into a fresh folder; Numbered gives them widths 210, 220, 230
        ' and 240.
        Dim d As String = Subfolder("nav")
        Dim a = Pages.Save(d & "a.png", Numbered(1))
        Dim b = Pages.Save(d & "b.png", Numbered(2))
        Pages.Save(d & "c.png", Numbered(3))
        Pages.Save(d & "d.jpg", Numbered(4))
        Pages.Open(a)
        Dialogs.Answer("Open File", ChooseFile(b))
        frmMain.OpenToolStripMenuItem.PerformClick()
        Assert.Contains("Open File", Dialogs.Seen)
        ' Width 220 shows that b was opened.
        Assert.Equal(220, img.Width)
        Assert.Equal(b, sourcefile)
        ' Next and Prior step through the .png files of the folder in name order and stop at the ends.
        frmMain.NextFileToolStrip.PerformClick()
        ' Next from b shows c, width 230; c is the last PNG, so a second Next leaves it shown.
        Assert.Equal(230, img.Width)
        frmMain.NextFileToolStrip.PerformClick()
        Assert.Equal(230, img.Width)
        frmMain.PriorFileToolStrip.PerformClick()
        frmMain.PriorFileToolStrip.PerformClick()
        ' Prior twice goes from c to b to a, width 210.
        Assert.Equal(210, img.Width)
        ' ButtonNext moves from a to b, as NextFileToolStrip does.
        frmMain.ButtonNext.PerformClick()
        Assert.Equal(220, img.Width)
    End Sub

    <Fact>
    Public Sub Opens_each_format()
        AppHost.Run(AddressOf Opens_each_format_steps)
    End Sub
    Shared Sub Opens_each_format_steps()
        ' Each format holds one 320 x 240 page; the mark must show at (80, 45) and the corner at
        ' (300, 220) must stay light.
        For Each ext In {".tif", ".png", ".jpg", ".bmp", ".gif"}
            Pages.Open(Pages.Save("format" & ext, Pages.Page(320, 240)))
            Assert.Equal(1, nrpages)
            Assert.Equal(New Size(320, 240), img.Size)
            Assert.True(Dark(80, 45), ext)
            Assert.False(Dark(300, 220), ext)
            Assert.NotNull(frmMain.PictureBox2.Image)
            ' A single page hides the next-page button.
            Assert.False(frmMain.ButtonNextPage.Visible)
        Next
        ' A three-page TIFF opens on its first page, width 210, at 100 dpi, and shows the
        ' next-page button.
        Pages.Open(Pages.Save("format-3.tif", Numbered(1), Numbered(2), Numbered(3)))
        Assert.Equal(3, nrpages)
        Assert.Equal(210, img.Width)
        Assert.Equal(100, CInt(img.HorizontalResolution))
        Assert.True(frmMain.ButtonNextPage.Visible)
    End Sub

    <Fact>
    Public Sub Recent_files_reopen_and_are_kept_in_setup2()
        AppHost.Run(AddressOf Recent_files_reopen_and_are_kept_in_setup2_steps)
    End Sub
    Shared Sub Recent_files_reopen_and_are_kept_in_setup2_steps()
        Dim d As String = Subfolder("recent")
        Dim files As New List(Of String)
        ' Recent1 to Recent6 get widths 210 to 260 and are opened in that order, so Recent6.png is
        ' the newest.
        For n As Integer = 1 To 6
            files.Add(Pages.Save(d & "Recent" & n & ".png", Numbered(n)))
            Pages.Open(files.Last)
        Next
        ' The File menu lists the newest first; Recent6 opens the oldest, Recent2 the one before last.
        frmMain.ButtonMenuFile.PerformClick()
        ' Only the end of the menu text is compared, after leading dots are removed, so the check
        ' holds whatever the menu shows before the path.
        Assert.EndsWith(frmMain.Recent1.Text.TrimStart("."c), files(5))
        Assert.EndsWith(frmMain.Recent6.Text.TrimStart("."c), files(0))
        ' The File menu is closed before its items are clicked directly.
        frmMain.ContextMenuStripFile.Close()
        ' Recent6 holds the oldest file, Recent1.png, width 210; opening it moves it to the top of
        ' the list.
        frmMain.Recent6.PerformClick()
        Assert.Equal(210, img.Width)
        ' After that reorder Recent2 holds Recent6.png, width 260.
        frmMain.Recent2.PerformClick()
        Assert.Equal(260, img.Width)
        ' closeapplication writes the list to setup2.xml; Form1_Load reads its LastFiles field.
        frmMain.closeapplication()
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(xmlfolder, "setup2.xml"))
        ' LastFiles is one string of paths joined by |; its first six entries must equal
        ' arrayrecentfiles in order.
        Dim kept() As String = CStr(ds.Tables(0).Rows(0)("LastFiles")).Split("|"c)
        Assert.Equal(arrayrecentfiles, kept.Take(6).ToArray)
        ' The first kept path names a file that exists.
        Assert.True(File.Exists(kept(0)), kept(0))
    End Sub

    <Fact>
    Public Sub Pages_of_a_multipage_tiff()
        AppHost.Run(AddressOf Pages_of_a_multipage_tiff_steps)
    End Sub
    Shared Sub Pages_of_a_multipage_tiff_steps()
        ' Seven pages with widths 210 to 270; currentpage counts from 0.
        Pages.Open(Pages.Save("seven.tif", Enumerable.Range(1, 7).Select(AddressOf Numbered).ToArray))
        Assert.Equal(7, nrpages)
        ' The menu item and then the button each turn one page: to index 1 (220), then index 2
        ' (230).
        frmMain.NextPageToolStrip.PerformClick()
        Assert.Equal(1, currentpage)
        Assert.Equal(220, img.Width)
        ClickMouse(frmMain.ButtonNextPage)
        Assert.Equal(230, img.Width)
        ' The button and the menu item each go back one page, to index 0, where the prior button
        ' is disabled.
        ClickMouse(frmMain.ButtonPriorPage)
        frmMain.PriorPageToolStrip.PerformClick()
        Assert.Equal(0, currentpage)
        Assert.Equal(210, img.Width)
        Assert.False(frmMain.ButtonPriorPage.Enabled)
        ' Any page: the typed number is clamped to the last page.
        Dialogs.Answer("Form", Typed("5"))
        frmMain.ButtonAnyPage.PerformClick()
        Assert.Equal(250, img.Width)
        ' 99 is past the seven pages, so index 6 (width 270) opens and the next button is
        ' disabled; clicking it afterwards leaves the page unchanged.
        Dialogs.Answer("Form", Typed("99"))
        frmMain.ButtonAnyPage.PerformClick()
        Assert.Equal(6, currentpage)
        Assert.Equal(270, img.Width)
        Assert.False(frmMain.ButtonNextPage.Enabled)
        ClickMouse(frmMain.ButtonNextPage)
        Assert.Equal(6, currentpage)
    End Sub

    ''' <summary>The page on screen is page n: the status line names it, img holds it and the view
    ''' shows img (a wide page wide, a tall one tall).</summary>
    Shared Sub Shows(ByVal n As Integer, ByVal width As Integer)
        ' n counts from 1 while currentpage counts from 0.
        Assert.Equal(n - 1, currentpage)
        ' The space after the number keeps Page 1 from matching Page 10.
        Assert.StartsWith("Page " & n & " ", frmMain.ToolStripStatusLabelPage.Text)
        Assert.Equal(width, img.Width)
        ' The view's orientation must follow img's, so a view left over from a page of the other
        ' orientation fails here.
        Assert.Equal(img.Width > img.Height, frmMain.PictureBox2.Image.Width > frmMain.PictureBox2.Image.Height)
    End Sub

    <Fact>
    Public Sub Next_and_prior_page_after_markups_show_the_page_the_status_line_names()
        AppHost.Run(AddressOf Next_and_prior_page_after_markups_steps)
    End Sub
    Shared Sub Next_and_prior_page_after_markups_steps()
        ' Pages of 400 x 200, 200 x 400 and 420 x 200, so the status line, img and the view each
        ' show which page is up; the tall middle page tells the orientations apart.
        Pages.Open(Pages.Save("marked.tif", Pages.Page(400, 200), Pages.Page(200, 400), Pages.Page(420, 200)))
        For Each reply In {"No", "Yes"}
            ' Each pass draws a rectangle markup from (20, 20) to (60, 60), then turns the page,
            ' which brings up the Markups question.
            Markup(frmMain.RectangleToolStripMenuItem)
            MarkupMenuTests.Drag(New Point(20, 20), New Point(60, 60))
            Dialogs.Answer("Markups", Press(reply))
            frmMain.NextPageToolStrip.PerformClick()
            Assert.Contains("Markups", Dialogs.Seen)
            ' No keeps the page with its markups burned in; Yes goes on.
            If reply = "No" Then
                ' Page 1 must still be shown before the second Next turns the page.
                Shows(1, 400)
                frmMain.NextPageToolStrip.PerformClick()
            End If
            Shows(2, 200)
            ' Going back from page 2 shows the 400-wide first page in both passes.
            frmMain.PriorPageToolStrip.PerformClick()
            Shows(1, 400)
        Next
    End Sub

    <Fact>
    Public Sub Thumbnail_column_scrolls_and_opens_pages()
        AppHost.Run(AddressOf Thumbnail_column_scrolls_and_opens_pages_steps)
    End Sub
    Shared Sub Thumbnail_column_scrolls_and_opens_pages_steps()
        Pages.Open(Pages.Save("thumbs.tif", Enumerable.Range(1, 7).Select(AddressOf Numbered).ToArray))
        ' thumbsenabled persists between tests, so a column that is already on is switched off
        ' first, and the next click switches it on from a known state.
        If thumbsenabled Then Raise(frmMain.PictureBoxThumbnail, "OnClick", EventArgs.Empty)
        Raise(frmMain.PictureBoxThumbnail, "OnClick", EventArgs.Empty)
        Try
            Assert.True(thumbsenabled)
            Assert.True(frmMain.PanelThumbnails.Visible)
            ' With seven pages, the fifth slot already holds a picture.
            Assert.NotNull(frmMain.Page5.Image)
            Assert.Equal("1", frmMain.LabelPage1.Text)
            ' Refresh and DoEvents paint the column before the screen is copied.
            frmMain.Refresh()
            Application.DoEvents()
            ' The slot as the screen shows it, with 4 pixels around it.
            Dim shot As New Bitmap(132, 132)
            Using g = Graphics.FromImage(shot)
                g.CopyFromScreen(frmMain.PanelThumbnails.PointToScreen(New Point(frmMain.Page1.Left - 4, frmMain.Page1.Top - 4)), Point.Empty, shot.Size)
            End Using
            ' Page 1's thumbnail is 120 x 86 inside the slot's border: white, with its bar from
            ' (15, 10) to (45, 20).
            Assert.True(shot.GetPixel(5 + 100, 5 + 60).GetBrightness > 0.9, "page 1 is not shown")
            Assert.True(shot.GetPixel(5 + 30, 5 + 15).GetBrightness < 0.2, "page 1's bar is not shown")
            ' The marker shows 2 pixels around the slot.
            Assert.Equal(SystemColors.Highlight.ToArgb, shot.GetPixel(3, 60).ToArgb)
            Assert.Equal(SystemColors.Highlight.ToArgb, shot.GetPixel(60, 129).ToArgb)
            ' Clicking the third slot opens index 2, width 230.
            Raise(frmMain.Page3, "OnClick", EventArgs.Empty)
            Assert.Equal(2, currentpage)
            Assert.Equal(230, img.Width)
            ' Scrolling the column to its end shows pages 3 to 7; the fifth slot opens page 7.
            frmMain.VScrollBar3.Value = 2
            Raise(frmMain.VScrollBar3, "OnScroll", New ScrollEventArgs(ScrollEventType.EndScroll, 2))
            Assert.Equal("3", frmMain.LabelPage1.Text)
            Assert.Equal("7", frmMain.LabelPage5.Text)
            ' The fifth slot now shows page 7, so clicking it opens index 6, width 270.
            Raise(frmMain.Page5, "OnClick", EventArgs.Empty)
            Assert.Equal(6, currentpage)
            Assert.Equal(270, img.Width)
        Finally
            ' The column is switched off again whatever happened, so later tests start without it.
            Raise(frmMain.PictureBoxThumbnail, "OnClick", EventArgs.Empty)
        End Try
        Assert.False(thumbsenabled)
        Assert.False(frmMain.PanelThumbnails.Visible)
    End Sub

    <Fact>
    Public Sub Thumbnails_switched_on_at_the_last_page_open_the_page_each_slot_shows()
        AppHost.Run(AddressOf Thumbnails_at_the_last_page_steps)
    End Sub
    Shared Sub Thumbnails_at_the_last_page_steps()
        Pages.Open(Pages.Save("thumbs3.tif", Enumerable.Range(1, 3).Select(AddressOf Numbered).ToArray))
        ' The column starts off; turning to the last page first means it is built with the third
        ' page current.
        If thumbsenabled Then Raise(frmMain.PictureBoxThumbnail, "OnClick", EventArgs.Empty)
        frmMain.NextPageToolStrip.PerformClick()
        frmMain.NextPageToolStrip.PerformClick()
        Raise(frmMain.PictureBoxThumbnail, "OnClick", EventArgs.Empty)
        Try
            Dim slots() As PictureBox = {frmMain.Page1, frmMain.Page2}
            Dim labels() As Label = {frmMain.LabelPage1, frmMain.LabelPage2}
            For k As Integer = 0 To 1
                ' The slot's label gives the page the slot shows.
                Dim shown As Integer = CInt(labels(k).Text)
                ' The slot's picture is that page: 200 + 10 * n wide for 150 high.
                Assert.InRange(slots(k).Image.Width / slots(k).Image.Height * 150, 196 + 10 * shown, 204 + 10 * shown)
                Raise(slots(k), "OnClick", EventArgs.Empty)
                ' Clicking the slot opens the page its label names.
                Assert.Equal(shown, currentpage + 1)
            Next
        Finally
            Raise(frmMain.PictureBoxThumbnail, "OnClick", EventArgs.Empty)
        End Try
    End Sub

    <Fact>
    Public Sub Resizing_the_window_lays_the_page_view_out_again()
        AppHost.Run(AddressOf Resizing_the_window_steps)
    End Sub
    Shared Sub Resizing_the_window_steps()
        Pages.Open(Pages.Save("resize-window.png", Numbered(1)))
        ' The window size and the panel bounds are recorded so the layout can be restored and
        ' checked.
        Dim before As Size = frmMain.Size
        Dim panel As Rectangle = frmMain.Panel1.Bounds
        Try
            frmMain.Size = New Size(before.Width + 200, before.Height)
            Application.DoEvents()
            ' Widening the window by 200 keeps the panel's left edge and widens the panel by the
            ' same 200.
            Assert.Equal(panel.Left, frmMain.Panel1.Left)
            Assert.Equal(panel.Width + 200, frmMain.Panel1.Width)
        Finally
            ' The size is restored in Finally; the panel must then return exactly to its first
            ' bounds.
            frmMain.Size = before
            Application.DoEvents()
        End Try
        Assert.Equal(panel, frmMain.Panel1.Bounds)
    End Sub

    <Fact>
    Public Sub Zoom_in_out_and_cancel()
        AppHost.Run(AddressOf Zoom_in_out_and_cancel_steps)
    End Sub
    Shared Sub Zoom_in_out_and_cancel_steps()
        Pages.Open(Pages.Save("zoom.tif", Pages.Page(400, 300)))
        ' The page is shown in 100-dpi units: at scale 1 a 400-pixel page of 100 dpi is 400 wide.
        Assert.Equal(100, CInt(img.HorizontalResolution))
        frmMain.ButtonZoomCancel.PerformClick()
        ' PictureBox2.Image is 3 pixels wider than the scaled page, hence the subtraction.
        Assert.Equal(400, frmMain.PictureBox2.Image.Width - 3)
        Assert.Equal("Display: Full", frmMain.ToolStripStatusLabelDisplay.Text)
        frmMain.ButtonZoomin.PerformClick()
        ' One zoom step takes the 400-pixel page to 475 or 476, and two steps out from there give
        ' 336 or 337, so zooming in and out uses about the same factor, near 1.19.
        Assert.InRange(frmMain.PictureBox2.Image.Width - 3, 475, 476)
        frmMain.ButtonZoomOut.PerformClick()
        frmMain.ButtonZoomOut.PerformClick()
        Assert.InRange(frmMain.PictureBox2.Image.Width - 3, 336, 337)
        frmMain.ButtonZoomCancel.PerformClick()
        ' Cancel brings back scale 1: 403 x 300, which is the 400 x 300 page plus the 3 extra
        ' columns.
        Assert.Equal(New Size(403, 300), frmMain.PictureBox2.Image.Size)
    End Sub

    <Fact>
    Public Sub Size_button_cycles_fit_width_actual()
        AppHost.Run(AddressOf Size_button_cycles_fit_width_actual_steps)
    End Sub
    Shared Sub Size_button_cycles_fit_width_actual_steps()
        ' A 2000 x 1500 page is larger than the panel, so the three modes give three different
        ' sizes.
        Pages.Open(Pages.Save("large.tif", Pages.Page(2000, 1500)))
        frmMain.ButtonZoomCancel.PerformClick()
        Dim pb As PictureBox = frmMain.PictureBox2
        Dim panel As Panel = frmMain.Panel1
        ' The button cycles through Fit (SizeMode 2), Width (3) and Actual (1), then returns to
        ' Fit.
        frmMain.ButtonSize.PerformClick()
        Assert.Equal("size_fit", displaysize)
        Assert.Equal(2, SizeMode)
        Assert.Equal("Display: Fit", frmMain.ToolStripStatusLabelDisplay.Text)
        ' Fit leaves the box 0.5% larger than the scaled page.
        Assert.True(pb.Width <= panel.Width * 1.01 AndAlso pb.Height <= panel.Height * 1.01, pb.Size.ToString & " in " & panel.Size.ToString)
        frmMain.ButtonSize.PerformClick()
        Assert.Equal("size_width", displaysize)
        Assert.Equal(3, SizeMode)
        ' Width mode fills between 90% and 101% of the panel's width.
        Assert.InRange(pb.Width, panel.Width * 9 \ 10, panel.Width * 1.01)
        frmMain.ButtonSize.PerformClick()
        Assert.Equal("size_actual", displaysize)
        Assert.Equal(1, SizeMode)
        ' Actual shows 2000 page pixels at scale 1, plus the 3 extra columns.
        Assert.Equal(2000, pb.Image.Width - 3)
        frmMain.ButtonSize.PerformClick()
        Assert.Equal("size_fit", displaysize)
        ' Zoom cancel is pressed again to leave the view at scale 1.
        frmMain.ButtonZoomCancel.PerformClick()
    End Sub

    <Fact>
    Public Sub Rotate_display_90_and_270()
        AppHost.Run(AddressOf Rotate_display_90_and_270_steps)
    End Sub
    Shared Sub Rotate_display_90_and_270_steps()
        Pages.Open(Pages.Save("rotate.tif", Pages.Page(400, 300)))
        ' Rotation turns img itself, not only the view, so its size swaps to 300 x 400.
        frmMain.ButtonRotate90.PerformClick()
        Assert.Equal(New Size(300, 400), img.Size)
        ' Turned clockwise, the mark at (100, 55) lies at (300 - 1 - 55, 100).
        Assert.True(Dark(244, 100))
        Assert.False(Dark(100, 55))
        ' The 270-degree turn after the 90-degree one brings back the original size and the mark's
        ' position.
        frmMain.ButtonRotate270.PerformClick()
        Assert.Equal(New Size(400, 300), img.Size)
        Assert.True(Dark(100, 55))
    End Sub

    <Fact>
    Public Sub Pan_and_scroll_lock()
        AppHost.Run(AddressOf Pan_and_scroll_lock_steps)
    End Sub
    Shared Sub Pan_and_scroll_lock_steps()
        ' A 2000 x 3000 page is larger than the panel, so the panel can scroll.
        Pages.Open(Pages.Save("pan.png", Pages.Page(2000, 3000)))
        frmMain.ButtonZoomCancel.PerformClick()
        ' Checking Pan sets panning, shows a hand cursor, turns the panel's AutoScroll off and
        ' disables Lock; unchecking it reverses each of these.
        frmMain.CheckBoxPan.Checked = True
        Assert.True(panning)
        Assert.Equal(Cursors.Hand, frmMain.PictureBox2.Cursor)
        Assert.False(frmMain.Panel1.AutoScroll)
        Assert.False(frmMain.CheckBoxLock.Enabled)
        frmMain.CheckBoxPan.Checked = False
        Assert.False(panning)
        Assert.True(frmMain.Panel1.AutoScroll)
        Assert.True(frmMain.CheckBoxLock.Enabled)
        ' Lock at the top is refused with a message; lower down it keeps that position across a zoom.
        frmMain.Panel1.AutoScrollPosition = New Point(0, 0)
        ' The refusal message is closed when it appears.
        Dialogs.Answer("Scrollbar lock", Sub(f) f.Close())
        frmMain.CheckBoxLock.Checked = True
        Assert.Contains("Scrollbar lock", Dialogs.Seen)
        ' The refused lock unchecks itself.
        Assert.False(frmMain.CheckBoxLock.Checked)
        ' AutoScrollPosition is set with a positive offset but read back as negative, so y 200
        ' reads as -200.
        frmMain.Panel1.AutoScrollPosition = New Point(0, 200)
        frmMain.CheckBoxLock.Checked = True
        Try
            ' Pointscrolllock keeps the positive position, and Pan is disabled while the lock
            ' holds.
            Assert.Equal(New Point(0, 200), Pointscrolllock)
            Assert.False(frmMain.CheckBoxPan.Enabled)
            frmMain.ButtonZoomin.PerformClick()
            ' After Zoom in, the panel is still at the locked position, 200 rows down.
            Assert.Equal(-200, frmMain.Panel1.AutoScrollPosition.Y)
        Finally
            ' The lock is released in Finally, which enables Pan again for the next steps.
            frmMain.CheckBoxLock.Checked = False
        End Try
        Assert.True(frmMain.CheckBoxPan.Enabled)
        frmMain.ButtonZoomCancel.PerformClick()
    End Sub

    <Fact>
    Public Sub Open_blank_sheet()
        AppHost.Run(AddressOf Open_blank_sheet_steps)
    End Sub
    Shared Sub Open_blank_sheet_steps()
        Pages.Open(Pages.Save("before-blank.png", Pages.Page(300, 200)))
        ' The newest recent file is noted, because a blank sheet must not enter the list.
        Dim recent As String = arrayrecentfiles(0)
        frmMain.OpenBlankSheetToolStripMenuItem.PerformClick()
        ' Letter size where the region is not metric, A4 where it is.
        Assert.Equal(If(cm = 1, New Size(1700, 2200), New Size(1650, 2340)), img.Size)
        ' One page, white at its centre.
        Assert.Equal(1, nrpages)
        Assert.False(Dark(850, 1100))
        Assert.Equal(recent, arrayrecentfiles(0))
        ' With no file behind the sheet, Next file is disabled.
        Assert.False(frmMain.NextFileToolStrip.Enabled)
    End Sub

    <Fact>
    Public Sub Close_prompts_when_changes_are_unsaved()
        AppHost.Run(AddressOf Close_prompts_when_changes_are_unsaved_steps)
    End Sub
    Shared Sub Close_prompts_when_changes_are_unsaved_steps()
        Pages.Open(Pages.Save("close.png", Pages.Page(300, 200)))
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        ' Rotating the page and accepting leaves an unsaved change, with its page kept in
        ' tempfolderpages.
        frmMain.ClockwiseToolStripMenuItem.PerformClick()
        Assert.NotEmpty(Directory.GetFiles(tempfolderpages))
        Dim asked As Integer = Dialogs.Seen.Count
        ' Cancel in the closing prompt keeps the page and its temporary files.
        Dialogs.Answer("FormClosingPrompt", Dialogs.Click("ButtonCancel"))
        frmMain.CloseToolStripMenuItem.PerformClick()
        Assert.NotNull(frmMain.PictureBox2.Image)
        Assert.NotEmpty(Directory.GetFiles(tempfolderpages))
        ' ButtonNoSave closes without saving: the view is emptied, the temporary pages are deleted
        ' and Save is disabled.
        Dialogs.Answer("FormClosingPrompt", Dialogs.Click("ButtonNoSave"))
        frmMain.CloseToolStripMenuItem.PerformClick()
        ' Exactly two prompts were shown, one for each Close.
        Assert.Equal(asked + 2, Dialogs.Seen.Count)
        Assert.Null(frmMain.PictureBox2.Image)
        Assert.Empty(Directory.GetFiles(tempfolderpages))
        Assert.False(frmMain.SaveToolStrip.Enabled)
        ' A saved file closes without a prompt.
        Pages.Open(Pages.Save("close.png", Pages.Page(300, 200)))
        frmMain.CloseToolStripMenuItem.PerformClick()
        Assert.Null(frmMain.PictureBox2.Image)
    End Sub

    <Fact>
    Public Sub Setup_writes_setup1_for_the_next_start()
        AppHost.Run(AddressOf Setup_writes_setup1_for_the_next_start_steps)
    End Sub
    Shared Sub Setup_writes_setup1_for_the_next_start_steps()
        Dim xml As String = Path.Combine(xmlfolder, "setup1.xml")
        ' setup1.xml and the settings the dialog changes are recorded so Finally can put both
        ' back.
        Dim before As String = If(File.Exists(xml), File.ReadAllText(xml), Nothing)
        Dim was = (SizeMode, displaysize, LineThickness, defaultJPEGquality, frmMain.LinkToOtherApplicationsToolStripMenuItem.Enabled)
        Pages.Open(Pages.Save("setup.png", Pages.Page(300, 200)))
        Dialogs.Answer("FormSetup", Sub(f)
                                        Dim s = CType(f, FormSetup)
                                        ' List index 2 gives SizeMode 3, the fit-width mode;
                                        ' thickness 7 and JPEG quality 80 are picked by value.
                                        s.ListBoxSizeMode.SelectedIndex = 2
                                        s.ListBoxThickness.SelectedItem = 7
                                        s.ComboBoxJPEG.SelectedItem = 80
                                        ' The spaces around the path are trimmed before it is
                                        ' stored in AppB.
                                        s.TextBox2.Text = " /usr/bin/viewer "
                                        s.ButtonOK.PerformClick()
                                    End Sub)
        frmMain.ButtonMenuSetup.PerformClick()
        Try
            Assert.Contains("FormSetup", Dialogs.Seen)
            ' The main form is enabled again once the setup window closes.
            Assert.True(frmMain.Enabled)
            Assert.Equal(3, SizeMode)
            Assert.Equal("size_width", displaysize)
            Assert.Equal("/usr/bin/viewer", AppB)
            ' Naming an application enables Link to other applications.
            Assert.True(frmMain.LinkToOtherApplicationsToolStripMenuItem.Enabled)
            ' Form1_Load reads the file with a DataSet, row by row, converting each field.
            Dim ds As New DataSet
            ds.ReadXml(xml)
            Dim r As DataRow = ds.Tables(0).Rows(0)
            Assert.Equal(3, CInt(r("SizeMode")))
            Assert.Equal(7, CInt(r("Thickness")))
            Assert.Equal(80, CInt(r("JPEGQualityValue")))
            Assert.Equal(panning, CBool(r("Panning")))
            Assert.Equal(thumbsenabled, CBool(r("Thumbs")))
            Assert.Equal("/usr/bin/viewer", CStr(r("ApplicationB")))
        Finally
            ' A file that did not exist before is deleted; otherwise its earlier text is written
            ' back.
            If before Is Nothing Then File.Delete(xml) Else File.WriteAllText(xml, before)
            ' The shared settings are restored from the tuple taken at the start.
            SizeMode = was.Item1 : displaysize = was.Item2 : LineThickness = was.Item3 : defaultJPEGquality = was.Item4
            AppB = ""
            frmMain.LinkToOtherApplicationsToolStripMenuItem.Enabled = was.Item5
        End Try
    End Sub

    <Fact>
    Public Sub Link_to_other_applications_runs_the_named_app()
        AppHost.Run(AddressOf Link_to_other_applications_runs_the_named_app_steps)
    End Sub
    Shared Sub Link_to_other_applications_runs_the_named_app_steps()
        Dim d As String = Path.Combine(Pages.Folder, Subfolder("apps"))
        Dim script As String = Path.Combine(d, "app.sh")
        Dim out As String = Path.Combine(d, "ran.txt")
        ' The script writes its arguments to ran.txt, whose path is quoted in single quotes for
        ' the shell.
        IO.File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ""$@"" > '" & out & "'" & vbLf)
        ' The script must be executable to be started by its path, so chmod runs and is waited for
        ' before the script is used.
        Process.Start("chmod", "+x " & script).WaitForExit()
        Dim file As String = Pages.Save(Subfolder("apps2") & "Linked.png", Pages.Page(300, 200))
        Pages.Open(file)
        ' As Form1_Load does when setup1.xml names an application.
        Dim linked As Boolean = frmMain.LinkToOtherApplicationsToolStripMenuItem.Enabled
        ' The menu item's earlier state is restored in Finally, and AppA is cleared there.
        AppA = script
        frmMain.LinkToOtherApplicationsToolStripMenuItem.Enabled = True
        Try
            ' In the Apps window the button for application A is pressed; any Error window would
            ' be closed and recorded in Seen.
            Dialogs.Answer("FormApps", Sub(f) CType(f, FormApps).ButtonAppA.PerformClick())
            Dialogs.Answer("Error", Sub(f) f.Close())
            frmMain.LinkToOtherApplicationsToolStripMenuItem.PerformClick()
            Assert.Contains("FormApps", Dialogs.Seen)
            Assert.DoesNotContain("Error", Dialogs.Seen)
            ' The app runs as its own process, so the output file is polled every 100 ms for up to
            ' ten seconds.
            Dim until As Date = Now.AddSeconds(10)
            Do Until IO.File.Exists(out) OrElse Now > until
                Threading.Thread.Sleep(100)
            Loop
            ' The app receives the open file's full path as its argument; Trim drops the line
            ' break echo writes.
            Assert.Equal(file, IO.File.ReadAllText(out).Trim)
        Finally
            AppA = ""
            frmMain.LinkToOtherApplicationsToolStripMenuItem.Enabled = linked
        End Try
    End Sub
End Class
