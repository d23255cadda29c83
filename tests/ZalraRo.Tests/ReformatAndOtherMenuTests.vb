Imports System.Reflection

''' <summary>
''' Reformat (rotate, flip, monochrome, despeckle, blank, transparency), Copy-Paste, Help and Other
''' menu jobs and the keyboard shortcuts, run through the menus as a user runs them.
''' </summary>
<Collection("App")>
Public Class ReformatAndOtherMenuTests

    ''' <summary>Opens a new 400 x 300 test page (black bar over x 50-149, y 37-73) saved as PNG
    ''' (opening a single-page TIFF written by libgdiplus ended the test process here).</summary>
    Shared Sub OpenPage(ByVal name As String)
        ' A new page is saved and opened on each call, so any edit made to an earlier page of the
        ' same name never carries into the next step.
        Pages.Open(Pages.Save(name, Pages.Page(400, 300)))
    End Sub

    ''' <summary>Saved versions of the current page in the temporary pages folder.</summary>
    Shared Function Versions() As String()
        ' The pattern is built from the one-based page number plus 100000: with currentpage 0 it
        ' is "100001_*.tif", which matches "100001_1.tif", "100001_2.tif" and so on in
        ' tempfolderpages.
        Return Directory.GetFiles(tempfolderpages, (100000 + currentpage + 1) & "_*.tif")
    End Function

    ''' <summary>The latest saved version (_1 is the original, written with the first edit).</summary>
    Shared Function Newest() As Bitmap
        ' Versions are ordered by the number after the underscore, read as an integer, so "_10"
        ' comes after "_9" where text order would put it first. Last throws when no version
        ' exists, and the caller owns the returned Bitmap and must dispose it.
        Return New Bitmap(Versions.OrderBy(Function(f) CInt(Path.GetFileNameWithoutExtension(f).Split("_"c)(1))).Last)
    End Function

    ''' <summary>
    ''' Reads the shown page img: the black bar has brightness 0 and the white ground 1, so 0.5
    ''' splits them. GetPixel throws outside the page.
    ''' </summary>
    Shared Function Dark(ByVal x As Integer, ByVal y As Integer) As Boolean
        Return img.GetPixel(x, y).GetBrightness < 0.5
    End Function

    ''' <summary>
    ''' Invokes the protected Control.OnKeyDown on frmMain by reflection, so the form's KeyDown
    ''' handling runs as if the keys were pressed, with modifiers passed in the same Keys value, and
    ''' without needing focus or a real keyboard.
    ''' </summary>
    Shared Sub Key(ByVal k As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frmMain, {New KeyEventArgs(k)})
    End Sub

    ' ---------------- Reformat ----------------

    <Fact>
    Public Sub Rotate_and_flip_keep_or_undo()
        AppHost.Run(AddressOf Rotate_and_flip_keep_or_undo_steps)
    End Sub
    Shared Sub Rotate_and_flip_keep_or_undo_steps()
        ' Where the bar's point (60, 40) lands after each change.
        Dim cases = {Tuple.Create(frmMain.ClockwiseToolStripMenuItem, New Point(259, 60), New Size(300, 400)),
                     Tuple.Create(frmMain.CounterclockwiseToolStripMenuItem, New Point(40, 339), New Size(300, 400)),
                     Tuple.Create(frmMain.UpsideToolStripMenuItem, New Point(339, 259), New Size(400, 300)),
                     Tuple.Create(frmMain.FlipHorizontalToolStripMenuItem, New Point(339, 40), New Size(400, 300)),
                     Tuple.Create(frmMain.FlipVerticalToolStripMenuItem, New Point(60, 259), New Size(400, 300))}
        ' Each case reopens a freshly saved unturned page, so the changes never pile up. Worked
        ' for clockwise on 400 x 300: (x, y) goes to (299 - y, x), so (60, 40) lands at (259, 60).
        ' Upside down gives (399 - 60, 299 - 40) = (339, 259).
        For Each file In {"rotate.png"}
            For Each c In cases
                Pages.Open(Pages.Save(file, Pages.Page(400, 300)))
                Dim before As Integer = Versions.Length
                ' The answer for the keep dialog is registered before the menu click, because that
                ' dialog opens while the Reformat click is still running.
                Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
                Reformat(c.Item1)
                ' Quarter turns swap width and height. The upside-down turn and the flips keep 400
                ' x 300.
                Assert.Equal(c.Item3, img.Size)
                Assert.True(Dark(c.Item2.X, c.Item2.Y), file & " " & c.Item1.Text)
                ' The bar's old point must now be light. This proves the page changed rather than
                ' being left as it was.
                Assert.False(Dark(60, 40), file & " " & c.Item1.Text)
                Assert.True(Versions.Length > before)
                ' The newest saved version must carry the new size, which shows that the kept
                ' result is what was written.
                Using saved = Newest()
                    Assert.Equal(c.Item3, saved.Size)
                End Using
            Next
        Next
        ' Pages open as 32-bit here; Monochrome leaves a 24-bit page, which turns as well.
        OpenPage("rotate.png")
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
        Reformat(frmMain.MonoToolStripMenuItem)
        ' The page is now 24-bit before the turn, so the clockwise step below checks that this
        ' depth turns as well as the 32-bit one opened first.
        Assert.Equal(24, Image.GetPixelFormatSize(img.PixelFormat))
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
        Reformat(frmMain.ClockwiseToolStripMenuItem)
        Assert.Equal(New Size(300, 400), img.Size)
        Assert.True(Dark(259, 60))
        ' Undo puts the page back and saves nothing.
        OpenPage("rotate.png")
        Dim count As Integer = Versions.Length
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonUndo"))
        Reformat(frmMain.ClockwiseToolStripMenuItem)
        Assert.Equal(New Size(400, 300), img.Size)
        Assert.True(Dark(60, 40))
        ' Undo adds no version file for the current page.
        Assert.Equal(count, Versions.Length)
    End Sub

    <Fact>
    Public Sub Other_angle_rotates_by_the_typed_angle()
        AppHost.Run(AddressOf Other_angle_rotates_by_the_typed_angle_steps)
    End Sub
    Shared Sub Other_angle_rotates_by_the_typed_angle_steps()
        ' A 600 x 400 page with a mark at its centre and one in each corner.
        Dim marks() As Point = {New Point(300, 200), New Point(16, 16), New Point(584, 16), New Point(16, 384), New Point(584, 384)}
        ' Page() also draws its own bar at (75, 50), 150 x 37, which lies clear of the five 16 x
        ' 16 marks.
        Dim marked As Bitmap = Pages.Page(600, 400)
        Using g = Graphics.FromImage(marked)
            For Each p In marks
                g.FillRectangle(Brushes.Black, p.X - 8, p.Y - 8, 16, 16)
            Next
        End Using
        Dim file As String = Pages.Save("angle.png", marked)
        ' Expected sizes are the bounding box of the turned page. At 10 degrees: 600 cos + 400 sin
        ' = 590.9 + 69.5 = 660, and 600 sin + 400 cos = 104.2 + 393.9 = 498. At -5 degrees: 597.7
        ' + 34.9 = 633 and 52.3 + 398.5 = 451.
        For Each turn In {Tuple.Create(10, New Size(660, 498)), Tuple.Create(-5, New Size(633, 451))}
            ' Reopening the same saved file makes every angle start from the unturned page.
            Pages.Open(file)
            Dim before As Integer = Versions.Length
            Dim dpi As Single = img.HorizontalResolution
            ' The angle is typed into the dialog titled "Form". That dialog comes up before the
            ' keep dialog, so both answers are queued in that order.
            Dialogs.Answer("Form", Typed(CStr(turn.Item1)))
            Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
            Reformat(frmMain.OtherRotation)
            Assert.Equal(turn.Item2, img.Size)
            Assert.Equal(dpi, img.HorizontalResolution)
            Assert.True(Versions.Length > before)
            ' The page is whole and centred: each mark lies where turning the page about its centre puts it.
            Dim rad As Double = turn.Item1 * Math.PI / 180
            For Each p In marks
                ' Turns each mark's offset from the old centre (300, 200) about the new centre,
                ' with y pointing down. At 10 degrees, the mark at (16, 16) has offset (-284,
                ' -184), giving x = 330 - 279.7 + 32.0 = 82 and y = 249 - 49.3 - 181.2 = 18.
                Dim x As Double = img.Width / 2 + (p.X - 300) * Math.Cos(rad) - (p.Y - 200) * Math.Sin(rad)
                Dim y As Double = img.Height / 2 + (p.X - 300) * Math.Sin(rad) + (p.Y - 200) * Math.Cos(rad)
                Assert.True(Dark(CInt(x), CInt(y)), turn.Item1 & " degrees: the mark at " & p.ToString)
            Next
        Next
        ' Versions counted after the last turn, which left a 633 x 451 page at -5 degrees.
        Dim count As Integer = Versions.Length
        ' A right angle is refused, and Cancel leaves the page as it is.
        Dialogs.Answer("Form", Typed("90"))
        Dialogs.Answer("Rotation", Press("OK"))
        Reformat(frmMain.OtherRotation)
        Assert.Contains("Rotation", Dialogs.Seen)
        Dialogs.Answer("Form", Typed("", "Cancel"))
        Reformat(frmMain.OtherRotation)
        ' Neither the refused 90 nor the Cancel changes the size or saves a version.
        Assert.Equal(New Size(633, 451), img.Size)
        Assert.Equal(count, Versions.Length)
    End Sub

    <Fact>
    Public Sub Monochrome_keep_or_undo()
        AppHost.Run(AddressOf Monochrome_keep_or_undo_steps)
    End Sub
    Shared Sub Monochrome_keep_or_undo_steps()
        Dim p = Pages.Page(400, 300)
        Using g = Graphics.FromImage(p)
            ' A mid-tone blue square over x 200-299, y 150-249 gives Monochrome a colour it must
            ' push to black or white.
            g.FillRectangle(Brushes.SteelBlue, 200, 150, 100, 100)
        End Using
        Pages.Open(Pages.Save("mono.png", p))
        Dim before As Integer = Versions.Length
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
        Reformat(frmMain.MonoToolStripMenuItem)
        Assert.Equal(1, outputbits)
        ' Samples the bar, the blue square and the white margin. Each must be exactly opaque black
        ' or opaque white.
        For Each pt In {New Point(60, 40), New Point(250, 200), New Point(10, 10)}
            Dim c = img.GetPixel(pt.X, pt.Y)
            Assert.True(c.ToArgb = Color.Black.ToArgb OrElse c.ToArgb = Color.White.ToArgb, c.ToString)
        Next
        Assert.True(Dark(60, 40))
        Assert.True(Versions.Length > before)
        ' Undo brings the colours and the output depth back.
        Pages.Open(Pages.Save("mono.png", p))
        Dim bits As Integer = outputbits
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonUndo"))
        Reformat(frmMain.MonoToolStripMenuItem)
        Assert.Equal(bits, outputbits)
        ' Because PNG is lossless, the exact SteelBlue value only comes back if Undo restores the
        ' page as it was.
        Assert.Equal(Color.SteelBlue.ToArgb, img.GetPixel(250, 200).ToArgb)
    End Sub

    <Fact>
    Public Sub Despeckle_removes_a_speck_and_keeps_the_bar()
        AppHost.Run(AddressOf Despeckle_removes_a_speck_and_keeps_the_bar_steps)
    End Sub
    Shared Sub Despeckle_removes_a_speck_and_keeps_the_bar_steps()
        Dim p = Pages.Page(400, 300)
        ' A single black pixel well away from the bar is the speck that Despeckle is expected to
        ' remove.
        p.SetPixel(300, 200, Color.Black)
        Pages.Open(Pages.Save("speck.png", p))
        Dim before As Integer = Versions.Length
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
        Reformat(frmMain.DespeckleToolStripMenuItem)
        ' The speck is gone but the bar at (60, 40) stays dark, so only small marks are taken.
        Assert.False(Dark(300, 200))
        Assert.True(Dark(60, 40))
        Assert.True(Versions.Length > before)
    End Sub

    <Fact>
    Public Sub Blank_keep_or_undo()
        AppHost.Run(AddressOf Blank_keep_or_undo_steps)
    End Sub
    Shared Sub Blank_keep_or_undo_steps()
        OpenPage("blank.png")
        Dim before As Integer = Versions.Length
        Dim dpi As Single = img.HorizontalResolution
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
        Reformat(frmMain.TotalBlankToolStrip)
        ' The whole page turns white, while its size and dpi are kept.
        Assert.False(Dark(60, 40))
        Assert.Equal(New Size(400, 300), img.Size)
        Assert.Equal(dpi, img.HorizontalResolution)
        Assert.True(Versions.Length > before)
        ' A fresh page again, so Undo is checked against a page that still has its bar.
        OpenPage("blank.png")
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonUndo"))
        Reformat(frmMain.TotalBlankToolStrip)
        Assert.True(Dark(60, 40))
    End Sub

    <Fact>
    Public Sub Make_white_transparent()
        AppHost.Run(AddressOf Make_white_transparent_steps)
    End Sub
    Shared Sub Make_white_transparent_steps()
        ' Monochrome leaves a 24-bit page here.
        OpenPage("white.png")
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
        Reformat(frmMain.MonoToolStripMenuItem)
        Dim before As Integer = Versions.Length
        Dim dpi As Single = img.HorizontalResolution
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
        Reformat(frmMain.MakeWhiteTransparentToolStrip)
        ' White ground at (300, 200) must end with alpha 0, and the black bar must stay fully
        ' opaque.
        Assert.Equal(0, img.GetPixel(300, 200).A)
        Assert.Equal(255, img.GetPixel(60, 40).A)
        Assert.Equal(dpi, img.HorizontalResolution)
        Assert.True(Versions.Length > before)
        Assert.Null(frmMain.PictureBox2.BackgroundImage)
    End Sub

    <Fact>
    Public Sub Make_any_color_transparent_keep_or_undo()
        AppHost.Run(AddressOf Make_any_color_transparent_keep_or_undo_steps)
    End Sub
    Shared Sub Make_any_color_transparent_keep_or_undo_steps()
        OpenPage("anycolor.png")
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
        Reformat(frmMain.MonoToolStripMenuItem)
        Dim before As Integer = Versions.Length
        ' The colour dialog's preset colour is black. Two message answers follow, and then the
        ' keep answer, in the order the dialogs appear.
        frmMain.ColorDialog1.Color = Color.Black
        Dialogs.Answer("Transparency", Press("OK"))
        Dialogs.Answer("Color", Press("OK"))
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
        Reformat(frmMain.MakeAColor100TransparentToolStripMenuItem)
        ' This is the reverse of the white case: the black bar turns transparent and the white
        ' ground stays opaque.
        Assert.Equal(0, img.GetPixel(60, 40).A)
        Assert.Equal(255, img.GetPixel(300, 200).A)
        Assert.True(Versions.Length > before)
        OpenPage("anycolor.png")
        Dialogs.Answer("Transparency", Press("OK"))
        Dialogs.Answer("Color", Press("OK"))
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonUndo"))
        Reformat(frmMain.MakeAColor100TransparentToolStripMenuItem)
        Assert.Equal(255, img.GetPixel(60, 40).A)
    End Sub

    <Fact>
    Public Sub Pending_markups_are_confirmed_before_a_reformat()
        AppHost.Run(AddressOf Pending_markups_are_confirmed_before_a_reformat_steps)
    End Sub
    Shared Sub Pending_markups_are_confirmed_before_a_reformat_steps()
        OpenPage("pending.png")
        ' A 40 x 40 black stamp placed at (300, 40) covers x 300-339 and y 40-79, so (320, 60)
        ' lies inside it.
        Dim stamp As New Bitmap(40, 40)
        stamp.SetResolution(100, 100)
        Using g = Graphics.FromImage(stamp)
            g.Clear(Color.Black)
        End Using
        Dim stampfile = Pages.Save("stamp.png", stamp)
        ' Markup > Image > From file puts the stamp at (300, 40) as a pending markup.
        Dialogs.Answer("Open", ChooseFile(stampfile))
        ' Same open, close and click order as Pick, so the Markup menu's Opening handler prepares
        ' the items first.
        frmMain.ButtonmenuMarkup.PerformClick()
        frmMain.ContextMenuStripMarkup.Close()
        frmMain.FromFileToolStripMenuItem.PerformClick()
        ' mCount counts the pending markups, and one is waiting now.
        Assert.Equal(1, mCount)
        ' Cancel in the prompt leaves the page and its markup alone.
        Dialogs.Answer("FormClosingPrompt", Dialogs.Click("ButtonCancel"))
        Reformat(frmMain.UpsideToolStripMenuItem)
        Assert.Equal(1, mCount)
        ' A pending markup is not yet part of img, so the stamp's area still reads light.
        Assert.False(Dark(320, 60))
        ' OK burns the markup in, then the page turns.
        Dialogs.Answer("FormClosingPrompt", Dialogs.Click("ButtonNoSave"))
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
        Reformat(frmMain.UpsideToolStripMenuItem)
        Assert.Equal(0, mCount)
        ' Upside down maps the stamp point (320, 60) to (399 - 320, 299 - 60) = (79, 239).
        Assert.True(Dark(399 - 320, 299 - 60))
    End Sub

    ' ---------------- Copy-Paste ----------------

    <Fact>
    Public Sub Copy_whole_image_and_current_filename()
        AppHost.Run(AddressOf Copy_whole_image_and_current_filename_steps)
    End Sub
    Shared Sub Copy_whole_image_and_current_filename_steps()
        OpenPage("copy.png")
        frmMain.ButtonMenuCopy.PerformClick()
        frmMain.ContextMenuStripCopyPaste.Close()
        frmMain.CopyClipbordFull.PerformClick()
        ' Mono's X11 clipboard takes the image but cannot hand an image back, so the sizes that the
        ' program records beside it are what can be checked here.
        Assert.Equal({400, 300, CInt(img.HorizontalResolution)}, clipboarddata.Take(3).ToArray())
        ' Copy filename puts the full path of the current file on the clipboard as text.
        frmMain.CopyFilename.PerformClick()
        Assert.Equal(currentfile, Clipboard.GetText())
        Assert.EndsWith("copy.png", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub Screenshot_now_and_after_15_seconds()
        AppHost.Run(AddressOf Screenshot_now_and_after_15_seconds_steps)
    End Sub
    Shared Sub Screenshot_now_and_after_15_seconds_steps()
        Dim left As Integer = frmMain.Left
        Dim screen As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        ' clipboarddata(0) is cleared first so that a screen width there can only come from this
        ' capture.
        clipboarddata(0) = 0
        Dialogs.Answer("screenshot", Press("OK"))
        frmMain.ScreenshotMenu2.PerformClick()
        ' A full capture records the primary screen's width and height.
        Assert.Equal({screen.Width, screen.Height}, clipboarddata.Take(2).ToArray())
        ' The window's Left is the same after the capture as before it.
        Assert.Equal(left, frmMain.Left)
        ' The delayed one waits 15 seconds with the window out of the picture.
        clipboarddata(0) = 0
        Dim started As Date = Now
        Dialogs.Answer("screenshot", Press("OK"))
        frmMain.ScreenshotMenu15sec.PerformClick()
        ' The delayed item must not finish before 15 seconds have passed.
        Assert.True((Now - started).TotalSeconds >= 15)
        Assert.Equal(screen.Width, clipboarddata(0))
        Assert.Equal(left, frmMain.Left)
    End Sub

    <Fact>
    Public Sub Open_last_screenshot()
        AppHost.Run(AddressOf Open_last_screenshot_steps)
    End Sub
    Shared Sub Open_last_screenshot_steps()
        ' Another page is opened first, so the 320 x 200 size proves the screenshot file was
        ' loaded.
        OpenPage("notscreenshot.png")
        ' The page is written as screenshot.png in tempfolder, the file that Openlastscreenshot
        ' opens.
        Pages.Page(320, 200).Save(tempfolder & Path.DirectorySeparatorChar & "screenshot.png", Imaging.ImageFormat.Png)
        frmMain.Openlastscreenshot.PerformClick()
        Assert.Equal(New Size(320, 200), img.Size)
        Assert.Equal(1, nrpages)
    End Sub

    ' ---------------- Help and Other ----------------

    <Fact>
    Public Sub Help_texts_show_in_FormHelp()
        AppHost.Run(AddressOf Help_texts_show_in_FormHelp_steps)
    End Sub
    Shared Sub Help_texts_show_in_FormHelp_steps()
        ' Each item is cast to ToolStripItem so that the tuples share one type. The second value
        ' is the expected FormHelp title and the third a phrase in its text.
        Dim items = {Tuple.Create(CType(frmMain.ReadmefirstToolStripMenuItem1, ToolStripItem), "Reformat And Markups", "'Reformat' options"),
                     Tuple.Create(CType(frmMain.AboutToolStripMenuItem, ToolStripItem), "About Vistara Viewer", "Demo Version"),
                     Tuple.Create(CType(frmMain.CommonShortcutKeys, ToolStripItem), "Common shortcut keys", "CTRL V = Paste from clipboard"),
                     Tuple.Create(CType(frmMain.ConvertAny2Any, ToolStripItem), "Image driver", "printer driver"),
                     Tuple.Create(CType(frmMain.PDFConversions, ToolStripItem), "PDF files", "Print to PDF")}
        For Each it In items
            Dim title As String = "", text As String = ""
            ' The handler copies the title and text before closing the form, so the asserts run
            ' after the modal form is gone.
            Dialogs.Answer("FormHelp", Sub(f)
                                           title = f.Text
                                           text = CType(f, FormHelp).TextBox1.Text
                                           Dialogs.Click("ButtonClose")(f)
                                       End Sub)
            it.Item1.PerformClick()
            Assert.Equal(it.Item2, title)
            Assert.Contains(it.Item3, text)
        Next
        Dialogs.Answer("Rotate and zoom", Press("OK"))
        frmMain.RotateZoomToolStripMenuItem.PerformClick()
        Assert.Contains("Rotate and zoom", Dialogs.Seen)
    End Sub

    ''' <summary>User guide, FAQ, upgrade information, web site and error log hand a file or an address
    ''' to the desktop; with no desktop opener here, the program shows its own message and stays open.</summary>
    <Fact>
    Public Sub Desktop_opened_items_report_the_missing_opener()
        AppHost.Run(AddressOf Desktop_opened_items_report_the_missing_opener_steps)
    End Sub
    Shared Sub Desktop_opened_items_report_the_missing_opener_steps()
        ' An error is reported only when errorlog.txt is missing from the temp path, so that a log
        ' exists for OpenErrorLog.
        If Not File.Exists(Path.Combine(Path.GetTempPath, "errorlog.txt")) Then frmMain.reporterror("T001", "test entry")
        ' Opening and closing the Help menu runs its Opening handler, which sets which items are
        ' enabled.
        frmMain.ButtonMenuHelp.PerformClick()
        frmMain.ContextMenuStripHelp.Close()
        Assert.True(frmMain.OpenErrorLog.Enabled)
        Dim items = {Tuple.Create(CType(frmMain.HelpToolStripMenuItem, ToolStripItem), "Missing file"),
                     Tuple.Create(CType(frmMain.ToolStripMenuItemFaq, ToolStripItem), "MessageBoxForm"),
                     Tuple.Create(CType(frmMain.UpgradeInformationToolStripMenuItem, ToolStripItem), "MessageBoxForm"),
                     Tuple.Create(CType(frmMain.DaldanorIncWebSiteToolStripMenuItem, ToolStripItem), "MessageBoxForm"),
                     Tuple.Create(CType(frmMain.OpenErrorLog, ToolStripItem), "Error")}
        For Each it In items
            ' Each click must add exactly one dialog, titled as expected, and the main form must
            ' stay visible.
            Dim n As Integer = Dialogs.Seen.Count
            Dialogs.Answer(it.Item2, Press("OK"))
            it.Item1.PerformClick()
            Assert.Equal(n + 1, Dialogs.Seen.Count)
            Assert.Equal(it.Item2, Dialogs.Seen.Last)
            Assert.True(frmMain.Visible)
        Next
    End Sub

    <Fact>
    Public Sub Temporary_folders_opens_a_browser_on_the_temp_folder()
        AppHost.Run(AddressOf Temporary_folders_opens_a_browser_on_the_temp_folder_steps)
    End Sub
    Shared Sub Temporary_folders_opens_a_browser_on_the_temp_folder_steps()
        Dim shown As String = ""
        Dialogs.Answer("Open", Sub(f)
                                   ' Reads the folder shown in the open dialog's DirComboBox, then
                                   ' cancels, so that nothing is opened.
                                   shown = AllControls(f).First(Function(c) c.GetType.Name = "DirComboBox").Text
                                   AllControls(f).OfType(Of Button).First(Function(b) b.Text = "Cancel").PerformClick()
                               End Sub)
        frmMain.OpenTemporaryFolders.PerformClick()
        Assert.Equal(Path.GetFileName(tempfolder), shown)
    End Sub

    ''' <summary>The code is written to setup3.xml (here the copy beside the program, which takes
    ''' precedence) and checked as the next start checks it: an invalid code leaves the demo in force.</summary>
    <Fact>
    Public Sub Registration_stores_the_code_and_the_demo_stays()
        AppHost.Run(AddressOf Registration_stores_the_code_and_the_demo_stays_steps)
    End Sub
    Shared Sub Registration_stores_the_code_and_the_demo_stays_steps()
        ' setup3.xml beside the program is created with an empty Lic, and Finally deletes it and
        ' clears licensecode, so later steps start without a code.
        Dim setup3 As String = Path.Combine(Application.StartupPath, "setup3.xml")
        File.WriteAllText(setup3, "<Setup><Lic></Lic></Setup>")
        Try
            Const code As String = "ABCDEFGH0000111222333444"
            frmMain.ButtonMenuHelp.PerformClick()
            frmMain.ContextMenuStripHelp.Close()
            Assert.True(frmMain.RegistrationToolStripMenuItem.Enabled)
            Dialogs.Answer("Registration Code", Typed(code))
            Dialogs.Answer("Registration", Press("OK"))
            frmMain.RegistrationToolStripMenuItem.PerformClick()
            Assert.Contains("Registration", Dialogs.Seen)
            Dim stored As New DataSet
            ' ReadXml turns the Setup element into a table with a Lic column, and its first row
            ' holds the stored code.
            stored.ReadXml(setup3)
            Assert.Equal(code, stored.Tables(0).Rows(0)("Lic"))
            ' The stored code is loaded into licensecode as start-up reads it, before checklicense
            ' runs.
            licensecode = stored.Tables(0).Rows(0)("Lic")
            Dialogs.Answer("Error", Press("OK"))
            frmMain.checklicense()
            ' The invalid code brings up an Error message, leaves demoversion True and empties
            ' licensecode.
            Assert.True(demoversion)
            Assert.Equal("", licensecode)
        Finally
            File.Delete(setup3)
            licensecode = ""
        End Try
    End Sub

    ' ---------------- Keyboard ----------------

    <Fact>
    Public Sub Shortcut_keys_reach_their_jobs()
        AppHost.Run(AddressOf Shortcut_keys_reach_their_jobs_steps)
    End Sub
    Shared Sub Shortcut_keys_reach_their_jobs_steps()
        ' Three equal pages go through the multi-page TIFF writer in Pages, which gives page
        ' indexes 0 to 2.
        Pages.Open(Pages.Save("keys.tif", Pages.Page(400, 300), Pages.Page(400, 300), Pages.Page(400, 300)))
        ' PageDown goes from 0 to 1, End jumps to 2, Ctrl+Left steps back to 1, and Home returns
        ' to 0.
        Key(Keys.PageDown)
        Assert.Equal(1, currentpage)
        Key(Keys.End)
        Assert.Equal(2, currentpage)
        Key(Keys.Control Or Keys.Left)
        Assert.Equal(1, currentpage)
        Key(Keys.Home)
        Assert.Equal(0, currentpage)
        Dim shown As Integer = frmMain.PictureBox2.Width
        ' Ctrl+Add widens PictureBox2, which is the zoom in.
        Key(Keys.Control Or Keys.Add)
        Assert.True(frmMain.PictureBox2.Width > shown)
        ' Ctrl+M: monochrome with its keep step.
        Dim before As Integer = Versions.Length
        Dialogs.Answer("FormKeep", Dialogs.Click("ButtonOK"))
        ' Ctrl+M runs Monochrome with its keep dialog. It sets outputbits to 1 and saves a version
        ' of page 0.
        Key(Keys.Control Or Keys.M)
        Assert.Equal(1, outputbits)
        Assert.True(Versions.Length > before)
    End Sub
End Class
