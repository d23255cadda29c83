' Paints each valid markup item over the displayed page, rebuilds each item's hit region in
' mRegions, then boxes the current item in red and may show a help message. Item geometry is in
' page pixels of img, so each branch scales the Graphics by 1 / ratiox and 1 / ratioy onto the
' smaller displayed image and resets it afterwards. mOptions picks the kind of drawing, and
' columns of mArray carry angle, alpha, width, fill mode, arrow caps, hatch background, bow, dash
' and alignment. Paint_Pen2 and Paint_brush are shared across items, so a property one item sets
' stays for the next unless that branch sets it again.
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Pens
Imports System.Resources
Imports System.Drawing.Text
Imports System.Windows.Automation
Imports System.Drawing.Printing
Imports System.Threading.Thread
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.ListBox
Imports System.ComponentModel.Design
Imports System.Globalization.CultureInfo
Imports Microsoft
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Security.Cryptography

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " PictureBox2_Paint "

    ''' <summary>
    ''' Runs on each repaint of PictureBox2. The markup arrays are read from index 1 to mCount, so
    ''' the loop never draws or fills slot 0.
    ''' </summary>
    Private Sub PictureBox2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint

        Dim index As Integer
        Dim p As Point
        ' Holds the pen-width unit as text, and Visual Basic converts it back to a number wherever
        ' it is multiplied. It stays 100 when there are no items or when the ratio step below
        ' throws.
        Dim pattern_width As String = 100
        Try
            ' ratiox and ratioy are how many page pixels of img fall on one pixel of the displayed
            ' image. Example: a page 2480 pixels wide shown 620 pixels wide gives ratiox 4, so
            ' ScaleTransform(1 / 4) draws a page point at x = 400 at display x = 100. If this
            ' block throws, for example because PictureBox2 has no image, the previous ratios are
            ' kept.
            If mCount > 0 Then
                ratiox = CType((img.Width / (PictureBox2.Image.Width)), Single)
                ratioy = CType((img.Height / (PictureBox2.Image.Height)), Single)
                p = PictureBox2.PointToScreen(New Point(0, 0))
                ' One pen-width unit for each 100 dpi of the page: a 300 dpi page gives 3, so a
                ' stored width multiplier of 2 draws a 6-pixel line in page space.
                pattern_width = CType(img.HorizontalResolution / 100, String)
            End If
        Catch ex As Exception
        End Try

        index = -1
        ' This runs only when tempfolderpages holds no files. The tile image is saved to
        ' file_instance when the item count goes from 0 to above 0, and the file is deleted when
        ' the count drops back to 0. mCount_before keeps the count from the last such paint, so
        ' each transition acts once.
        If IO.Directory.GetFiles(tempfolderpages).Length = 0 Then
            If mCount > 0 And mCount_before = 0 Then
                PictureBoxTile.Image.Save(file_instance)
            ElseIf mCount = 0 And mCount_before > 0 Then
                If IO.File.Exists(file_instance) Then
                    IO.File.Delete(file_instance)
                End If
            End If
            mCount_before = mCount
        End If

        ' An item is drawn only if mvalidate marks it valid. An exception for one item deletes it
        ' and jumps past all later items, so none of them are drawn in that paint.
        For index = 1 To mCount
            Try
                If mvalidate(index) = True Then
                    ' The dash style is reset for each item because the pen is shared. The line,
                    ' path, freehand and outline-only branches may set it again from mArray(index,
                    ' 14).
                    Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid
                    e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                    e.Graphics.ResetTransform()
                    ' The chosen branch below rebuilds the region. An image-type item with zero
                    ' width or height, or an item whose mOptions matches no branch, keeps Nothing
                    ' here.
                    mRegions(index) = Nothing
                    ' Redaction fills the path with the item colour at that colour's own alpha, so
                    ' an opaque colour hides the page beneath. The region is the path itself.
                    If mOptions(index) = "redact" Then
                        e.Graphics.ScaleTransform(1 / ratiox, 1 / ratioy)
                        Paint_brush.Color = mColors(index)
                        e.Graphics.FillPath(Paint_brush, mPaths(index))
                        mRegions(index) = New Region(mPaths(index))
                        e.Graphics.ResetTransform()
                    ElseIf mOptions(index) = "highlight" Or mArray(index, 6) = 7 Then
                        ' While PanelResize is shown, the highlight is a plain fill at alpha 128
                        ' and skips the per-pixel work of the other branch.
                        If frmMain.PanelResize.Visible = True Then
                            e.Graphics.ScaleTransform(1 / ratiox, 1 / ratioy)
                            Paint_brush.Color = Color.FromArgb(128, mColors(index))
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                            mRegions(index) = New Region(mPaths(index))
                            e.Graphics.ResetTransform()
                        Else
                            e.Graphics.ScaleTransform(1 / ratiox, 1 / ratioy)
                            Paint_brush.Color = Color.FromArgb(128, mColors(index))
                            ' The bounds are in page pixels, the same space as img, so they cut
                            ' the matching piece of the page out of img.
                            Dim RectF1 As RectangleF = mPaths(index).GetBounds
                            ' A highlight whose bounds round to zero width or height throws here.
                            ' The outer Catch then deletes the item. It is 32-bit ARGB, because
                            ' libgdiplus makes no colour transparent in a 24-bit bitmap.
                            Dim Bitmap1 As New Bitmap(CInt(RectF1.Width), CInt(RectF1.Height), PixelFormat.Format32bppArgb)
                            Dim gfx1 As Graphics = Graphics.FromImage(Bitmap1)
                            gfx1.Clear(Color.White)
                            ' Copies the page area under the highlight onto a white background at
                            ' the bitmap's origin. The bitmap's pixel (0, 0) is therefore the page
                            ' pixel at the top-left of the bounds.
                            gfx1.DrawImage(img, New Rectangle(0, 0, RectF1.Width, RectF1.Height), RectF1, GraphicsUnit.Pixel)
                            Bitmap1.SetResolution(img.HorizontalResolution, img.VerticalResolution)

                            Dim a, b, c As Integer, color_temp As Color
                            Dim find_white As Boolean = False
                            If mColors(index) <> Color.Black Then
                                ' Only non-black highlights scan the page. The scan reads the
                                ' middle row, Y + Height / 2, from left to right and stops at the
                                ' first run of more than 10 pure white pixels. Reads outside the
                                ' page throw and are skipped.
                                a = 0 : b = 0 : c = CInt(RectF1.Y + RectF1.Height / 2)
                                ' The scan stops 10 pixels short of the right edge. For bounds
                                ' starting at X 100 that are 300 wide, it tests x = 100 to 390.
                                For b = CInt(RectF1.X) To CInt(RectF1.X + RectF1.Width - 10)
                                    Try
                                        color_temp = img.GetPixel(b, c)
                                        If color_temp.R = 255 And color_temp.G = 255 And color_temp.B = 255 Then
                                            a = a + 1
                                            If a > 10 Then find_white = True : Exit For
                                        Else
                                            a = 0
                                        End If
                                    Catch ex As Exception
                                    End Try
                                Next
                            End If

                            ' When a white run was found, the colour goes down fully opaque. The
                            ' copied page piece is then drawn back on top with its white made
                            ' transparent, so only the page's non-white pixels sit over the
                            ' colour. Black highlights and areas without a white run get the
                            ' half-transparent fill instead.
                            If find_white = True Then
                                Paint_brush.Color = mColors(index)
                                e.Graphics.FillPath(Paint_brush, mPaths(index))
                                Bitmap1.MakeTransparent(Color.White)
                                ' The destination rectangle is in page pixels under the scaled
                                ' transform and matches the source bounds one to one, so the copy
                                ' lines up with the page area it came from.
                                e.Graphics.DrawImage(Bitmap1, New Rectangle(RectF1.X, RectF1.Y, RectF1.Width, RectF1.Height), New Rectangle(0, 0, RectF1.Width, RectF1.Height), GraphicsUnit.Pixel)
                            Else
                                Paint_brush.Color = Color.FromArgb(128, mColors(index))
                                e.Graphics.FillPath(Paint_brush, mPaths(index))
                            End If

                            ' A new bitmap and Graphics are made for every paint of every such
                            ' highlight and are disposed here.
                            Bitmap1.Dispose()
                            gfx1.Dispose()
                            mRegions(index) = New Region(mPaths(index))
                            e.Graphics.ResetTransform()
                        End If
                    ElseIf mOptions(index) = "outline" Then
                        e.Graphics.ScaleTransform(1 / ratiox, 1 / ratioy)
                        ' When mArray(index, 3) is 4, the outline is rotated by mArray(index, 2)
                        ' degrees about the page origin. It is then shifted back so its rotated
                        ' bounding box starts where the unrotated bounds started.
                        If mArray(index, 3) = 4 Then
                            Dim Rect1 As Rectangle, matrix_rot As Matrix, Path_rotated As GraphicsPath
                            Dim RectF2 As RectangleF = mPaths(index).GetBounds
                            Rect1 = New Rectangle(RectF2.X, RectF2.Y, RectF2.Width, RectF2.Height)
                            matrix_rot = New Matrix : matrix_rot.Rotate(mArray(index, 2), MatrixOrder.Prepend)
                            Path_rotated = New GraphicsPath : Path_rotated.AddRectangle(Rect1) : Path_rotated.Transform(matrix_rot)
                            ' Worked example: bounds at (100, 50), 40 by 20, rotated 90 degrees
                            ' give corners with x from -70 to -50 and y from 100 to 140, so the
                            ' rotated bounds start at (-70, 100). Then xx1 = 100 - (-70) = 170 and
                            ' yy1 = 50 - 100 = -50, which moves that corner back to (100, 50).
                            Dim RectF3 As RectangleF = Path_rotated.GetBounds : Dim xx1 As Integer = CInt(Rect1.X - RectF3.X)
                            Dim yy1 As Integer = CInt(Rect1.Y - RectF3.Y) : Path_rotated.Dispose()
                            e.Graphics.TranslateTransform(xx1, yy1)
                            ' With Prepend, the rotation acts on the path before the translation
                            ' set just above. This matches Path_rotated's order: rotate first,
                            ' then shift.
                            e.Graphics.RotateTransform(mArray(index, 2), MatrixOrder.Prepend)
                            ' Width is the stored multiplier times pattern_width, or 4 units when
                            ' none is stored. Example: a multiplier of 3 on a 300 dpi page gives 9
                            ' page pixels, which shows as 9 / ratiox display pixels.
                            If mArray(index, 5) > 0 Then Paint_Pen2.Width = CType(mArray(index, 5) * pattern_width, Single) Else Paint_Pen2.Width = CType(4 * pattern_width, Single)
                            ' Fill mode comes from mArray(index, 6). Mode 1 fills with the item
                            ' colour, mode 2 draws a dark grey border and then fills, and any
                            ' other value draws the outline only. When mArray(index, 4) is above
                            ' 0, it is the alpha of the colour.
                            If mArray(index, 6) = 1 Then
                                If mArray(index, 4) > 0 Then Paint_brush.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index)) Else Paint_brush.Color = mColors(index)
                                e.Graphics.FillPath(Paint_brush, mPaths(index))
                            ElseIf mArray(index, 6) = 2 Then
                                ' The border is grey (64, 64, 64) whatever the item colour, and
                                ' the fill drawn next lies over the inner half of the border
                                ' stroke.
                                Dim mybrush As Color = Color.FromArgb(255, 64, 64, 64)
                                If mArray(index, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mybrush)
                                Else
                                    Paint_Pen2.Color = mybrush
                                End If
                                e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                                If mArray(index, 4) > 0 Then Paint_brush.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index)) Else Paint_brush.Color = mColors(index)
                                e.Graphics.FillPath(Paint_brush, mPaths(index))
                            Else
                                If mArray(index, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index))
                                Else
                                    Paint_Pen2.Color = mColors(index)
                                End If
                                e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            End If
                            e.Graphics.ResetTransform()
                            ' The region applies the drawing transform to the bare rectangle,
                            ' rotating and then translating by (xx1, yy1), so clicks hit the
                            ' rotated shape in page pixels.
                            Dim _Path_for_region As GraphicsPath = New GraphicsPath : _Path_for_region.AddRectangle(Rect1)
                            Dim matrix1 As New Matrix : matrix1.Rotate(mArray(index, 2), MatrixOrder.Prepend) : _Path_for_region.Transform(matrix1)
                            Dim matrix2 As New Matrix : matrix2.Translate(xx1, yy1) : _Path_for_region.Transform(matrix2)
                            mRegions(index) = New Region(_Path_for_region) : e.Graphics.ResetTransform()
                        Else
                            ' Unrotated outlines start with the same width rule, and the fill mode
                            ' below may then change the width.
                            If mArray(index, 5) > 0 Then Paint_Pen2.Width = CType(mArray(index, 5) * pattern_width, Single) Else Paint_Pen2.Width = CType(4 * pattern_width, Single)
                            If mArray(index, 6) = 1 Then
                                If mArray(index, 4) > 0 Then
                                    Paint_brush.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index))
                                    Paint_Pen2.Width = 4 * ratiox
                                Else
                                    Paint_brush.Color = mColors(index)
                                End If
                                e.Graphics.FillPath(Paint_brush, mPaths(index))
                            ElseIf mArray(index, 6) = 2 Then
                                Dim mybrush As Color = Color.FromArgb(255, 64, 64, 64)
                                If mArray(index, 4) > 0 Then
                                    ' A width of 2 * ratiox in page pixels becomes 2 display
                                    ' pixels once the 1 / ratiox scale applies, so the grey border
                                    ' keeps the same thickness on screen whatever ratiox is.
                                    Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mybrush) : Paint_Pen2.Width = 2 * ratiox
                                Else
                                    Paint_Pen2.Color = mybrush : Paint_Pen2.Width = 2 * ratiox
                                End If
                                e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                                If mArray(index, 4) > 0 Then Paint_brush.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index)) Else Paint_brush.Color = mColors(index)
                                e.Graphics.FillPath(Paint_brush, mPaths(index))
                            ElseIf mArray(index, 6) > 2 Then
                                Dim myhatchstyle As HatchStyle
                                ' Modes 3 to 6 pick cross, light horizontal, light vertical and
                                ' light upward-diagonal hatching in the item colour.
                                Select Case mArray(index, 6)
                                    Case 3
                                        myhatchstyle = HatchStyle.Cross
                                    Case 4
                                        myhatchstyle = HatchStyle.LightHorizontal
                                    Case 5
                                        myhatchstyle = HatchStyle.LightVertical
                                    Case 6
                                        myhatchstyle = HatchStyle.LightUpwardDiagonal
                                End Select
                                Dim mybrush As HatchBrush
                                ' When mArray(index, 8) = 1, the gaps between hatch lines are
                                ' transparent and the page shows through. Otherwise the gaps are
                                ' painted white.
                                If mArray(index, 8) = 1 Then
                                    mybrush = New HatchBrush(myhatchstyle, mColors(index), Color.Transparent)
                                Else
                                    mybrush = New HatchBrush(myhatchstyle, mColors(index), Color.White)
                                End If
                                e.Graphics.FillPath(mybrush, mPaths(index))
                                If mArray(index, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index))
                                Else
                                    Paint_Pen2.Color = mColors(index)
                                End If
                                ' The border drawn around a hatch uses one unit less than the
                                ' stored multiplier: a multiplier of 3 gives 2 * pattern_width. A
                                ' multiplier of 1 or less draws no border.
                                Paint_Pen2.Width = CType((mArray(index, 5) - 1) * pattern_width, Single)
                                If mArray(index, 5) > 1 Then
                                    e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                                End If
                            Else
                                ' Outline-only mode. The dash style from mArray(index, 14) is 1
                                ' for dotted, 2 for dashed and otherwise solid. It is applied only
                                ' when no alpha is stored; with an alpha, the line stays solid
                                ' from the per-item reset.
                                If mArray(index, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index))
                                Else
                                    If mArray(index, 14) = 1 Then Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dot _
                                    Else If mArray(index, 14) = 2 Then Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dash _
                                    Else Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid
                                    Paint_Pen2.Color = mColors(index)
                                End If
                                e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            End If

                            ' For outline-only rectangles, the region is the bounds traced as a
                            ' closed figure and widened by a 10 * ratiox pen. The widened bounds
                            ' reach about 5 * ratiox page pixels, or 5 display pixels, beyond the
                            ' edge.
                            If mArray(index, 6) = 0 Then
                                Dim _Path_for_region As GraphicsPath = New GraphicsPath()
                                Dim _rectf_bounds As RectangleF = mPaths(index).GetBounds()
                                Dim p1, p2, p3, p4 As Point
                                p1.X = CInt(_rectf_bounds.X)
                                p1.Y = CInt(_rectf_bounds.Y)
                                p2.X = CInt(_rectf_bounds.X + _rectf_bounds.Width)
                                p2.Y = CInt(_rectf_bounds.Y)
                                p3.X = CInt(_rectf_bounds.X + _rectf_bounds.Width)
                                p3.Y = CInt(_rectf_bounds.Y + _rectf_bounds.Height)
                                p4.X = CInt(_rectf_bounds.X)
                                p4.Y = CInt(_rectf_bounds.Y + _rectf_bounds.Height)

                                _Path_for_region.AddLine(p1, p2)
                                _Path_for_region.AddLine(p2, p3)
                                _Path_for_region.AddLine(p3, p4)
                                _Path_for_region.CloseFigure()
                                _Path_for_region.Widen(New Pen(Color.Black, 10 * ratiox))
                                Dim rectf5 As RectangleF = _Path_for_region.GetBounds()

                                mRegions(index) = New Region(rectf5)

                            Else 'all other operations
                                ' Filled, bordered and hatched outlines use the plain bounds of
                                ' the path as their region.
                                Dim rectf5 As RectangleF = mPaths(index).GetBounds()
                                mRegions(index) = New Region(rectf5)
                            End If
                        End If
                        e.Graphics.ResetTransform()
                    ElseIf mOptions(index) = "path" Then
                        e.Graphics.ScaleTransform(1 / ratiox, 1 / ratioy)
                        ' Arrow caps come from mArray(index, 7): 1 puts an arrow at the end, 2 at
                        ' the start and 3 at both, and a plain end is round. An AdjustableArrowCap
                        ' is sized in multiples of the pen width, so arrows grow with the line.
                        Select Case mArray(index, 7)
                            Case 1
                                Dim myarrow1 As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomEndCap = myarrow1
                                Paint_Pen2.StartCap = LineCap.Round
                            Case 2
                                Dim myarrow2 As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = myarrow2
                                Paint_Pen2.EndCap = LineCap.Round
                            Case 3
                                Dim myarrow3 As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = myarrow3
                                Paint_Pen2.CustomEndCap = myarrow3
                            Case Else
                                Paint_Pen2.StartCap = LineCap.Round
                                Paint_Pen2.EndCap = LineCap.Round
                        End Select
                        ' Paths use the same width rule as outlines. The dash style is then set
                        ' for every path, whatever its fill mode.
                        If mArray(index, 5) > 0 Then Paint_Pen2.Width = CType(mArray(index, 5) * pattern_width, Single) Else Paint_Pen2.Width = CType(4 * pattern_width, Single)
                        If mArray(index, 14) = 1 Then Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dot _
                        Else If mArray(index, 14) = 2 Then Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dash _
                        Else Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid

                        If mArray(index, 6) = 1 Then
                            If mArray(index, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index))
                            Else
                                Paint_brush.Color = mColors(index)
                                ' A pure white fill without alpha is drawn as light grey (240,
                                ' 240, 240).
                                If mColors(index) = Color.White Then Paint_brush.Color = Color.FromArgb(255, 240, 240, 240)
                            End If
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                        ElseIf mArray(index, 6) = 2 Then
                            ' CloseFigure changes the stored path itself, so a path drawn once in
                            ' mode 2 stays closed for later paints and for any later fill mode.
                            mPaths(index).CloseFigure()
                            Dim mybrush As Color = Color.FromArgb(255, 64, 64, 64)
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mybrush)
                            Else
                                Paint_Pen2.Color = mybrush
                            End If
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            If mArray(index, 4) > 0 Then Paint_brush.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index)) Else Paint_brush.Color = mColors(index)
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                        ElseIf mArray(index, 6) > 2 Then
                            Dim myhatchstyle As HatchStyle
                            Select Case mArray(index, 6)
                                Case 3
                                    myhatchstyle = HatchStyle.Cross
                                Case 4
                                    myhatchstyle = HatchStyle.LightHorizontal
                                Case 5
                                    myhatchstyle = HatchStyle.LightVertical
                                Case 6
                                    myhatchstyle = HatchStyle.LightUpwardDiagonal
                            End Select
                            Dim mybrush As HatchBrush
                            If mArray(index, 8) = 1 Then
                                mybrush = New HatchBrush(myhatchstyle, mColors(index), Color.Transparent)
                            Else
                                mybrush = New HatchBrush(myhatchstyle, mColors(index), Color.White)
                            End If
                            e.Graphics.FillPath(mybrush, mPaths(index))
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index))
                            Else
                                Paint_Pen2.Color = mColors(index)
                            End If
                            Paint_Pen2.Width = CType((mArray(index, 5) - 1) * pattern_width, Single)
                            If mArray(index, 5) > 1 Then
                                e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            End If
                        Else
                            ' Outline-only paths draw only the stroke, with the caps and dash
                            ' style set above.
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index))
                            Else
                                Paint_Pen2.Color = mColors(index)
                            End If
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                        End If

                        ' A filled, bordered or hatched path is hit within its own shape. An
                        ' outline-only path is hit anywhere inside its bounding rectangle.
                        If mArray(index, 6) > 0 Then
                            mRegions(index) = New Region(mPaths(index))
                        Else
                            Dim rectf5 As RectangleF = mPaths(index).GetBounds()
                            mRegions(index) = New Region(rectf5)
                        End If
                        e.Graphics.ResetTransform()
                    ElseIf mOptions(index) = "line" Then
                        e.Graphics.ScaleTransform(1 / ratiox, 1 / ratioy)
                        ' Lines use the same arrow rule as paths, but the plain ends use NoAnchor
                        ' instead of round caps.
                        Select Case mArray(index, 7)
                            Case 1
                                Dim myarrow1 As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomEndCap = myarrow1
                                Paint_Pen2.StartCap = LineCap.NoAnchor
                            Case 2
                                Dim myarrow2 As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = myarrow2
                                Paint_Pen2.EndCap = LineCap.NoAnchor
                            Case 3
                                Dim myarrow3 As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = myarrow3
                                Paint_Pen2.CustomEndCap = myarrow3
                            Case Else
                                Paint_Pen2.StartCap = LineCap.NoAnchor
                                Paint_Pen2.EndCap = LineCap.NoAnchor
                        End Select
                        ' Lines take their width and alpha like paths, and then their dash style.
                        If mArray(index, 5) > 0 Then Paint_Pen2.Width = CType(mArray(index, 5) * pattern_width, Single) Else Paint_Pen2.Width = CType(4 * pattern_width, Single)
                        If mArray(index, 4) > 0 Then
                            Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index))
                        Else
                            Paint_Pen2.Color = mColors(index)
                        End If
                        If mArray(index, 14) = 1 Then Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dot _
                        Else If mArray(index, 14) = 2 Then Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dash _
                        Else Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid


                        ' A non-zero mArray(index, 13) bends the line into a circular arc through
                        ' its end points. The sign picks the side it bows to by swapping the end
                        ' points.
                        If mArray(index, 13) <> 0 Then
                            Try
                            Dim bowheight As Integer = CInt(mArray(index, 13))
                            Dim reversearc As Boolean = False
                            If bowheight < 0 Then reversearc = True
                            ' The stored bow is multiplied by ratiox into page pixels, so the
                            ' arc's height on screen matches the stored value in display pixels.
                            bowheight = CInt(Math.Abs(bowheight) * ratiox)
                            Dim pfrom, pto As PointF
                            If reversearc = False Then
                                ' Only the first and last points of the stored path are used, and
                                ' any points between them do not affect the arc.
                                pfrom = mPaths(index).PathPoints(0)
                                pto = mPaths(index).GetLastPoint()
                            Else
                                pto = mPaths(index).PathPoints(0)
                                pfrom = mPaths(index).GetLastPoint()
                            End If
                            Dim chordlength As Integer = CInt(Math.Sqrt((pto.X - pfrom.X) * (pto.X - pfrom.X) + (pto.Y - pfrom.Y) * (pto.Y - pfrom.Y)))
                            ' This is the direction of the chord in degrees. Acos gives only 0 to
                            ' 180, so a chord pointing up the page, with a negative Y change, is
                            ' mapped to 360 minus that value below. Angles under 0.1 are raised to
                            ' 0.1.
                            Dim chordangle As Single = Math.Acos((pto.X - pfrom.X) / chordlength) * 180 / Math.PI
                            If chordangle >= 0.1 Then
                            Else
                                chordangle = 0.1
                            End If
                            If (pto.Y - pfrom.Y) < 0 Then
                                chordangle = 360 - chordangle
                            End If
                            ' Arc height comes from the stored value times ratiox. Example: a
                            ' 200-unit chord with a stored value of 25 and ratiox 2 gives a height
                            ' of 50 and radius2 = (100*100 + 50*50) / 100 = 125.
                            Dim radius2 As Integer = CInt(((chordlength / 2) * (chordlength / 2) + (bowheight * bowheight)) / (bowheight * 2))
                            Dim arcsize As Single = radius2 * 2
                            ' The sweep passed to AddArc is twice the half-angle whose cosine is
                            ' (radius2 - height) / radius2. In the same example, acos(75/125) is
                            ' about 53.1 degrees, so the sweep is about 106 degrees.
                            Dim arclen As Integer = CInt(Math.Acos((radius2 - bowheight) / radius2) * 180 / Math.PI * 2)
                            ' The arc is centred on the angle chordangle + 270. Example: a chord
                            ' running left to right has chordangle 0.1. With a 106-degree sweep,
                            ' startangle is 0.1 + 270 - 53 = 217.1 and the sweep ends at 323.1.
                            ' That is centred on 270, the top of the circle in y-down coordinates,
                            ' so the arc bows upward.
                            Dim startangle As Single = chordangle + 270 - (arclen / 2)
                            Dim path1 As GraphicsPath = New GraphicsPath()
                            ' AddArc takes the circle's bounding square with its corner at pfrom,
                            ' which puts the arc elsewhere. The offset computed next moves the
                            ' arc's first point onto pfrom.
                            path1.AddArc(New Rectangle(CInt(pfrom.X), CInt(pfrom.Y), CInt(arcsize), CInt(arcsize)), startangle, arclen)
                            Dim _diffx As Integer = CInt(pfrom.X - path1.PathPoints(0).X)
                            Dim _diffy As Integer = CInt(pfrom.Y - path1.PathPoints(0).Y)
                            ' This translation moves only the drawing and is not reset until the
                            ' end of the line branch. The path keeps its untranslated points, so
                            ' the same shift is added to the region bounds by hand.
                            e.Graphics.TranslateTransform(_diffx, _diffy)
                            e.Graphics.DrawPath(Paint_Pen2, path1)
                            ' Widening by a 10 * ratiox pen pads the region by about 5 display
                            ' pixels around the arc before its bounds are taken.
                            path1.Widen(New Pen(Color.Black, 10 * ratiox))
                            Dim rectf5 As RectangleF = path1.GetBounds()
                            rectf5.X = rectf5.X + _diffx
                            rectf5.Y = rectf5.Y + _diffy
                            mRegions(index) = New Region(rectf5)
                            Catch ex As Exception
                                ' Any failure in the arc maths beeps and clears the bow, so later
                                ' paints draw the line straight. The line then gets a region from
                                ' its straight path widened by 10 * ratiox.
                                Beep()
                                mArray(index, 13) = 0
                                e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                                Dim _path1 As New GraphicsPath
                                ' Widening a clone leaves the stored path unchanged.
                                _path1 = mPaths(index).Clone
                                _path1.Widen(New Pen(Color.Black, 10 * ratiox))
                                mRegions(index) = New Region(_path1)
                            End Try

                        Else
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            ' A straight line's hit area is the line widened by a 10 * ratiox pen,
                            ' so a thin line can still be clicked. libgdiplus leaves a path unwidened, so the band
                            ' is built from the end points: 5 * ratiox on each side of the line.
                            Dim _path1 As New GraphicsPath
                            Dim lp0 As PointF = mPaths(index).PathPoints(0)
                            Dim lp1 As PointF = mPaths(index).GetLastPoint()
                            ' Worked example: from (0, 0) to (300, 400) the length is 500. With
                            ' ratiox 2, lw = 10 / 500 = 0.02 and ln = (-8, 6), a perpendicular of
                            ' length 10, so the band is 20 page pixels wide. Math.Max(1, ...)
                            ' keeps a zero-length line from dividing by zero, and its band then
                            ' has no area.
                            Dim lw As Single = CSng(5 * ratiox / Math.Max(1, Math.Sqrt((lp1.X - lp0.X) ^ 2 + (lp1.Y - lp0.Y) ^ 2)))
                            Dim ln As New PointF(-(lp1.Y - lp0.Y) * lw, (lp1.X - lp0.X) * lw)
                            _path1.AddPolygon(New PointF() {New PointF(lp0.X + ln.X, lp0.Y + ln.Y), New PointF(lp1.X + ln.X, lp1.Y + ln.Y), New PointF(lp1.X - ln.X, lp1.Y - ln.Y), New PointF(lp0.X - ln.X, lp0.Y - ln.Y)})
                            mRegions(index) = New Region(_path1)
                            e.Graphics.ResetTransform()
                        End If
                        e.Graphics.ResetTransform()

                    ElseIf mOptions(index) = "freehand" Then
                        e.Graphics.ScaleTransform(1 / ratiox, 1 / ratioy)
                        ' Freehand uses the same arrow choice as paths. Values 0, 4 and any value
                        ' other than 1 to 3 give round ends.
                        Select Case mArray(index, 7)
                            Case 1
                                Dim myarrow1 As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomEndCap = myarrow1
                                Paint_Pen2.StartCap = LineCap.Round
                            Case 2
                                Dim myarrow2 As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = myarrow2
                                Paint_Pen2.EndCap = LineCap.Round
                            Case 3
                                Dim myarrow3 As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = myarrow3
                                Paint_Pen2.CustomEndCap = myarrow3
                            Case 4
                                Paint_Pen2.StartCap = LineCap.Round
                                Paint_Pen2.EndCap = LineCap.Round
                            Case 0
                                Paint_Pen2.StartCap = LineCap.Round
                                Paint_Pen2.EndCap = LineCap.Round
                            Case Else
                                Paint_Pen2.StartCap = LineCap.Round
                                Paint_Pen2.EndCap = LineCap.Round
                        End Select
                        If mArray(index, 5) > 0 Then Paint_Pen2.Width = CType(mArray(index, 5) * pattern_width, Single) Else Paint_Pen2.Width = CType(4 * pattern_width, Single)
                        If mArray(index, 6) = 1 Then
                            If mArray(index, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index))
                            Else
                                Paint_brush.Color = mColors(index)
                                If mColors(index) = Color.White Then Paint_brush.Color = Color.FromArgb(255, 240, 240, 240)
                            End If
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                        ElseIf mArray(index, 6) = 2 Then
                            mPaths(index).CloseFigure()
                            Dim mybrush As Color = Color.FromArgb(255, 64, 64, 64)
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mybrush)
                            Else
                                Paint_Pen2.Color = mybrush
                            End If
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            If mArray(index, 4) > 0 Then Paint_brush.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index)) Else Paint_brush.Color = mColors(index)
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                        ElseIf mArray(index, 6) > 2 Then
                            Dim myhatchstyle As HatchStyle
                            Select Case mArray(index, 6)
                                Case 3
                                    myhatchstyle = HatchStyle.Cross
                                Case 4
                                    myhatchstyle = HatchStyle.LightHorizontal
                                Case 5
                                    myhatchstyle = HatchStyle.LightVertical
                                Case 6
                                    myhatchstyle = HatchStyle.LightUpwardDiagonal
                            End Select
                            Dim mybrush As HatchBrush
                            If mArray(index, 8) = 1 Then
                                mybrush = New HatchBrush(myhatchstyle, mColors(index), Color.Transparent)
                            Else
                                mybrush = New HatchBrush(myhatchstyle, mColors(index), Color.White)
                            End If
                            e.Graphics.FillPath(mybrush, mPaths(index))
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index))
                            Else
                                Paint_Pen2.Color = mColors(index)
                            End If
                            Paint_Pen2.Width = CType((mArray(index, 5) - 1) * pattern_width, Single)
                            If mArray(index, 5) > 1 Then
                                e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            End If
                        Else
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(CInt(mArray(index, 4)), mColors(index))
                            Else
                                Paint_Pen2.Color = mColors(index)
                            End If
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                        End If

                        ' The freehand hit area is a rectangle: the bounds of the stroke widened
                        ' by a 10 * ratiox pen. A click inside that box counts even when it is off
                        ' the stroke.
                        Dim _path1 As New GraphicsPath
                        _path1 = mPaths(index).Clone
                        _path1.Widen(New Pen(Color.Black, 10 * ratiox))
                        Dim rectf5 As RectangleF = _path1.GetBounds()
                        mRegions(index) = New Region(rectf5)
                        e.Graphics.ResetTransform()

                    ElseIf mOptions(index) = "text" Then
                        e.Graphics.ScaleTransform(1 / ratiox, 1 / ratioy)
                        ' Text geometry is the bounds of the stored path, and the string is drawn
                        ' at the top-left corner of those bounds.
                        Dim rectf3 As RectangleF = mPaths(index).GetBounds
                        Dim horizontaltext As Boolean = False
                        Dim rectf4 As Rectangle
                        ' For 90, 270, 180, 360 and 0 degrees, the code rotates about the draw
                        ' point and computes rectf4, the box the text covers after rotation and
                        ' alignment. Any other angle leaves horizontaltext False and goes to the
                        ' general rotation below.
                        Select Case mArray(index, 2)
                            Case 90
                                e.Graphics.RotateTransform(90)
                                ' The translation is chosen so the draw point maps to itself.
                                ' Worked example for 90: (X, Y) shifts to (Y, -X), and a 90-degree
                                ' rotation sends (x, y) to (-y, x), which gives (X, Y) again. The
                                ' 270 and 180 cases are built the same way.
                                e.Graphics.TranslateTransform(rectf3.Y - rectf3.X, 0 - rectf3.X - rectf3.Y)
                                rectf4.X = CInt(rectf3.X - rectf3.Height)
                                ' mArray(index, 16) is the alignment, 0 near, 1 centre and 2 far,
                                ' matching the StringFormat set below. The box moves back along
                                ' the text direction by none, half or all of the text length.
                                If mArray(index, 16) = 0 Then
                                    rectf4.Y = CInt(rectf3.Y)
                                ElseIf mArray(index, 16) = 1 Then
                                    rectf4.Y = CInt(rectf3.Y - (rectf3.Width / 2))
                                ElseIf mArray(index, 16) = 2 Then
                                    rectf4.Y = CInt(rectf3.Y - rectf3.Width)
                                End If
                                rectf4.Width = CInt(rectf3.Height)
                                rectf4.Height = CInt(rectf3.Width)
                                horizontaltext = True
                            Case 270
                                e.Graphics.RotateTransform(270)
                                e.Graphics.TranslateTransform(0 - rectf3.Y - rectf3.X, rectf3.X - rectf3.Y)
                                rectf4.X = CInt(rectf3.X)
                                If mArray(index, 16) = 0 Then
                                    rectf4.Y = CInt(rectf3.Y - (rectf3.Width))
                                ElseIf mArray(index, 16) = 1 Then
                                    rectf4.Y = CInt(rectf3.Y - (rectf3.Width / 2))
                                ElseIf mArray(index, 16) = 2 Then
                                    rectf4.Y = CInt(rectf3.Y)
                                End If
                                rectf4.Width = CInt(rectf3.Height)
                                rectf4.Height = CInt(rectf3.Width)
                                horizontaltext = True
                            Case 180
                                e.Graphics.RotateTransform(180)
                                e.Graphics.TranslateTransform(0 - rectf3.X - rectf3.X, 0 - rectf3.Y - rectf3.Y)
                                If mArray(index, 16) = 0 Then
                                    rectf4.X = CInt(rectf3.X - rectf3.Width)
                                ElseIf mArray(index, 16) = 1 Then
                                    rectf4.X = CInt(rectf3.X - rectf3.Width / 2)
                                ElseIf mArray(index, 16) = 2 Then
                                    rectf4.X = CInt(rectf3.X)
                                End If
                                rectf4.Y = CInt(rectf3.Y - rectf3.Height)
                                rectf4.Width = CInt(rectf3.Width)
                                rectf4.Height = CInt(rectf3.Height)
                                horizontaltext = True
                            ' At 360 and 0 degrees no rotation is needed. With centre alignment
                            ' the text is centred on X, so text at X 400 that is 120 wide gives
                            ' rectf4 starting at 340.
                            Case 360
                                If mArray(index, 16) = 0 Then
                                    rectf4.X = CInt(rectf3.X)
                                ElseIf mArray(index, 16) = 1 Then
                                    rectf4.X = CInt(rectf3.X - rectf3.Width / 2)
                                ElseIf mArray(index, 16) = 2 Then
                                    rectf4.X = CInt(rectf3.X - rectf3.Width)
                                End If
                                rectf4.Y = CInt(rectf3.Y)
                                rectf4.Width = CInt(rectf3.Width)
                                rectf4.Height = CInt(rectf3.Height)
                                horizontaltext = True
                            Case 0
                                If mArray(index, 16) = 0 Then
                                    rectf4.X = CInt(rectf3.X - rectf3.Width)
                                ElseIf mArray(index, 16) = 1 Then
                                    rectf4.X = CInt(rectf3.X - rectf3.Width / 2)
                                ElseIf mArray(index, 16) = 2 Then
                                    rectf4.X = CInt(rectf3.X - rectf3.Width)
                                End If
                                rectf4.Y = CInt(rectf3.Y)
                                rectf4.Width = CInt(rectf3.Width)
                                rectf4.Height = CInt(rectf3.Height)
                                horizontaltext = True
                        End Select
                        If horizontaltext = True Then
                            Paint_brush.Color = mColors(index)
                            ' When HighlightText is set, near-aligned text gets yellow behind its
                            ' unrotated bounds. Centre or far alignment gets it only at angle 0,
                            ' behind the shifted box rectf4.
                            If HighlightText = True Then
                                If mArray(index, 16) = 0 Then
                                    e.Graphics.FillRectangle(Brushes.Yellow, rectf3)
                                Else
                                    If mArray(index, 2) = 0 Then e.Graphics.FillRectangle(Brushes.Yellow, rectf4)
                                End If
                            End If
                            ' DrawString is given a point, so Far alignment ends the text at that
                            ' point and Center centres it there. This is why rectf4 was shifted
                            ' back.
                            Dim fmt As New StringFormat
                            If mArray(index, 16) = 2 Then
                                fmt.Alignment = StringAlignment.Far
                            ElseIf mArray(index, 16) = 1 Then
                                fmt.Alignment = StringAlignment.Center
                            Else
                                fmt.Alignment = StringAlignment.Near
                            End If
                            e.Graphics.DrawString(mText(index), mFonts(index), Paint_brush, rectf3.X, rectf3.Y, fmt)
                            If mArray(index, 16) = 0 Then
                                ' Near-aligned text at 90, 180, 270 or 360 degrees is hit through
                                ' rectf4, and at 0 degrees through its path bounds. Centre and far
                                ' alignment use rectf4.
                                If mArray(index, 2) > 0 Then mRegions(index) = New Region(rectf4) Else mRegions(index) = New Region(rectf3)
                            Else
                                mRegions(index) = New Region(rectf4)
                            End If
                        Else
                            ' Any other angle rotates the text about the page origin and shifts it
                            ' back by (xx1, yy1), the same method as rotated outlines. The text is
                            ' near-aligned, and the region uses the same rotate-then-translate
                            ' pair.
                            Paint_brush.Color = mColors(index)
                            Dim rectf6 As Rectangle = New Rectangle(rectf3.X, rectf3.Y, rectf3.Width, rectf3.Height)
                            Dim matrix_rot As Matrix, Path_rotated As GraphicsPath
                            matrix_rot = New Matrix : matrix_rot.Rotate(mArray(index, 2), MatrixOrder.Prepend)
                            ' Path_rotated only measures the rotated bounds and is disposed right
                            ' after.
                            Path_rotated = New GraphicsPath : Path_rotated.AddRectangle(rectf6) : Path_rotated.Transform(matrix_rot)
                            Dim rectf7 As RectangleF = Path_rotated.GetBounds : Dim xx1 As Integer = CInt(rectf6.X - rectf7.X)
                            Dim yy1 As Integer = CInt(rectf6.Y - rectf7.Y) : Path_rotated.Dispose()
                            e.Graphics.TranslateTransform(xx1, yy1)
                            e.Graphics.RotateTransform(mArray(index, 2), MatrixOrder.Prepend)
                            Dim fmt As New StringFormat : fmt.Alignment = StringAlignment.Near
                            e.Graphics.DrawString(mText(index), mFonts(index), Paint_brush, rectf3.X, rectf3.Y, fmt)
                            e.Graphics.ResetTransform()
                            Dim _Path_for_region As GraphicsPath = New GraphicsPath : _Path_for_region.AddRectangle(rectf6)
                            Dim matrix1 As New Matrix : matrix1.Rotate(mArray(index, 2), MatrixOrder.Prepend) : _Path_for_region.Transform(matrix1)
                            Dim matrix2 As New Matrix : matrix2.Translate(xx1, yy1) : _Path_for_region.Transform(matrix2)
                            mRegions(index) = New Region(_Path_for_region)
                        End If
                        e.Graphics.ResetTransform()
                    ElseIf mOptions(index) = "image" Or mOptions(index) = "barcode" Or mOptions(index) = "curved text" Then
                        ' Image, barcode and curved-text items draw a stored bitmap into the
                        ' path's bounds. An item with zero width or height is skipped and keeps no
                        ' region.
                        Dim rectf1 As RectangleF = mPaths(index).GetBounds
                        If rectf1.Width > 0 And rectf1.Height > 0 Then
                            e.Graphics.ScaleTransform(1 / ratiox, 1 / ratioy)
                            If mArray(index, 4) > 0 Then
                                ' libgdiplus blends a 24-bit image drawn with an alpha as if over
                                ' black; a 32-bit ARGB copy lets the page show through.
                                If mImage(index).PixelFormat <> PixelFormat.Format32bppArgb Then mImage(index) = New Bitmap(mImage(index))
                                ' mArray(index, 4) becomes the alpha scale of the colour matrix. A
                                ' value of 128 gives about 0.5 and halves every pixel's alpha,
                                ' while the other rows leave colour unchanged.
                                Dim alpha_number As Single = mArray(index, 4) / 255
                                Dim mMatrix(4)() As Single
                                mMatrix(0) = New Single() {1, 0, 0, 0, 0}
                                mMatrix(1) = New Single() {0, 1, 0, 0, 0}
                                mMatrix(2) = New Single() {0, 0, 1, 0, 0}
                                mMatrix(3) = New Single() {0, 0, 0, alpha_number, 0}
                                mMatrix(4) = New Single() {0, 0, 0, 0, 1}
                                Dim clrMatrix As New ColorMatrix(mMatrix)
                                Dim imgAttr As New ImageAttributes
                                imgAttr.SetColorMatrix(clrMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)

                                ' The image keeps its aspect ratio: a tall image takes the width
                                ' of the bounds, and a wide one takes their height. Example:
                                ' bounds 200 wide and a 100 by 300 image give a 200 by 600
                                ' drawing, which can extend past the stored bounds.
                                If mImage(index).Height >= mImage(index).Width Then
                                    e.Graphics.DrawImage(mImage(index), New Rectangle(rectf1.X, rectf1.Y, rectf1.Width, rectf1.Width / (mImage(index).Width) * mImage(index).Height), 0, 0, mImage(index).Width, mImage(index).Height, GraphicsUnit.Pixel, imgAttr)
                                Else
                                    e.Graphics.DrawImage(mImage(index), New Rectangle(rectf1.X, rectf1.Y, rectf1.Height / (mImage(index).Height) * mImage(index).Width, rectf1.Height), 0, 0, mImage(index).Width, mImage(index).Height, GraphicsUnit.Pixel, imgAttr)
                                End If

                            Else
                                If mOptions(index) = "curved text" Then
                                    If mImage(index).Height >= mImage(index).Width Then
                                        e.Graphics.DrawImage(mImage(index), rectf1.X, rectf1.Y, rectf1.Width, rectf1.Width / (mImage(index).Width) * mImage(index).Height)
                                    Else
                                        e.Graphics.DrawImage(mImage(index), rectf1.X, rectf1.Y, rectf1.Height / (mImage(index).Height) * mImage(index).Width, rectf1.Height)
                                    End If
                                Else
                                    If mImage(index).Height >= mImage(index).Width Then
                                        e.Graphics.DrawImage(mImage(index), rectf1.X, rectf1.Y, rectf1.Width, rectf1.Width / (mImage(index).Width) * mImage(index).Height)
                                    Else
                                        e.Graphics.DrawImage(mImage(index), rectf1.X, rectf1.Y, rectf1.Height / (mImage(index).Height) * mImage(index).Width, rectf1.Height)
                                    End If
                                End If
                            End If

                            ' The region is the stored path, not the size of the drawn image.
                            mRegions(index) = New Region(mPaths(index))
                            e.Graphics.ResetTransform()
                        Else

                        End If
                    End If
                    e.Graphics.ResetTransform()
                End If
            Catch ex As Exception
                ' A failure removes the item through frmMain, clears the current and newly
                ' inserted items, hides the resize panel and reports E130 with the exception text.
                frmMain.deletecurrentitem(index)
                currentitem = 0
                newinsert = 0
                PanelResize.Visible = False
                frmMain.reporterror("E130", ex.Message)
                ' Later items are not drawn in this paint.
                GoTo ending
            End Try
        Next
