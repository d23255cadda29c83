Imports System.Reflection
Imports System.Drawing.Imaging

''' <summary>
''' The one-shot mouse tools: each is started from its menu item, then the area is outlined or the
''' point clicked on PictureBox2 through the mouse events the control raises, in display pixels.
''' </summary>
<Collection("App")>
Public Class MouseToolTests

    ''' <summary>Opens a white page of w x h pixels with what draw puts on it.</summary>
    Shared Sub OpenPage(ByVal name As String, ByVal w As Integer, ByVal h As Integer, ByVal draw As Action(Of Graphics))
        ' The page is plain 24-bit RGB at 100 dpi; tests read the resolution back after a tool
        ' runs to check that the tool kept it.
        Dim b As New Bitmap(w, h, PixelFormat.Format24bppRgb)
        b.SetResolution(100, 100)
        ' The Using block finishes the drawing before the bitmap is saved and reopened through the
        ' program's own open path.
        Using g = Graphics.FromImage(b)
            g.Clear(Color.White)
            draw(g)
        End Using
        ' frmMain.clearscreen is called once the page is open; at the end of Clipcopy_steps the
        ' same call hides the clip outline, so no mark from an earlier step is left on screen.
        Pages.Open(Pages.Save(name, b))
        frmMain.clearscreen()
    End Sub

    ''' <summary>Raises a left-button mouse event on PictureBox2 at a page pixel.</summary>
    Shared Sub Mouse(ByVal kind As String, ByVal x As Integer, ByVal y As Integer)
        ' r is page pixels per displayed pixel. PictureBox2.Image is three pixels wider than the
        ' scaled page (see Zoom_in_out_and_cancel), so for a 400-pixel page at scale 1, r = 400 /
        ' 403, and page x 240 becomes CInt(240 / 0.9926) = 242.
        Dim r As Double = img.Width / frmMain.PictureBox2.Image.Width
        ' One click and no wheel delta. CInt rounds to the nearest display pixel, so a point can
        ' land up to half a display pixel off, which is why the size checks allow a few pixels
        ' either way.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, CInt(x / r), CInt(y / r), 0)
        ' Control's protected OnMouseDown, OnMouseMove or OnMouseUp is called through reflection,
        ' which raises the matching event to PictureBox2's handlers. kind must be Down, Move or
        ' Up; any other name makes GetMethod return Nothing and the call fail.
        GetType(Control).GetMethod("OnMouse" & kind, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmMain.PictureBox2, New Object() {e})
        ' DoEvents lets repaints and other messages queued by the handler run before the next
        ' event is raised.
        Application.DoEvents()
    End Sub

    ''' <summary>Presses at one page pixel, moves in steps to the other and releases there.</summary>
    Shared Sub Drag(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        ' Four Move events follow the press at quarter steps, using integer division. From (40,
        ' 30) to (240, 180) they go to (90, 67), (140, 105), (190, 142) and (240, 180), so the
        ' last Move already sits on the release point.
        Mouse("Down", x1, y1)
        For i As Integer = 1 To 4
            Mouse("Move", x1 + (x2 - x1) * i \ 4, y1 + (y2 - y1) * i \ 4)
        Next
        Mouse("Up", x2, y2)
    End Sub

    ''' <summary>
    ''' A press and release at one point with no Move between, for tools that act on a single point.
    ''' </summary>
    Shared Sub Click(ByVal x As Integer, ByVal y As Integer)
        Mouse("Down", x, y)
        Mouse("Up", x, y)
    End Sub

    ''' <summary>
    ''' Near-black means under 60 in every channel, so the anti-aliased edge of a shape counts as
    ''' neither black nor white.
    ''' </summary>
    Shared Function Black(ByVal c As Color) As Boolean
        Return c.R < 60 AndAlso c.G < 60 AndAlso c.B < 60
    End Function

    ''' <summary>
    ''' Near-white means over 200 in every channel; a pixel between the two thresholds passes
    ''' neither check.
    ''' </summary>
    Shared Function White(ByVal c As Color) As Boolean
        Return c.R > 200 AndAlso c.G > 200 AndAlso c.B > 200
    End Function

    <Fact>
    Public Sub Crop_cuts_the_page_to_the_outline_and_undo_puts_it_back()
        AppHost.Run(AddressOf Crop_steps)
    End Sub
    Shared Sub Crop_steps()
        ' The bar covers x 50..149 and y 40..79 of a 400 x 300 page.
        OpenPage("crop.png", 400, 300, Sub(g) g.FillRectangle(Brushes.Black, 50, 40, 100, 40))
        Dim dpi As Single = img.HorizontalResolution
        ' Dialogs.Answer registers the reply for the next FormKeep window: here the control tagged
        ' undo, so the outlined crop must leave the page as it was.
        Dialogs.Answer("FormKeep", Dialogs.Tagged("undo"))
        frmMain.CropToolStripMenuItem.PerformClick()
        ' The outline spans 200 x 150 page pixels from (40, 30).
        Drag(40, 30, 240, 180)
        Assert.Equal(New Size(400, 300), img.Size)
        Assert.True(Black(img.GetPixel(60, 50)))

        ' Once accepted, the crop moves the origin to (40, 30). The bar then covers x 10..109 and
        ' y 10..49, so (15, 15) lies on it and (150, 100) lies below and to the right of it.
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        frmMain.CropToolStripMenuItem.PerformClick()
        Drag(40, 30, 240, 180)
        ' An empty operationtype shows the tool has ended after its one outline.
        Assert.Equal("", operationtype)
        Assert.InRange(img.Width, 198, 202)
        Assert.InRange(img.Height, 148, 152)
        ' Cropping keeps the page's resolution.
        Assert.Equal(dpi, img.HorizontalResolution)
        Assert.True(Black(img.GetPixel(15, 15)))
        Assert.True(White(img.GetPixel(150, 100)))
        ' Later edits reach the cropped page: Clean borders whitens the bar outside its outline.
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        ' On the cropped 200 x 150 page the outline runs from (20, 20) to (190, 140), so (15, 15)
        ' on the bar lies outside it and (30, 30) inside.
        frmMain.CleanToolStripMenuItem.PerformClick()
        Drag(20, 20, 190, 140)
        Assert.True(White(img.GetPixel(15, 15)))
        Assert.True(Black(img.GetPixel(30, 30)))
    End Sub

    <Fact>
    Public Sub Clean_borders_whitens_outside_the_outline()
        AppHost.Run(AddressOf Clean_steps)
    End Sub
    Shared Sub Clean_steps()
        ' A full-width bar along rows 0..9 and a block at x 50..149, y 40..79.
        OpenPage("clean.png", 400, 300, Sub(g)
                                             g.FillRectangle(Brushes.Black, 0, 0, 400, 10)
                                             g.FillRectangle(Brushes.Black, 50, 40, 100, 40)
                                         End Sub)
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        frmMain.CleanToolStripMenuItem.PerformClick()
        ' The outline from (20, 20) to (380, 280) leaves the top bar outside and the block inside;
        ' unlike a crop, the page keeps its size.
        Drag(20, 20, 380, 280)
        Assert.Equal("", operationtype)
        Assert.Equal(New Size(400, 300), img.Size)
        Assert.True(White(img.GetPixel(200, 5)))
        Assert.True(Black(img.GetPixel(60, 50)))
        ' The first page of a TIFF read through the frame decoder is the one it cleans.
        Dim was As Boolean = syscompatible
        syscompatible = True
        Try
            Pages.Open(Pages.Save("clean.tif", Pages.Page(400, 300), Pages.Page(400, 300)))
            ' TiffdecoderON confirms the file was read through the frame decoder before the tool
            ' runs.
            Assert.True(TiffdecoderON)
            Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
            frmMain.CleanToolStripMenuItem.PerformClick()
            ' (60, 50) lies above and to the left of this outline, so it must be white afterwards.
            Drag(100, 60, 380, 280)
            Assert.True(White(img.GetPixel(60, 50)))
        Finally
            syscompatible = was
        End Try
    End Sub

    ''' <summary>Mean row of the black pixels in a column.</summary>
    Shared Function LineRow(ByVal x As Integer) As Double
        ' Scans the whole column from top to bottom, keeping every row whose pixel passes Black.
        Dim ys As New List(Of Integer)
        For y As Integer = 0 To img.Height - 1
            If Black(img.GetPixel(x, y)) Then ys.Add(y)
        Next
        ' A column with no black pixel fails the test here, so callers also use LineRow to prove
        ' the line is present.
        Assert.NotEmpty(ys)
        ' The average of the rows gives the line's centre in that column; the 6-pixel pen gives a
        ' run of about six rows.
        Return ys.Average()
    End Function

    <Fact>
    Public Sub Manual_deskew_levels_the_drawn_line()
        AppHost.Run(AddressOf Deskew_steps)
    End Sub
    Shared Sub Deskew_steps()
        ' The 6-pixel line drops 40 rows over 500 columns, a slope of 0.08, about 4.6 degrees.
        OpenPage("skew.png", 600, 400, Sub(g) g.DrawLine(New Pen(Color.Black, 6), 50, 200, 550, 240))
        Dim dpi As Single = img.HorizontalResolution
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        frmMain.ManualToolStripMenuItem.PerformClick()
        ' The drag follows the line from end to end, which gives the tool its angle.
        Drag(50, 200, 550, 240)
        Assert.Equal("", operationtype)
        ' Rotating enlarges the canvas, so both sides exceed 600 x 400.
        Assert.True(img.Width > 600 AndAlso img.Height > 400)
        Assert.Equal(dpi, img.HorizontalResolution)
        Dim w As Integer = img.Width
        ' The line's mean rows at 30% and 70% of the new width must agree within 2 pixels. On the
        ' 600-pixel page the same two columns, 180 and 420, lay about 19 rows apart (240 columns
        ' times 0.08).
        Assert.InRange(LineRow(w * 3 \ 10) - LineRow(w * 7 \ 10), -2.0, 2.0)

        ' The rotated page stays the one that later tools draw on: Clean borders keeps only the
        ' left half of it.
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        frmMain.CleanToolStripMenuItem.PerformClick()
        ' The outline covers the full height and the left half of the rotated page.
        Drag(0, 0, w \ 2, img.Height - 1)
        ' LineRow's own NotEmpty check is what proves the line survives at 30% of the width.
        Assert.NotEqual(0.0, LineRow(w * 3 \ 10))
        ' Every pixel of the column at 70% of the width lies outside the outline and must be
        ' white.
        Assert.True(Enumerable.Range(0, img.Height).All(Function(y) White(img.GetPixel(w * 7 \ 10, y))))
    End Sub

    <Fact>
    Public Sub Color_picker_of_both_menus_picks_the_clicked_colour()
        AppHost.Run(AddressOf Colorpick_steps)
    End Sub
    Shared Sub Colorpick_steps()
        ' A blue square around (100, 100) and a red one around (300, 100).
        OpenPage("pick.png", 400, 300, Sub(g)
                                            g.FillRectangle(Brushes.Blue, 50, 50, 100, 100)
                                            g.FillRectangle(Brushes.Red, 250, 50, 100, 100)
                                        End Sub)
        ' OK is pressed in the Color dialog; the picked colour is then read from ColorDialog1.
        Dialogs.Answer("Color", Press("OK"))
        frmMain.PickPixelToolStripMenuItem.PerformClick()
        Click(100, 100)
        ' ToArgb compares the colour values alone. Color equality also compares names, and
        ' Color.Blue is a named colour.
        Assert.Equal(Color.Blue.ToArgb, frmMain.ColorDialog1.Color.ToArgb)
        Assert.Equal("", operationtype)

        Dialogs.Answer("Color", Press("OK"))
        ' The second menu's item runs the same pick, this time on the red square.
        frmMain.ToolStripMenuItemPickColor.PerformClick()
        Click(300, 100)
        Assert.Equal(Color.Red.ToArgb, frmMain.ColorDialog1.Color.ToArgb)
        Assert.Equal("", operationtype)
    End Sub

    ''' <summary>Counts the pixels that are not as expected after a red fill of the square's inside.</summary>
    Shared Function FloodErrors(ByVal filled As Boolean) As Integer
        ' Compares every page pixel exactly with the colour it should have: the inside red or
        ' white, the 4-pixel frame black, the rest white. Any leak past the frame or any missed
        ' inside pixel adds to the count.
        Dim wrong As Integer = 0
        ' Rectangle.Contains excludes the right and bottom edges, so inner covers x 104..295 and y
        ' 84..215, the same pixels FillRectangle whitened.
        Dim inner As New Rectangle(104, 84, 192, 132)
        Dim outer As New Rectangle(100, 80, 200, 140)
        For y As Integer = 0 To img.Height - 1
            For x As Integer = 0 To img.Width - 1
                Dim c As Color = img.GetPixel(x, y)
                Dim want As Color = Color.White
                If inner.Contains(x, y) Then
                    If filled Then want = Color.Red
                ElseIf outer.Contains(x, y) Then
                    want = Color.Black
                End If
                If c.ToArgb <> want.ToArgb Then wrong += 1
            Next
        Next
        Return wrong
    End Function

    <Fact>
    Public Sub Color_flooding_fills_the_inside_of_a_closed_shape()
        AppHost.Run(AddressOf Flood_steps)
    End Sub
    Shared Sub Flood_steps()
        OpenPage("flood.png", 400, 300, Sub(g)
                                             g.FillRectangle(Brushes.Black, 100, 80, 200, 140)
                                             g.FillRectangle(Brushes.White, 104, 84, 192, 132)
                                         End Sub)
        ' ColorFlooding is set before the tool starts; the Color dialog it opens is closed with
        ' OK.
        ColorFlooding = Color.Red
        Dialogs.Answer("Color", Press("OK"))
        Dialogs.Answer("FormKeep", Dialogs.Tagged("undo"))
        frmMain.FloodingToolStripMenuItem.PerformClick()
        ' The tool waits for its click with operationtype colorflood.
        Assert.Equal("colorflood", operationtype)
        Click(200, 150)
        ' Undo in FormKeep leaves every pixel as drawn.
        Assert.Equal(0, FloodErrors(False))

        Dialogs.Answer("Color", Press("OK"))
        Dialogs.Answer("FormKeep", Dialogs.Tagged("accept"))
        frmMain.FloodingToolStripMenuItem.PerformClick()
        Click(200, 150)
        Assert.Equal("", operationtype)
        ' Once accepted, the whole inside is red and nothing outside has changed.
        Assert.Equal(0, FloodErrors(True))
    End Sub

    <Fact>
    Public Sub Clip_and_copy_and_CtrlC_put_the_outline_on_the_clipboard()
        AppHost.Run(AddressOf Clipcopy_steps)
    End Sub
    Shared Sub Clipcopy_steps()
        OpenPage("clip.png", 400, 300, Sub(g) g.FillRectangle(Brushes.Black, 50, 40, 100, 40))
        frmMain.CopyToolStripMenuItem1.PerformClick()
        ' A 200 x 150 outline from (40, 30).
        Drag(40, 30, 240, 180)
        Assert.Equal("", operationtype)
        ' clipboarddata holds the clip's width, height and dpi, in that order.
        Assert.InRange(clipboarddata(0), 198, 202)
        Assert.InRange(clipboarddata(1), 148, 152)
        Assert.Equal(CInt(img.HorizontalResolution), clipboarddata(2))
        ' Mono's X11 clipboard hands no image back to the process that put it there, so the clip
        ' itself is not read back here.
        Assert.True(frminvisible.Visible)
        ' frminvisible marks the clipped area on screen. Its left edge and width are compared in
        ' display pixels, 40 / r and 200 / r, measured from PictureBox2's screen origin.
        Dim shown As Rectangle = frminvisible.Bounds
        Dim pbox As Point = frmMain.PictureBox2.PointToScreen(Point.Empty)
        Dim r As Double = img.Width / frmMain.PictureBox2.Image.Width
        Assert.InRange(shown.Left - pbox.X, CInt(40 / r) - 2, CInt(40 / r) + 2)
        Assert.InRange(shown.Width, CInt(200 / r) - 2, CInt(200 / r) + 2)

        ' Ctrl+C starts the same tool and hides the previous mark.
        GetType(Form).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmMain, New Object() {New KeyEventArgs(Keys.Control Or Keys.C)})
        Assert.Equal("crop", operationtype)
        Assert.False(frminvisible.Visible)
        ' A 100 x 100 outline gives a clip about 100 pixels wide.
        Drag(0, 0, 100, 100)
        Assert.InRange(clipboarddata(0), 98, 102)
        Assert.True(frminvisible.Visible)
        frmMain.clearscreen()
        Assert.False(frminvisible.Visible)
    End Sub

    <Fact>
    Public Sub Clip_and_move_makes_a_draggable_image_markup()
        AppHost.Run(AddressOf Clipmove_steps)
    End Sub
    Shared Sub Clipmove_steps()
        OpenPage("move.png", 400, 300, Sub(g) g.FillRectangle(Brushes.Black, 50, 40, 100, 40))
        ' mCount is the number of markups; the new markup sits at index mCount in mOptions, mPaths
        ' and mImage.
        Dim n As Integer = mCount
        frmMain.ToolStripMenuItem2.PerformClick()
        Drag(40, 30, 240, 180)
        Assert.Equal("", operationtype)
        Assert.Equal(n + 1, mCount)
        Assert.Equal("image", mOptions(mCount))
        Dim b As RectangleF = mPaths(mCount).GetBounds
        Assert.InRange(b.X, 38, 42)
        Assert.InRange(b.Width, 198, 202)
        ' The markup keeps the clipped pixels: the bar starts at (10, 10) within the clip, so (15,
        ' 15) is black.
        Assert.True(Black(mImage(mCount).GetPixel(15, 15)))

        ' Pressing at (140, 105), the centre of the outline, and releasing at (240, 205) moves the
        ' markup by (100, 100), so its corner goes from (40, 30) to about (140, 130).
        Drag(140, 105, 240, 205)
        b = mPaths(mCount).GetBounds
        Assert.InRange(b.X, 137, 143)
        Assert.InRange(b.Y, 127, 133)
        ' Moving changes the markup's path without adding a markup.
        Assert.Equal(n + 1, mCount)
        frmMain.clearscreen()
    End Sub

    ''' <summary>Outlines the printed words after choosing an OCR language from its menu item and
    ''' returns what OCRApp wrote to ocr.txt. openOCRtextfile then hands the file to the desktop
    ''' opener, which this host lacks, so its own error message is answered.</summary>
    Shared Function OCR(ByVal menu As ToolStripMenuItem, ByVal words As String) As String
        ' The words are drawn large and anti-aliased on a 1000 x 300 page, starting at (60, 100).
        OpenPage("ocr.png", 1000, 300, Sub(g)
                                            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                                            g.DrawString(words, New Font("DejaVu Sans", 40, FontStyle.Bold), Brushes.Black, 60, 100)
                                        End Sub)
        Dim txt As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ZalraRo", "ocr.txt")
        ' The Error windows seen so far are counted, so the check below asks for exactly one more:
        ' the opener's message.
        Dim errors As Integer = Dialogs.Seen.FindAll(Function(k) k = "Error").Count
        Dialogs.Answer("Error", Sub(f) f.Close())
        menu.PerformClick()
        Assert.Equal("ocr", operationtype)
        ' The outline from (30, 70) to (980, 230) encloses the drawn words.
        Drag(30, 70, 980, 230)
        Assert.Equal("", operationtype)
        Assert.Equal(errors + 1, Dialogs.Seen.FindAll(Function(k) k = "Error").Count)
        ' Trim drops the line break and spaces around the recognised text.
        Return File.ReadAllText(txt).Trim()
    End Function

    <Fact>
    Public Sub OCR_English_and_German_write_the_outlined_text()
        AppHost.Run(AddressOf OCR_steps)
    End Sub
    Shared Sub OCR_steps()
        Assert.Equal("HELLO WORLD", OCR(frmMain.OCREnglish, "HELLO WORLD"))
        ' Choosing the menu item also sets OCRLanguage.
        Assert.Equal("ENG", OCRLanguage)
        Assert.Equal("GRÜNE WÄLDER", OCR(frmMain.OCRGerman, "GRÜNE WÄLDER"))
        Assert.Equal("DEU", OCRLanguage)
    End Sub
End Class
