''' <summary>The Markup menu's items, the markup edit panel (FormResize) and the Undo menu's markup items,
''' each run as a user runs it on a page made for the purpose.</summary>
<Collection("App")>
Public Class MarkupMenuTests

    ''' <summary>Opens a new white 800 x 500 page with no markups and no tool left on.</summary>
    Shared Sub NewPage(ByVal name As String)
        ' The new page is saved under name and opened; this replaces any page that an earlier test
        ' left open.
        Pages.Open(Pages.Save(name, Pages.Page(800, 500)))
        ' Unlike OpenBitmap, the tool is switched off after opening, so nothing an earlier test
        ' left on can act on the page.
        operationtype = ""
        Assert.Equal(0, mCount)
    End Sub

    ''' <summary>Types text into a dialog's TextBox1 and clicks its OK button (found by name).</summary>
    Shared Function TypeAndOK(ByVal text As String, ByVal ok As String) As Action(Of Form)
        Return Sub(f)
                   ' Controls.Find searches nested controls as well; if no control has the name,
                   ' indexing the empty result throws and fails the step.
                   CType(f.Controls.Find("TextBox1", True)(0), TextBox).Text = text
                   CType(f.Controls.Find(ok, True)(0), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>Picks a colour in the colour dialog and clicks OK.</summary>
    Shared Function ChooseColor(ByVal clr As Color) As Action(Of Form)
        Return Sub(f)
                   ' The colour is set on the program's ColorDialog while the dialog is open, and
                   ' OK then keeps it; later tests read it back from Colorlines and mColors.
                   frmMain.ColorDialog1.Color = clr
                   AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>A left-button drag on the page, in displayed pixels.</summary>
    Shared Sub Drag(ByVal a As Point, ByVal b As Point)
        Dim raise = Sub(name As String, p As Point)
                        ' OnMouseDown, OnMouseMove and OnMouseUp are protected, so they are called
                        ' through reflection to raise the picture box's own mouse events, as a
                        ' real drag would.
                        GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmMain.PictureBox2,
                            {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
                    End Sub
        raise("OnMouseDown", a)
        ' The move halfway makes the drag pass through a middle point: for (50,200) to (300,200)
        ' that is (175,200).
        raise("OnMouseMove", New Point((a.X + b.X) \ 2, (a.Y + b.Y) \ 2))
        raise("OnMouseMove", b)
        raise("OnMouseUp", b)
    End Sub

    ''' <summary>How many of every second pixel of b in rect are not white.</summary>
    Shared Function Marked(ByVal b As Bitmap, ByVal rect As Rectangle) As Integer
        Dim n As Integer = 0
        ' Sampling every second row and column, a 146 x 28 area gives 73 x 14 = 1022 samples; a
        ' pixel counts when any channel is below 200.
        For y As Integer = rect.Top To rect.Bottom - 1 Step 2
            For x As Integer = rect.Left To rect.Right - 1 Step 2
                Dim c As Color = b.GetPixel(x, y)
                If c.R < 200 OrElse c.G < 200 OrElse c.B < 200 Then n += 1
            Next
        Next
        Return n
    End Function

    Shared Function Bounds(ByVal i As Integer) As RectangleF
        ' Bounds are in page pixels, which is how the tests state where a markup should be.
        Return mPaths(i).GetBounds()
    End Function

    Shared Sub AddText(ByVal text As String)
        Markup(frmMain.TextToolStripMenuItem)
        frmtextinput.TextBox1.Text = text
        ' The answer for the "Suggestion" box is registered before OK, because OK is what opens
        ' that box.
        Dialogs.Answer("Suggestion", Dialogs.Tagged("ok"))
        frmtextinput.ButtonOK.PerformClick()
    End Sub

    <Fact>
    Public Sub Text_annotation_is_placed_by_OK()
        AppHost.Run(AddressOf Text_annotation_is_placed_by_OK_steps)
    End Sub
    Shared Sub Text_annotation_is_placed_by_OK_steps()
        NewPage("markup-text.png")
        AddText("Hello")
        Assert.Contains("Suggestion", Dialogs.Seen)
        Assert.Equal(1, mCount)
        Assert.Equal("text", mOptions(1))
        Assert.Equal("Hello", mText(1))
        ' A text markup is placed at (20,20) on the page.
        Assert.Equal(New PointF(20, 20), Bounds(1).Location)
        Assert.True(frmtextinput.Visible, "the text dialog stays open after OK")
        frmtextinput.ButtonClose.PerformClick()
        Assert.Equal("", operationtype)
    End Sub

    <Fact>
    Public Sub Text_balloon_adds_a_bubble_image()
        AppHost.Run(AddressOf Text_balloon_adds_a_bubble_image_steps)
    End Sub
    Shared Sub Text_balloon_adds_a_bubble_image_steps()
        NewPage("markup-bubble.png")
        Dialogs.Answer("FormBubble", TypeAndOK("Note", "ButtonOK"))
        Markup(frmMain.DrawBubble)
        Assert.Equal(1, mCount)
        Assert.Equal("image", mOptions(1))
        ' The balloon's slot holds 5 in mArray(1, 3), where the other image markups checked hold
        ' other values (an arrow holds 4).
        Assert.Equal(5, mArray(1, 3))
        Assert.Equal("Note", mText(1))
        ' Around the balloon the page shows through.
        Assert.Equal(0, mImage(1).GetPixel(1, 1).A)
        ' 440 x 264 pixels at 96 dpi, in the page's dpi divided by 1.5 and by 2.5.
        Dim r As Single = img.HorizontalResolution
        ' At 96 dpi: 440 / 1.5 = 293.3 gives 293, and / 2.5 = 117.2 gives 117; 264 / 1.5 = 176,
        ' and / 2.5 = 70.4 gives 70; so 117 x 70 at (100,100).
        Assert.Equal(New RectangleF(100, 100, CInt(CInt(440 / 96 * r / 1.5) / 2.5), CInt(CInt(264 / 96 * r / 1.5) / 2.5)), Bounds(1))
        Assert.False(frmBubble.Visible)
    End Sub

    <Fact>
    Public Sub Insert_image_from_file()
        AppHost.Run(AddressOf Insert_image_from_file_steps)
    End Sub
    Shared Sub Insert_image_from_file_steps()
        NewPage("markup-image.png")
        Dim file = Pages.Save("markup-logo.png", Pages.Page(100, 50))
        ' The "Open" file dialog is matched by its title; ChooseFile types the full path into its
        ' file name box.
        Dialogs.Answer("Open", ChooseFile(file))
        Markup(frmMain.FromFileToolStripMenuItem)
        Assert.Equal(1, mCount)
        Assert.Equal("image", mOptions(1))
        ' The image is put at (300,40) with its own size of 100 x 50.
        Assert.Equal(New RectangleF(300, 40, 100, 50), Bounds(1))
        Assert.Equal(New Size(100, 50), mImage(1).Size)
        ' A JPEG whose JFIF header stores no density unit (units 0, density 1 x 1) is read as 96 dpi.
        Dim jpeg As String = Pages.Save("markup-nodensity.jpg", Pages.Page(100, 80))
        Dim bytes() As Byte = IO.File.ReadAllBytes(jpeg)
        Array.Copy(New Byte() {0, 0, 1, 0, 1}, 0, bytes, 13, 5)
        ' The changed file is written back before the file dialog opens it.
        IO.File.WriteAllBytes(jpeg, bytes)
        Dialogs.Answer("Open", ChooseFile(jpeg))
        Markup(frmMain.FromFileToolStripMenuItem)
        Assert.Equal(2, mCount)
        Dim r As Single = img.HorizontalResolution
        ' The size scales by page dpi / 96: on a 96 dpi page this stays 100 x 80.
        Assert.Equal(New RectangleF(300, 40, CInt(100 / 96 * r), CInt(80 / 96 * r)), Bounds(2))
    End Sub

    <Fact>
    Public Sub Image_markup_turns_and_lets_the_page_show_through()
        AppHost.Run(AddressOf Image_markup_turns_and_lets_the_page_show_through_steps)
    End Sub
    Shared Sub Image_markup_turns_and_lets_the_page_show_through_steps()
        ' The page's black bar (200, 100, 400, 100) lies under the image, which is put at (300, 40).
        Pages.Open(Pages.Save("markup-fade.png", Pages.Page(1600, 800)))
        Dim white As New Bitmap(300, 100, Imaging.PixelFormat.Format24bppRgb)
        white.SetResolution(100, 100)
        Using g = Graphics.FromImage(white)
            g.Clear(Color.White)
        End Using
        Dialogs.Answer("Open", ChooseFile(Pages.Save("markup-white.png", white)))
        Markup(frmMain.FromFileToolStripMenuItem)
        ' Item 1 is selected before the edit panel opens, so its buttons act on the inserted
        ' image.
        currentitem = 1
        frmMain.openResizeForm()
        frmresize.ButtonRotate.PerformClick()
        ' Rotate turns the 300 x 100 image into 100 x 300 and keeps its top left corner at
        ' (300,40).
        Assert.Equal(New Size(100, 300), mImage(1).Size)
        Assert.Equal(New RectangleF(300, 40, 100, 300), Bounds(1))
        frmresize.CheckBoxWhite.Checked = True
        ' With CheckBoxWhite ticked, white pixels become fully transparent; unticking it brings
        ' them back before the transparency steps.
        Assert.Equal(0, mImage(1).GetPixel(50, 150).A)
        frmresize.CheckBoxWhite.Checked = False
        ' Each Transparency+ click lowers the alpha; the edit test shows one click taking
        ' mArray(3, 4) from 96 to 64.
        For i As Integer = 1 To 4
            frmresize.ButtonTransparencyPlus.PerformClick()
        Next
        frmresize.ButtonClose.PerformClick()
        Markup(frmMain.Executemarkups)
        ' Half-transparent white over the page: white stays white, the bar shows through grey.
        Assert.Equal(Color.White.ToArgb, img.GetPixel(350, 60).ToArgb)
        ' Where the bar lies under the half-transparent white, the red value falls between black
        ' and white, here checked as 100..160.
        Assert.InRange(img.GetPixel(350, 150).R, 100, 160)
    End Sub

    <Fact>
    Public Sub Watermarks_solid_and_outline_stamp_and_barcode()
        AppHost.Run(AddressOf Watermarks_solid_and_outline_stamp_and_barcode_steps)
    End Sub
    Shared Sub Watermarks_solid_and_outline_stamp_and_barcode_steps()
        NewPage("markup-stamps.png")
        Dialogs.Answer("FormBarcode", TypeAndOK("DRAFT", "ButtonOK"))
        ' Each answer is registered just before its menu item, since each is removed from the list
        ' after it is used once.
        Markup(frmMain.WatermarksolidToolStripMenuItem)
        Dialogs.Answer("FormBarcode", TypeAndOK("COPY", "ButtonOK"))
        Markup(frmMain.WatermarkoutlineToolStripMenuItem)
        Dialogs.Answer("FormBarcode", TypeAndOK("PAID", "ButtonOK"))
        Markup(frmMain.StampBarcode1)
        Dialogs.Answer("FormBarcode", TypeAndOK("AB", "ButtonOK"))
        Markup(frmMain.StampBarcode2)
        Assert.Equal(4, mCount)
        ' The watermark's grey background is made transparent.
        Assert.Equal(0, mImage(1).GetPixel(2, 2).A)
        For i As Integer = 1 To 4
            Assert.Equal("barcode", mOptions(i))
            Assert.True(mvalidate(i))
        Next
        ' The solid watermark and the stamp are half-transparent overlays, centred across the page.
        Assert.Equal(101, mArray(1, 3))
        Assert.Equal(96, mArray(1, 4))
        Assert.Equal(160, mArray(3, 4))
        ' Centred means X = (800 - width) / 2, so 2X + width is 800, within one pixel of rounding.
        Assert.InRange(2 * Bounds(1).X + mImage(1).Width, 799, 801)
        ' The stamp's top is a third of the way down the 500-pixel page: CInt(166.67) = 167.
        Assert.Equal(CInt(500 / 3), CInt(Bounds(3).Y))
        ' Code 39 of "AB" ("*AB*"): 4 x 88 + 96 - 10 = 438 pixels wide, 162 high at 300 dpi, placed
        ' at (200, 100) in its size at the page's dpi.
        Dim r As Single = img.HorizontalResolution
        Assert.Equal(New Size(438, 162), mImage(4).Size)
        ' The barcode keeps its size in inches: on a 300 dpi page the bounds would be exactly 438
        ' x 162.
        Assert.Equal(New RectangleF(200, 100, CInt(438 / 300 * r), CInt(162 / 300 * r)), Bounds(4))
        ' Each of the four tools keeps the last text typed into it in its own textrecall variable.
        Assert.Equal("DRAFT", textrecall1)
        Assert.Equal("COPY", textrecall2)
        Assert.Equal("PAID", textrecall3)
        Assert.Equal("AB", textrecall4)
        ' A stamp of three lines prints each line one line skip below the last.
        Dialogs.Answer("FormBarcode", TypeAndOK("PAID" & vbCrLf & "IN" & vbCrLf & "FULL", "ButtonOK"))
        Markup(frmMain.StampBarcode1)
        Dim tops As List(Of Integer) = LineTops(mImage(5))
        Assert.Equal(3, tops.Count)
        ' The two gaps between the three line tops may differ by at most 2 pixels.
        Assert.InRange(tops(2) - tops(1) - (tops(1) - tops(0)), -2, 2)
    End Sub

    ''' <summary>The first rows of the runs of rows with black ink across the middle of a stamp,
    ''' leaving out its frame.</summary>
    Shared Function LineTops(ByVal b As Bitmap) As List(Of Integer)
        Dim tops As New List(Of Integer)
        ' A row counts as inked when some pixel in the middle two thirds (from Width \ 6, Width x
        ' 2 \ 3 wide: for width 600, x 100..499) is mostly opaque and dark.
        Dim inked = Function(y As Integer) Enumerable.Range(b.Width \ 6, b.Width * 2 \ 3).Any(Function(x) b.GetPixel(x, y).A > 128 AndAlso b.GetPixel(x, y).R < 100)
        ' The first run of inked rows is the frame's top edge; both loops step past it so that it
        ' is not counted as a line.
        Dim y0 As Integer = 0
        Do Until inked(y0)
            y0 += 1
        Loop
        Do While inked(y0)
            y0 += 1
        Loop
        ' A line's top is a row that is inked while the row above it is not.
        For y As Integer = y0 + 1 To b.Height - 1
            If inked(y) AndAlso Not inked(y - 1) Then tops.Add(y)
        Next
        ' If the last row is inked, the last run found is the frame's bottom edge, so it is
        ' dropped.
        If inked(b.Height - 1) Then tops.RemoveAt(tops.Count - 1)
        Return tops
    End Function

    <Fact>
    Public Sub Curved_text_is_inserted()
        AppHost.Run(AddressOf Curved_text_is_inserted_steps)
    End Sub
    Shared Sub Curved_text_is_inserted_steps()
        NewPage("markup-curved.png")
        ' Any item left selected by an earlier test is cleared before the curved text is created.
        currentitem = 0
        Dialogs.Answer("FormCurvedText", TypeAndOK("Round and round", "ButtonTextOK"))
        Markup(frmMain.CurvedTextToolStripMenuItem)
        Assert.Equal(1, mCount)
        Assert.Equal("curved text", mOptions(1))
        Assert.Equal("Round and round", mText(1))
        Assert.True(mvalidate(1))
    End Sub

    <Fact>
    Public Sub Change_default_drawing_color()
        AppHost.Run(AddressOf Change_default_drawing_color_steps)
    End Sub
    Shared Sub Change_default_drawing_color_steps()
        NewPage("markup-color.png")
        ' Colorlines is shared by every later test, so its old value is put back at the end.
        Dim before = Colorlines
        Dialogs.Answer("Color", ChooseColor(Color.FromArgb(255, 0, 0, 255)))
        Markup(frmMain.ChangeDefaultColor)
        Assert.Equal(Color.FromArgb(255, 0, 0, 255).ToArgb, Colorlines.ToArgb)
        Colorlines = before
    End Sub

    <Fact>
    Public Sub Confirm_markups_burns_them_into_the_page()
        AppHost.Run(AddressOf Confirm_markups_burns_them_into_the_page_steps)
    End Sub
    Shared Sub Confirm_markups_burns_them_into_the_page_steps()
        NewPage("markup-confirm.png")
        Dialogs.Answer("FormBarcode", TypeAndOK("AB", "ButtonOK"))
        Markup(frmMain.StampBarcode2)
        ' The area 200..346 x 126..154 lies inside the barcode placed at (200,100), and it stays
        ' empty while the markup is only pending.
        Dim area As New Rectangle(200, 126, 146, 28)
        Assert.Equal(0, Marked(img, area))
        Markup(frmMain.Executemarkups)
        Assert.Equal(0, mCount)
        ' lastmcount keeps how many markups were burned in.
        Assert.Equal(1, lastmcount)
        Assert.True(Marked(img, area) > 50, "the barcode is drawn into img")
        Dim original = tempfolderpages & "100001_1.tif"
        Dim version = tempfolderpages & "100001_2.tif"
        Assert.True(File.Exists(original), "the original page is kept")
        Assert.True(File.Exists(version), "the marked page is saved as a new version")
        ' Each bitmap is disposed by Using so that its file is released for later steps.
        Using b As New Bitmap(original)
            Assert.Equal(0, Marked(b, area))
        End Using
        Using b As New Bitmap(version)
            Assert.True(Marked(b, area) > 50)
        End Using
        ' Burning in markups writes a new page version but does not mark the file as saved.
        Assert.False(filesaved)
    End Sub

    <Fact>
    Public Sub Delete_last_delete_all_and_recall()
        AppHost.Run(AddressOf Delete_last_delete_all_and_recall_steps)
    End Sub
    Shared Sub Delete_last_delete_all_and_recall_steps()
        NewPage("markup-delete.png")
        AddText("one")
        AddText("two")
        AddText("three")
        frmtextinput.ButtonClose.PerformClick()
        Assert.Equal(3, mCount)
        ' Delete last drops markup 3 and marks its slot as no longer valid.
        Markup(frmMain.DeleteLastMarkup2)
        Assert.Equal(2, mCount)
        Assert.False(mvalidate(3))
        Markup(frmMain.Deleteallmarkups2)
        Assert.Equal(0, mCount)
        ' The Markup menu's Delete all can be recalled.
        frmMain.ButtonmenuMarkup.PerformClick()
        frmMain.ContextMenuStripMarkup.Close()
        Assert.True(frmMain.RegenerateObjects.Enabled)
        frmMain.RegenerateObjects.PerformClick()
        ' Recall brings back the two markups that were there when Delete all ran, not the third
        ' one removed before it.
        Assert.Equal(2, mCount)
        Assert.Equal("two", mText(2))
        ' The Undo menu's Delete last and Delete all destroy them.
        Pick(frmMain.ButtonMenuUndo, frmMain.ContextMenuStripUndo, frmMain.Deletelastobject)
        Assert.Equal(1, mCount)
        AddText("again")
        frmtextinput.ButtonClose.PerformClick()
        Pick(frmMain.ButtonMenuUndo, frmMain.ContextMenuStripUndo, frmMain.DeleteAllObjects)
        Assert.Equal(0, mCount)
        ' After the Undo menu's Delete all, slot 1 is cleared as well as the count.
        Assert.False(mvalidate(1))
        Assert.Equal("", mText(1))
    End Sub

    <Fact>
    Public Sub Restore_page_to_original()
        AppHost.Run(AddressOf Restore_page_to_original_steps)
    End Sub
    Shared Sub Restore_page_to_original_steps()
        NewPage("markup-restore.png")
        Dialogs.Answer("FormBarcode", TypeAndOK("AB", "ButtonOK"))
        Markup(frmMain.StampBarcode2)
        Markup(frmMain.Executemarkups)
        Dim area As New Rectangle(200, 126, 146, 28)
        Assert.True(Marked(img, area) > 50)
        ' Setting DialogResult on the modal message box closes it with Yes.
        Dialogs.Answer("Restore image", Sub(f) CType(f, Form).DialogResult = DialogResult.Yes)
        Pick(frmMain.ButtonMenuUndo, frmMain.ContextMenuStripUndo, frmMain.RestorePage)
        Assert.Contains("Restore image", Dialogs.Seen)
        Assert.Equal(0, Marked(img, area))
        ' Versions: 1 the original, 2 with the barcode burned in, 3 the restored page.
        Assert.True(File.Exists(tempfolderpages & "100001_3.tif"), "the restored page is saved as the next version")
    End Sub

    <Fact>
    Public Sub Edit_panel_changes_the_selected_item()
        AppHost.Run(AddressOf Edit_panel_changes_the_selected_item_steps)
    End Sub
    Shared Sub Edit_panel_changes_the_selected_item_steps()
        NewPage("markup-edit.png")
        ' A text: rotation through FormRotation.
        AddText("turn")
        frmtextinput.ButtonClose.PerformClick()
        currentitem = 1
        frmMain.openResizeForm()
        Assert.True(frmresize.Visible)
        Assert.True(frmresize.ButtonRotate.Visible)
        ' Button90 in FormRotation sets the text's angle, kept in mArray(1, 2), to 90.
        Dialogs.Answer("FormRotation", Dialogs.Click("Button90"))
        frmresize.ButtonRotate.PerformClick()
        Assert.Equal(90, mArray(1, 2))
        ' A click on the dial 50 pixels above its centre (80, 80) turns the text to 270 degrees.
        Dialogs.Answer("FormRotation", Sub(f)
                                            Dim dial As Control = f.Controls.Find("RotationPicture2", True)(0)
                                            For Each kind In {"OnMouseDown", "OnMouseUp"}
                                                ' A left-button down and up at (80,30) on the dial,
                                                ' 50 pixels above its centre, is the click the
                                                ' comment above describes.
                                                GetType(Control).GetMethod(kind, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dial,
                                                    {New MouseEventArgs(MouseButtons.Left, 1, 80, 30, 0)})
                                            Next
                                        End Sub)
        frmresize.ButtonRotate.PerformClick()
        Assert.Equal(270, mArray(1, 2))
        frmresize.ButtonClose.PerformClick()
        Assert.False(frmresize.Visible)

        ' An image: size, transparency, colour.
        Dialogs.Answer("FormBubble", TypeAndOK("Note", "ButtonOK"))
        Markup(frmMain.DrawBubble)
        currentitem = 2
        frmMain.openResizeForm()
        Dim w As Single = Bounds(2).Width
        frmresize.ButtonSizePlus.PerformClick()
        ' One Size+ click widens the balloon by exactly 2 pixels, and Size- takes it back.
        Assert.Equal(w + 2, Bounds(2).Width, 0)
        frmresize.ButtonSizeMinus.PerformClick()
        Assert.Equal(w, Bounds(2).Width, 0)
        frmresize.ButtonClose.PerformClick()

        Dialogs.Answer("FormBarcode", TypeAndOK("DRAFT", "ButtonOK"))
        Markup(frmMain.WatermarksolidToolStripMenuItem)
        frmMain.openResizeForm()
        ' openResizeForm is called without setting currentitem, and the new watermark, item 3,
        ' comes out selected.
        Assert.Equal(3, currentitem)
        frmresize.ButtonTransparencyPlus.PerformClick()
        ' Transparency+ lowers mArray(3, 4) by 32, from 96 to 64; Transparency- raises it back.
        Assert.Equal(64, mArray(3, 4))
        frmresize.ButtonTransparencyMinus.PerformClick()
        Assert.Equal(96, mArray(3, 4))
        frmresize.ButtonClose.PerformClick()

        ' A line drawn with Shapes > Lines: colour, thickness, bend.
        Markup(frmMain.Drawlines)
        Drag(New Point(50, 200), New Point(300, 200))
        ' The drawing tool's window is closed once the line is drawn, before the edit panel opens.
        frmredact.Close()
        Assert.Equal(4, mCount)
        Assert.Equal("line", mOptions(4))
        frmMain.openResizeForm()
        Dim t As Integer = mArray(4, 5)
        frmresize.ButtonThicknessPlus.PerformClick()
        ' Thickness changes by one per click.
        Assert.Equal(t + 1, mArray(4, 5))
        frmresize.ButtonThicknessMinus.PerformClick()
        Assert.Equal(t, mArray(4, 5))
        frmresize.ButtonBendPlus.PerformClick()
        ' Bend changes by 2 per click: 4 after Bend+, 2 after Bend-.
        Assert.Equal(4, mArray(4, 13))
        frmresize.ButtonBendMinus.PerformClick()
        Assert.Equal(2, mArray(4, 13))
        Dialogs.Answer("Color", ChooseColor(Color.FromArgb(255, 0, 128, 0)))
        frmresize.ButtonColor.PerformClick()
        Assert.Equal(Color.FromArgb(255, 0, 128, 0).ToArgb, mColors(4).ToArgb)
        frmresize.ButtonClose.PerformClick()

        ' Plus follows the selected item's kind: after an arrow is drawn, the balloon still grows
        ' in both directions.
        Markup(frmMain.DrawArrow)
        Drag(New Point(50, 300), New Point(300, 300))
        Assert.Equal(4.0F, mArray(5, 3))
        currentitem = 2
        frmMain.openResizeForm()
        Dim h As Single = Bounds(2).Height
        frmresize.ButtonSizePlus.PerformClick()
        ' Size+ on the balloon also grows its height: the step follows the selected item's kind,
        ' not the last tool used.
        Assert.True(Bounds(2).Height > h)
        frmresize.ButtonClose.PerformClick()
    End Sub

    <Fact>
    Public Sub Editing_a_note_keeps_its_font_and_box()
        AppHost.Run(AddressOf Editing_a_note_keeps_its_font_and_box_steps)
    End Sub
    Shared Sub Editing_a_note_keeps_its_font_and_box_steps()
        Dim page As Bitmap = Pages.Page(1200, 900)
        ' The page is set to 150 dpi so that the edit is checked at a resolution other than the
        ' usual one.
        page.SetResolution(150, 150)
        Pages.Open(Pages.Save("markup-note150.tif", page, page))
        operationtype = ""
        AddText("Note")
        frmtextinput.ButtonClose.PerformClick()
        Dim size As Single = mFonts(1).Size
        Dim box As RectangleF = Bounds(1)
        currentitem = 1
        frmMain.openResizeForm()
        ' Pressing OK on the text dialog without changing anything must leave the note's font size
        ' and box as they were.
        Dialogs.Answer("FormTextInput", Dialogs.Click("ButtonOK"))
        frmresize.ButtonText.PerformClick()
        Assert.Contains("FormTextInput", Dialogs.Seen)
        Assert.Equal(size, mFonts(1).Size)
        Assert.Equal(box, Bounds(1))
        frmresize.ButtonClose.PerformClick()
    End Sub
    <Fact>
    Public Sub Refusals_pan_mode_and_blank_text()
        AppHost.Run(AddressOf Refusals_pan_mode_and_blank_text_steps)
    End Sub
    Shared Sub Refusals_pan_mode_and_blank_text_steps()
        NewPage("markup-refuse.png")
        ' In pan mode the menu is not shown; the program switches to scroll mode.
        frmMain.setpanscroll(True)
        Dialogs.Answer("Scroll mode / pan mode", Dialogs.Tagged("ok"))
        frmMain.ButtonmenuMarkup.PerformClick()
        Assert.Contains("Scroll mode / pan mode", Dialogs.Seen)
        Assert.False(frmMain.ContextMenuStripMarkup.Visible)
        Assert.False(panning)
        ' Blank text adds nothing: the watermark dialog stays open, the text dialog beeps.
        Dialogs.Answer("FormBarcode", Sub(f)
                                           TypeAndOK("  ", "ButtonOK")(f)
                                           ' This check runs inside the answer, while the
                                           ' watermark dialog is still open after OK with blank
                                           ' text.
                                           Assert.True(f.Visible)
                                           CType(f.Controls.Find("ButtonCancel", True)(0), Button).PerformClick()
                                       End Sub)
        Markup(frmMain.WatermarksolidToolStripMenuItem)
        Assert.Contains("FormBarcode", Dialogs.Seen)
        ' A single space is blank as well, so no text markup is added and mCount stays 0.
        AddText(" ")
        frmtextinput.ButtonClose.PerformClick()
        Assert.Equal(0, mCount)
    End Sub
End Class