ending:
        Try
            ' The region bounds are in page pixels, and dividing by the ratios gives display
            ' pixels for the red box. If the current item's region is Nothing, this throws, the
            ' exception is ignored and no box is drawn.
            Dim rectf6 As RectangleF = mRegions(currentitem).GetBounds(e.Graphics)
            Dim rect5 As Rectangle
            If mOptions(currentitem) = "path" Or mOptions(currentitem) = "line" Then
                ' Paths and lines get 2 pixels of padding on each side, and other items get 6.
                ' Example: region bounds at X 400 and 200 wide, with ratiox 4, give a box starting
                ' at 94 that is 62 wide.
                rect5 = New Rectangle(CInt(((rectf6.X) / ratiox) - 2), CInt((rectf6.Y / ratioy) - 2), CInt((rectf6.Width / ratiox) + 4), CInt((rectf6.Height / ratioy) + 4))
            Else
                rect5 = New Rectangle(CInt(((rectf6.X) / ratiox) - 6), CInt((rectf6.Y / ratioy) - 6), CInt((rectf6.Width / ratiox) + 12), CInt((rectf6.Height / ratioy) + 12))
            End If
            Dim mypen As Pen = New Pen(Color.Red, 2)
            e.Graphics.DrawRectangle(mypen, rect5)

            ' For a newly inserted path or line, findpoint runs after the box is drawn.
            If newinsert > 0 Then
                If mOptions(currentitem) = "path" Or mOptions(currentitem) = "line" Then findpoint()
            End If

        Catch ex As Exception
        End Try

        ' The help text appears only when the newly inserted item is also the current one. Because
        ' newinsert is cleared at the end of every paint, it shows on the first paint after an
        ' insert.
        If newinsert = currentitem And newinsert > 0 Then
            Dim mystring As String
            If mOptions(currentitem) = "path" Then
                mystring = " Click it. Drag it. Edit it." & vbCrLf & " Click any corner point and move a line"
            ElseIf mOptions(currentitem) = "line" Then
                mystring = " Click it. Drag it. Edit it." & vbCrLf & " Click end points and adjust the line"
            Else
                mystring = " Click it. Drag it. Edit it."
            End If
            frmMain.helpmessage(mystring, 0, 0)
        End If
        newinsert = 0
    End Sub

#End Region

End Class
