' Draws each markup item that passes mvalidate, from index 1 to mCount, in one pass of GDI+ calls.
' The drawing style comes from the item's mOptions kind and the numbers in its mArray row, and
' color, path, font, text and image come from the parallel arrays at the same index. Paint_Pen2
' and Paint_brush are shared by all items, so a width, color, dash style or cap set for one item
' carries into the next unless that item sets it again. frmMain.pre_savemarkup runs before the
' loop and savetemppage after it. The markup counters are then cleared, and any exception ends the
' pass through frmMain.reporterror.
Imports System.IO
Imports System.Security
Imports System.Security.Permissions
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Math
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns at once when there are no items, so a second call after a successful pass, which
    ''' sets mCount to 0, draws nothing.
    ''' </summary>
    Sub savemarkup()
        Dim mRect As Rectangle
        Dim mscale As Integer
        If mCount <= 0 Then Exit Sub
        ' The resolution divided by 100 is put into an Integer with banker's rounding: 300 dpi
        ' gives 3, 96 dpi gives 1, 150 dpi gives 2, 250 dpi gives 2, and anything below 50 dpi
        ' gives 0. mscale multiplies most pen widths and some pattern spacings below.
        mscale = img.HorizontalResolution / 100
        ' ratiox compares the full image with the picture shown in PictureBox2; a 2550-pixel-wide
        ' image shown at 850 pixels gives 3. It sets several pen widths, pattern steps, the curve
        ' depth and the font size below.
        ratiox = img.Width / PictureBox2.Image.Width
        ratioy = img.Height / PictureBox2.Image.Height

        ' Called outside the Try, so an exception from it is not reported as E501.
        frmMain.pre_savemarkup()

        ' Lets pending window messages be processed before the drawing loop starts.
        Application.DoEvents()
        Try
            ' Items are numbered from 1; index 0 of the parallel arrays is not drawn here.
            For i As Integer = 1 To mCount
                ' Items that fail mvalidate are skipped, but the transform is still reset for them
                ' at the bottom of the loop.
                If mvalidate(i) = True Then
                    ' The pen is shared by every item, so its dash style is put back to solid
                    ' first; a dotted item drawn earlier would otherwise leave later strokes
                    ' dotted.
                    Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid
                    gt.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    gt.ResetTransform()

                    ' The stored region of each drawn item is cleared; items skipped by mvalidate
                    ' keep theirs.
                    mRegions(i) = Nothing

                    ' Redactions are filled with the item's own color and get no outline.
                    If mOptions(i) = "redact" Then ' redact tools
                        Paint_brush.Color = mColors(i)
                        gt.FillPath(Paint_brush, mPaths(i))
                    ElseIf mOptions(i) = "highlight" Or mArray(i, 6) = 7 Then 'highlighter
                        Paint_brush.Color = Color.FromArgb(128, mColors(i))
                        'backtrack to see if there's text underneath
                        Dim b As RectangleF = mPaths(i).GetBounds
                        ' The bounds are converted to whole pixels. Bounds with zero width or
                        ' height make this constructor throw, and that ends the whole save in the
                        ' outer Catch. It is 32-bit ARGB, as on screen, for MakeTransparent below.
                        Dim temp1 As New Bitmap(b.Width, b.Height, Imaging.PixelFormat.Format32bppArgb)
                        ' temp1 receives, at 1:1 scale over white, the part of img that lies under
                        ' the highlight's bounds, so it holds what the highlight will cover.
                        Dim bg As Graphics = Graphics.FromImage(temp1)
                        bg.Clear(Color.White)
                        bg.DrawImage(img, New Rectangle(0, 0, b.Width, b.Height), b, GraphicsUnit.Pixel)
                        temp1.SetResolution(img.HorizontalResolution, img.VerticalResolution)
                        Dim textflag As Boolean = False
                        ' Black highlights skip the scan, so they are always drawn as a
                        ' half-transparent fill.
                        If mColors(i) <> Color.Black Then
                            Dim pc As Integer = 0
                            ' More than 10 pure white pixels on the middle row count as text on a
                            ' light background. A pixel read that throws is swallowed, so the scan
                            ' just moves on. The last 10 columns of the bounds are not sampled.
                            For a As Integer = b.X To b.X + b.Width - 10
                                Dim cl As Color
                                Try
                                    ' Samples come from img itself, not temp1, along the row at
                                    ' the vertical middle of the bounds; bounds at Y 200 with
                                    ' height 30 read row 215.
                                    cl = img.GetPixel(a, CInt(b.Y + b.Height / 2))
                                    ' Only exact white counts; a near-white pixel such as 254,
                                    ' 255, 255 does not.
                                    If cl.R = 255 And cl.G = 255 And cl.B = 255 Then
                                        pc += 1
                                        If pc > 10 Then
                                            textflag = True
                                            Exit For
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            Next
                        End If

                        ' When text is found, the fill is opaque and the copied page is laid back
                        ' over it with its white made clear, so the dark pixels keep their own
                        ' color instead of being tinted. Otherwise the fill is drawn at alpha 128.
                        If textflag = True Then
                            Paint_brush.Color = mColors(i)
                            gt.FillPath(Paint_brush, mPaths(i))
                            ' Every white pixel of the copy becomes clear, so the fill color shows
                            ' there and only the non-white page pixels cover it.
                            temp1.MakeTransparent(Color.White)
                            ' The copy goes back to the page position it came from, pixel for
                            ' pixel.
                            gt.DrawImage(temp1, New Rectangle(b.X, b.Y, b.Width, b.Height), New Rectangle(0, 0, b.Width, b.Height), GraphicsUnit.Pixel)
                        Else
                            Paint_brush.Color = Color.FromArgb(128, mColors(i))
                            gt.FillPath(Paint_brush, mPaths(i))
                        End If
                        ' Both the bitmap and its Graphics are released for each highlight.
                        temp1.Dispose()
                        bg.Dispose()
                    ElseIf mOptions(i) = "outline" Then
                        ' An mArray(i, 3) of 4 selects an outline rotated by mArray(i, 2) degrees;
                        ' other values draw the path as stored.
                        If mArray(i, 3) = 4 Then
                            Dim outlineRect As RectangleF = mPaths(i).GetBounds
                            Dim Rect1 As Rectangle = New Rectangle(outlineRect.X, outlineRect.Y, outlineRect.Width, outlineRect.Height)

                            ' The bounds, rounded to whole pixels, are rotated about the origin,
                            ' and the shift of their new bounding box gives the offset. Example:
                            ' bounds at (100, 50), 40 by 20, rotated 90 degrees give a box at
                            ' (-70, 100). px is then 170 and py is -50, so the rotated shape's box
                            ' lands with its top-left back at (100, 50).
                            Dim m As New Matrix
                            m.Rotate(mArray(i, 2), MatrixOrder.Prepend)
                            Dim gp As New GraphicsPath
                            gp.AddRectangle(Rect1)
                            gp.Transform(m)

                            Dim rect2 As RectangleF = gp.GetBounds
                            Dim px As Integer = CInt(Rect1.X - rect2.X)
                            Dim py As Integer = CInt(Rect1.Y - rect2.Y)
                            gp.Dispose()

                            gt.TranslateTransform(px, py)
                            ' With Prepend each point is rotated first and then moved by (px, py),
                            ' the same order used to measure the offset; with the order reversed
                            ' the offset would be rotated too.
                            gt.RotateTransform(mArray(i, 2), MatrixOrder.Prepend)

                            If mArray(i, 5) > 0 Then
                                ' A stored width of 0 or less falls back to 4, and the result is
                                ' scaled by mscale, so width 3 at 300 dpi draws 9 pixels wide.
                                Paint_Pen2.Width = mArray(i, 5) * mscale
                            Else
                                Paint_Pen2.Width = 4 * mscale
                            End If

                            If mArray(i, 6) = 1 Then ' solid edge
                                ' A positive mArray(i, 4) replaces the color's alpha, and 0 keeps
                                ' the color's own alpha. A value above 255 makes FromArgb throw,
                                ' which ends the pass in the Catch.
                                If mArray(i, 4) > 0 Then
                                    Paint_brush.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                                Else
                                    Paint_brush.Color = mColors(i)
                                End If
                                gt.FillPath(Paint_brush, mPaths(i))
                            ElseIf mArray(i, 6) = 2 Then ' dark edge
                                Dim dark As Color = Color.FromArgb(255, 64, 64, 64)
                                If mArray(i, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), dark)
                                Else
                                    Paint_Pen2.Color = dark
                                End If
                                gt.DrawPath(Paint_Pen2, mPaths(i))
                                If mArray(i, 4) > 0 Then
                                    Paint_brush.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                                Else
                                    Paint_brush.Color = mColors(i)
                                End If
                                gt.FillPath(Paint_brush, mPaths(i))
                            Else ' none
                                If mArray(i, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                                Else
                                    Paint_Pen2.Color = mColors(i)
                                End If
                                gt.DrawPath(Paint_Pen2, mPaths(i))
                            End If
                        Else
                            ' Unrotated outlines use the same width rule, though the edge styles
                            ' below may replace it.
                            If mArray(i, 5) > 0 Then
                                Paint_Pen2.Width = mArray(i, 5) * mscale
                            Else
                                Paint_Pen2.Width = 4 * mscale
                            End If
                            If mArray(i, 6) = 1 Then ' solid edge
                                If mArray(i, 4) > 0 Then
                                    Paint_brush.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                                    Paint_Pen2.Width = 4 * ratiox
                                Else
                                    Paint_brush.Color = mColors(i)
                                End If
                                gt.FillPath(Paint_brush, mPaths(i))
                            ElseIf mArray(i, 6) = 2 Then ' dark edge
                                Dim darkcolor As Color = Color.FromArgb(255, 64, 64, 64)
                                If mArray(i, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), darkcolor)
                                    ' The dark edge width here comes from ratiox, not mArray(i,
                                    ' 5): with ratiox 3 the stroke is 6 pixels, and the fill
                                    ' leaves 3 of them visible.
                                    Paint_Pen2.Width = 2 * ratiox
                                Else
                                    Paint_Pen2.Color = darkcolor
                                    Paint_Pen2.Width = 2 * ratiox
                                End If
                                gt.DrawPath(Paint_Pen2, mPaths(i))
                                If mArray(i, 4) > 0 Then
                                    Paint_brush.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                                Else
                                    Paint_brush.Color = mColors(i)
                                End If
                                gt.FillPath(Paint_brush, mPaths(i))
                            ElseIf mArray(i, 6) > 2 Then 'patterns
                                ' Patterns are made by clipping to the path and ruling lines
                                ' across the whole image, so only the parts inside the path
                                ' remain.
                                gt.SetClip(mPaths(i))
                                Dim mpen As New Pen(mColors(i), mscale)
                                ' An mArray(i, 8) of 0 puts white behind the pattern; any other
                                ' value leaves the page showing between the lines.
                                If mArray(i, 8) = 0 Then
                                    gt.FillPath(Brushes.White, mPaths(i))
                                End If
                                ' Case 3 rules a grid every 8 * mscale pixels, 24 at 300 dpi.
                                ' Cases 4 and 5 rule horizontal or vertical lines every 5 *
                                ' mscale. Case 6 draws lines from (0, d) to (d, 0) for d up to the
                                ' larger side of the image.
                                Select Case mArray(i, 6)
                                    Case 3
                                        For x As Integer = 0 To img.Width Step 8 * mscale
                                            gt.DrawLine(mpen, New Point(x, 0), New Point(x, img.Height))
                                        Next
                                        For y As Integer = 0 To img.Height Step 8 * mscale
                                            gt.DrawLine(mpen, New Point(0, y), New Point(img.Width, y))
                                        Next
                                    Case 4
                                        For y As Integer = 0 To img.Height Step 5 * mscale
                                            gt.DrawLine(mpen, New Point(0, y), New Point(img.Width, y))
                                        Next
                                    Case 5
                                        For x As Integer = 0 To img.Width Step 5 * mscale
                                            gt.DrawLine(mpen, New Point(x, 0), New Point(x, img.Height))
                                        Next
                                    Case 6
                                        For d As Integer = 0 To Math.Max(img.Height, img.Width) Step 5 * mscale
                                            gt.DrawLine(mpen, New Point(0, d), New Point(d, 0))
                                        Next
                                End Select
                                ' The clip is lifted before the border so that the whole width of
                                ' the stroke shows around the pattern.
                                gt.ResetClip()
                                If mArray(i, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                                Else
                                    Paint_Pen2.Color = mColors(i)
                                End If
                                ' The border is one step thinner than the stored width and is
                                ' skipped for widths of 1 or less; width 3 at 300 dpi draws a
                                ' 6-pixel border.
                                Paint_Pen2.Width = (mArray(i, 5) - 1) * mscale
                                If mArray(i, 5) > 1 Then gt.DrawPath(Paint_Pen2, mPaths(i))
                            Else ' none
                                If mArray(i, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                                Else
                                    ' The dash style from mArray(i, 14) is applied only when no
                                    ' alpha is set; with an alpha the pen keeps the solid style
                                    ' set at the top of the loop.
                                    If mArray(i, 14) = 1 Then
                                        Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dot
                                    ElseIf mArray(i, 14) = 2 Then
                                        Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dash
                                    Else
                                        Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid
                                    End If
                                    Paint_Pen2.Color = mColors(i)
                                End If
                                gt.DrawPath(Paint_Pen2, mPaths(i))
                            End If
                        End If
                    ElseIf mOptions(i) = "path" Then
                        ' mArray(i, 7) picks the arrowheads: 1 puts one at the end, 2 at the
                        ' start, 3 at both, and anything else gives round ends. Each case sets
                        ' both ends, so caps left by an earlier item are replaced. Arrow cap sizes
                        ' are in multiples of the pen width, so a 9-pixel pen gets a 36-pixel
                        ' head.
                        Select Case mArray(i, 7)
                            Case 1
                                Dim arrow As New Drawing2D.AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomEndCap = arrow
                                Paint_Pen2.StartCap = Drawing2D.LineCap.Round
                            Case 2
                                Dim arrow As New Drawing2D.AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = arrow
                                Paint_Pen2.EndCap = Drawing2D.LineCap.Round
                            Case 3
                                Dim arrow As New Drawing2D.AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = arrow
                                Paint_Pen2.CustomEndCap = arrow

                            Case Else
                                Paint_Pen2.StartCap = Drawing2D.LineCap.Round
                                Paint_Pen2.EndCap = Drawing2D.LineCap.Round
                        End Select

                        If mArray(i, 5) > 0 Then
                            Paint_Pen2.Width = mArray(i, 5) * mscale
                        Else
                            Paint_Pen2.Width = 4 * mscale
                        End If
                        If mArray(i, 14) = 1 Then
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dot
                        ElseIf mArray(i, 14) = 2 Then
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dash
                        Else
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid
                        End If

                        If mArray(i, 6) = 1 Then ' solid edge
                            If mArray(i, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                            Else
                                Paint_brush.Color = mColors(i)
                                ' An opaque pure white fill is drawn as light grey 240, 240, 240;
                                ' when an alpha is set, white is kept.
                                If mColors(i) = Color.White Then Paint_brush.Color = Color.FromArgb(255, 240, 240, 240)
                            End If
                            gt.FillPath(Paint_brush, mPaths(i))
                        ElseIf mArray(i, 6) = 2 Then ' dark edge
                            ' CloseFigure changes the stored path itself, so the item's path stays
                            ' closed after this and the stroke joins its last point to its first.
                            mPaths(i).CloseFigure()
                            Dim darkcolor As Color = Color.FromArgb(255, 64, 64, 64)
                            If mArray(i, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), darkcolor)
                            Else
                                Paint_Pen2.Color = darkcolor
                            End If
                            gt.DrawPath(Paint_Pen2, mPaths(i))
                            If mArray(i, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                            Else
                                Paint_brush.Color = mColors(i)
                            End If
                            gt.FillPath(Paint_brush, mPaths(i))
                        ElseIf mArray(i, 6) > 2 Then ' patterns


                            gt.SetClip(mPaths(i))
                            ' Unlike outline patterns, both the line spacing and the pen width
                            ' here come from ratiox.
                            Dim mpen As New Pen(mColors(i), ratiox)
                            If mArray(i, 8) = 0 Then gt.FillPath(Brushes.White, mPaths(i))
                            Select Case mArray(i, 6)
                                Case 3
                                    For x As Integer = 0 To img.Width Step 8 * ratiox
                                        gt.DrawLine(mpen, New Point(x, 0), New Point(x, img.Height))
                                    Next
                                    For y As Integer = 0 To img.Height Step 8 * ratiox
                                        gt.DrawLine(mpen, New Point(0, y), New Point(img.Width, y))
                                    Next
                                Case 4
                                    For y As Integer = 0 To img.Height Step 5 * ratiox
                                        gt.DrawLine(mpen, New Point(0, y), New Point(img.Width, y))
                                    Next
                                Case 5
                                    For x As Integer = 0 To img.Width Step 5 * ratiox
                                        gt.DrawLine(mpen, New Point(x, 0), New Point(x, img.Height))
                                    Next
                                Case 6
                                    For d As Integer = 0 To Math.Max(img.Height, img.Width) Step 5 * ratiox
                                        gt.DrawLine(mpen, New Point(0, d), New Point(d, 0))
                                    Next
                            End Select

                            Paint_Pen2.Width = 1 * ratiox
                            If mArray(i, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                            Else
                                Paint_Pen2.Color = mColors(i)
                            End If
                            Paint_Pen2.Width = (mArray(i, 5) - 1) * mscale
                            ' Here the border is drawn while the clip is still on, so only the
                            ' half of the stroke inside the path shows.
                            If mArray(i, 5) > 1 Then gt.DrawPath(Paint_Pen2, mPaths(i))
                            gt.ResetClip()
                        Else ' none
                            If mArray(i, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                            Else
                                Paint_Pen2.Color = mColors(i)
                            End If
                            gt.DrawPath(Paint_Pen2, mPaths(i))
                        End If
                    ElseIf mOptions(i) = "line" Then
                        ' Straight lines use NoAnchor ends where there is no arrow, so the stroke
                        ' stops flat at its end points instead of being rounded.
                        Select Case mArray(i, 7)
                            Case 1
                                Dim arrow As New Drawing2D.AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomEndCap = arrow
                                Paint_Pen2.StartCap = Drawing2D.LineCap.NoAnchor
                            Case 2
                                Dim arrow As New Drawing2D.AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = arrow
                                Paint_Pen2.EndCap = Drawing2D.LineCap.NoAnchor
                            Case 3
                                Dim arrow As New Drawing2D.AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = arrow
                                Paint_Pen2.CustomEndCap = arrow
                            Case Else
                                Paint_Pen2.StartCap = Drawing2D.LineCap.NoAnchor
                                Paint_Pen2.EndCap = Drawing2D.LineCap.NoAnchor
                        End Select

                        If mArray(i, 5) > 0 Then
                            Paint_Pen2.Width = mArray(i, 5) * mscale
                        Else
                            Paint_Pen2.Width = 4 * mscale
                        End If

                        If mArray(i, 4) > 0 Then
                            Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                        Else
                            Paint_Pen2.Color = mColors(i)
                        End If

                        If mArray(i, 14) = 1 Then
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dot
                        ElseIf mArray(i, 14) = 2 Then
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dash
                        Else
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid
                        End If

                        ' A nonzero mArray(i, 13) bends the line into a circular arc through both
                        ' end points, bulging by its absolute value times ratiox. A negative value
                        ' swaps the ends, which turns the bulge to the other side.
                        If mArray(i, 13) <> 0 Then
                            Dim value As Integer = mArray(i, 13)
                            Dim invert As Boolean = False
                            If value < 0 Then invert = True
                            ' Example: -20 with ratiox 3 gives a 60-pixel bulge with the ends
                            ' swapped.
                            value = Abs(value) * ratiox
                            Dim pt1 As PointF
                            Dim pt2 As PointF
                            If invert = False Then
                                ' The first path point and the last point are the two ends of the
                                ' line.
                                pt1 = mPaths(i).PathPoints(0)
                                pt2 = mPaths(i).GetLastPoint
                            Else
                                pt2 = mPaths(i).PathPoints(0)
                                pt1 = mPaths(i).GetLastPoint
                            End If

                            ' r1 is the chord length, rounded to whole pixels.
                            Dim r1 As Integer = CInt(Math.Sqrt((pt2.X - pt1.X) * (pt2.X - pt1.X) + (pt2.Y - pt1.Y) * (pt2.Y - pt1.Y)))
                            ' Acos only yields 0 to 180 degrees, so the sign of the vertical
                            ' difference is tested below to cover the full circle. The clamp to
                            ' 0.1 also replaces the NaN produced when both ends coincide.
                            Dim angle As Single = CSng(Math.Acos((pt2.X - pt1.X) / r1) * 180 / Math.PI)
                            If angle >= 0.1 Then
                                'ok
                            Else
                                angle = 0.1
                            End If
                            ' Screen y grows downward, so a negative difference means the line
                            ' points upward and its direction is 360 minus the Acos angle.
                            If (pt2.Y - pt1.Y < 0) Then
                                angle = 360 - angle
                            End If
                            ' r2 is the radius of the circle on which chord r1 has a sagitta of
                            ' value: ((r1 / 2)^2 + value^2) / (2 * value). Example: a 200-pixel
                            ' chord with a 50-pixel bulge gives (10000 + 2500) / 100 = 125.
                            Dim r2 As Integer = ((r1 / 2) * (r1 / 2) + value * value) / (value * 2)
                            Dim arcsize As Single = r2 * 2
                            ' arclen is the swept angle, twice the angle whose cosine is (r2 -
                            ' value) / r2. In the example acos(75 / 125) is about 53.13 degrees,
                            ' so the arc sweeps 106. Starting at angle + 270 - 53 puts the middle
                            ' of the arc at angle + 270, across the chord from its centre.
                            Dim arclen As Integer = CInt(Math.Acos((r2 - value) / r2) * 180 / Math.PI * 2)
                            Dim startangle As Single = angle + 270 - arclen / 2
                            Dim ArcPath As New GraphicsPath
                            ' The arc's rectangle sits at pt1 only for now; the translation that
                            ' follows moves the drawing so that the arc's first point lands on
                            ' pt1.
                            ArcPath.AddArc(New Rectangle(pt1.X, pt1.Y, arcsize, arcsize), startangle, arclen)

                            Dim movex As Integer = pt1.X - ArcPath.PathPoints(0).X
                            Dim movey As Integer = pt1.Y - ArcPath.PathPoints(0).Y
                            ' This translation stays in force until the transform is reset at the
                            ' end of the loop body.
                            gt.TranslateTransform(movex, movey)
                            gt.DrawPath(Paint_Pen2, ArcPath)
                        Else
                            gt.DrawPath(Paint_Pen2, mPaths(i))
                        End If

                    ElseIf mOptions(i) = "freehand" Then
                        ' Freehand strokes choose their arrowheads and round ends the same way as
                        ' paths.
                        Select Case mArray(i, 7)
                            Case 1
                                Dim arrow As New Drawing2D.AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomEndCap = arrow
                                Paint_Pen2.StartCap = Drawing2D.LineCap.Round
                            Case 2
                                Dim arrow As New Drawing2D.AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = arrow
                                Paint_Pen2.EndCap = Drawing2D.LineCap.Round
                            Case 3
                                Dim arrow As New Drawing2D.AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = arrow
                                Paint_Pen2.CustomEndCap = arrow
                            Case Else
                                Paint_Pen2.StartCap = Drawing2D.LineCap.Round
                                Paint_Pen2.EndCap = Drawing2D.LineCap.Round
                        End Select

                        If mArray(i, 5) > 0 Then
                            Paint_Pen2.Width = mArray(i, 5) * mscale
                        Else
                            Paint_Pen2.Width = 4 * mscale
                        End If

                        ' The stroke color is set before the edge style is chosen; the dark edge
                        ' and pattern branches replace it.
                        If mArray(i, 4) > 0 Then
                            Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                        Else
                            Paint_Pen2.Color = mColors(i)
                        End If

                        If mArray(i, 6) = 1 Then ' solid edge
                            If mArray(i, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                            Else
                                Paint_brush.Color = mColors(i)
                                If mColors(i) = Color.White Then Paint_brush.Color = Color.FromArgb(255, 240, 240, 240)
                            End If
                            gt.FillPath(Paint_brush, mPaths(i))
                        ElseIf mArray(i, 6) = 2 Then ' dark edge
                            ' As with paths, the stored freehand path is closed in place before
                            ' the dark edge is stroked.
                            mPaths(i).CloseFigure()
                            Dim darkcolor As Color = Color.FromArgb(255, 64, 64, 64)
                            If mArray(i, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), darkcolor)
                            Else
                                Paint_Pen2.Color = darkcolor
                            End If
                            gt.DrawPath(Paint_Pen2, mPaths(i))
                            If mArray(i, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                            Else
                                Paint_brush.Color = mColors(i)
                            End If
                            gt.FillPath(Paint_brush, mPaths(i))
                        ElseIf mArray(i, 6) > 2 Then ' patterns
                            ' Freehand patterns space their lines by ratiox but rule them with a
                            ' pen mscale wide, and they lift the clip before the border, as
                            ' outlines do.
                            gt.SetClip(mPaths(i))
                            Dim mpen As New Pen(mColors(i), mscale)
                            If mArray(i, 8) = 0 Then gt.FillPath(Brushes.White, mPaths(i))
                            Select Case mArray(i, 6)
                                Case 3
                                    For x As Integer = 0 To img.Width Step 8 * ratiox
                                        gt.DrawLine(mpen, New Point(x, 0), New Point(x, img.Height))
                                    Next
                                    For y As Integer = 0 To img.Height Step 8 * ratiox
                                        gt.DrawLine(mpen, New Point(0, y), New Point(img.Width, y))
                                    Next
                                Case 4
                                    For y As Integer = 0 To img.Height Step 5 * ratiox
                                        gt.DrawLine(mpen, New Point(0, y), New Point(img.Width, y))
                                    Next
                                Case 5
                                    For x As Integer = 0 To img.Width Step 5 * ratiox
                                        gt.DrawLine(mpen, New Point(x, 0), New Point(x, img.Height))
                                    Next
                                Case 6
                                    For d As Integer = 0 To Math.Max(img.Height, img.Width) Step 5 * ratiox
                                        gt.DrawLine(mpen, New Point(0, d), New Point(d, 0))
                                    Next
                            End Select
                            gt.ResetClip()
                            Paint_Pen2.Width = 1 * ratiox
                            If mArray(i, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                            Else
                                Paint_Pen2.Color = mColors(i)
                            End If
                            Paint_Pen2.Width = (mArray(i, 5) - 1) * mscale
                            If mArray(i, 5) > 1 Then gt.DrawPath(Paint_Pen2, mPaths(i))
                        Else
                            If mArray(i, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(i, 4), mColors(i))
                            Else
                                Paint_Pen2.Color = mColors(i)
                            End If
                            gt.DrawPath(Paint_Pen2, mPaths(i))
                        End If
                    ElseIf mOptions(i) = "text" Then
                        ' Text is drawn at the top-left of its path's bounds, rotated by mArray(i,
                        ' 2) degrees.
                        Dim b As RectangleF = mPaths(i).GetBounds
                        Dim controlFlag As Boolean = False
                        ' Right angles use a fixed rotate and translate that bring the drawing
                        ' point (b.X, b.Y) back onto itself. For 90, the translation gives (b.Y,
                        ' -b.X), and the rotation maps (x, y) to (-y, x), which gives (b.X, b.Y)
                        ' again. The text therefore turns about its own top-left; 180 and 270 work
                        ' out the same way.
                        Select Case mArray(i, 2)
                            Case 90
                                gt.RotateTransform(90)
                                gt.TranslateTransform(b.Y - b.X, -b.X - b.Y)
                                mRect.X = b.X - b.Height
                                mRect.Y = b.Y
                                mRect.Width = b.Height
                                mRect.Height = b.Width
                                controlFlag = True
                            Case 270
                                gt.RotateTransform(270)
                                gt.TranslateTransform(-b.Y - b.X, b.X - b.Y)
                                mRect.X = b.X
                                mRect.Y = b.Y - b.Width
                                mRect.Width = b.Height
                                mRect.Height = b.Width
                                controlFlag = True
                            Case 180
                                gt.RotateTransform(180)
                                gt.TranslateTransform(-b.X - b.X, -b.Y - b.Y)
                                mRect.X = b.X - b.Width
                                mRect.Y = b.Y - b.Height
                                mRect.Width = b.Width
                                mRect.Height = b.Height
                                controlFlag = True
                            ' 0 and 360 draw the text unrotated; any other angle goes through the
                            ' general rotation in the Else branch.
                            Case 360
                                controlFlag = True
                            Case 0
                                controlFlag = True
                        End Select


                        If controlFlag = True Then
                            Paint_brush.Color = mColors(i)
                            Dim sf As New StringFormat
                            ' mArray(i, 16) aligns the text against the drawing point: 2 ends the
                            ' text there, 1 centres it on it, and anything else starts it there.
                            If mArray(i, 16) = 2 Then sf.Alignment = StringAlignment.Far Else If mArray(i, 16) = 1 Then sf.Alignment = StringAlignment.Center Else sf.Alignment = StringAlignment.Near
                            ' The font size is divided by ratiox, so a 24-point font with ratiox 3
                            ' is drawn at 8 points.
                            Dim f1 As New Font(mFonts(i).FontFamily, mFonts(i).Size / ratiox, mFonts(i).Style)
                            gt.DrawString(mText(i), f1, Paint_brush, b.X, b.Y, sf)
                            f1.Dispose()
                            sf.Dispose()
                        Else
                            Paint_brush.Color = mColors(i)

                            ' Other angles use the same offset method as rotated outlines, so the
                            ' rotated box's top-left goes back to the corner of the bounds. The
                            ' alignment from mArray(i, 16) is not applied on this path.
                            Dim newrect As New Rectangle(b.X, b.Y, b.Width, b.Height)
                            Dim m As New Matrix
                            m.Rotate(mArray(i, 2), MatrixOrder.Prepend)
                            Dim gp As New GraphicsPath
                            gp.AddRectangle(newrect)
                            gp.Transform(m)

                            Dim rect2 As RectangleF = gp.GetBounds
                            Dim px As Integer = CInt(newrect.X - rect2.X)
                            Dim py As Integer = CInt(newrect.Y - rect2.Y)
                            gp.Dispose()
                            gt.TranslateTransform(px, py)
                            gt.RotateTransform(mArray(i, 2), MatrixOrder.Prepend)
                            Dim f1 As New Font(mFonts(i).FontFamily, mFonts(i).Size / ratiox, mFonts(i).Style)
                            gt.DrawString(mText(i), f1, Paint_brush, b.X, b.Y)
                        End If
                    ElseIf mOptions(i) = "image" Or mOptions(i) = "barcode" Or mOptions(i) = "curved text" Then

                        ' Pictures are drawn from the top-left of the bounds with their aspect
                        ' ratio kept: a tall or square picture takes the width of the bounds, and
                        ' a wide one takes their height. Example: a 400 by 200 picture in bounds
                        ' 50 high is drawn 100 by 50.
                        Dim b As RectangleF = mPaths(i).GetBounds
                        If mArray(i, 4) > 0 Then 'change transparency
                            ' As on screen, a 32-bit ARGB copy lets the page show through.
                            If mImage(i).PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then mImage(i) = New Bitmap(mImage(i))
                            ' The color matrix keeps the color channels and multiplies alpha by
                            ' mArray(i, 4) / 255, so 128 draws the picture at about half opacity.
                            Dim a As Single = mArray(i, 4) / 255
                            Dim matrixItems As Single()() = {New Single() {1, 0, 0, 0, 0}, New Single() {0, 1, 0, 0, 0}, _
                            New Single() {0, 0, 1, 0, 0}, New Single() {0, 0, 0, a, 0}, New Single() {0, 0, 0, 0, 1}}
                            Dim colorMatrix As New System.Drawing.Imaging.ColorMatrix(matrixItems)
                            Dim imageAtt As New System.Drawing.Imaging.ImageAttributes()
                            imageAtt.SetColorMatrix(colorMatrix, System.Drawing.Imaging.ColorMatrixFlag.[Default], System.Drawing.Imaging.ColorAdjustType.Bitmap)
                            If mImage(i).Height >= mImage(i).Width Then
                                gt.DrawImage(mImage(i), New Rectangle(CInt(b.X), CInt(b.Y), CInt(b.Width), CInt(b.Width / mImage(i).Width * mImage(i).Height)), 0, 0, mImage(i).Width, mImage(i).Height, GraphicsUnit.Pixel, imageAtt)
                            Else
                                gt.DrawImage(mImage(i), New Rectangle(CInt(b.X), CInt(b.Y), CInt(b.Height / mImage(i).Height * mImage(i).Width), CInt(b.Height)), 0, 0, mImage(i).Width, mImage(i).Height, GraphicsUnit.Pixel, imageAtt)
                            End If
                        Else
                            ' Without an alpha setting, pictures are drawn with the same aspect
                            ' rule and no ImageAttributes.
                            If mOptions(i) = "curved text" Then
                                If mImage(i).Height >= mImage(i).Width Then
                                    gt.DrawImage(mImage(i), b.X, b.Y, b.Width, b.Width / mImage(i).Width * mImage(i).Height)
                                Else
                                    gt.DrawImage(mImage(i), b.X, b.Y, b.Height / mImage(i).Height * mImage(i).Width, b.Height)
                                End If
                            Else
                                If mImage(i).Height >= mImage(i).Width Then
                                    gt.DrawImage(mImage(i), b.X, b.Y, b.Width, b.Width / mImage(i).Width * mImage(i).Height)
                                Else
                                    gt.DrawImage(mImage(i), b.X, b.Y, b.Height / mImage(i).Height * mImage(i).Width, b.Height)
                                End If
                            End If

                        End If
                    End If
                End If
                ' The transform is reset after every index, skipped ones included, so a rotation
                ' or translation from one item never moves the next.
                gt.ResetTransform()
            Next

            ' These steps run only when every item was drawn without an exception; otherwise the
            ' Catch reports the error and mCount keeps its value.
            savetemppage()
            ' The count is kept in lastmcount before mCount, currentitem and newinsert are zeroed,
            ' so a later call finds no items to draw.
            lastmcount = mCount
            mCount = 0
            currentitem = 0
            newinsert = 0
            PanelResize.Visible = False
            frmMain.displaynew("")
            frmMain.ButtonMenuUndo.Enabled = True
        Catch ex As Exception
            ' Any failure is reported as E501 with the exception message, such as an alpha above
            ' 255 or a highlight bitmap with zero width or height. No further items are drawn
            ' after it.
            frmMain.reporterror("E501", ex.Message)
        End Try
    End Sub
End Class
