Imports System.IO
Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True from a left-button MouseDown on PictureBox2 that started a gesture until its MouseUp.
    ''' MouseMove and MouseUp do nothing without it, so a MouseUp left over from a dialog that was
    ''' closed with a click is ignored.
    ''' </summary>
    Private mousegesture As Boolean = False
    ''' <summary>
    ''' What the current gesture does: a tool name from operationtype, or "select", "drag", "pan",
    ''' "magnify" when no mouse tool is active.
    ''' </summary>
    Private mousegesturekind As String = ""
    ''' <summary>
    ''' operationtype as it was at MouseDown. If it differs at MouseUp (Esc ran clearscreen, or the
    ''' tool form was closed meanwhile), the gesture is dropped.
    ''' </summary>
    Private mousegestureoperation As String = ""
    ''' <summary>
    ''' Set while a MouseMove step runs. movemarkups calls DoEvents, which can deliver the next
    ''' MouseMove before the current one has finished.
    ''' </summary>
    Private mousemovebusy As Boolean = False

#Region " PictureBox2 mouse handlers "

    ''' <summary>
    ''' Starts a gesture on the page. A mouse tool in operationtype goes first, then Ctrl for the
    ''' magnifier, then panning, and otherwise a click selects or grabs a markup item. e.X and e.Y
    ''' are pixels of the displayed PictureBox2.Image; page pixels are those times ratiox and
    ''' ratioy, recomputed here because Paint only updates them while items exist.
    ''' </summary>
    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown
        Try
            mousegesture = False
            mousegesturekind = ""
            If img Is Nothing Or PictureBox2.Image Is Nothing Then Exit Sub

            ratiox = img.Width / PictureBox2.Image.Width
            ratioy = img.Height / PictureBox2.Image.Height

            ' openpage, openfile2 and undo dispose gpb, so it is made again when missing.
            If gpb Is Nothing Then
                gpb = PictureBox2.CreateGraphics
                gpb.SmoothingMode = SmoothingMode.AntiAlias
            End If

            If e.Button <> MouseButtons.Left Then Exit Sub

            startpoint = e.Location
            startpoint2 = e.Location
            endpoint = e.Location
            pointmousedown = PictureBox2.PointToScreen(e.Location)
            mMove = False
            DragAction = False

            ' A path tool whose confirmation window is gone (closed from the title bar) leaves the
            ' mode set; the click then counts as a plain click.
            If operationtype = "path" Then
                If frmConfirmation Is Nothing OrElse frmConfirmation.IsDisposed OrElse frmConfirmation.Visible = False Then
                    operationtype = ""
                    If panning Then PictureBox2.Cursor = Cursors.Hand Else PictureBox2.Cursor = Cursors.Default
                End If
            End If

            mousegestureoperation = operationtype
            Dim pagept As Point = mousepagepoint(e.X, e.Y)

            Select Case operationtype
                Case "highlight", "redact", "redactrect", "line", "outline", "arrowline", "text", _
                     "borders1", "borders2", "deskew", "crop", "copypaste", "ocr", "colorpick", "colorflood"
                    mousegesturekind = operationtype

                Case "freehand"
                    mousegesturekind = operationtype
                    If Not freehandpath Is Nothing Then freehandpath.Dispose()
                    freehandpath = New GraphicsPath
                    freehandpoint = e.Location
                    newlinefrom = pagept

                Case "path"
                    mousegesturekind = operationtype
                    If linepath Is Nothing Then linepath = New GraphicsPath
                    ' (-1, -1) until the first corner is clicked. A click that makes no first leg
                    ' keeps the start, so the next click draws the leg from it.
                    If pathstartpoint.X < 0 Then pathstartpoint = New PointF(e.X, e.Y)

                Case Else
                    If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                        mousegesturekind = "magnify"
                    ElseIf panning Then
                        mousegesturekind = "pan"
                        drag_startx = e.X
                        drag_starty = e.Y
                        PanelResize.Visible = False
                    Else
                        mousegesturekind = "select"
                        If mouseselectdown(e, pagept) = False Then Exit Sub
                    End If
            End Select
            mousegesture = True
        Catch ex As Exception
            mousegesture = False
            frmMain.reporterror("E601", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the pointer while the left button is held: rubber bands for rectangles and lines,
    ''' the freehand stroke, dragging a markup item, and panning.
    ''' </summary>
    Private Sub PictureBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseMove
        If mousegesture = False Or mousemovebusy Then Exit Sub
        If e.Button <> MouseButtons.Left Then Exit Sub
        mousemovebusy = True
        Try
            If img Is Nothing Or PictureBox2.Image Is Nothing Then Exit Sub
            ' About 3 display pixels separate a click from a drag.
            If Math.Abs(e.X - startpoint.X) > 3 Or Math.Abs(e.Y - startpoint.Y) > 3 Then mMove = True

            Select Case mousegesturekind
                Case "pan"
                    ' The box moves under the pointer, so e.X stays measured from the grab point.
                    ' Left and Top run from 0 down to the panel width minus the box width.
                    Dim newleft As Integer = PictureBox2.Left + (e.X - drag_startx)
                    Dim newtop As Integer = PictureBox2.Top + (e.Y - drag_starty)
                    Dim minleft As Integer = Math.Min(0, Panel1.ClientSize.Width - PictureBox2.Width)
                    Dim mintop As Integer = Math.Min(0, Panel1.ClientSize.Height - PictureBox2.Height)
                    If newleft > 0 Then newleft = 0
                    If newleft < minleft Then newleft = minleft
                    If newtop > 0 Then newtop = 0
                    If newtop < mintop Then newtop = mintop
                    If newleft <> PictureBox2.Left Or newtop <> PictureBox2.Top Then
                        PictureBox2.Location = New Point(newleft, newtop)
                    End If

                Case "drag"
                    If DragAction And mMove And currentitem > 0 Then
                        ' The target top-left is absolute, so rounding does not add up over many
                        ' small moves.
                        Dim pagept As Point = mousepagepoint(e.X, e.Y)
                        Dim rb As RectangleF = mPaths(currentitem).GetBounds
                        Dim dx As Integer = CInt(pagept.X - mDragOffset.X - rb.X)
                        Dim dy As Integer = CInt(pagept.Y - mDragOffset.Y - rb.Y)
                        If dx <> 0 Or dy <> 0 Then movemarkups(currentitem, dx, dy, 0, 0)
                        lastdrag = e.Location
                    End If

                Case "highlight", "redactrect", "outline", "borders1", "borders2", "crop", "copypaste", "ocr", "magnify"
                    PictureBox2.Refresh()
                    gpb.DrawRectangle(dragpen1, mousedisplayrect(startpoint, e.Location))

                Case "redact", "line", "arrowline", "deskew"
                    PictureBox2.Refresh()
                    gpb.DrawLine(drawingpen, startpoint, mousedisplaypoint(e.X, e.Y))

                Case "text"
                    If mMove Then
                        PictureBox2.Refresh()
                        gpb.DrawLine(drawingpen, startpoint, mousedisplaypoint(e.X, e.Y))
                    End If

                Case "freehand"
                    Dim pt As Point = mousedisplaypoint(e.X, e.Y)
                    If pt <> freehandpoint Then
                        Dim pagept As Point = mousepagepoint(e.X, e.Y)
                        freehandpath.AddLine(newlinefrom, pagept)
                        ' The stroke is drawn straight onto the screen at its final width; Paint
                        ' draws the stored item after MouseUp.
                        Dim pn As New Pen(Colorlines, mousethickness() * img.HorizontalResolution / 100 / ratiox)
                        pn.StartCap = LineCap.Round
                        pn.EndCap = LineCap.Round
                        gpb.DrawLine(pn, freehandpoint, pt)
                        pn.Dispose()
                        freehandpoint = pt
                        newlinefrom = pagept
                    End If

                Case "path"
                    ' Only the first leg is dragged; later corners are single clicks.
                    If linepath.PointCount = 0 And pathstartpoint.X >= 0 Then
                        PictureBox2.Refresh()
                        gpb.DrawLine(drawingpen, pathstartpoint, mousedisplaypoint(e.X, e.Y))
                    End If
            End Select
            endpoint = e.Location
        Catch ex As Exception
            frmMain.reporterror("E602", ex.Message)
        Finally
            mousemovebusy = False
        End Try
    End Sub

    ''' <summary>
    ''' Ends the gesture. Markup tools create their item here; one-shot tools clear operationtype
    ''' and the cursor before any modal step, then do their work.
    ''' </summary>
    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        If mousegesture = False Then Exit Sub
        If e.Button <> MouseButtons.Left Then Exit Sub
        mousegesture = False
        Try
            If img Is Nothing Or PictureBox2.Image Is Nothing Then Exit Sub

            If operationtype <> mousegestureoperation Then
                DragAction = False
                PictureBox2.Refresh()
                Exit Sub
            End If

            endpoint = mousedisplaypoint(e.X, e.Y)
            Dim r As Rectangle = mousedisplayrect(startpoint, e.Location)
            Dim pagerect As Rectangle = mousepagerect(r)
            Dim pagept As Point = mousepagepoint(e.X, e.Y)
            ' A press and release without movement on an item selects it in the drawing tools.
            Dim clicked As Boolean = Not mMove

            Select Case mousegesturekind
                Case "select"

                Case "drag"
                    DragAction = False
                    If currentitem > 0 Then
                        openResizeForm()
                        mouseshowhandle()
                    End If

                Case "pan"

                Case "magnify"
                    mousemagnify(r)

                Case "highlight", "redactrect", "outline"
                    If clicked Or r.Width < 3 Or r.Height < 3 Then
                        PictureBox2.Refresh()
                        If clicked Then mouseselecttool(pagept)
                        Exit Sub
                    End If
                    If mousenewitem() = False Then Exit Sub
                    If mousegesturekind = "highlight" Then
                        mOptions(mCount) = "highlight"
                        mPaths(mCount) = New GraphicsPath
                        mPaths(mCount).AddRectangle(pagerect)
                        mRects(mCount) = pagerect
                        mColors(mCount) = highlightcolor
                    ElseIf mousegesturekind = "redactrect" Then
                        mOptions(mCount) = "redact"
                        mPaths(mCount) = New GraphicsPath
                        mPaths(mCount).AddRectangle(pagerect)
                        mRects(mCount) = pagerect
                        mColors(mCount) = ColorRedact
                    Else
                        ' rendershapes builds the path from mRects and disposes the old path
                        ' first, so the slot gets an empty one.
                        mOptions(mCount) = "outline"
                        mRects(mCount) = pagerect
                        If shapetype = "oval" Then
                            mArray(mCount, 3) = 1
                        ElseIf shapetype = "rectround" Then
                            mArray(mCount, 3) = 2
                        Else
                            mArray(mCount, 3) = 0
                        End If
                        mColors(mCount) = Colorlines
                        mArray(mCount, 5) = mousethickness()
                        mArray(mCount, 6) = 0
                        mPaths(mCount) = New GraphicsPath
                        currentitem = mCount
                        frmresize.rendershapes()
                    End If
                    mousefinishitem()

                Case "redact", "line", "arrowline"
                    If clicked Or (Math.Abs(endpoint.X - startpoint.X) < 3 And Math.Abs(endpoint.Y - startpoint.Y) < 3) Then
                        PictureBox2.Refresh()
                        If clicked And mousegesturekind <> "arrowline" Then mouseselecttool(pagept)
                        Exit Sub
                    End If
                    newlinefrom = mousepagepoint(startpoint.X, startpoint.Y)
                    newlineto = pagept
                    If mousenewitem() = False Then Exit Sub
                    If mousegesturekind = "line" Then
                        mOptions(mCount) = "line"
                        mPaths(mCount) = New GraphicsPath
                        mPaths(mCount).AddLine(newlinefrom, newlineto)
                        mColors(mCount) = Colorlines
                        mArray(mCount, 5) = mousethickness()
                    ElseIf mousegesturekind = "redact" Then
                        ' Paint and savemarkup only fill redact items, so the stroke is stored as
                        ' the band around the segment, T per 100 dpi wide.
                        Dim w As Single = mousethickness() * img.HorizontalResolution / 100 / 2
                        Dim dx As Single = newlineto.X - newlinefrom.X
                        Dim dy As Single = newlineto.Y - newlinefrom.Y
                        Dim ln As Single = CSng(Math.Sqrt(dx * dx + dy * dy))
                        Dim nx As Single = -dy / ln * w
                        Dim ny As Single = dx / ln * w
                        mOptions(mCount) = "redact"
                        mPaths(mCount) = New GraphicsPath
                        mPaths(mCount).AddPolygon(New PointF() {New PointF(newlinefrom.X + nx, newlinefrom.Y + ny), _
                            New PointF(newlineto.X + nx, newlineto.Y + ny), New PointF(newlineto.X - nx, newlineto.Y - ny), _
                            New PointF(newlinefrom.X - nx, newlinefrom.Y - ny)})
                        mColors(mCount) = frmredact.PictureBoxColor.BackColor
                    Else
                        mousearrow()
                        operationtype = ""
                        If panning Then PictureBox2.Cursor = Cursors.Hand Else PictureBox2.Cursor = Cursors.Default
                    End If
                    mousefinishitem()

                Case "freehand"
                    If freehandpath Is Nothing OrElse freehandpath.PointCount < 2 Then
                        PictureBox2.Refresh()
                        If clicked Then mouseselecttool(pagept)
                        Exit Sub
                    End If
                    If mousenewitem() = False Then Exit Sub
                    mOptions(mCount) = "freehand"
                    mPaths(mCount) = freehandpath
                    freehandpath = Nothing
                    mColors(mCount) = Colorlines
                    mArray(mCount, 5) = mousethickness()
                    mousefinishitem()

                Case "text"
                    mousetext()

                Case "path"
                    mousepath(e)

                Case "borders1", "borders2"
                    If r.Width < 3 Or r.Height < 3 Or pagerect.Width < 1 Or pagerect.Height < 1 Then
                        PictureBox2.Refresh()
                        Exit Sub
                    End If
                    mouseendtool()
                    srcrect = pagerect
                    If mousegesturekind = "borders1" Then
                        clearborders(srcrect, 1)
                    Else
                        clearborders(srcrect, 2)
                    End If

                Case "deskew"
                    ' calculateangle measures clockwise from straight up from startpoint; 0 means
                    ' the line was 10 pixels or shorter. A stroke along a text line is near 90
                    ' (left to right) or 270 (right to left).
                    Dim a As Single = calculateangle(endpoint.X, endpoint.Y)
                    Dim rot As Single
                    If a >= 45 And a <= 135 Then
                        rot = 90 - a
                    ElseIf a >= 225 And a <= 315 Then
                        rot = 270 - a
                    Else
                        PictureBox2.Refresh()
                        helpmessage(" Please draw the skew line" & vbCrLf & " along a line of text", 1, 0)
                        Exit Sub
                    End If
                    mouseendtool()
                    PictureBox2.Refresh()
                    If rot <> 0 Then oddrotation(rot)
                    ' oddrotation replaced img, so gt is tied to the rotated bitmap again.
                    If rot <> 0 Then mouserebuildgt()

                Case "colorpick"
                    ' colorpick reads PictureBox2.Image, so it takes display pixels, and it
                    ' clears operationtype and the cursor itself.
                    colorpick(e.X, e.Y, colorpickmethod)

                Case "colorflood"
                    mousecolorflood(pagept)

                Case "crop"
                    If r.Width < 3 Or r.Height < 3 Or pagerect.Width < 1 Or pagerect.Height < 1 Then
                        PictureBox2.Refresh()
                        Exit Sub
                    End If
                    mouseendtool()
                    mousecrop(r, pagerect)

                Case "copypaste"
                    If r.Width < 3 Or r.Height < 3 Or pagerect.Width < 1 Or pagerect.Height < 1 Then
                        PictureBox2.Refresh()
                        Exit Sub
                    End If
                    mouseendtool()
                    If mousenewitem() = False Then Exit Sub
                    mImage(mCount) = mouseclip(pagerect)
                    mImagebackup(mCount) = Nothing
                    mPaths(mCount) = New GraphicsPath
                    mPaths(mCount).AddRectangle(pagerect)
                    mOptions(mCount) = "image"
                    ' The colour only marks a colour clip for the output depth, as in
                    ' insert_clipboardimage; a 1-bit page keeps it empty.
                    If System.Drawing.Image.GetPixelFormatSize(img.PixelFormat) > 1 Then mColors(mCount) = Color.Red
                    mousefinishitem()

                Case "ocr"
                    If r.Width < 3 Or r.Height < 3 Or pagerect.Width < 1 Or pagerect.Height < 1 Then
                        PictureBox2.Refresh()
                        Exit Sub
                    End If
                    mouseendtool()
                    PictureBox2.Refresh()
                    mouseocr(pagerect)
            End Select
        Catch ex As Exception
            DragAction = False
            PictureBox2.Cursor = Cursors.Default
            frmMain.reporterror("E603", ex.Message)
        End Try
    End Sub

#End Region

#Region " Mouse helpers "

    ''' <summary>
    ''' Select mode, MouseDown. A corner of the selected path or line puts the drag handle on that
    ''' corner; PanelResize_MouseMove then moves the point through adjustpathpoint. Otherwise mHit
    ''' picks the item under the page point and the item is grabbed for dragging. Returns False when
    ''' no gesture follows.
    ''' </summary>
    Private Function mouseselectdown(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal pagept As Point) As Boolean
        If currentitem > 0 And currentitem <= mCount Then
            If mvalidate(currentitem) And (mOptions(currentitem) = "path" Or mOptions(currentitem) = "line") Then
                ' findpoint is called again here because edits since the panel was shown move
                ' the corners.
                findpoint()
                For i As Integer = 0 To Math.Min(nrcorners, cornerregions.GetUpperBound(0))
                    If Not cornerregions(i) Is Nothing Then
                        If cornerregions(i).IsVisible(pagept) Then
                            selectedpathpoint = i
                            ' The 16-pixel handle is centred on the corner, in Panel1 coordinates.
                            PanelResize.Left = CInt(cornerpoints(i).X / ratiox) + PictureBox2.Left - 8
                            PanelResize.Top = CInt(cornerpoints(i).Y / ratioy) + PictureBox2.Top - 8
                            draghandletext = "Drag to move the point"
                            If Not cursor_point Is Nothing Then PanelResize.Cursor = cursor_point
                            PanelResize.BringToFront()
                            PanelResize.Visible = True
                            Return False
                        End If
                    End If
                Next
            End If
        End If

        Dim hit As Integer = mHit(pagept.X, pagept.Y)
        If hit > 0 Then
            DragAction = True
            dragstart = e.Location
            lastdrag = e.Location
            Dim rb As RectangleF = mPaths(currentitem).GetBounds
            mDragOffset = New Point(CInt(pagept.X - rb.X), CInt(pagept.Y - rb.Y))
            PanelResize.Visible = False
            mousegesturekind = "drag"
            Return True
        Else
            ' A click on empty page drops the selection and its red frame.
            currentitem = 0
            PanelResize.Visible = False
            PictureBox2.Refresh()
            Return True
        End If
    End Function

    ''' <summary>
    ''' A click without movement in a drawing tool selects the item under it, as in select mode.
    ''' The tool is set aside; its window re-arms it when the edit panel closes.
    ''' </summary>
    Private Sub mouseselecttool(ByVal pagept As Point)
        If mHit(pagept.X, pagept.Y) > 0 Then
            operationtype = ""
            PictureBox2.Cursor = Cursors.Default
            DragAction = False
            openResizeForm()
            mouseshowhandle()
        End If
    End Sub

    ''' <summary>
    ''' Shows the resize handle at the bottom-right corner of the selected item where
    ''' PanelResize_MouseMove can resize it: images, and rectangles, ellipses and rounded
    ''' rectangles. dragrect holds the item bounds in display pixels.
    ''' </summary>
    Private Sub mouseshowhandle()
        If currentitem < 1 Then Exit Sub
        Dim showhandle As Boolean = False
        If mOptions(currentitem) = "image" Then showhandle = True
        If mOptions(currentitem) = "outline" And mArray(currentitem, 1) <> 1 Then
            If mArray(currentitem, 3) = 0 Or mArray(currentitem, 3) = 1 Or mArray(currentitem, 3) = 2 Then showhandle = True
        End If
        If Not showhandle Then Exit Sub
        Dim rb As RectangleF = mPaths(currentitem).GetBounds
        dragrect.X = rb.X / ratiox
        dragrect.Y = rb.Y / ratioy
        dragrect.Width = rb.Width / ratiox
        dragrect.Height = rb.Height / ratioy
        PanelResize.Left = CInt(dragrect.X + dragrect.Width) + PictureBox2.Left
        PanelResize.Top = CInt(dragrect.Y + dragrect.Height) + PictureBox2.Top
        PanelResize.Cursor = Cursors.SizeNWSE
        draghandletext = "Drag to resize"
        PanelResize.BringToFront()
        PanelResize.Visible = True
    End Sub

    ''' <summary>
    ''' Reserves the next markup slot. The arrays hold 200 items and mCount_increase does not check,
    ''' so a full set is refused.
    ''' </summary>
    Private Function mousenewitem() As Boolean
        If mCount >= 199 Then
            PictureBox2.Refresh()
            Beep()
            helpmessage(" Too many markup items." & vbCrLf & " Save the page first.", 1, 0)
            Return False
        End If
        mCount_increase()
        Return True
    End Function

    ''' <summary>
    ''' Common end of every new item: valid, selected and flagged as new, so Paint draws it with the
    ''' red frame and the "Click it. Drag it." hint.
    ''' </summary>
    Private Sub mousefinishitem()
        mvalidate(mCount) = True
        mRegions(mCount) = Nothing
        currentitem = mCount
        newinsert = mCount
        ButtonMenuUndo.Enabled = True
        PictureBox2.Refresh()
    End Sub

    ''' <summary>
    ''' One-shot tools end their mode before any dialog opens.
    ''' </summary>
    Private Sub mouseendtool()
        operationtype = ""
        If panning Then PictureBox2.Cursor = Cursors.Hand Else PictureBox2.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A display point clamped to the displayed image.
    ''' </summary>
    Private Function mousedisplaypoint(ByVal x As Integer, ByVal y As Integer) As Point
        Dim w As Integer = PictureBox2.Image.Width
        Dim h As Integer = PictureBox2.Image.Height
        If x < 0 Then x = 0
        If y < 0 Then y = 0
        If x > w - 1 Then x = w - 1
        If y > h - 1 Then y = h - 1
        Return New Point(x, y)
    End Function

    ''' <summary>
    ''' A display point as a page pixel, inside the page.
    ''' </summary>
    Private Function mousepagepoint(ByVal x As Integer, ByVal y As Integer) As Point
        Dim px As Integer = CInt(x * ratiox)
        Dim py As Integer = CInt(y * ratioy)
        If px < 0 Then px = 0
        If py < 0 Then py = 0
        If px > img.Width - 1 Then px = img.Width - 1
        If py > img.Height - 1 Then py = img.Height - 1
        Return New Point(px, py)
    End Function

    ''' <summary>
    ''' The normalised rectangle between two display points, cut to the displayed image.
    ''' </summary>
    Private Function mousedisplayrect(ByVal p1 As Point, ByVal p2 As Point) As Rectangle
        Dim rc As Rectangle = Rectangle.FromLTRB(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y), Math.Max(p1.X, p2.X), Math.Max(p1.Y, p2.Y))
        rc.Intersect(New Rectangle(0, 0, PictureBox2.Image.Width, PictureBox2.Image.Height))
        Return rc
    End Function

    ''' <summary>
    ''' A display rectangle in page pixels, cut to the page.
    ''' </summary>
    Private Function mousepagerect(ByVal r As Rectangle) As Rectangle
        Dim rc As Rectangle = Rectangle.FromLTRB(CInt(r.Left * ratiox), CInt(r.Top * ratioy), CInt(r.Right * ratiox), CInt(r.Bottom * ratioy))
        rc.Intersect(New Rectangle(0, 0, img.Width, img.Height))
        Return rc
    End Function

    ''' <summary>
    ''' A copy of a page rectangle as a 24-bit bitmap at the page's resolution.
    ''' </summary>
    Private Function mouseclip(ByVal pagerect As Rectangle) As Bitmap
        Dim bm As New Bitmap(pagerect.Width, pagerect.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        bm.SetResolution(img.HorizontalResolution, img.VerticalResolution)
        Dim g As Graphics = Graphics.FromImage(bm)
        g.Clear(Color.White)
        g.DrawImage(img, New Rectangle(0, 0, pagerect.Width, pagerect.Height), pagerect, GraphicsUnit.Pixel)
        g.Dispose()
        Return bm
    End Function

    ''' <summary>
    ''' Line width of the open tool window, the number after the last "-" of the chosen entry
    ''' ("Medium thick - 15" gives 15), in pixels per 100 dpi. LineThickness when none is chosen.
    ''' </summary>
    Private Function mousethickness() As Integer
        Dim t As Integer = LineThickness
        Try
            Dim s As String = frmredact.ListBoxThickness.SelectedItem.ToString
            t = CInt(Val(s.Substring(s.LastIndexOf("-") + 1)))
        Catch ex As Exception
            t = LineThickness
        End Try
        If t < 1 Then t = LineThickness
        Return t
    End Function

    ''' <summary>
    ''' gt has to draw on the current img. Flooding, the crop and oddrotation replace img without
    ''' renewing it.
    ''' </summary>
    Private Sub mouserebuildgt()
        Try
            If Not gt Is Nothing Then gt.Dispose()
            gt = Graphics.FromImage(img)
        Catch ex As Exception
            gt = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Arrow from newlinefrom to newlineto in the slot at mCount. movemarkups builds a kind 4 arrow
    ''' pointing right from the bounds of the path, hgt = 15 pixels per 100 dpi, and Paint turns
    ''' it by column 2 about the top-left of the turned bounds. The placeholder rectangle is placed
    ''' so that the turned arrow starts at newlinefrom.
    ''' </summary>
    Private Sub mousearrow()
        Dim dx As Single = newlineto.X - newlinefrom.X
        Dim dy As Single = newlineto.Y - newlinefrom.Y
        Dim hgt As Integer = 15 * img.HorizontalResolution / 100
        Dim ln As Single = Math.Max(CSng(Math.Sqrt(dx * dx + dy * dy)), 2 * hgt)
        Dim angle As Single = CSng(Math.Atan2(dy, dx) * 180 / Math.PI)
        If angle < 0 Then angle = angle + 360
        arrowdirection = New Point(CInt(dx), CInt(dy))
        Dim cs As Single = CSng(Math.Cos(angle * Math.PI / 180))
        Dim sn As Single = CSng(Math.Sin(angle * Math.PI / 180))
        ' The arrow's corners around its tail point: (0, -hgt), (ln, -hgt), (ln, hgt), (0, hgt).
        Dim cx() As Single = {0, ln, ln, 0}
        Dim cy() As Single = {-hgt, -hgt, hgt, hgt}
        Dim minx As Single = Single.MaxValue
        Dim miny As Single = Single.MaxValue
        For i As Integer = 0 To 3
            minx = Math.Min(minx, newlinefrom.X + cx(i) * cs - cy(i) * sn)
            miny = Math.Min(miny, newlinefrom.Y + cx(i) * sn + cy(i) * cs)
        Next
        mOptions(mCount) = "outline"
        mArray(mCount, 3) = 4
        mArray(mCount, 2) = angle
        mArray(mCount, 9) = 0
        mArray(mCount, 5) = LineThickness
        mArray(mCount, 6) = 1
        mColors(mCount) = Colorlines
        mPaths(mCount) = New GraphicsPath
        mPaths(mCount).AddRectangle(New Rectangle(CInt(minx), CInt(miny), CInt(ln), 2 * hgt))
        mvalidate(mCount) = True
        currentitem = mCount
        movemarkups(mCount, 0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Text of the open text window at startpoint. A line drawn from there sets the angle, which is
    ''' snapped onto 0, 90, 180 and 270 within 2 degrees because Paint draws those exactly.
    ''' </summary>
    Private Sub mousetext()
        If frmtextinput Is Nothing OrElse frmtextinput.IsDisposed Then
            PictureBox2.Refresh()
            Exit Sub
        End If
        Dim txt As String = frmtextinput.TextBox1.Text
        If txt.Trim = "" Then
            PictureBox2.Refresh()
            Beep()
            helpmessage("Text cannot be blank", 1, 0)
            Exit Sub
        End If

        ' calculateangle runs clockwise from straight up; text angles run clockwise from the right.
        Dim angle As Single = 0
        Dim a As Single = calculateangle(endpoint.X, endpoint.Y)
        If a <> 0 Then
            angle = a - 90
            If angle < 0 Then angle = angle + 360
            For Each snap As Single In New Single() {0, 90, 180, 270, 360}
                If Math.Abs(angle - snap) <= 2 Then angle = snap
            Next
            If angle = 360 Then angle = 0
        End If

        If mousenewitem() = False Then Exit Sub
        Dim s As Point = mousepagepoint(startpoint.X, startpoint.Y)
        If txt.Trim <> "" Then textrecall1 = txt
        mText(mCount) = txt
        mColors(mCount) = frmtextinput.TextBox1.ForeColor
        mOptions(mCount) = "text"
        Dim fnt As Font = frmtextinput.TextBox1.Font
        Dim sizef As SizeF = gpb.MeasureString(txt, fnt)
        Dim dpiscale As Integer = CInt(img.HorizontalResolution / 100)
        Dim w As Integer = CInt(sizef.Width * dpiscale)
        Dim h As Integer = CInt(sizef.Height * dpiscale)
        ' Column 16 is 2 for "Align: Right" (index 1) and 1 for "Align: Center" (index 2). Paint
        ' ends or centres such text on X, so X moves right to keep the text starting at the click.
        Dim newrec As Rectangle
        If frmtextinput.AlignmentListBox.SelectedIndex = 1 Then
            mArray(mCount, 16) = 2
            newrec = New Rectangle(s.X + w, s.Y, w, h)
        ElseIf frmtextinput.AlignmentListBox.SelectedIndex = 2 Then
            mArray(mCount, 16) = 1
            newrec = New Rectangle(CInt(s.X + w / 2), s.Y, w, h)
        Else
            mArray(mCount, 16) = 0
            newrec = New Rectangle(s.X, s.Y, w, h)
        End If
        mPaths(mCount) = New GraphicsPath
        mPaths(mCount).AddRectangle(newrec)
        mFonts(mCount) = New Font(fnt.Name, fnt.Size * dpiscale, fnt.Style)
        mArray(mCount, 2) = angle
        frmtextinput.textrotation = angle
        ' As after the window's OK button: typing or going back to the window re-arms the tool.
        operationtype = ""
        PictureBox2.Cursor = Cursors.Default
        mousefinishitem()
    End Sub

    ''' <summary>
    ''' Adds a corner to linepath in display pixels. The first leg runs from pathstartpoint, each
    ''' later one from the last point. The confirmation window turns linepath into the item.
    ''' </summary>
    Private Sub mousepath(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pt As Point = mousedisplaypoint(e.X, e.Y)
        If linepath.PointCount = 0 Then
            ' A leg shorter than 3 pixels waits for the next click.
            If Math.Abs(pt.X - pathstartpoint.X) < 3 And Math.Abs(pt.Y - pathstartpoint.Y) < 3 Then
                PictureBox2.Refresh()
                Exit Sub
            End If
            linepath.AddLine(pathstartpoint, New PointF(pt.X, pt.Y))
        Else
            linepath.AddLine(linepath.GetLastPoint, New PointF(pt.X, pt.Y))
        End If
        PictureBox2.Refresh()
        Try
            If pathpen Is Nothing Then
                gpb.DrawPath(drawingpen, linepath)
            Else
                gpb.DrawPath(pathpen, linepath)
            End If
        Catch ex As Exception
        End Try
        ' A new leg makes an earlier "closegap" void.
        frmConfirmation.Tag = ""
        frmConfirmation.ButtonConfirmOK.Enabled = True
        frmConfirmation.Buttonundo.Enabled = True
        If linepath.PointCount >= 3 Then frmConfirmation.ButtonConfirmClose.Enabled = True
    End Sub

    ''' <summary>
    ''' Ctrl + drag: the outlined area is shown enlarged in frmMag, which paints the top-left
    ''' MagRect-sized part of MagImg over its whole size.
    ''' </summary>
    Private Sub mousemagnify(ByVal r As Rectangle)
        PictureBox2.Refresh()
        If r.Width < 5 Or r.Height < 5 Then Exit Sub
        MagRect = mousepagerect(r)
        If MagRect.Width < 1 Or MagRect.Height < 1 Then Exit Sub
        If Not MagImg Is Nothing Then MagImg.Dispose()
        MagImg = mouseclip(MagRect)
        ' At least twice the display, at most what fits the working area.
        MagRatio = Math.Max(2, ratiox)
        MagRatio = Math.Min(MagRatio, Math.Min(screenworkingareawidth / r.Width, screenworkingareaheight / r.Height))
        If frmMag Is Nothing OrElse frmMag.IsDisposed Then frmMag = New FormMagnif
        frmMag.Size = New Size(CInt(r.Width * MagRatio), CInt(r.Height * MagRatio))
        Dim loc As Point = PictureBox2.PointToScreen(r.Location)
        If loc.X + frmMag.Width > screenworkingareawidth Then loc.X = screenworkingareawidth - frmMag.Width
        If loc.Y + frmMag.Height > screenworkingareaheight Then loc.Y = screenworkingareaheight - frmMag.Height
        If loc.X < 0 Then loc.X = 0
        If loc.Y < 0 Then loc.Y = 0
        frmMag.Location = loc
        frmMag.Show()
        frmMag.Invalidate()
    End Sub

    ''' <summary>
    ''' Clip and copy a section: the clip goes to the clipboard with its size and dpi in
    ''' clipboarddata, and frminvisible marks the section on screen.
    ''' </summary>
    Private Sub mousecrop(ByVal r As Rectangle, ByVal pagerect As Rectangle)
        PictureBox2.Refresh()
        Try
            Dim bm As Bitmap = mouseclip(pagerect)
            Clipboard.SetDataObject(bm, True)
            clipboarddata(0) = bm.Width
            clipboarddata(1) = bm.Height
            clipboarddata(2) = CInt(img.HorizontalResolution)
            helpmessage(" Image saved to clipboard", 0, 0)
            ' Close disposes the single instance, so a new one is made when needed.
            If frminvisible Is Nothing OrElse frminvisible.IsDisposed Then frminvisible = New FormInvisibleCrop
            frminvisible.Bounds = PictureBox2.RectangleToScreen(r)
            frminvisible.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Color flooding at a page point, with the Keep dialog: "accept" saves the page, "undo" puts
    ''' back the backup taken by the menu and the previous outputbits.
    ''' </summary>
    Private Sub mousecolorflood(ByVal pagept As Point)
        mouseendtool()
        Dim op As Integer = outputbits
        Dim result As Integer = Flooding(pagept, ColorFlooding)
        mouserebuildgt()
        If result = 2 Then
            outputbits = op
            PictureBox2.Refresh()
            frmMain.reporterror("E604", "Color flooding failed")
            Exit Sub
        End If
        keepfilter(op)
    End Sub

    ''' <summary>
    ''' OCR of a page rectangle. The clip is saved at the page's resolution in the temp folder,
    ''' OCR\OCRApp.exe beside the program reads it with the language that the OCR menu stored, and
    ''' writes ocr.txt in the ZalraRo application data folder, which openOCRtextfile opens.
    ''' </summary>
    Private Sub mouseocr(ByVal pagerect As Rectangle)
        Try
            PictureBox2.Cursor = Cursors.WaitCursor
            Dim imagefile As String = Path.Combine(tempfoldertemp, "ocr.png")
            Dim bm As Bitmap = mouseclip(pagerect)
            bm.Save(imagefile, System.Drawing.Imaging.ImageFormat.Png)
            bm.Dispose()

            Dim ocrfolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ZalraRo")
            If Not Directory.Exists(ocrfolder) Then Directory.CreateDirectory(ocrfolder)
            Dim outputbase As String = Path.Combine(ocrfolder, "ocr")
            ' An old result must not be shown for a failed run.
            If File.Exists(outputbase & ".txt") Then File.Delete(outputbase & ".txt")

            Dim ocrapp As String = Path.Combine(Path.Combine(Application.StartupPath, "OCR"), "OCRApp.exe")
            Dim p As New Process
            p.StartInfo.FileName = ocrapp
            p.StartInfo.Arguments = """" & imagefile & """ """ & outputbase & """ " & OCRLanguage.ToLower
            p.StartInfo.WorkingDirectory = Path.Combine(Application.StartupPath, "OCR")
            p.StartInfo.UseShellExecute = False
            p.StartInfo.CreateNoWindow = True
            p.Start()
            p.WaitForExit()
            Dim code As Integer = p.ExitCode
            p.Dispose()
            PictureBox2.Cursor = Cursors.Default
            If code <> 0 Then frmMain.reporterror("E605", "OCRApp.exe exit code " & code)
            openOCRtextfile()
        Catch ex As Exception
            PictureBox2.Cursor = Cursors.Default
            frmMain.reporterror("E605", ex.Message)
        End Try
    End Sub

#End Region

End Class
