' Drags the resize handle for the selected page item, inserts barcodes, image files and clipboard
' images as new items, deletes items, converts the page to black and white, and handles some menu
' button events on the main form. Items live in parallel arrays in ModuleGlobal indexed by slot
' (mPaths, mImage, mOptions, mvalidate and others), with currentitem as the selected slot and new
' items placed in slot mCount. Item geometry is in page-image pixels, while PanelResize and mouse
' positions are in PictureBox2 display pixels; ratiox and ratioy convert display pixels to page
' pixels. Each insert calls mCount_increase before filling the new slot and lowers mCount by one
' when filling fails.
Imports System.Windows.Forms.Form
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drags the handle while the left button is held and reshapes the selected item to follow it.
    ''' e is relative to PanelResize, which moves with the mouse, so e.X - startpointA.X is the
    ''' motion since the last event rather than since the press. Any exception ends the step
    ''' silently.
    ''' </summary>
    Private Sub PanelResize_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelResize.MouseMove
        If e.Button = MouseButtons.Left Then

            Try

                If ModuleGlobal.mOptions(ModuleGlobal.currentitem) = "image" Then

                    ' Images move only horizontally; the height is derived from the width so the
                    ' image keeps its aspect ratio.
                    PanelResize.Left = PanelResize.Left + (e.X - startpointA.X)
                    Dim rectb As RectangleF = ModuleGlobal.mPaths(ModuleGlobal.currentitem).GetBounds()
                    ' The right edge in page pixels is the handle's offset inside PictureBox2
                    ' times ratiox, and the width is that minus the left edge. Example: handle at
                    ' 400, PictureBox2 at 100 and ratiox 2 give 600; with rectb.X 200 the width is
                    ' 400, and an 800x400 image gives a height of 200.
                    rectb.Width = (PanelResize.Left - PictureBox2.Left) * ModuleGlobal.ratiox - rectb.X
                    rectb.Height = rectb.Width * (ModuleGlobal.mImage(ModuleGlobal.currentitem).Height / ModuleGlobal.mImage(ModuleGlobal.currentitem).Width)

                    ' Refuses to shrink below 10 display pixels in either direction, leaving the
                    ' old path in place.
                    If rectb.Width / ModuleGlobal.ratiox < 10 Or rectb.Height / ModuleGlobal.ratioy < 10 Then Exit Sub
                    ' The old path is disposed before it is replaced.
                    ModuleGlobal.mPaths(ModuleGlobal.currentitem).Dispose()
                    ModuleGlobal.mPaths(ModuleGlobal.currentitem) = New System.Drawing.Drawing2D.GraphicsPath
                    ModuleGlobal.mPaths(ModuleGlobal.currentitem).AddRectangle(rectb)
                    Dim rect As RectangleF = ModuleGlobal.mPaths(ModuleGlobal.currentitem).GetBounds()
                    ' The handle snaps to the new bottom edge, converted back to display pixels,
                    ' so it stays on the corner even when the mouse also moved vertically.
                    PanelResize.Top = (rect.Y + rect.Height) / ModuleGlobal.ratioy + ModuleGlobal.frmMain.PictureBox2.Top
                    PanelResize.Visible = True
                    ModuleGlobal.frmMain.PictureBox2.Refresh()


                ElseIf ModuleGlobal.mOptions(ModuleGlobal.currentitem) = "outline" Then

                    ' Column 3 of mArray picks the outline shape: 0 rectangle, 2 rounded
                    ' rectangle, 1 ellipse.
                    If ModuleGlobal.mArray(ModuleGlobal.currentitem, 3) = 0 Then

                        'rectangle

                        PanelResize.Left = PanelResize.Left + (e.X - startpointA.X)
                        PanelResize.Top = PanelResize.Top + (e.Y - startpointA.Y)

                        ' dragrect holds the fixed corner in display pixels, so both corners are
                        ' scaled to page pixels here.
                        Dim startpoint As New System.Drawing.PointF(ModuleGlobal.dragrect.X * ModuleGlobal.ratiox, ModuleGlobal.dragrect.Y * ModuleGlobal.ratioy)
                        Dim endpoint As New System.Drawing.PointF((PanelResize.Left - PictureBox2.Left) * ModuleGlobal.ratiox, (PanelResize.Top - PictureBox2.Top) * ModuleGlobal.ratioy)

                        ' Two guards hide the handle and keep the old shape: either side shorter
                        ' than 5 page pixels, or both sides shorter than 5 times the ratio. With
                        ' ratiox and ratioy at 3, a 10x10 page-pixel box passes the first test but
                        ' fails the second. This branch does not show the handle again after
                        ' hiding it.
                        If endpoint.X - startpoint.X < 5 Or endpoint.Y - startpoint.Y < 5 Then PanelResize.Visible = False : Exit Sub

                        If endpoint.X - startpoint.X < 5 * ModuleGlobal.ratiox And endpoint.Y - startpoint.Y < 5 * ModuleGlobal.ratioy Then PanelResize.Visible = False : Exit Sub

                        ModuleGlobal.mPaths(ModuleGlobal.currentitem).Dispose()
                        ModuleGlobal.mPaths(ModuleGlobal.currentitem) = New System.Drawing.Drawing2D.GraphicsPath
                        ' Rectangle takes Integers, so the Single coordinates are rounded here.
                        ModuleGlobal.mPaths(ModuleGlobal.currentitem).AddRectangle(New Rectangle(startpoint.X, startpoint.Y, endpoint.X - startpoint.X, endpoint.Y - startpoint.Y))
                        ModuleGlobal.frmMain.PictureBox2.Refresh()

                    ElseIf ModuleGlobal.mArray(ModuleGlobal.currentitem, 3) = 2 Then

                        'rounded rectangle

                        PanelResize.Left = PanelResize.Left + (e.X - startpointA.X)
                        PanelResize.Top = PanelResize.Top + (e.Y - startpointA.Y)

                        Dim startpoint As New System.Drawing.PointF(ModuleGlobal.dragrect.X * ModuleGlobal.ratiox, ModuleGlobal.dragrect.Y * ModuleGlobal.ratioy)
                        Dim endpoint_right_top As New System.Drawing.PointF((PanelResize.Left - PictureBox2.Left) * ModuleGlobal.ratiox, startpoint.Y)
                        Dim endpoint_right_bottom As New System.Drawing.PointF((PanelResize.Left - PictureBox2.Left) * ModuleGlobal.ratiox, (PanelResize.Top - PictureBox2.Top) * ModuleGlobal.ratioy)
                        Dim endpoint_left_bottom As New System.Drawing.PointF(startpoint.X, (PanelResize.Top - PictureBox2.Top) * ModuleGlobal.ratioy)
                        ' Assigned to an Integer, so with ratiox 2.5 the arc box is 50 page
                        ' pixels. Each AddArc below uses radius as the width and height of its
                        ' box.
                        Dim radius As Integer = 20 * ModuleGlobal.ratiox

                        ' Same two-step guard as the rectangle, measured in arc sizes: hide and
                        ' keep the old shape when either side is below one arc size, or when both
                        ' are below two.
                        If endpoint_right_top.X - startpoint.X < radius * 1 Or endpoint_left_bottom.Y - endpoint_right_top.Y < radius * 1 Then PanelResize.Visible = False : Exit Sub

                        If endpoint_right_top.X - startpoint.X < radius * 2 And endpoint_left_bottom.Y - endpoint_right_top.Y < radius * 2 Then PanelResize.Visible = False : Exit Sub

                        ModuleGlobal.mPaths(ModuleGlobal.currentitem).Dispose()
                        ModuleGlobal.mPaths(ModuleGlobal.currentitem) = New System.Drawing.Drawing2D.GraphicsPath
                        ' Corners run clockwise from top-left through 180-270, 270-360, 0-90 and
                        ' 90-180 degrees. GraphicsPath joins consecutive arcs with straight lines,
                        ' and CloseFigure adds the left side.
                        ModuleGlobal.mPaths(ModuleGlobal.currentitem).AddArc(New Rectangle(startpoint.X, startpoint.Y, radius, radius), 180, 90)
                        ModuleGlobal.mPaths(ModuleGlobal.currentitem).AddArc(New Rectangle(endpoint_right_top.X - radius, endpoint_right_top.Y, radius, radius), 270, 90)
                        ModuleGlobal.mPaths(ModuleGlobal.currentitem).AddArc(New Rectangle(endpoint_right_bottom.X - radius, endpoint_right_bottom.Y - radius, radius, radius), 0, 90)
                        ModuleGlobal.mPaths(ModuleGlobal.currentitem).AddArc(New Rectangle(endpoint_left_bottom.X, endpoint_left_bottom.Y - radius, radius, radius), 90, 90)
                        ModuleGlobal.mPaths(ModuleGlobal.currentitem).CloseFigure()
                        ' Unlike the other branches, this one pumps pending messages and then only
                        ' invalidates, so the repaint waits for the next paint message.
                        Application.DoEvents()
                        ModuleGlobal.frmMain.PictureBox2.Invalidate()

                    ElseIf ModuleGlobal.mArray(ModuleGlobal.currentitem, 3) = 1 Then

                        ' ellipse

                        PanelResize.Left = PanelResize.Left + (e.X - startpointA.X)
                        PanelResize.Top = PanelResize.Top + (e.Y - startpointA.Y)

                        Dim startpoint As New System.Drawing.PointF(ModuleGlobal.dragrect.X * ModuleGlobal.ratiox, ModuleGlobal.dragrect.Y * ModuleGlobal.ratioy)
                        Dim endpoint As New System.Drawing.PointF((PanelResize.Left - PictureBox2.Left) * ModuleGlobal.ratiox, (PanelResize.Top - PictureBox2.Top) * ModuleGlobal.ratioy)

                        If endpoint.X - startpoint.X < 5 Or endpoint.Y - startpoint.Y < 5 Then PanelResize.Visible = False : Exit Sub

                        If endpoint.X - startpoint.X < 5 * ModuleGlobal.ratiox And endpoint.Y - startpoint.Y < 5 * ModuleGlobal.ratioy Then PanelResize.Visible = False : Exit Sub

                        ModuleGlobal.mPaths(ModuleGlobal.currentitem).Dispose()
                        ModuleGlobal.mPaths(ModuleGlobal.currentitem) = New System.Drawing.Drawing2D.GraphicsPath
                        ' The ellipse is inscribed in the same box the rectangle branch would
                        ' draw.
                        ModuleGlobal.mPaths(ModuleGlobal.currentitem).AddEllipse(New Rectangle(startpoint.X, startpoint.Y, endpoint.X - startpoint.X, endpoint.Y - startpoint.Y))
                        ModuleGlobal.frmMain.PictureBox2.Refresh()
                    End If


                ElseIf ModuleGlobal.mOptions(ModuleGlobal.currentitem) = "path" Then

                    ' Path and line items move one point rather than the whole shape. The
                    ' display-pixel delta and selectedpathpoint are passed to adjustpathpoint
                    ' before the repaint.
                    PanelResize.Left = PanelResize.Left + (e.X - startpointA.X)
                    PanelResize.Top = PanelResize.Top + (e.Y - startpointA.Y)
                    PanelResize.Visible = True
                    ModuleGlobal.frmMain.adjustpathpoint(New Point(e.X - startpointA.X, e.Y - startpointA.Y), ModuleGlobal.selectedpathpoint)
                    ModuleGlobal.frmMain.PictureBox2.Refresh()


                ElseIf ModuleGlobal.mOptions(ModuleGlobal.currentitem) = "line" Then

                    ' Handled exactly like the path case.
                    PanelResize.Left = PanelResize.Left + (e.X - startpointA.X)
                    PanelResize.Top = PanelResize.Top + (e.Y - startpointA.Y)
                    PanelResize.Visible = True
                    ModuleGlobal.frmMain.adjustpathpoint(New Point(e.X - startpointA.X, e.Y - startpointA.Y), ModuleGlobal.selectedpathpoint)
                    ModuleGlobal.frmMain.PictureBox2.Refresh()

                End If

            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Nothing runs on release; the item keeps the shape from the last MouseMove.
    ''' </summary>
    Private Sub PanelResize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelResize.MouseUp

    End Sub

    ''' <summary>
    ''' Builds a barcode item from the barcode dialog's text. Validation and code39 run before a
    ''' slot is taken, so their early exits need no mCount rollback. After mCount_increase the slot
    ''' is filled from insertimage, and any failure gives the slot back. The dialog is closed on
    ''' every path except a failure in the first Try.
    ''' </summary>
    Public Sub insert_barcode()

        Try

            ' Blank or whitespace-only text just closes the dialog.
            If ModuleGlobal.frmBarcode.TextBox1.Text.Trim() = "" Then
                ModuleGlobal.frmBarcode.Close()
                Exit Sub
            End If


            ' Page pixels per display pixel, recomputed from the current page image and display
            ' image.
            ModuleGlobal.ratiox = ModuleGlobal.img.Width / ModuleGlobal.frmMain.PictureBox2.Image.Width
            ModuleGlobal.ratioy = ModuleGlobal.img.Height / ModuleGlobal.frmMain.PictureBox2.Image.Height

            Dim filename As String = ModuleGlobal.frmBarcode.TextBox1.Text

            filename = filename.Trim()

            ' The trimmed text is kept in lastbarcodetext even if code39 then rejects it.
            ModuleGlobal.lastbarcodetext = filename

            ' A False result closes the dialog without adding an item.
            If Not code39(filename) Then
                ModuleGlobal.frmBarcode.Close()
                Exit Sub
            End If

        Catch ex As Exception

            ModuleGlobal.frmMain.reporterror("E143", ex.Message)

            Exit Sub

        End Try


        mCount_increase()

        Try

            ' The slot gets its own copy of insertimage.
            ModuleGlobal.mImage(ModuleGlobal.mCount) = CType(ModuleGlobal.insertimage.Clone(), Bitmap)
            ModuleGlobal.mOptions(ModuleGlobal.mCount) = "barcode"

            ModuleGlobal.mPaths(ModuleGlobal.mCount) = New System.Drawing.Drawing2D.GraphicsPath


            Dim barcodewidth As Integer
            Dim barcodeheight As Integer

            ' Size is converted from the barcode's dpi to the page's dpi. Example: 300 px at 100
            ' dpi on a 300 dpi page gives 900 page pixels, and the Integer assignment rounds.
            barcodewidth = ModuleGlobal.mImage(ModuleGlobal.mCount).Width / ModuleGlobal.mImage(ModuleGlobal.mCount).HorizontalResolution * ModuleGlobal.img.HorizontalResolution
            barcodeheight = ModuleGlobal.mImage(ModuleGlobal.mCount).Height / ModuleGlobal.mImage(ModuleGlobal.mCount).VerticalResolution * ModuleGlobal.img.VerticalResolution

            ' Placed at a fixed spot of (200, 100) page pixels.
            Dim start_x_location As Integer = 200
            Dim start_y_location As Integer = 100

            Dim rect As Rectangle
            rect = New Rectangle(start_x_location, start_y_location, barcodewidth, barcodeheight)
            ' Replaces the path created a few lines above.
            ModuleGlobal.mPaths(ModuleGlobal.mCount) = New System.Drawing.Drawing2D.GraphicsPath
            ModuleGlobal.mPaths(ModuleGlobal.mCount).AddRectangle(rect)

            ModuleGlobal.mvalidate(ModuleGlobal.mCount) = True
            ModuleGlobal.currentitem = ModuleGlobal.mCount
            ModuleGlobal.mRegions(ModuleGlobal.mCount) = Nothing


            ' Marks this slot as the latest insertion.
            ModuleGlobal.newinsert = ModuleGlobal.mCount

            ButtonMenuUndo.Enabled = True
            PictureBox2.Refresh()
            ModuleGlobal.frmBarcode.Close()

        Catch ex As Exception

            ' Gives back the slot taken by mCount_increase.
            ModuleGlobal.mCount -= 1

            ModuleGlobal.frmBarcode.Close()
            ModuleGlobal.frmMain.reporterror("E143", ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Loads a user-chosen image file into a new slot, sized by its physical dimensions relative to
    ''' the page. Cancelling the dialog changes nothing. A load failure shows a message and gives
    ''' the slot back.
    ''' </summary>
    Public Sub insert_image()

        Dim bmpwidthpx, bmpheightpx As Integer
        Dim imagecolordepth As Integer

        ModuleGlobal.operationtype = ""
        ModuleGlobal.frmMain.PictureBox2.Cursor = Cursors.Default
        ' FilterIndex 2 selects the second description/pattern pair, the graphics extensions.
        OpenFileDialog2.Filter = "All files (*.*) Then|*.*|Graphics Files (*.*)|*.tif;*.bmp;*.gif;*.png;*.jpg"
        OpenFileDialog2.FilterIndex = 2

        If OpenFileDialog2.ShowDialog() = DialogResult.OK Then
            ModuleGlobal.imagefilename = OpenFileDialog2.FileName
            ' Cleared so the next dialog opens without the previous name.
            OpenFileDialog2.FileName = ""

            If ModuleGlobal.imagefilename <> "" Then
                Try
                    mCount_increase()

                    ModuleGlobal.mImage(ModuleGlobal.mCount) = New Bitmap(ModuleGlobal.imagefilename)
                    ' libgdiplus reads a JPEG that stores no density unit at 0 dpi; GDI+ reads it at 96.
                    If ModuleGlobal.mImage(ModuleGlobal.mCount).HorizontalResolution = 0 Then ModuleGlobal.mImage(ModuleGlobal.mCount).SetResolution(96, 96)

                    Application.DoEvents()


                    ' If the image is wider in inches than 75% of the page, its dpi is doubled to
                    ' halve its size. Example: a 2550 px page at 300 dpi is 8.5 in, so the limit
                    ' is 6.375 in; a 1920 px image at 96 dpi is 20 in and becomes 192 dpi, or 10
                    ' in. It is halved only once, so it can still exceed the limit.
                    If ModuleGlobal.mImage(ModuleGlobal.mCount).Width / ModuleGlobal.mImage(ModuleGlobal.mCount).HorizontalResolution > ModuleGlobal.img.Width / ModuleGlobal.img.HorizontalResolution * 0.75 Then
                        ModuleGlobal.mImage(ModuleGlobal.mCount).SetResolution(ModuleGlobal.mImage(ModuleGlobal.mCount).HorizontalResolution * 2, ModuleGlobal.mImage(ModuleGlobal.mCount).VerticalResolution * 2)
                    End If

                    ' Converts the physical size to page pixels: 1920 / 192 * 300 = 3000 wide.
                    bmpwidthpx = CInt(ModuleGlobal.mImage(ModuleGlobal.mCount).Width / ModuleGlobal.mImage(ModuleGlobal.mCount).HorizontalResolution * ModuleGlobal.img.HorizontalResolution)
                    bmpheightpx = CInt(ModuleGlobal.mImage(ModuleGlobal.mCount).Height / ModuleGlobal.mImage(ModuleGlobal.mCount).VerticalResolution * ModuleGlobal.img.VerticalResolution)

                    ModuleGlobal.ratiox = ModuleGlobal.img.Width / ModuleGlobal.frmMain.PictureBox2.Image.Width
                    ModuleGlobal.ratioy = ModuleGlobal.img.Height / ModuleGlobal.frmMain.PictureBox2.Image.Height

                    Dim rect As Rectangle
                    Dim start_x_location As Integer = 300
                    Dim start_y_location As Integer = 40

                    ' Placed at a fixed spot of (300, 40) page pixels.
                    rect = New Rectangle(start_x_location, start_y_location, bmpwidthpx, bmpheightpx)
                    ModuleGlobal.mPaths(ModuleGlobal.mCount) = New System.Drawing.Drawing2D.GraphicsPath
                    ModuleGlobal.mPaths(ModuleGlobal.mCount).AddRectangle(rect)

                    ModuleGlobal.mOptions(ModuleGlobal.mCount) = "image"
                    ModuleGlobal.mImagebackup(ModuleGlobal.mCount) = Nothing
                    ModuleGlobal.mvalidate(ModuleGlobal.mCount) = True
                    imagecolordepth = System.Drawing.Image.GetPixelFormatSize(ModuleGlobal.mImage(ModuleGlobal.mCount).PixelFormat)

                    ' Images deeper than 1 bit per pixel get Red in mColors; 1-bit images leave
                    ' that entry unset.
                    If imagecolordepth > 1 Then ModuleGlobal.mColors(ModuleGlobal.mCount) = Color.Red
                    ' When the page's dpi differ by more than 10, the image's vertical dpi is
                    ' scaled by the page ratio. This runs after bmpwidthpx and bmpheightpx are
                    ' computed, so the rectangle above is not affected.
                    If Math.Abs(ModuleGlobal.img.HorizontalResolution - ModuleGlobal.img.VerticalResolution) > 10 Then
                        ModuleGlobal.mImage(ModuleGlobal.mCount).SetResolution(ModuleGlobal.mImage(ModuleGlobal.mCount).HorizontalResolution, ModuleGlobal.mImage(ModuleGlobal.mCount).HorizontalResolution * ModuleGlobal.img.VerticalResolution / ModuleGlobal.img.HorizontalResolution)
                    End If

                    ModuleGlobal.currentitem = ModuleGlobal.mCount
                    ButtonMenuUndo.Enabled = True
                    PictureBox2.Refresh()
                    ModuleGlobal.imagefilename = ""

                Catch ex As Exception

                    ModuleGlobal.imagefilename = ""
                    MessageBox.Show("Cannot open the image file.", _
                        "Error", _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Exclamation)

                    ' Gives back the slot taken by mCount_increase.
                    ModuleGlobal.mCount -= 1
                    Exit Sub

                End Try
            Else
                ModuleGlobal.mCount -= 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Inserts the clipboard bitmap as a new image item. Its dpi is chosen first, and its physical
    ''' size is then converted to page pixels as for a file image.
    ''' </summary>
    Public Sub insert_clipboardimage()

        Dim imagecolordepth As Integer
        Dim bmpwidthpx, bmpheightpx As Integer

        ModuleGlobal.operationtype = ""
        ModuleGlobal.frmMain.PictureBox2.Cursor = Cursors.Default

        ' Nothing happens unless the clipboard holds a bitmap; this check is outside the Try.
        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Bitmap) Then
            Dim clipboardimage As IDataObject

            Try
                clipboardimage = Clipboard.GetDataObject()
                mCount_increase()
                ModuleGlobal.mImage(ModuleGlobal.mCount) = CType(clipboardimage.GetData(DataFormats.Bitmap), Bitmap)

                Application.DoEvents()

                ' 100 dpi is used when neither branch below applies.
                Dim clipboardresolution As Integer = 100

                ' A bitmap whose width and height match clipboarddata(0) and (1) takes the dpi
                ' stored in clipboarddata(2).
                If ModuleGlobal.clipboarddata(0) = ModuleGlobal.mImage(ModuleGlobal.mCount).Width And ModuleGlobal.clipboarddata(1) = ModuleGlobal.mImage(ModuleGlobal.mCount).Height Then
                    clipboardresolution = ModuleGlobal.clipboarddata(2)
                    ModuleGlobal.mImage(ModuleGlobal.mCount).SetResolution(clipboardresolution, clipboardresolution)
                ElseIf ModuleGlobal.mImage(ModuleGlobal.mCount).Width > Panel1.Width / 2.5 Or ModuleGlobal.mImage(ModuleGlobal.mCount).Height > Panel1.Height / 2.5 Then
                    Try
                        clipboardresolution = Math.Max(ModuleGlobal.mImage(ModuleGlobal.mCount).Width / (Panel1.Width / 2.5), ModuleGlobal.mImage(ModuleGlobal.mCount).Height / (Panel1.Height / 2.5)) * 100
                        ModuleGlobal.mImage(ModuleGlobal.mCount).SetResolution(clipboardresolution, clipboardresolution)

                    Catch ex As Exception

                    End Try
                Else
                    ModuleGlobal.mImage(ModuleGlobal.mCount).SetResolution(clipboardresolution, clipboardresolution)
                End If

                ' With the example's 300 dpi on a 300 dpi page, this gives 1200 page pixels wide.
                bmpwidthpx = CInt(ModuleGlobal.mImage(ModuleGlobal.mCount).Width / ModuleGlobal.mImage(ModuleGlobal.mCount).HorizontalResolution * ModuleGlobal.img.HorizontalResolution)
                bmpheightpx = CInt(ModuleGlobal.mImage(ModuleGlobal.mCount).Height / ModuleGlobal.mImage(ModuleGlobal.mCount).VerticalResolution * ModuleGlobal.img.VerticalResolution)

                ModuleGlobal.ratiox = ModuleGlobal.img.Width / ModuleGlobal.frmMain.PictureBox2.Image.Width
                ModuleGlobal.ratioy = ModuleGlobal.img.Height / ModuleGlobal.frmMain.PictureBox2.Image.Height

                Dim rect As Rectangle
                Dim start_x_location As Integer = 300
                Dim start_y_location As Integer = 40
                rect = New Rectangle(start_x_location, start_y_location, bmpwidthpx, bmpheightpx)
                ModuleGlobal.mPaths(ModuleGlobal.mCount) = New System.Drawing.Drawing2D.GraphicsPath
                ModuleGlobal.mPaths(ModuleGlobal.mCount).AddRectangle(rect)

                ModuleGlobal.mOptions(ModuleGlobal.mCount) = "image"
                ModuleGlobal.mImagebackup(ModuleGlobal.mCount) = Nothing
                ModuleGlobal.mvalidate(ModuleGlobal.mCount) = True
                imagecolordepth = System.Drawing.Image.GetPixelFormatSize(ModuleGlobal.mImage(ModuleGlobal.mCount).PixelFormat)

                If imagecolordepth > 1 Then ModuleGlobal.mColors(ModuleGlobal.mCount) = Color.Red

                ModuleGlobal.currentitem = ModuleGlobal.mCount
                ModuleGlobal.newinsert = ModuleGlobal.mCount
                ButtonMenuUndo.Enabled = True
                PictureBox2.Refresh()

            Catch ex As Exception

                MessageBox.Show("Problem opening the image.", _
                    "Error", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)

                ' Gives back the slot taken by mCount_increase.
                ModuleGlobal.mCount -= 1
                Exit Sub

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Clears every per-slot entry for slot it and disposes its image. Only deleting the top slot
    ''' lowers mCount; deleting any other slot leaves a gap marked by mvalidate False. Selection and
    ''' the latest-insertion mark are reset to 0 either way.
    ''' </summary>
    Public Sub deletecurrentitem(ByVal it As Integer)

        Try

            ' With no items there is nothing to clear, whatever it holds.
            If ModuleGlobal.mCount < 1 Then Exit Sub

            ' Cleared first, so the slot is already marked invalid if a later step throws.
            ModuleGlobal.mvalidate(it) = False

            ModuleGlobal.mPaths(it) = Nothing
            ModuleGlobal.mRegions(it) = Nothing
            ModuleGlobal.mRects(it) = Nothing
            ModuleGlobal.mColors(it) = Nothing
            ModuleGlobal.mOptions(it) = ""
            ModuleGlobal.mText(it) = ""
            ' The image is disposed before its reference is dropped; the backup image is only
            ' dereferenced.
            If ModuleGlobal.mImage(it) IsNot Nothing Then ModuleGlobal.mImage(it).Dispose()
            ModuleGlobal.mImage(it) = Nothing
            ModuleGlobal.mImagebackup(it) = Nothing

            ModuleGlobal.mFonts(it) = Nothing

            cleararrays(it)


            ' Lowers mCount by one only, so any gaps below the top slot remain counted.
            If it = ModuleGlobal.mCount Then
                ModuleGlobal.mCount = ModuleGlobal.mCount - 1

            End If

            ModuleGlobal.currentitem = 0
            ModuleGlobal.newinsert = 0

            PictureBoxHelp.Refresh()

            PictureBox2.Cursor = Cursors.Default

            ModuleGlobal.frmMain.PictureBox2.Refresh()

        Catch ex As Exception

            ModuleGlobal.frmMain.reporterror("E144", ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' windowsizechanged is only set here. The two check boxes are raised again after each size
    ''' change so they stay above other controls.
    ''' </summary>
    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        windowsizechanged = True
        CheckBoxPan.BringToFront()
        CheckBoxLock.BringToFront()

        If Me.WindowState = FormWindowState.Minimized Then
            clearscreen()
        End If

    End Sub

    ''' <summary>
    ''' Replaces the page bitmap img with a black-and-white version of itself. The page is saved as
    ''' PNG into memory, loaded as a WPF BitmapImage, and saved again as a TIFF with CCITT Group 4
    ''' compression; that TIFF is then drawn onto a fresh 24bpp bitmap. The page's dpi is saved
    ''' first and restored at the end, and gt is rebuilt because the old one drew on the disposed
    ''' bitmap.
    ''' </summary>
    Public Sub convert2mono()
        Dim convertedimage As Bitmap
        Dim resolutionh, resolutionv As Integer
        Try

            ' Stored as Integers, so fractional dpi are rounded when restored.
            resolutionh = ModuleGlobal.img.HorizontalResolution
            resolutionv = ModuleGlobal.img.VerticalResolution

            Dim pageimage As System.Windows.Media.Imaging.BitmapImage = New System.Windows.Media.Imaging.BitmapImage
            pageimage.BeginInit()

            Dim pngstream As System.IO.MemoryStream

            pngstream = New MemoryStream

            ModuleGlobal.img.Save(pngstream, System.Drawing.Imaging.ImageFormat.Png)
            ' Rewinds so the decoder reads the PNG just written from its start.
            pngstream.Position = 0
            pageimage.StreamSource = pngstream
            pageimage.EndInit()

            pageimage.DecodePixelWidth = pageimage.PixelWidth
            pageimage.DecodePixelHeight = pageimage.PixelHeight

            Dim msconverted As New MemoryStream

            Dim tiffencoder = New System.Windows.Media.Imaging.TiffBitmapEncoder()

            ' CCITT Group 4 stores only bilevel images, so the encoded frame is black and white.
            tiffencoder.Compression = System.Windows.Media.Imaging.TiffCompressOption.Ccitt4

            tiffencoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(pageimage))


            tiffencoder.Save(msconverted)

            Application.DoEvents()

            ' Set before the swap below, so it stays 1 even if a later step fails.
            outputbits = 1

            ' From here until the new ones are assigned, img and gt are Nothing, so a failure in
            ' between leaves them that way.
            ModuleGlobal.img.Dispose()
            ModuleGlobal.img = Nothing

            ModuleGlobal.gt.Dispose()
            ModuleGlobal.gt = Nothing

            convertedimage = New Bitmap(msconverted)
            ' Copied into a 24bpp bitmap because Graphics.FromImage throws for indexed formats
            ' such as a 1-bit TIFF.
            ModuleGlobal.img = New Bitmap(convertedimage.Width, convertedimage.Height, PixelFormat.Format24bppRgb)
            ModuleGlobal.gt = Graphics.FromImage(ModuleGlobal.img)

            ModuleGlobal.gt.DrawImage(convertedimage, New Rectangle(0, 0, convertedimage.Width, convertedimage.Height), New Rectangle(0, 0, convertedimage.Width, convertedimage.Height), GraphicsUnit.Pixel)
            ModuleGlobal.img.SetResolution(resolutionh, resolutionv)
            ' convertedimage reads from msconverted, so it is disposed only after its pixels have
            ' been copied.
            convertedimage.Dispose()

        Catch ex As Exception

            ModuleGlobal.frmMain.reporterror("E145", ex.Message)

            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' The menu position is in screen coordinates built from the form's Left and Top, so the menu
    ''' follows the window.
    ''' </summary>
    Private Sub ButtonMenuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuUndo.Click

        ContextMenuStripUndo.Show(Me.Left + ButtonMenuUndo.Left + 4 * 2, Me.Top + PanelMenu.Height + 15 * 2)

    End Sub



    Private Sub ButtonMenuProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuProcess.Click

        ' Uses the same placement as the undo menu, offset from ButtonMenuProcess.
        ContextMenuStripModify.Show(Me.Left + ButtonMenuProcess.Left + 4 * 2, Me.Top + PanelMenu.Height + 15 * 2)

    End Sub

    Private Sub PictureBoxThumbnails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxThumbnail.Click

        ' The help area is repainted before the thumbnails are shown.
        PictureBoxHelp.Refresh()

        showthumbnails()

    End Sub


    ''' <summary>
    ''' Opens the apps window modally at the form's location. If the confirmation window is already
    ''' showing, it beeps and focuses that window instead. Exceptions are swallowed.
    ''' </summary>
    Private Sub ButtonMenuApps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If ModuleGlobal.frmConfirmation.Visible Then Beep() : ModuleGlobal.frmConfirmation.Focus() : Exit Sub


        Try

            ' bdr1 is cleared and the menu buttons are repainted before the modal window opens.
            bdr1 = False

            ButtonMenuFile.Refresh()


            ButtonMenuCopy.Refresh()
            ButtonMenuOCR.Refresh()
            ButtonMenuHelp.Refresh()
            ButtonMenuSetup.Refresh()
            ButtonMenuOther.Refresh()

            ' A new FormApps is created on each call and stored in frmapps.
            ModuleGlobal.frmapps = New FormApps
            ModuleGlobal.frmapps.Location = Me.Location

            ModuleGlobal.frmapps.ShowDialog()

        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Each menu button swaps images from ImageListButtons on hover: the odd index on enter and the
    ''' even index just before it on leave, in the pairs 2-3, 4-5, 6-7, 8-9 and 10-11.
    ''' </summary>
    Private Sub ButtonMenucopy_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuCopy.MouseEnter
        ButtonMenuCopy.Image = ImageListButtons.Images(3)
    End Sub

    Private Sub ButtonMenucopy_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuCopy.MouseLeave
        ButtonMenuCopy.Image = ImageListButtons.Images(2)

    End Sub

    Private Sub ButtonMenuOther_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonMenuOther.MouseDown

        ' Records in PanelMenu.Tag that this button was pressed.
        PanelMenu.Tag = "other"

    End Sub

    Private Sub ButtonMenuOther_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuOther.MouseEnter

        ButtonMenuOther.Image = ImageListButtons.Images(7)
    End Sub

    Private Sub ButtonMenuOther_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuOther.MouseLeave

        ButtonMenuOther.Image = ImageListButtons.Images(6)
    End Sub
    Private Sub ButtonMenuocr_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuOCR.MouseEnter
        ButtonMenuOCR.Image = ImageListButtons.Images(5)
    End Sub

    Private Sub ButtonMenuocr_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuOCR.MouseLeave
        ButtonMenuOCR.Image = ImageListButtons.Images(4)

    End Sub

    Private Sub ButtonMenuhelp_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuHelp.MouseEnter
        ButtonMenuHelp.Image = ImageListButtons.Images(11)
    End Sub

    Private Sub ButtonMenuhelp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuHelp.MouseLeave
        ButtonMenuHelp.Image = ImageListButtons.Images(10)

    End Sub

    Private Sub ButtonMenusetup_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuSetup.MouseEnter
        ButtonMenuSetup.Image = ImageListButtons.Images(9)
    End Sub

    Private Sub ButtonMenusetup_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuSetup.MouseLeave
        ButtonMenuSetup.Image = ImageListButtons.Images(8)

    End Sub

End Class
