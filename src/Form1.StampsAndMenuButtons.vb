' Builds the text stamps, watermarks and Code 39 barcode bitmaps that are placed on the open
' image, and registers each stamp as a new markup item. It also moves or resizes markup shapes,
' probes TIFF CCITT4 saving and runs the top menu buttons. createstamp reads its text from
' frmBarcode, draws into the shared insertimage and then fills the next slot of the parallel
' markup arrays (mImage, mOptions, mPaths, mArray and others). mCount_increase must run before a
' slot is filled, because it advances mCount and clears every array at that index. syscompatible,
' set by checksyscompatibility, decides whether outline watermarks get their mArray type codes.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub createstamp(ByVal operationtype As String)
        Try
            ' An empty or blank entry closes the dialog without adding a markup item.
            If frmBarcode.TextBox1.Text.Trim = "" Then
                frmBarcode.Close()
                Exit Sub
            End If

            Dim stamptext As String
            stamptext = frmBarcode.TextBox1.Text
            lastbarcodetext = stamptext
            Dim tt As PointF
            Dim btmp As Bitmap
            ' ratiox is the ratio of full image width to displayed picture width, and the
            ' single-line stamp offset below uses it.
            ratiox = img.Width / PictureBox2.Image.Width
            Dim gg As Graphics, gPath As Drawing2D.GraphicsPath
            Dim fnt As Font, fntSize As Single, x As Single
            ' Sizes scale with the image's horizontal dpi as a fraction of 100. At 300 dpi,
            ' fntSize is 120 and x starts at 60.
            Dim rez As Integer = img.HorizontalResolution
            ' The 10x10 bitmap exists only to get a Graphics for MeasureString before the real
            ' bitmap size is known.
            btmp = New Bitmap(10, 10, PixelFormat.Format24bppRgb)
            gg = Graphics.FromImage(btmp)
            fntSize = 40 * rez / 100
            x = 20 * rez / 100
            Dim pointcount As Integer = stamptext.Length
            ' Short stamps get a bigger font. At 300 dpi, a 4-character stamp gets size 120, a
            ' 7-character one 96 and a 10-character one 78, while 12 or more characters stay at
            ' 60.
            If pointcount < 6 Then
                x = 2 * x
            ElseIf pointcount < 9 Then
                x = 1.6 * x
            ElseIf pointcount < 12 Then
                x = 1.3 * x
            End If
            Dim js As StringFormat = New StringFormat()
            ' Centering applies only when a newline appears after the first character. A newline
            ' at index 0 leaves the default near alignment.
            If stamptext.IndexOf(vbNewLine) > 0 Then
                js.Alignment = StringAlignment.Center
            End If
            If operationtype = "stamp" Then
                fnt = New Font("Times New Roman", x, FontStyle.Bold)
            Else
                fnt = New Font("Segoe UI", fntSize, FontStyle.Bold)
            End If

            Dim sizetextcalc As SizeF = gg.MeasureString(stamptext, fnt)
            If operationtype <> "stamp" Then
                ' Text wider than 97% of the image is split into two lines at the first space at
                ' or after its midpoint. With no such space, IndexOf gives -1, Substring throws,
                ' and the outer Catch exits without closing frmBarcode.
                If sizetextcalc.Width > img.Width * 0.97 Then
                    Dim cr, ss As Integer
                    ss = stamptext.Length / 2
                    cr = stamptext.IndexOf(" ", ss)
                    stamptext = stamptext.Substring(0, cr) & vbCrLf &
                            stamptext.Substring(cr + 1)
                    Application.DoEvents()
                    sizetextcalc = gg.MeasureString(stamptext, fnt)
                    js.Alignment = StringAlignment.Center
                End If
            End If
            If operationtype = "watermarkoutline" Then
                ' The outline watermark bitmap is 80% of the measured text size. Other types get
                ' the full measured width, plus an extra 10*dpi/100 pixels of height.
                insertimage = New Bitmap(sizetextcalc.Width * 0.8, sizetextcalc.Height * 0.8, PixelFormat.Format32bppArgb)
            Else
                insertimage = New Bitmap(sizetextcalc.Width, sizetextcalc.Height + 10 * rez / 100, PixelFormat.Format32bppArgb)
            End If


            gg = Graphics.FromImage(insertimage)
            ' Gray is the background key: MakeTransparent(Color.Gray) later removes every gray
            ' pixel, so the bitmap keeps only what is drawn in other colors.
            gg.Clear(Color.Gray)
            gg.SmoothingMode = Drawing2D.SmoothingMode.None
            If stamptext.IndexOf(vbNewLine) > 0 Then
                ' With center alignment, the draw point is the horizontal center of the text, so X
                ' is moved to the middle of the bitmap.
                tt.X = insertimage.Width / 2
            End If
            ' shift_text is the border pen width (4*dpi/100, 12 px at 300 dpi). Half of it is
            ' added to X so the text clears the border stroke.
            Dim shift_text As Single = 4 * rez / 100
            tt.X = tt.X + shift_text / 2

            gPath = New Drawing2D.GraphicsPath()
            If operationtype = "watermarkoutline" Then
                ' The outline path is built with fntSize as em size, even if fnt was created with
                ' a different size.
                gPath.AddString(stamptext, fnt.FontFamily, fnt.Style, fntSize, tt, js)
                Dim wid As Integer = rez / 100 * 3
                ' The black stroke is drawn first, then the gray fill. The fill covers the inside
                ' half of the stroke and the interior, and both turn transparent, leaving only a
                ' hollow outer outline.
                gg.DrawPath(New Pen(Color.Black, wid), gPath)
                gg.FillPath(New SolidBrush(Color.Gray), gPath)
            ElseIf operationtype = "stamp" Then
                Dim lr() As String = stamptext.Split(New String() {vbNewLine}, StringSplitOptions.None)
                ' A multi-line stamp is drawn one line at a time, starting 15 px from the top.
                ' Each later line moves down by 80% of the height of "XXX" in the stamp font.
                If lr.GetUpperBound(0) > 0 Then
                    Dim lntext As SizeF = gg.MeasureString("XXX", fnt)
                    Dim lnskip As Single = lntext.Height * 0.8
                    Dim startpoint As New Point(tt.X, 15)
                    For n = 0 To lr.GetUpperBound(0)
                        If n > 0 Then startpoint.Y = startpoint.Y + lnskip
                        gg.DrawString(lr(n), fnt, Brushes.Black, startpoint, js)
                    Next

                    gPath = New Drawing2D.GraphicsPath
                    ' The border rectangle is inset by half the pen width on each side, so the
                    ' whole stroke falls inside the bitmap.
                    gPath.AddRectangle(New Rectangle(shift_text / 2, shift_text / 2, insertimage.Width - shift_text, insertimage.Height - shift_text))
                    Dim colorborder As Color = Color.Black
                    gg.DrawPath(New Pen(colorborder, shift_text), gPath)
                Else
                    ' A single-line stamp is moved down by a small offset: the form font size over
                    ' 9, plus twice ratiox.
                    tt.Y = tt.Y + Me.Font.Size / 9 + ratiox + ratiox
                    gg.DrawString(stamptext, fnt, Brushes.Black, tt, js)

                    Dim border_path As New Drawing2D.GraphicsPath
                    border_path.AddRectangle(New Rectangle(shift_text / 2, shift_text / 2, insertimage.Width - shift_text, insertimage.Height - shift_text))
                    Dim colorborder As Color = Color.Black
                    gg.DrawPath(New Pen(colorborder, shift_text), border_path)
                End If
            Else
                gg.DrawString(stamptext, fnt, Brushes.Black, tt, js)
            End If

            ' The bitmap takes the source image's dpi, so the size conversion below keeps its
            ' pixel dimensions when the dpi values match.
            insertimage.MakeTransparent(Color.Gray)
            insertimage.SetResolution(img.HorizontalResolution, img.VerticalResolution)

        Catch ex As Exception
            Exit Sub
        End Try
        ' The new slot is reserved only after drawing succeeds. A drawing failure adds no item.
        mCount_increase()
        Try
            mImage(mCount) = DirectCast(insertimage.Clone(), Bitmap)
            ' Every text stamp and watermark is tagged "barcode" here, whatever operationtype was.
            mOptions(mCount) = "barcode"
            mPaths(mCount) = New Drawing2D.GraphicsPath()
            ' Converts the inserted bitmap's size into source-image pixels through the two
            ' resolutions. For example, 600 px at 300 dpi placed on a 300 dpi image stays 600 px.
            Dim wid As Integer = mImage(mCount).Width / mImage(mCount).HorizontalResolution * img.HorizontalResolution
            Dim hei As Integer = mImage(mCount).Height / mImage(mCount).VerticalResolution * img.VerticalResolution

            Dim xstart As Integer = (img.Width - insertimage.Width) / 2
            Dim ystart As Integer = 0
            ' The item is centered horizontally. Stamps and barcodes are placed one third of the
            ' way down, and other types are centered vertically.
            If operationtype = "stamp" Or operationtype = "barcode" Then
                ystart = img.Height / 3
            Else
                ystart = (img.Height - insertimage.Height) / 2
            End If

            Dim rec As Rectangle = New Rectangle(xstart, ystart, wid, hei)
            mPaths(mCount) = New Drawing2D.GraphicsPath()
            mPaths(mCount).AddRectangle(rec)

            currentitem = mCount
            ' Each type gets its own code pair in mArray columns 3 and 4. Outline watermarks get
            ' theirs only when syscompatible is set; otherwise the row keeps the zeros written by
            ' mCount_increase.
            If operationtype = "watermark" Then
                mArray(currentitem, 3) = 101
                mArray(currentitem, 4) = 96
            ElseIf operationtype = "stamp" Then
                mArray(currentitem, 3) = 101
                mArray(currentitem, 4) = 160
            ElseIf operationtype = "watermarkoutline" And syscompatible Then
                mArray(currentitem, 3) = 101
                mArray(currentitem, 4) = 192
            End If


            mRegions(mCount) = Nothing
            ' newinsert and currentitem both point at the new item, so later code and the repaint
            ' work on it.
            newinsert = mCount
            mvalidate(mCount) = True

            ButtonMenuUndo.Enabled = True
            PictureBox2.Refresh()
            frmBarcode.Close()
        Catch ex As Exception
            ' If registering fails, the reserved slot is given back by stepping mCount back.
            mCount = mCount - 1
            frmBarcode.Close()
            Exit Sub
        End Try

    End Sub
    Public Function code39(ByVal txt As String) As Boolean
        Try
            ' Blank text returns False without touching insertimage.
            If txt.Trim = "" Then Exit Function
            lastbarcodetext = txt
            Dim CodeBarras As Graphics = Nothing
            Dim numBar, Alto, WidthBarra As Integer

            ' Bar height is fixed at 120 px. The narrow element width is Alto/20 = 6 px.
            Alto = 120

            WidthBarra = Alto / 20
            Dim rez As Integer = img.HorizontalResolution

            Dim VerText As Boolean = True

            ' The table is indexed by character code. Characters not listed map to 0, which the
            ' bit loop draws as nine narrow elements, and codes above 448 throw, which goes to the
            ' Catch and returns False.
            Dim CTxt(448) As Integer
            CTxt(Asc("Q")) = 7
            CTxt(Asc("G")) = 13
            CTxt(Asc("N")) = 19
            CTxt(Asc("T")) = 22
            CTxt(Asc("D")) = 25
            CTxt(Asc("J")) = 28
            CTxt(Asc("7")) = 37
            CTxt(Asc("%")) = 42
            CTxt(Asc("4")) = 49
            CTxt(Asc("0")) = 52
            CTxt(Asc("L")) = 67
            CTxt(Asc("S")) = 70
            CTxt(Asc("B")) = 73
            CTxt(Asc("I")) = 76
            CTxt(Asc("P")) = 82
            CTxt(Asc("F")) = 88
            CTxt(Asc("2")) = 97
            CTxt(Asc("9")) = 100
            CTxt(Asc("6")) = 112
            CTxt(Asc("-")) = 133
            CTxt(Asc("+")) = 138
            CTxt(Asc("X")) = 145
            CTxt(Asc("*")) = 148
            CTxt(Asc("/")) = 162
            CTxt(Asc("$")) = 168
            CTxt(Asc("V")) = 193
            CTxt(Asc(" ")) = 196
            CTxt(Asc("Z")) = 208
            CTxt(Asc("K")) = 259
            CTxt(Asc("R")) = 262
            CTxt(Asc("A")) = 265
            CTxt(Asc("H")) = 268
            CTxt(Asc("O")) = 274
            CTxt(Asc("E")) = 280
            CTxt(Asc("1")) = 289
            CTxt(Asc("8")) = 292
            CTxt(Asc("5")) = 304
            CTxt(Asc("M")) = 322
            CTxt(Asc("C")) = 328
            CTxt(Asc("3")) = 352
            CTxt(Asc("U")) = 385
            CTxt(Asc(".")) = 388
            CTxt(Asc("Y")) = 400
            CTxt(Asc("W")) = 448

            txt = txt.ToUpper

            Dim txt2 As String = txt

            ' The asterisks are added as start and stop characters. txt2 keeps the text without
            ' them for the caption.
            txt = "*" + txt + "*"
            Dim wNarrow As Integer = WidthBarra
            ' Integer assignment rounds, giving wide = 14, gap between characters = 10 and quiet
            ' zone = 48 px. Each character then takes 3*14 + 6*6 + 10 = 88 px.
            Dim wBarra As Integer = wNarrow * 2 * 1.2
            Dim AnchoNormal As Integer = Alto
            Dim wEspacio As Integer = (wBarra + wNarrow) / 2
            Dim wQuiet As Integer = wNarrow * 8

            Dim fntTxt As Font = New Font("Arial", wBarra, FontStyle.Bold)
            Dim spcBar As Rectangle = New Rectangle(wQuiet, Alto / 10, wBarra, AnchoNormal)
            Dim spcNarrow As Rectangle = New Rectangle(wQuiet, Alto / 10, wNarrow, AnchoNormal)

            Dim pinLetra, wTotal, Alto2 As Integer
            pinLetra = 0
            ' The caption band is 1.25 wide-bar widths, 17.5 rounded to 18 px, so the bitmap
            ' height is 120 + 12 + 12 + 18 = 162.
            If VerText Then pinLetra = wBarra * 1.25

            ' The total width covers three wide and six narrow elements plus one gap per
            ' character, and a quiet zone on each side. The trailing gap is removed.
            wTotal = txt.Length * (3 * wBarra + 6 * wNarrow + wEspacio) + 2 * wQuiet - wEspacio
            Alto2 = AnchoNormal + (Alto / 10) + (Alto / 10) + pinLetra

            If Not insertimage Is Nothing Then insertimage.Dispose()
            If Not CodeBarras Is Nothing Then CodeBarras.Dispose()

            insertimage = New Bitmap(wTotal, Alto2, PixelFormat.Format24bppRgb)
            CodeBarras = Graphics.FromImage(insertimage)
            CodeBarras.Clear(Color.White)
            numBar = 0
            Dim maxchar As Integer = txt.Length - 1
            For CharBarra As Integer = 0 To maxchar
                Dim LtrPatron As String = txt.Substring(CharBarra, 1)
                Dim LtrCod As Integer = Asc(LtrPatron)
                numBar = CTxt(LtrCod)
                Dim NumBaseTxt As Integer = 256
                ' The character's value is read as nine bits from 256 down to 1. A set bit makes
                ' the element wide, and even positions are bars drawn in black, while odd
                ' positions are only skipped as spaces.
                For Barra As Integer = 0 To 8
                    If numBar >= NumBaseTxt Then
                        numBar -= NumBaseTxt
                        If Barra Mod 2 = 0 Then
                            spcBar.X = wQuiet
                            CodeBarras.FillRectangle(Brushes.Black, spcBar)
                        End If
                        ' wQuiet doubles as the running x cursor once drawing starts.
                        wQuiet += wBarra
                    Else
                        If Barra Mod 2 = 0 Then
                            spcNarrow.X = wQuiet
                            CodeBarras.FillRectangle(Brushes.Black, spcNarrow)
                        End If
                        wQuiet += wNarrow
                    End If
                    NumBaseTxt = (NumBaseTxt / 2)
                Next
                wQuiet += wEspacio
            Next

            If VerText Then
                Dim js As StringFormat = New StringFormat()
                js.Alignment = StringAlignment.Center
                ' The caption is centered under the bars, in the band reserved by pinLetra.
                CodeBarras.DrawString(txt2, fntTxt, Brushes.Black, insertimage.Width / 2, insertimage.Height - pinLetra - (Alto / 10), js)
            End If
            ' The barcode bitmap is tagged as 300 dpi whatever the source image's resolution is.
            insertimage.SetResolution(300, 300)
            code39 = True
            Exit Function
        Catch ex As Exception
            frmMain.reporterror("E135", ex.Message)
            code39 = False
            Exit Function
        End Try
    End Function

    Public Sub mCount_increase()
        ' mPaths_backup is cleared outside the Try, so an index beyond its bounds throws to the
        ' caller. Errors on the other arrays are swallowed.
        mCount = mCount + 1
        mPaths_backup(mCount) = Nothing
        Try
            mOptions(mCount) = ""
            mText(mCount) = ""
            mOptions(mCount) = ""
            mText(mCount) = ""
            mColors(mCount) = Nothing
            mRects(mCount) = Nothing
            mPaths(mCount) = Nothing
            mRegions(mCount) = Nothing
            mImage(mCount) = Nothing
            mFonts(mCount) = Nothing
        Catch ex As Exception
        End Try

        ' Every column of the new mArray row is zeroed, so type codes from an earlier item never
        ' carry over.
        For x = 0 To mArray.GetUpperBound(1)
            mArray(mCount, x) = 0
        Next

    End Sub
    Public Sub checksyscompatibility()
        Try
            ' eps and codecinfo are kept in shared fields, so later TIFF saves can reuse the
            ' CCITT4 parameters and encoder.
            eps = New EncoderParameters(1)
            eps.Param(0) = New EncoderParameter(Encoder.Compression,
             CLng(System.Drawing.Imaging.EncoderValue.CompressionCCITT4))
            ' codecinfo ends up as the last encoder with the TIFF MIME type.
            For Each ii In System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders
                codec_info = ii
                If codec_info.MimeType = "image/tiff" Then codecinfo = codec_info
            Next
            Dim tstfile As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & IO.Path.DirectorySeparatorChar & "compatibilitytest.tif"
            Dim btmp As Bitmap = New Bitmap(20, 20, PixelFormat.Format24bppRgb)
            eps.Param(0) = New EncoderParameter(Encoder.Compression, CLng(EncoderValue.CompressionCCITT4))

            ' A real save to the user's application data folder is the test. Any exception,
            ' including a failed encoder lookup, leaves syscompatible False.
            btmp.Save(tstfile, codecinfo, eps)
            syscompatible = True
        Catch ex As Exception
            syscompatible = False
        End Try
    End Sub

    Public Sub movemarkups(ByVal it As Integer, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, _
                           ByVal h As Integer)
        Try
            PanelResize.Visible = False
            ' When width and height deltas are zero and the type code is below 4, the call is a
            ' plain move: the path and its rectangle are translated in place.
            If h = 0 And w = 0 And mArray(it, 3) < 4 Then
                Dim m As New System.Drawing.Drawing2D.Matrix()
                m.Translate(x, y)
                mPaths(it).Transform(m)
                mRects(it).X += x
                mRects(it).Y += y
                PictureBox2.Refresh()
            Else
                ' Otherwise the shape is rebuilt from its current bounds after adding the position
                ' and size deltas.
                ratiox = img.Width / PictureBox2.Image.Width
                ratioy = img.Height / PictureBox2.Image.Height
                Dim rcBound As RectangleF = mPaths(it).GetBounds
                rcBound.X += x
                rcBound.Y += y
                rcBound.Width += w
                rcBound.Height += h
                ' The minimum size is chosen by currentitem's type. Type 4 needs a height of at
                ' least 15*dpi/100 (45 px at 300 dpi), and other types need 10 px in each
                ' direction.
                If mArray(currentitem, 3) = 4 Then
                    If rcBound.Height < (15 * img.HorizontalResolution / 100) Then Exit Sub
                Else
                    If rcBound.Height < 10 Then Exit Sub
                    If rcBound.Width < 10 Then Exit Sub
                End If
                mPaths(it) = Nothing
                mPaths(it) = New System.Drawing.Drawing2D.GraphicsPath
                If mArray(it, 3) = 1 Then
                    mPaths(it).AddEllipse(rcBound)
                ElseIf mArray(it, 3) = 2 Then
                    ' Rounded rectangle corners use arcs of diameter 20*dpi/100 (60 px at 300
                    ' dpi). The four arcs run clockwise from the top-left corner and are joined by
                    ' CloseFigure.
                    Dim r As Integer = 20 * img.HorizontalResolution / 100
                    mPaths(it).AddArc(New Rectangle(rcBound.X, rcBound.Y, r, r), 180, 90)
                    mPaths(it).AddArc(New Rectangle(rcBound.X + rcBound.Width - r, rcBound.Y, r, r), 270, 90)
                    mPaths(it).AddArc(New Rectangle(rcBound.X + rcBound.Width - r, rcBound.Y + rcBound.Height - r, r, r), 0, 90)
                    mPaths(it).AddArc(New Rectangle(rcBound.X, rcBound.Y + rcBound.Height - r, r, r), 90, 90)
                    mPaths(it).CloseFigure()
                    Application.DoEvents()
                ElseIf mArray(it, 3) = 4 Then
                    ' Column 9 builds up the height deltas, so the arrow thickness grows or
                    ' shrinks with each resize, starting from 15*dpi/100.
                    mArray(currentitem, 9) = mArray(currentitem, 9) + h
                    ' The arrow runs left to right along the longer side of the bounds. Its shaft
                    ' is hgt thick, its head is 2*hgt tall and the tip is hgt long.
                    Dim w0 As Integer = Math.Max(rcBound.Width, rcBound.Height)
                    Dim hgt As Integer = 15 * img.HorizontalResolution / 100 + mArray(currentitem, 9)
                    Dim pt1 As New Point(rcBound.X, rcBound.Y + hgt * 0.5)
                    Dim pt2 As New Point(rcBound.X + w0 - hgt, rcBound.Y + hgt / 2)
                    mPaths(currentitem).AddLine(pt1, pt2)
                    pt1.X = rcBound.X + w0 - hgt
                    pt1.Y = rcBound.Y
                    mPaths(currentitem).AddLine(pt2, pt1)
                    pt2.X = rcBound.X + w0
                    pt2.Y = rcBound.Y + hgt
                    mPaths(currentitem).AddLine(pt1, pt2)
                    pt1.X = rcBound.X + w0 - hgt
                    pt1.Y = rcBound.Y + hgt + hgt
                    mPaths(currentitem).AddLine(pt2, pt1)
                    pt2.X = rcBound.X + w0 - hgt
                    pt2.Y = rcBound.Y + hgt * 1.5
                    mPaths(currentitem).AddLine(pt1, pt2)
                    pt1.X = rcBound.X
                    pt1.Y = rcBound.Y + hgt * 1.5
                    mPaths(currentitem).AddLine(pt2, pt1)
                    mPaths(currentitem).CloseFigure()
                Else
                    ' Any other type code is rebuilt as a plain rectangle.
                    mPaths(it).AddRectangle(rcBound)
                End If
                Application.DoEvents()
                PictureBox2.Refresh()
            End If
        Catch ex As Exception
            frmMain.reporterror("E141", ex.Message)
        End Try
    End Sub
    Private Sub Buttonmenumarkup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonmenuMarkup.Click
        ' Markup works only in scroll mode. In pan mode, the click switches to scroll mode and
        ' returns without opening the menu, so the user must click again.
        If CheckBoxPan.Checked = True Then
            MessageBox.Show("The system is currently set to 'panning' mode. Markup options are only available in " & _
            "'scroll' mode (scrollbars). System is now resetting to 'scroll' method; you can later change back to 'pan' mode.", _
                            "Scroll mode / pan mode", MessageBoxButtons.OK)
            setpanscroll(False)
            Exit Sub
        End If
        ' The menu is placed in screen coordinates, under the button and below the menu panel.
        ContextMenuStripMarkup.Show(Me.Left + Me.ButtonmenuMarkup.Left + 8, Me.Top + Me.PanelMenu.Height + 30)
    End Sub

    Private Sub ButtonMenuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuCopy.Click
        ' Open setup or confirmation forms are closed first, so they don't cover the copy and
        ' paste menu.
        If frmsetup.Visible = True Then frmsetup.Close()
        If frmConfirmation.Visible = True Then frmConfirmation.Close()
        ContextMenuStripCopyPaste.Show(Me.Left + Me.ButtonMenuCopy.Left + 8, Me.Top + Me.PanelMenu.Height + 30)
    End Sub

    Private Sub ButtonMenuInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        imageinformation()
    End Sub

    Private Sub ButtonMenuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuHelp.Click
        Call clearscreen()

        ' The registration entry is enabled only in the demo version.
        If demoversion Then
            RegistrationToolStripMenuItem.Enabled = True
        Else
            RegistrationToolStripMenuItem.Enabled = False
        End If

        ContextMenuStripHelp.Show(Me.Left + Me.ButtonMenuHelp.Left + 8, Me.Top _
+ Me.PanelMenu.Height + 30)
        Me.PanelMenu.Focus()
    End Sub
    Public Sub ButtonMenuSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuSetup.Click
        Call clearscreen()
        ' A new setup form is created on each click and shown modally at a fixed position.
        frmsetup = New FormSetup
        frmsetup.Left = 300
        frmsetup.Top = 160
        frmsetup.ShowDialog()
    End Sub

    Private Sub ButtonMenuCopy_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonMenuCopy.MouseDown
        ' MouseDown fires before Click, so PanelMenu.Tag records which menu button was pressed
        ' before its handler runs.
        PanelMenu.Tag = "copy"
    End Sub

    Private Sub ButtonMenuInfo_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        PanelMenu.Tag = "info"
    End Sub

    Private Sub ButtonMenuOCR_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonMenuOCR.MouseDown
        PanelMenu.Tag = "ocr"
    End Sub

    Private Sub ButtonmenuMarkup_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonmenuMarkup.MouseDown
        PanelMenu.Tag = "markup"
    End Sub

    Private Sub ButtonMenuHelp_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonMenuHelp.MouseDown
        PanelMenu.Tag = "help"
    End Sub
    Private Sub ButtonMenuSetup_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonMenuSetup.MouseDown
        PanelMenu.Tag = "setup"
    End Sub

    Private Sub Form1_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Move
        ' The screen position of the form's client origin is cached in p2s each time the form
        ' moves.
        p2s = Me.PointToScreen(New Point(0, 0))
    End Sub

    Private Sub PanelResize_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PanelResize.MouseDown
        ' The press point is stored in panel-local coordinates as the starting point of a resize
        ' drag.
        startpointA.X = e.X
        startpointA.Y = e.Y
    End Sub

End Class
