Imports System.Drawing.Imaging

''' <summary>
''' The jobs of the ten added forms (FormDarken, FormUndo, FormClosingPrompt, FormHelp, FormRedactRect,
''' FormSizeModify, FormResolution, FormNumbering) and of the added routines (invert, colorize,
''' deskew_auto, completecurvedtext, cleararrays, getDiskInfo), reached through the program's menus.
''' </summary>
<Collection("App")>
Public Class FormsAndRoutinesTests

    ' Values read inside a dialog's answer, checked after it closes.
    Shared seenA, seenB, seenC As Object

    ''' <summary>Opens a 400 x 300 PNG page (96 dpi once read here): white, a black bar at
    ''' (50..150, 37..75) and a grey (100) square at (300..350, 200..250).</summary>
    Shared Sub OpenPage(ByVal name As String)
        ' The grey square is painted onto the blank page from Pages.Page after the fact, at
        ' 300..350 x 200..250, clear of the black bar, so a test can read background (10,10), bar
        ' (60,45) and square (310,210) apart.
        Dim b As Bitmap = Pages.Page(400, 300)
        Using g = Graphics.FromImage(b)
            g.FillRectangle(New SolidBrush(Color.FromArgb(100, 100, 100)), 300, 200, 50, 50)
        End Using
        OpenBitmap(name, b)
    End Sub

    Shared Sub OpenBitmap(ByVal name As String, ByVal b As Bitmap)
        ' The program runs once for all tests, so a tool left on by an earlier test is switched
        ' off before the page is opened.
        operationtype = ""
        ' Pages.Save returns the path it wrote, which Open then loads as the current page.
        Pages.Open(Pages.Save(name, b))
        ' Opening the page must leave no markups over from an earlier test; a nonzero mCount fails
        ' here, before any step runs.
        Assert.Equal(0, mCount)
    End Sub

    ''' <summary>Page version n of the first page, as savetemppage wrote it (read without locking).</summary>
    Shared Function Version(ByVal n As Integer) As Bitmap
        ' For n = 2 this is tempfolderpages & "100001_2.tif"; version 1 is the page as opened and
        ' each accepted change adds the next number.
        Dim file As String = tempfolderpages & "100001_" & n & ".tif"
        ' Returning Nothing lets a test assert that a change was not written, as with
        ' Assert.Null(Version(3)).
        If Not IO.File.Exists(file) Then Return Nothing
        Return New Bitmap(New MemoryStream(IO.File.ReadAllBytes(file)))
    End Function

    ''' <summary>Answers FormDarken: n steps up, notes the previewed page (pixel 10,10 and whether
    ''' the tile backdrop shows), then clicks finish.</summary>
    Shared Function Stepped(ByVal n As Integer, ByVal finish As String) As Action(Of Form)
        Return Sub(f)
                   ' Each click on ButtonPlus is one step; the darken test shows a step of 15,
                   ' since three steps take white from 255 to 210.
                   For i As Integer = 1 To n
                       CType(f, FormDarken).ButtonPlus.PerformClick()
                   Next
                   ' While FormDarken is still open, img already holds the preview, so this reads
                   ' the previewed value rather than the result.
                   seenA = img.GetPixel(10, 10)
                   seenB = frmMain.PictureBox2.BackgroundImage IsNot Nothing
                   ' finish names the button that ends the dialog: ButtonOK keeps the preview,
                   ' ButtonUndo throws it away.
                   Dialogs.Click(finish)(f)
               End Sub
    End Function

    ''' <summary>Inserts numbered bullet 7 through Markup › Shapes › Numbered bullets.</summary>
    Shared Sub AddBullet()
        ' The answer is registered before the menu item is clicked; the watcher only matches
        ' answers already in its list when the modal form appears.
        Dialogs.Answer("FormNumbering", Sub(f)
                                            CType(f, FormNumbering).NumericUpDown1.Value = 7
                                            CType(f, FormNumbering).ButtonOK.PerformClick()
                                        End Sub)
        Markup(frmMain.NumberingTool)
    End Sub

    <Fact>
    Public Sub Darken_steps_then_accept_saves_and_go_back_restores()
        AppHost.Run(AddressOf Darken_steps)
    End Sub
    Shared Sub Darken_steps()
        OpenPage("darken.png")
        Dialogs.Answer("FormDarken", Stepped(3, "ButtonOK"))
        Dim dpi As Single = img.HorizontalResolution
        Reformat(frmMain.DarkenToolStripMenuItem1)
        ' Step 3 is 45 darker; accepting keeps it and writes it as page version 2.
        Assert.Equal(CByte(210), CType(seenA, Color).R)
        Assert.Equal(CByte(210), img.GetPixel(10, 10).R)
        Assert.Equal(dpi, img.HorizontalResolution)
        Assert.Equal(CByte(210), Version(2).GetPixel(10, 10).R)

        ' A second run starts from 210; two steps preview 210 - 30 = 180, but ButtonUndo leaves
        ' img at 210 and writes no version 3.
        Dialogs.Answer("FormDarken", Stepped(2, "ButtonUndo"))
        Reformat(frmMain.DarkenToolStripMenuItem1)
        Assert.Equal(CByte(210 - 30), CType(seenA, Color).R)
        Assert.Equal(CByte(210), img.GetPixel(10, 10).R)
        Assert.Null(Version(3))
    End Sub

    <Fact>
    Public Sub Brighten_and_contrast_steps()
        AppHost.Run(AddressOf Brighten_and_contrast_steps_steps)
    End Sub
    Shared Sub Brighten_and_contrast_steps_steps()
        OpenPage("brighten.png")
        Dialogs.Answer("FormDarken", Stepped(1, "ButtonOK"))
        Reformat(frmMain.BrightenToolStripMenuItem1)
        ' One brighten step adds 25: the bar goes from 0 to 25 and the grey square from 100 to
        ' 125.
        Assert.Equal(CByte(25), img.GetPixel(60, 45).R)
        Assert.Equal(CByte(125), img.GetPixel(310, 210).G)

        ' Contrast step 2 is a factor of 1.25 around 128: 125 becomes 124 (rounded), 25 becomes 0.
        Dialogs.Answer("FormDarken", Stepped(2, "ButtonOK"))
        Reformat(frmMain.ContrastToolStripMenuItem2)
        ' (125 - 128) x 1.25 + 128 = 124.25, which rounds to 124; the bar gives (25 - 128) x 1.25
        ' + 128 = -0.75, held at 0.
        Assert.Equal(CByte(124), img.GetPixel(310, 210).G)
        Assert.Equal(CByte(0), img.GetPixel(60, 45).R)
        ' White gives (255 - 128) x 1.25 + 128 = 286.75, held at 255.
        Assert.Equal(CByte(255), img.GetPixel(10, 10).R)
        ' Brighten wrote version 2 and contrast version 3.
        Assert.NotNull(Version(3))
    End Sub

    <Fact>
    Public Sub Make_transparent_steps_alpha_and_keeps_24_bits()
        AppHost.Run(AddressOf Make_transparent_steps)
    End Sub
    Shared Sub Make_transparent_steps()
        OpenPage("transparent.png")
        ' Both answers are registered before the menu click; each is removed once used, so the
        ' "Transparency" message box is matched by its title and FormDarken by its type, in
        ' whichever order they open.
        Dialogs.Answer("Transparency", Press("Yes"))
        Dialogs.Answer("FormDarken", Stepped(1, "ButtonOK"))
        Reformat(frmMain.TransparencyToolStripMenuItem)
        ' Step 1 is 90%: alpha 230, previewed on the tile pattern, which goes away on exit.
        Assert.InRange(CInt(CType(seenA, Color).A), 228, 231)
        Assert.True(CBool(seenB))
        Assert.InRange(CInt(img.GetPixel(10, 10).A), 228, 231)
        Assert.Null(frmMain.PictureBox2.BackgroundImage)
        ' The page keeps 24 output bits even though it now carries alpha.
        Assert.Equal(24, outputbits)
        Assert.NotNull(Version(2))
    End Sub

    <Fact>
    Public Sub Restore_history_loads_the_chosen_version()
        AppHost.Run(AddressOf Restore_history_steps)
    End Sub
    Shared Sub Restore_history_steps()
        OpenPage("history.png")
        Dim dpi As Single = img.HorizontalResolution
        ' Invert asks through FormKeep; Tagged sets its Tag to "accept" and closes it.
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        Reformat(frmMain.InvertToolStripMenuItem)
        Assert.Equal(CByte(0), img.GetPixel(10, 10).R)

        ' "Current" is selected first, with OK off; version 1 is the untouched original.
        Dialogs.Answer("FormUndo", Sub(f)
                                       Dim u = CType(f, FormUndo)
                                       ' seenA holds the state before any choice, seenB the state
                                       ' once the first entry is picked.
                                       seenA = u.ButtonOK.Enabled
                                       u.ListBox1.SelectedIndex = 0
                                       seenB = u.ButtonOK.Enabled
                                       seenC = u.PictureBox1.Image.Size
                                       u.ButtonOK.PerformClick()
                                   End Sub)
        Pick(frmMain.ButtonMenuUndo, frmMain.ContextMenuStripUndo, frmMain.Undo2Backups)
        Assert.False(CBool(seenA))
        Assert.True(CBool(seenB))
        ' The preview of the 400 x 300 page keeps its aspect.
        Dim preview = CType(seenC, Size)
        ' 400 / 300 is about 1.333; the range allows for rounding of the preview's size.
        Assert.InRange(preview.Width / preview.Height, 1.3, 1.37)
        Assert.Equal(CByte(255), img.GetPixel(10, 10).R)
        Assert.Equal(dpi, img.HorizontalResolution)
        ' The restore itself is kept as a new version: 1 is the original, 2 the invert, 3 the
        ' restore.
        Assert.Equal(CByte(255), Version(3).GetPixel(10, 10).R)
    End Sub

    <Fact>
    Public Sub Closing_a_changed_file_asks_save_dont_save_or_cancel()
        AppHost.Run(AddressOf Closing_prompt_steps)
    End Sub
    Shared Sub Closing_prompt_steps()
        OpenPage("closing.png")
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        Reformat(frmMain.InvertToolStripMenuItem)

        ' Cancel in the prompt leaves the file open, so the picture box still holds an image.
        Dialogs.Answer("FormClosingPrompt", Dialogs.Click("ButtonCancel"))
        Pick(frmMain.ButtonMenuFile, frmMain.ContextMenuStripFile, frmMain.CloseToolStripMenuItem)
        Assert.NotNull(frmMain.PictureBox2.Image)

        ' Save goes to the save dialog; closing that keeps the file open.
        Dialogs.Seen.Clear()
        Dialogs.Answer("FormClosingPrompt", Dialogs.Click("ButtonSave"))
        ' The save dialog is closed without choosing a file, which must leave the file open.
        Dialogs.Answer("DialogForm", Sub(f) f.Close())
        Pick(frmMain.ButtonMenuFile, frmMain.ContextMenuStripFile, frmMain.CloseToolStripMenuItem)
        Assert.Contains("DialogForm", Dialogs.Seen)
        Assert.NotNull(frmMain.PictureBox2.Image)

        ' Don't save closes the file and empties the picture box.
        Dialogs.Answer("FormClosingPrompt", Dialogs.Click("ButtonNoSave"))
        Pick(frmMain.ButtonMenuFile, frmMain.ContextMenuStripFile, frmMain.CloseToolStripMenuItem)
        Assert.Null(frmMain.PictureBox2.Image)
    End Sub

    <Fact>
    Public Sub Reformat_with_pending_markups_asks_first()
        AppHost.Run(AddressOf Reformat_prompt_steps)
    End Sub
    Shared Sub Reformat_prompt_steps()
        OpenPage("prereformat.png")
        AddBullet()
        Assert.Equal(1, mCount)

        Dialogs.Seen.Clear()
        ' Cancel leaves the bullet pending and the page untouched: mCount stays 1 and pixel
        ' (10,10) stays white.
        Dialogs.Answer("FormClosingPrompt", Dialogs.Click("ButtonCancel"))
        Reformat(frmMain.InvertToolStripMenuItem)
        Assert.Contains("FormClosingPrompt", Dialogs.Seen)
        Assert.Equal(1, mCount)
        Assert.Equal(CByte(255), img.GetPixel(10, 10).R)

        ' OK burns the bullet into the page before inverting it.
        Dialogs.Answer("FormClosingPrompt", Sub(f)
                                                seenA = CType(f, FormClosingPrompt).ButtonNoSave.Text
                                                CType(f, FormClosingPrompt).ButtonNoSave.PerformClick()
                                            End Sub)
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        Reformat(frmMain.InvertToolStripMenuItem)
        Assert.Equal("OK", seenA)
        Assert.Equal(0, mCount)
        Assert.Equal(CByte(0), img.GetPixel(10, 10).R)
        ' White background at (120,120) would invert to black, so any other colour there means the
        ' bullet was burned in before the inversion.
        Assert.NotEqual(Color.Black.ToArgb, img.GetPixel(120, 120).ToArgb)
    End Sub

    <Fact>
    Public Sub Quick_help_shows_its_text()
        AppHost.Run(AddressOf Quick_help_steps)
    End Sub
    Shared Sub Quick_help_steps()
        OpenPage("help.png")
        Dialogs.Answer("FormHelp", Sub(f)
                                       seenA = CType(f, FormHelp).TextBox1.Text
                                       seenB = f.Text
                                       Dialogs.Click("ButtonClose")(f)
                                   End Sub)
        Markup(frmMain.ReadmefirstToolStripMenuItem1)
        Assert.StartsWith("There are two types of image edit options", CStr(seenA))
        Assert.Equal("Reformat And Markups", seenB)
    End Sub

    <Fact>
    Public Sub Redact_rectangle_opens_its_palette_in_redact_mode()
        AppHost.Run(AddressOf Redact_rectangle_steps)
    End Sub
    Shared Sub Redact_rectangle_steps()
        OpenPage("redact.png")
        Markup(frmMain.RectangleToolStripMenuItem)
        Assert.True(frmredactRect.Visible)
        Assert.Equal("redactrect", operationtype)
        Assert.Equal(Cursors.Cross, frmMain.PictureBox2.Cursor)
        ' DoEvents lets the close finish before Visible and operationtype are checked.
        frmredactRect.ButtonClose.PerformClick()
        Application.DoEvents()
        Assert.False(frmredactRect.Visible)
        Assert.Equal("", operationtype)
    End Sub

    <Fact>
    Public Sub Resize_fits_the_page_into_the_new_size()
        AppHost.Run(AddressOf Resize_steps)
    End Sub
    Shared Sub Resize_steps()
        OpenPage("resize.png")
        ' The page (400 x 300 pixels) becomes 8 x 3 inches at 100 dpi: it keeps its shape, 400 x 300
        ' pixels centred across 800.
        Dialogs.Answer("FormSizeModify", Sub(f)
                                             Dim s = CType(f, FormSizeModify)
                                             seenA = s.TextBox1.Text
                                             s.TextBox1.Text = "8"
                                             s.TextBox2.Text = "3"
                                             s.ComboBox1.Text = "100"
                                             s.ButtonOK.PerformClick()
                                         End Sub)
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        ' The width in inches is worked out as the dialog shows it, with two decimals and the
        ' invariant culture: at 96 dpi, 400 / 96 = 4.1666 gives "4.17".
        Dim inches As String = (400 / img.HorizontalResolution).ToString("0.00", Globalization.CultureInfo.InvariantCulture)
        Reformat(frmMain.ToolStripMenuResize)
        Assert.Equal(inches, seenA)
        ' 8 inches x 100 dpi = 800 pixels and 3 x 100 = 300.
        Assert.Equal(New Size(800, 300), img.Size)
        Assert.Equal(100.0F, img.HorizontalResolution)
        ' The 400-pixel page is moved right by (800 - 400) / 2 = 200, so the bar at x 50..150 now
        ' lies at 250..350: x 60 is white and x 260 black.
        Assert.Equal(Color.White.ToArgb, img.GetPixel(60, 45).ToArgb)
        Assert.Equal(Color.Black.ToArgb, img.GetPixel(260, 45).ToArgb)
        Assert.Equal(800, Version(2).Width)

        ' Cancel leaves the page alone.
        Dialogs.Answer("FormSizeModify", Dialogs.Click("ButtonClose"))
        Reformat(frmMain.ToolStripMenuResize)
        Assert.Equal(New Size(800, 300), img.Size)
        Assert.Null(Version(3))
    End Sub

    <Fact>
    Public Sub Resolution_with_and_without_resampling()
        AppHost.Run(AddressOf Resolution_steps)
    End Sub
    Shared Sub Resolution_steps()
        OpenPage("resolution.png")
        Dialogs.Answer("FormResolution", Sub(f)
                                             CType(f, FormResolution).ComboBox1.Text = " 200 "
                                             CType(f, FormResolution).ButtonOK.PerformClick()
                                         End Sub)
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        ' Without resampling, only the resolution changes and the pixel size stays 400 x 300.
        Reformat(frmMain.NoResamplingToolStripMenuItem)
        Assert.Equal(New Size(400, 300), img.Size)
        Assert.Equal(200.0F, img.HorizontalResolution)

        Dialogs.Answer("FormResolution", Sub(f)
                                             seenA = CType(f, FormResolution).ComboBox1.Text
                                             ' With resampling, 50% halves both the pixels and the
                                             ' dpi: 400 x 300 becomes 200 x 150, and 200 dpi
                                             ' becomes 100.
                                             CType(f, FormResolution).ComboBox1.Text = "50%"
                                             CType(f, FormResolution).ButtonOK.PerformClick()
                                         End Sub)
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        Reformat(frmMain.WithResamplingToolStripMenuItem)
        Assert.Equal("200", seenA)
        Assert.Equal(New Size(200, 150), img.Size)
        Assert.Equal(100.0F, img.VerticalResolution)
        ' Versions so far: 1 the original, 2 the dpi change, 3 the resampling.
        Assert.Equal(New Size(200, 150), Version(3).Size)
    End Sub

    <Fact>
    Public Sub Numbered_bullet_is_inserted_as_an_image_markup()
        AppHost.Run(AddressOf Numbered_bullet_steps)
    End Sub
    Shared Sub Numbered_bullet_steps()
        OpenPage("bullet.png")
        AddBullet()
        Assert.Equal(1, mCount)
        Assert.Equal("image", mOptions(1))
        Assert.Equal("7", mText(1))
        Assert.True(mvalidate(1))
        Assert.NotNull(mImage(1))
        ' 240 pixels at 600 dpi: 0.4 inch on the page.
        Assert.Equal(CSng(CInt(0.4F * img.HorizontalResolution)), mPaths(1).GetBounds.Width)
        Assert.Equal(0.0F, CSng(mArray(1, 3)))
    End Sub

    <Fact>
    Public Sub Delete_last_markup_clears_its_slot()
        AppHost.Run(AddressOf Delete_last_steps)
    End Sub
    Shared Sub Delete_last_steps()
        OpenPage("delete.png")
        AddBullet()
        AddBullet()
        Assert.Equal(2, mCount)
        mArray(2, 4) = 120
        Markup(frmMain.DeleteLastMarkup2)
        Assert.Equal(1, mCount)
        Assert.Equal("", mOptions(2))
        Assert.Equal(0.0F, CSng(mArray(2, 4)))
        Assert.Equal("image", mOptions(1))
    End Sub

    <Fact>
    Public Sub Invert_and_colorize_change_the_page()
        AppHost.Run(AddressOf Invert_and_colorize_steps)
    End Sub
    Shared Sub Invert_and_colorize_steps()
        OpenPage("invert.png")
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        Reformat(frmMain.InvertToolStripMenuItem)
        ' Invert turns the white background black and the black bar white; version 2 holds the
        ' same result.
        Assert.Equal(Color.Black.ToArgb, img.GetPixel(10, 10).ToArgb)
        Assert.Equal(Color.White.ToArgb, img.GetPixel(60, 45).ToArgb)
        Assert.Equal(Color.Black.ToArgb, Version(2).GetPixel(10, 10).ToArgb)

        ' Colorize: black takes the chosen colour, white stays white.
        frmMain.ColorDialog1.Color = Color.Red
        Dialogs.Answer("DialogForm", Press("OK"))
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        Reformat(frmMain.ColorizeToolStripMenuItem)
        ' The black left by the invert becomes pure red, while white stays white.
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb, img.GetPixel(10, 10).ToArgb)
        Assert.Equal(Color.White.ToArgb, img.GetPixel(60, 45).ToArgb)
        Assert.Equal(24, outputbits)
    End Sub

    <Fact>
    Public Sub Automatic_deskew_straightens_a_skewed_page()
        AppHost.Run(AddressOf Deskew_steps)
    End Sub
    Shared Sub Deskew_steps()
        ' Text-like lines drawn 3 degrees down to the right.
        Dim b As New Bitmap(800, 600, PixelFormat.Format24bppRgb)
        b.SetResolution(100, 100)
        Using g = Graphics.FromImage(b)
            g.Clear(Color.White)
            ' The bars are rotated about the page's centre (400,300), so the turned lines stay
            ' inside the 800 x 600 page.
            g.TranslateTransform(400, 300)
            g.RotateTransform(3)
            ' y runs from -220 to 220 in steps of 40, which gives 12 bars, each 600 x 4.
            For y As Integer = -220 To 220 Step 40
                g.FillRectangle(Brushes.Black, -300, y, 600, 4)
            Next
        End Using
        OpenBitmap("skewed.png", b)
        ' deskew_auto measures the skew of the open page without changing it, so it can be called
        ' before and after the menu item.
        Assert.InRange(ModuleDeskew.deskew_auto(), 2.8F, 3.2F)

        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        Reformat(frmMain.AutomaticToolStripMenuItem)
        ' Turned back by 3 degrees onto the bounding box: 800 cos3 + 600 sin3 wide.
        Assert.InRange(img.Width, 826, 834)
        ' Measured again after the turn, the skew is close to zero.
        Assert.InRange(ModuleDeskew.deskew_auto(), -0.2F, 0.2F)
        Assert.NotNull(Version(2))
    End Sub

    <Fact>
    Public Sub Curved_text_is_created_and_flipped()
        AppHost.Run(AddressOf Curved_text_steps)
    End Sub
    Shared Sub Curved_text_steps()
        OpenPage("curved.png")
        Dialogs.Answer("FormCurvedText", Sub(f)
                                             CType(f, FormCurvedText).Textbox1.Text = "CURVED TEXT ON A CIRCLE"
                                             CType(f, FormCurvedText).ButtonTextOK.PerformClick()
                                         End Sub)
        Markup(frmMain.CurvedTextToolStripMenuItem)
        Assert.Equal(1, mCount)
        Assert.Equal("curved text", mOptions(1))
        Assert.Equal("CURVED TEXT ON A CIRCLE", mText(1))
        Dim first As Bitmap = CType(mImage(1), Bitmap)
        Assert.NotNull(first)
        ' The new markup is placed at (20,20) with the size of its own image.
        Assert.Equal(New Rectangle(20, 20, first.Width, first.Height), Rectangle.Round(mPaths(1).GetBounds))
        Dim inked As Boolean = False
        ' Every second pixel along half and quarter height is checked for any opacity, to show
        ' that text was actually drawn on the image.
        For x As Integer = 0 To first.Width - 1 Step 2
            If first.GetPixel(x, first.Height \ 2).A > 0 OrElse first.GetPixel(x, first.Height \ 4).A > 0 Then inked = True
        Next
        Assert.True(inked)

        ' Flip in the markup palette rebuilds it with the text inside the circle; Bend+ widens the
        ' circle by 5%.
        Dim diameter As Single = CSng(mArray(1, 10))
        ' currentitem picks which markup the edit panel's buttons act on.
        currentitem = 1
        frmresize.Show()
        frmresize.ButtonFlip.PerformClick()
        Dim flipped As Image = mImage(1)
        frmresize.ButtonBendPlus.PerformClick()
        frmresize.Hide()
        Assert.Equal(-1.0F, CSng(mArray(1, 12)))
        ' Flip and Bend+ each build a new image instead of changing the old one, so each reference
        ' differs from the one before.
        Assert.NotSame(first, flipped)
        Assert.NotSame(flipped, mImage(1))
        ' The last argument is a precision of three decimals, which allows for rounding in the
        ' single-precision product.
        Assert.Equal(diameter * 1.05F, CSng(mArray(1, 10)), 3)
        Assert.Equal("curved text", mOptions(1))
    End Sub

    <Fact>
    Public Sub Get_volume_info_does_not_fail()
        AppHost.Run(AddressOf Volume_info_steps)
    End Sub
    Shared Sub Volume_info_steps()
        ' getDiskInfo must return zero or more; the menu click only needs to finish without an
        ' exception, since any exception fails the step.
        Assert.True(frmMain.getDiskInfo() >= 0)
        frmMain.GetVolumeInfoToolStripMenuItem.PerformClick()
    End Sub
End Class
