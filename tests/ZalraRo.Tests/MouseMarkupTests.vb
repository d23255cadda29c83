Imports System.Reflection

''' <summary>
''' The markup side of the PictureBox2 mouse handlers: each tool is started from the Markup menu,
''' then the mouse events are raised on the page in display pixels, as the pointer gives them.
''' Positions below are page pixels of a 3200 x 4000 page.
''' </summary>
<Collection("App")>
Public Class MouseMarkupTests

    ''' <summary>Opens a fresh page with no tool and no markups, zoomed out to half size so that
    ''' page and display pixels differ.</summary>
    Shared Sub FreshPage()
        frmMain.clearscreen()
        Pages.Open(Pages.Save("mousemarkup.png", Pages.Page(3200, 4000)))
        For i As Integer = 1 To 4
            frmMain.ButtonZoomOut.PerformClick()
        Next
        frmMain.clearscreen()
        Assert.Equal(0, mCount)
        Assert.InRange(Ratio(), 1.8F, 2.3F)
    End Sub

    ''' <summary>A page pixel as a display pixel of PictureBox2.</summary>
    Shared Function Shown(ByVal x As Single, ByVal y As Single) As Point
        Return New Point(CInt(x * frmMain.PictureBox2.Image.Width / img.Width), CInt(y * frmMain.PictureBox2.Image.Height / img.Height))
    End Function

    ''' <summary>Page pixels per display pixel, for tolerances.</summary>
    Shared Function Ratio() As Single
        Return CSng(img.Width / frmMain.PictureBox2.Image.Width)
    End Function

    ''' <summary>Raises a left-button mouse event on a control at a point of its own.</summary>
    Shared Sub Raise(ByVal c As Control, ByVal kind As String, ByVal p As Point)
        GetType(Control).GetMethod("OnMouse" & kind, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>Presses at one page pixel, moves there in steps and releases.</summary>
    Shared Sub Drag(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Raise(frmMain.PictureBox2, "Down", Shown(x1, y1))
        For i As Integer = 1 To 4
            Raise(frmMain.PictureBox2, "Move", Shown(x1 + (x2 - x1) * i / 4, y1 + (y2 - y1) * i / 4))
        Next
        Raise(frmMain.PictureBox2, "Up", Shown(x2, y2))
    End Sub

    Shared Sub Click(ByVal x As Single, ByVal y As Single)
        Raise(frmMain.PictureBox2, "Down", Shown(x, y))
        Raise(frmMain.PictureBox2, "Up", Shown(x, y))
    End Sub

    ''' <summary>Drags the resize handle by a number of display pixels.</summary>
    Shared Sub DragHandle(ByVal dx As Integer, ByVal dy As Integer)
        Dim h As Panel = frmMain.PanelResize
        Raise(h, "Down", New Point(4, 4))
        ' The handle follows the pointer, so each step is measured from the grab point again.
        For i As Integer = 1 To 2
            Raise(h, "Move", New Point(4 + dx \ 2, 4 + dy \ 2))
        Next
        Raise(h, "Up", New Point(4, 4))
    End Sub

    Shared Function Bounds(ByVal i As Integer) As RectangleF
        Return mPaths(i).GetBounds()
    End Function

    Shared Sub Near(ByVal expected As RectangleF, ByVal actual As RectangleF)
        Dim t As Single = 2 * Ratio() + 2
        Assert.True(Math.Abs(expected.X - actual.X) <= t AndAlso Math.Abs(expected.Y - actual.Y) <= t AndAlso
                    Math.Abs(expected.Width - actual.Width) <= t AndAlso Math.Abs(expected.Height - actual.Height) <= t,
                    "expected " & expected.ToString & ", got " & actual.ToString)
    End Sub

    <Fact>
    Public Sub Rectangle_tools_each_draw_their_item()
        AppHost.Run(AddressOf Rectangle_tools_steps)
    End Sub
    Shared Sub Rectangle_tools_steps()
        FreshPage()
        Dim tools() As ToolStripMenuItem = {frmMain.ToolStripMenuItem1, frmMain.RectangleToolStripMenuItem,
            frmMain.DrawRectangle, frmMain.DrawRoundedRectangle, frmMain.DrawEllipse}
        Dim kinds() As String = {"highlight", "redact", "outline", "outline", "outline"}
        Dim shapes() As Integer = {0, 0, 0, 2, 1}
        For i As Integer = 0 To tools.Length - 1
            Markup(tools(i))
            Dim y As Integer = 1400 + 440 * i
            Drag(1800, y, 2600, y + 300)
            Assert.Equal(i + 1, mCount)
            Assert.Equal(kinds(i), mOptions(mCount))
            Assert.Equal(CSng(shapes(i)), mArray(mCount, 3))
            Near(New RectangleF(1800, y, 800, 300), Bounds(mCount))
        Next
        Assert.Equal(highlightcolor.ToArgb, mColors(1).ToArgb)
        Assert.Equal(ColorRedact.ToArgb, mColors(2).ToArgb)
        frmMain.clearscreen()
    End Sub

    <Fact>
    Public Sub Line_tools_each_draw_their_item()
        AppHost.Run(AddressOf Line_tools_steps)
    End Sub
    Shared Sub Line_tools_steps()
        FreshPage()
        ' Redact › Line method: a band 15 pixels per 100 dpi wide around the line.
        Markup(frmMain.LineMethodToolStripMenuItem)
        Drag(600, 2000, 2600, 2000)
        Assert.Equal("redact", mOptions(mCount))
        Dim w As Single = 15 * img.HorizontalResolution / 100
        Near(New RectangleF(600, 2000 - w / 2, 2000, w), Bounds(mCount))

        Markup(frmMain.Drawlines)
        Drag(600, 2400, 2600, 2800)
        Assert.Equal(2, mCount)
        Assert.Equal("line", mOptions(mCount))
        Near(New RectangleF(600, 2400, 2000, 400), Bounds(mCount))

        ' An arrow points from the press to the release and ends the tool.
        Markup(frmMain.DrawArrow)
        Drag(600, 3000, 1400, 3400)
        Assert.Equal(3, mCount)
        Assert.Equal("outline", mOptions(mCount))
        Assert.Equal(4.0F, mArray(mCount, 3))
        Assert.InRange(mArray(mCount, 2), 24.5F, 28.5F)
        Assert.Equal("", operationtype)
        frmMain.clearscreen()
    End Sub

    <Fact>
    Public Sub Text_annotation_click_places_the_text_and_a_line_sets_its_angle()
        AppHost.Run(AddressOf Text_steps)
    End Sub
    Shared Sub Text_steps()
        FreshPage()
        Markup(frmMain.TextToolStripMenuItem)
        frmtextinput.TextBox1.Text = "Mouse note"
        Click(600, 3000)
        Assert.Equal(1, mCount)
        Assert.Equal("text", mOptions(mCount))
        Assert.Equal("Mouse note", mText(mCount))
        Assert.Equal(0.0F, mArray(mCount, 2))
        Dim b As RectangleF = Bounds(mCount)
        Assert.InRange(b.X, 600 - 2 * Ratio() - 1, 600 + 2 * Ratio() + 1)
        Assert.InRange(b.Y, 3000 - 2 * Ratio() - 1, 3000 + 2 * Ratio() + 1)
        Assert.Equal("", operationtype)

        ' Typing again re-arms the tool; a line drawn up to the right turns the text by 315 degrees.
        frmtextinput.TextBox1.Text = "Angled"
        Drag(600, 3600, 1000, 3200)
        Assert.Equal(2, mCount)
        Assert.Equal("Angled", mText(mCount))
        Assert.InRange(mArray(mCount, 2), 313.0F, 317.0F)
        frmMain.clearscreen()
    End Sub

    <Fact>
    Public Sub Freehand_drawing_keeps_the_stroke()
        AppHost.Run(AddressOf Freehand_steps)
    End Sub
    Shared Sub Freehand_steps()
        FreshPage()
        Markup(frmMain.DrawFreehand)
        Raise(frmMain.PictureBox2, "Down", Shown(1800, 3000))
        For i As Integer = 1 To 30
            Raise(frmMain.PictureBox2, "Move", Shown(1800 + i * 30, CSng(3000 + 200 * Math.Sin(i / 5.0))))
        Next
        Raise(frmMain.PictureBox2, "Up", Shown(2700, 3000))
        Assert.Equal(1, mCount)
        Assert.Equal("freehand", mOptions(mCount))
        Dim b As RectangleF = Bounds(mCount)
        Assert.InRange(b.Width, 860, 920)
        Assert.InRange(b.Height, 360, 420)
        ' The tool stays armed for the next stroke.
        Assert.Equal("freehand", operationtype)
        frmMain.clearscreen()
    End Sub

    <Fact>
    Public Sub Irregular_shape_clicks_add_corners_and_confirm_makes_the_path()
        AppHost.Run(AddressOf Path_steps)
    End Sub
    Shared Sub Path_steps()
        FreshPage()
        Markup(frmMain.DrawIrregular)
        ' Undo enables Close again; with one leg that ends near its start, or with nothing left,
        ' there is nothing to join.
        Click(2000, 3200)
        Click(2010, 3200)
        Click(2600, 3800)
        frmConfirmation.Buttonundo.PerformClick()
        Assert.True(frmConfirmation.ButtonConfirmClose.Enabled)
        frmConfirmation.ButtonConfirmClose.PerformClick()
        Assert.Equal(2, linepath.PointCount)
        frmConfirmation.Buttonundo.PerformClick()
        frmConfirmation.ButtonConfirmClose.PerformClick()
        Assert.Equal(0, linepath.PointCount)
        frmConfirmation.ButtonConfirmCancel.PerformClick()
        Markup(frmMain.DrawIrregular)
        Click(2000, 3200)
        Click(2600, 3200)
        Click(2600, 3800)
        Click(2000, 3800)
        Assert.Equal(4, linepath.PointCount)
        Assert.True(frmConfirmation.ButtonConfirmOK.Enabled)
        Assert.True(frmConfirmation.ButtonConfirmClose.Enabled)
        frmConfirmation.ButtonConfirmOK.PerformClick()
        Assert.Equal(1, mCount)
        Assert.Equal("path", mOptions(mCount))
        Near(New RectangleF(2000, 3200, 600, 600), Bounds(mCount))
        Assert.Equal("", operationtype)
        frmMain.clearscreen()
    End Sub

    <Fact>
    Public Sub Click_selects_an_item_drag_moves_it_and_a_click_beside_drops_it()
        AppHost.Run(AddressOf Select_steps)
    End Sub
    Shared Sub Select_steps()
        FreshPage()
        Markup(frmMain.DrawRectangle)
        Drag(1800, 1600, 2600, 2000)
        frmMain.clearscreen()
        Assert.Equal(0, currentitem)

        ' A plain outline is hit on its edge.
        Click(1804, 1800)
        Assert.Equal(1, currentitem)
        Assert.True(frmresize.Visible)

        Drag(1804, 1800, 2204, 2000)
        Near(New RectangleF(2200, 1800, 800, 400), Bounds(1))
        Assert.True(frmresize.Visible)

        Click(600, 3400)
        Assert.Equal(0, currentitem)
        Assert.False(frmresize.Visible)
        frmMain.clearscreen()
    End Sub

    <Fact>
    Public Sub Click_on_more_than_three_layers_deletes_the_newest_items_hit()
        AppHost.Run(AddressOf Layers_steps)
    End Sub
    Shared Sub Layers_steps()
        FreshPage()
        Dim redact = Sub(x As Integer, y As Integer)
                         Markup(frmMain.RectangleToolStripMenuItem)
                         Drag(x, y, x + 400, y + 400)
                     End Sub
        redact(400, 2400)
        redact(2400, 2400)
        For i As Integer = 0 To 4
            redact(1400 + 40 * i, 3000)
        Next
        frmMain.clearscreen()
        Assert.Equal(7, mCount)
        Dialogs.Answer("Items", Press("Yes"))
        Click(1700, 3200)
        Assert.Contains("Items", Dialogs.Seen)
        ' Items 3 to 7 lie under the click: the fourth and fifth of them go, the others stay.
        Assert.Equal({True, True, True, True, True, False, False}, Enumerable.Range(1, 7).Select(Function(i) mvalidate(i)).ToArray())
        frmMain.clearscreen()
    End Sub

    <Fact>
    Public Sub Resize_handle_resizes_outlines_and_images()
        AppHost.Run(AddressOf Resize_steps)
    End Sub
    Shared Sub Resize_steps()
        FreshPage()
        Markup(frmMain.DrawRectangle)
        Drag(1800, 1600, 2600, 2000)
        frmMain.clearscreen()
        Click(1804, 1800)
        Assert.True(frmMain.PanelResize.Visible)
        DragHandle(40, 20)
        Near(New RectangleF(1800, 1600, 800 + 40 * Ratio(), 400 + 20 * Ratio()), Bounds(1))

        ' Clip and move makes an image item from the outlined area; its handle keeps the aspect.
        Markup(frmMain.ToolStripMenuItem2)
        Drag(400, 2400, 1200, 2800)
        Assert.Equal("image", mOptions(2))
        frmMain.clearscreen()
        Click(800, 2600)
        Assert.Equal(2, currentitem)
        Assert.True(frmMain.PanelResize.Visible)
        DragHandle(40, 0)
        Near(New RectangleF(400, 2400, 800 + 40 * Ratio(), 400 + 20 * Ratio()), Bounds(2))
        frmMain.clearscreen()
    End Sub

    <Fact>
    Public Sub Corner_handle_moves_the_end_of_a_line()
        AppHost.Run(AddressOf Corner_steps)
    End Sub
    Shared Sub Corner_steps()
        FreshPage()
        Markup(frmMain.Drawlines)
        Drag(800, 2400, 2400, 3200)
        frmMain.clearscreen()
        Click(1600, 2800)
        Assert.Equal(1, currentitem)

        Click(2400, 3200)
        Assert.True(frmMain.PanelResize.Visible)
        Assert.Equal(1, selectedpathpoint)
        DragHandle(30, -20)
        Dim last As PointF = mPaths(1).GetLastPoint
        Assert.InRange(last.X, 2400 + 30 * Ratio() - 3, 2400 + 30 * Ratio() + 3)
        Assert.InRange(last.Y, 3200 - 20 * Ratio() - 3, 3200 - 20 * Ratio() + 3)
        Near(New RectangleF(800, 2400, 0, 0), New RectangleF(mPaths(1).PathPoints(0), New SizeF(0, 0)))
        frmMain.clearscreen()
    End Sub

    ''' <summary>A pixel within d of (x, y) on the page is not white.</summary>
    Shared Function Inked(ByVal x As Integer, ByVal y As Integer, ByVal d As Integer) As Boolean
        For j As Integer = y - d To y + d
            For i As Integer = x - d To x + d
                If img.GetPixel(i, j).ToArgb <> Color.White.ToArgb Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub Bent_line_runs_from_end_to_end_on_screen_and_burnt_in()
        AppHost.Run(AddressOf Bent_line_steps)
    End Sub
    Shared Sub Bent_line_steps()
        FreshPage()
        Markup(frmMain.Drawlines)
        Drag(1400, 2000, 1800, 2000)
        frmMain.clearscreen()
        Click(1600, 2000)
        Assert.Equal(1, currentitem)
        ' Minus bends the line to the other side: -50 is a bow of 50 display pixels.
        For i As Integer = 1 To 25
            frmresize.ButtonBendMinus.PerformClick()
        Next
        Assert.Equal(-50.0F, mArray(1, 13))
        Dim bow As Single = 50 * Ratio()
        Using g As Graphics = frmMain.PictureBox2.CreateGraphics()
            Dim arc As RectangleF = mRegions(1).GetBounds(g)
            Assert.InRange(arc.Left, 1400 - 12, 1400 + 12)
            Assert.InRange(arc.Right, 1800 - 12, 1800 + 12)
            Assert.InRange(arc.Height, bow - 12, bow + 12)
        End Using
        frmMain.clearscreen()
        Markup(frmMain.Executemarkups)
        Assert.True(Inked(1400, 2000, 4))
        Assert.True(Inked(1800, 2000, 4))
        Assert.True(Inked(1600, CInt(2000 + bow), 4))
        Assert.False(Inked(1600, 2000, 4))
        frmMain.clearscreen()
    End Sub

    <Fact>
    Public Sub Pan_drag_moves_the_page()
        AppHost.Run(AddressOf Pan_steps)
    End Sub
    Shared Sub Pan_steps()
        Dim mode As String = displaysize
        FreshPage()
        frmMain.CheckBoxPan.Checked = True
        Try
            Assert.True(panning)
            Assert.Equal(0, frmMain.PictureBox2.Top)
            Raise(frmMain.PictureBox2, "Down", New Point(100, 300))
            Raise(frmMain.PictureBox2, "Move", New Point(100, 200))
            Raise(frmMain.PictureBox2, "Up", New Point(100, 200))
            Assert.Equal(-100, frmMain.PictureBox2.Top)
            ' The page never moves past its top-left corner.
            Raise(frmMain.PictureBox2, "Down", New Point(100, 100))
            Raise(frmMain.PictureBox2, "Move", New Point(100, 400))
            Raise(frmMain.PictureBox2, "Up", New Point(100, 400))
            Assert.Equal(0, frmMain.PictureBox2.Top)
            Assert.Equal(0, mCount)
        Finally
            frmMain.CheckBoxPan.Checked = False
            ' Pan turns Fit into Fit width; the size button cycles back to the mode the test found.
            For i As Integer = 1 To 2
                If displaysize <> mode Then frmMain.ButtonSize.PerformClick()
            Next
        End Try
    End Sub

    ''' <summary>Holds or releases Ctrl in Mono's X11 keyboard state, which Control.ModifierKeys reads.</summary>
    Shared Sub CtrlKey(ByVal down As Boolean)
        Dim x11 As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim kb As Object = x11.GetField("Keyboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim keys() As Byte = CType(kb.GetType.GetField("key_state_table", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(kb), Byte())
        keys(Windows.Forms.Keys.ControlKey) = If(down, CByte(&H80), CByte(0))
    End Sub

    <Fact>
    Public Sub Ctrl_drag_shows_the_outlined_area_in_the_magnifier()
        AppHost.Run(AddressOf Magnifier_steps)
    End Sub
    Shared Sub Magnifier_steps()
        FreshPage()
        CtrlKey(True)
        Try
            Drag(200, 300, 1000, 900)
        Finally
            CtrlKey(False)
        End Try
        Assert.True(frmMag.Visible)
        Near(New RectangleF(200, 300, 800, 600), MagRect)
        ' The black bar of the page starts at (400, 500).
        Assert.Equal(Color.Black.ToArgb, MagImg.GetPixel(400, 400).ToArgb)
        Assert.Equal(Color.White.ToArgb, MagImg.GetPixel(20, 20).ToArgb)
        Assert.True(frmMag.Width >= 2 * Shown(800, 0).X - 2)
        Assert.Equal(0, mCount)
        frmMain.clearscreen()
        Assert.False(frmMag.Visible)
    End Sub

    <Fact>
    Public Sub Confirm_markups_burns_a_drawn_item_into_the_page()
        AppHost.Run(AddressOf Burn_steps)
    End Sub
    Shared Sub Burn_steps()
        FreshPage()
        Assert.Equal(Color.White.ToArgb, img.GetPixel(2200, 2600).ToArgb)
        Markup(frmMain.RectangleToolStripMenuItem)
        Drag(2000, 2400, 2400, 2800)
        ' A yellow highlight across the black bar (400, 500, 800, 500): the white turns yellow, the bar stays black.
        Markup(frmMain.ToolStripMenuItem1)
        Drag(200, 600, 1600, 800)
        Assert.Equal(2, mCount)
        Markup(frmMain.Executemarkups)
        Assert.Equal(0, mCount)
        Assert.Equal(ColorRedact.ToArgb, img.GetPixel(2200, 2600).ToArgb)
        Assert.Equal(Color.White.ToArgb, img.GetPixel(2200, 3000).ToArgb)
        Assert.Equal(highlightcolor.ToArgb, img.GetPixel(1400, 700).ToArgb)
        Assert.Equal(Color.Black.ToArgb, img.GetPixel(800, 700).ToArgb)
        ' Text is looked for on the highlight's middle row: white there, though the bar fills the
        ' row at (top + height) / 2, so the page shows through the full colour.
        Markup(frmMain.ToolStripMenuItem1)
        Drag(450, 1400, 1150, 1800)
        Markup(frmMain.Executemarkups)
        Assert.Equal(highlightcolor.ToArgb, img.GetPixel(800, 1600).ToArgb)
        frmMain.clearscreen()
    End Sub
End Class
