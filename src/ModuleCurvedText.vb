Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

''' <summary>
''' Builds the bitmap of a "curved text" markup item: the text set along a circle, drawn at page
''' resolution so one bitmap pixel is one page pixel.
''' </summary>
Module ModuleCurvedText

    ''' <summary>
    ''' Creates a new curved text item (currentitem 0 or less, text, font and colour taken from
    ''' frmcurvedtext) or rebuilds the current one from its stored text, font, colour and columns.
    ''' Column 10 is the diameter in cm or inches (cm*5 by default), column 11 the clockwise
    ''' rotation in degrees (copied to column 2), column 12 the flip flag (0 or -1). opacity is only
    ''' stored in column 4; paint applies it. The bitmap's top-left is placed at x, y in page
    ''' pixels. anchor is not used. Errors are reported as E152 and never thrown: a failed create
    ''' takes no slot, and a failed rebuild keeps the previous bitmap and path.
    ''' </summary>
    Public Sub completecurvedtext(ByVal x As Single, ByVal y As Single, ByVal opacity As Single, ByVal anchor As Point)
        Dim it As Integer = currentitem
        Dim creating As Boolean = (it <= 0)
        Dim bmp As Bitmap = Nothing
        Dim committed As Boolean = False
        Try
            Dim txt, rawtext As String
            Dim fnt As Font
            Dim clr As Color
            Dim diameter, angle, flip As Single

            If creating Then
                ' The arrays run 0 to 199 and mCount_increase takes the next slot.
                If mCount >= 199 Then
                    frmMain.reporterror("E152", "No free markup slot for curved text")
                    Exit Sub
                End If
                txt = frmcurvedtext.Textbox1.Text
                fnt = frmcurvedtext.Textbox1.Font
                clr = frmcurvedtext.Textbox1.ForeColor
                diameter = cm * 5
                angle = 0
                flip = 0
            Else
                If mOptions(it) <> "curved text" Then
                    frmMain.reporterror("E152", "Item " & it & " is not curved text")
                    Exit Sub
                End If
                txt = mText(it)
                fnt = mFonts(it)
                clr = mColors(it)
                diameter = mArray(it, 10)
                angle = mArray(it, 11)
                flip = mArray(it, 12)
                If diameter <= 0 Then diameter = cm * 5
            End If
            If fnt Is Nothing Then fnt = MainFont
            If txt Is Nothing Then txt = ""
            rawtext = txt
            ' The text runs along one line of the circle, so line breaks become spaces.
            txt = txt.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")

            ' Angles are kept in 0 to 360, e.g. -90 becomes 270.
            angle = angle Mod 360
            If angle < 0 Then angle += 360

            ' Column 10 is in local units (cm or inches); the font keeps its physical size in points.
            Dim units As Single = cm
            If units <= 0 Then units = 1
            Dim dpi As Single = img.HorizontalResolution
            Dim radius As Single = diameter / units * dpi / 2
            Dim emsize As Single = fnt.SizeInPoints / 72 * dpi
            Dim family As FontFamily = fnt.FontFamily
            Dim ascent As Single = emsize * family.GetCellAscent(fnt.Style) / family.GetEmHeight(fnt.Style)

            ' Advance of each character, spaces included.
            Dim sf As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            Dim widths(Math.Max(txt.Length - 1, 0)) As Single
            Dim total As Single = 0
            Using measurebmp As New Bitmap(1, 1), gm As Graphics = Graphics.FromImage(measurebmp), fpx As New Font(family, emsize, fnt.Style, GraphicsUnit.Pixel)
                gm.PageUnit = GraphicsUnit.Pixel
                For i = 0 To txt.Length - 1
                    widths(i) = gm.MeasureString(txt.Substring(i, 1), fpx, PointF.Empty, sf).Width
                    total += widths(i)
                Next
            End Using

            ' Text longer than the circumference does not fit: the diameter is raised to the
            ' smallest one that holds it, and written back to column 10.
            If total > 2 * Math.PI * radius Then
                radius = CSng(total / (2 * Math.PI))
                diameter = radius * 2 / dpi * units
            End If

            ' Each glyph is placed with its baseline centre on the circle. Unflipped, the text is
            ' centred at 12 o'clock, reads clockwise and the glyph tops point outward. Flipped, it
            ' is centred at 6 o'clock, reads counter-clockwise (still left to right) and the tops
            ' point to the centre. The whole figure is then turned clockwise by the angle.
            Dim path As New GraphicsPath()
            Dim pos As Single = 0
            For i = 0 To txt.Length - 1
                Dim phi As Double = (pos + widths(i) / 2 - total / 2) / radius
                pos += widths(i)
                If txt.Chars(i) = " "c Then Continue For
                Dim glyph As New GraphicsPath()
                glyph.AddString(txt.Substring(i, 1), family, fnt.Style, emsize, New PointF(-widths(i) / 2, -ascent), sf)
                Dim m As New Matrix()
                m.Rotate(angle)
                If flip = -1 Then
                    m.Translate(CSng(radius * Math.Sin(phi)), CSng(radius * Math.Cos(phi)))
                    m.Rotate(CSng(-phi * 180 / Math.PI))
                Else
                    m.Translate(CSng(radius * Math.Sin(phi)), CSng(-radius * Math.Cos(phi)))
                    m.Rotate(CSng(phi * 180 / Math.PI))
                End If
                glyph.Transform(m)
                path.AddPath(glyph, False)
                glyph.Dispose()
                m.Dispose()
            Next

            ' The bitmap is the outline's bounds plus a small margin, transparent around an opaque
            ' fill. Opacity is applied by paint from column 4.
            Dim margin As Integer = 2
            Dim b As RectangleF = path.GetBounds()
            Dim wid As Integer = Math.Max(CInt(Math.Ceiling(b.Width)) + 2 * margin, 1)
            Dim hei As Integer = Math.Max(CInt(Math.Ceiling(b.Height)) + 2 * margin, 1)
            bmp = New Bitmap(wid, hei, PixelFormat.Format32bppArgb)
            Using gg As Graphics = Graphics.FromImage(bmp), br As New SolidBrush(Color.FromArgb(255, clr))
                gg.Clear(Color.Transparent)
                gg.SmoothingMode = SmoothingMode.AntiAlias
                gg.TranslateTransform(-b.X + margin, -b.Y + margin)
                gg.FillPath(br, path)
            End Using
            path.Dispose()
            bmp.SetResolution(img.HorizontalResolution, img.VerticalResolution)

            Dim rec As New Rectangle(CInt(x), CInt(y), wid, hei)
            Dim newpath As New GraphicsPath()
            newpath.AddRectangle(rec)
            If opacity < 0 Then opacity = 0
            If opacity > 255 Then opacity = 255

            If creating Then
                frmMain.mCount_increase()
                it = mCount
                Try
                    mOptions(it) = "curved text"
                    mText(it) = rawtext
                    mFonts(it) = CType(fnt.Clone(), Font)
                    mColors(it) = clr
                    mImagebackup(it) = Nothing
                    mvalidate(it) = True
                    newinsert = it
                    frmMain.ButtonMenuUndo.Enabled = True
                Catch ex As Exception
                    ' Rolls back the slot taken by mCount_increase.
                    mCount = mCount - 1
                    Throw
                End Try
            Else
                If mImage(it) IsNot Nothing AndAlso mImage(it) IsNot bmp Then mImage(it).Dispose()
            End If
            mImage(it) = bmp
            committed = True
            mPaths(it) = newpath
            mRects(it) = rec
            mRegions(it) = Nothing
            mArray(it, 4) = opacity
            mArray(it, 10) = diameter
            mArray(it, 11) = angle
            mArray(it, 2) = angle
            mArray(it, 12) = flip
            currentitem = it
        Catch ex As Exception
            If bmp IsNot Nothing AndAlso Not committed Then bmp.Dispose()
            frmMain.reporterror("E152", ex.Message)
        End Try
    End Sub

End Module
