' Opens an image file into the viewer and lays it out for display. openfile2 loads the file from
' temporary copies: imgx holds the GDI+ image, and for multi-page files a WPF TIFF decoder over a
' second copy is preferred. getframe turns a decoder page into the editable Bitmap img, and if the
' decoder cannot be built or fails, the first frame is taken from imgx instead. After loading,
' openfile2 sets the page controls, records the path through recentfiles, and resizes the window.
' size_it_zoom then derives displayscale from displaysize and the panel size, and shows a scaled
' copy of img in PictureBox2, reading the shared fields img, nrpages, animatedGif and
' thumbsenabled.
Option Strict Off
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Media.Imaging

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Loads sourcefile, which the caller sets first, as the current document. Each failure after
    ''' the prompt jumps to jumpout, leaving whatever has already been reset.
    ''' </summary>
    Public Function openfile2() As Int32

        ' checkbeforeclose decides whether the open document may be replaced; on False nothing is
        ' changed and the function ends at once.
        If checkbeforeclose("openfile") = False Then GoTo jumpout
        filesaved = True
        clearscreen()
        clearitems()

        ' Releases the previous page, its GDI+ source and both Graphics objects before the new
        ' file is loaded; any error while disposing is ignored.
        Try
            If img IsNot Nothing Then
                img.Dispose()
                img = Nothing

            End If
            If imgx IsNot Nothing Then
                imgx.Dispose()
                imgx = Nothing
            End If
            If gt IsNot Nothing Then
                gt.Dispose()
                gt = Nothing
            End If
            If gpb IsNot Nothing Then
                gpb.Dispose()
                gpb = Nothing
            End If
        Catch ex As Exception
        End Try

        ' The recent-files list compares by this trimmed, lower-case form on Windows, so the same
        ' path typed with different case matches one entry. Where file names differ by case (the
        ' separator is not "\"), the case is kept, or the file could not be found again.
        currentfile = If(IO.Path.DirectorySeparatorChar = "\"c, sourcefile.Trim.ToLower, sourcefile.Trim)
        displayscale = 1
        ' Clears thumbs indices 0 through 9998, dropping the previous file's cached thumbnails.
        ' This line is outside any Try, so thumbs must hold at least 9999 elements.
        Array.Clear(thumbs, 0, 9999)
        PictureBox2.Enabled = True
        System.GC.Collect()
        Application.DoEvents()

        Try
            ' The tick count gives each open a fresh temp name, and the extension is then swapped
            ' for the source's own, so a .jpg is copied as a .jpg. Image.FromFile keeps its file
            ' open while the Image lives, so loading the copy leaves the original file free.
            tempsourcefile = tempfoldertemp & IO.Path.DirectorySeparatorChar & Now.Ticks & ".tif"
            tempsourcefile = IO.Path.ChangeExtension(tempsourcefile, IO.Path.GetExtension(currentfile))

            ' A stale temp file that cannot be removed stops the open, because the copy below
            ' would then fail.
            Try
                If File.Exists(tempsourcefile) Then File.Delete(tempsourcefile)
            Catch ex As Exception
                MessageBox.Show(text:="Cannot delete temporary file. Please close program and retry*.", caption:="Error", buttons:=System.Windows.Forms.MessageBoxButtons.OK, icon:=System.Windows.Forms.MessageBoxIcon.Error)
                GoTo jumpout
            End Try

            ' A failed copy is ignored here; Image.FromFile below then throws and is reported as
            ' E542.
            Try
                File.Copy(sourcefile, tempsourcefile)
            Catch ex As Exception
            End Try

            Application.DoEvents()
            Dim tempsourcefileB As String

            Try
                imgx = Image.FromFile(tempsourcefile)

                ' Two 180-degree turns cancel, so a JPEG keeps its orientation.
                If imgx.RawFormat.Equals(Imaging.ImageFormat.Jpeg) Then
                    imgx.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    imgx.RotateFlip(RotateFlipType.Rotate180FlipNone)
                End If

                ' Counts frames along the first frame dimension; a single-page file gives 1.
                oFDimension = New FrameDimension(imgx.FrameDimensionsList(0))
                nrpages = imgx.GetFrameCount(oFDimension)
                tempsourcefileB = ""

                ' The WPF decoder is used only when syscompatible is set and the file has more
                ' than one page; otherwise pages come from imgx.
                If syscompatible And nrpages > 1 Then
                    Try
                        ' The decoder gets its own copy, marked "B", so its stream does not open
                        ' the file imgx already holds.
                        tempsourcefileB = tempfoldertemp & IO.Path.DirectorySeparatorChar & Now.Ticks & "B.tif" 'prepare secondary file
                        tempsourcefileB = IO.Path.ChangeExtension(tempsourcefileB, IO.Path.GetExtension(currentfile))

                        Try
                            If File.Exists(tempsourcefileB) Then File.Delete(tempsourcefileB)
                        Catch ex As Exception
                        End Try

                        Try
                            File.Copy(sourcefile, tempsourcefileB) 'that's a secondary file
                        Catch ex As Exception
                            MessageBox.Show(text:="Cannot delete temporary file. Please close program and retry**.", caption:="Error", buttons:=System.Windows.Forms.MessageBoxButtons.OK, icon:=System.Windows.Forms.MessageBoxIcon.Error)
                            GoTo jumpout
                        End Try

                        Application.DoEvents()

                        If bitmapStream IsNot Nothing Then
                            bitmapStream.Dispose()
                            bitmapStream = Nothing
                        End If

                        ' The stream stays open in bitmapStream because with
                        ' BitmapCacheOption.None the decoder reads pages from it on demand. This
                        ' method disposes it only at the next multi-page open.
                        bitmapStream = New FileStream(tempsourcefileB, FileMode.Open)
                        TiffDecoder = New System.Windows.Media.Imaging.TiffBitmapDecoder(bitmapStream, BitmapCreateOptions.None, BitmapCacheOption.None)
                        TiffdecoderON = True

                    Catch ex As Exception
                        TiffdecoderON = False
                    End Try
                Else
                    TiffdecoderON = False
                End If

            Catch ex As Exception
                ' cmd is cleared so no pending command runs against a file that failed to load.
                cmd = ""
                frmMain.reporterror("E542", ex.Message)
                MessageBox.Show(text:="ZalraRo cannot open the file " & sourcefile & "*.  Unsupported format?", caption:="Error", buttons:=System.Windows.Forms.MessageBoxButtons.OK, icon:=System.Windows.Forms.MessageBoxIcon.Error)
                GoTo jumpout
            End Try

            ' 100 dpi is the default when the file reports no horizontal resolution. size_it_zoom
            ' divides by resolution/100, so at 100 dpi one image pixel fills one screen pixel at
            ' displayscale 1.
            Dim dpix, dpiy As Int32
            dpix = 100
            dpiy = 100
            sourcebits = 0

            Try
                If TiffdecoderON = True Then
                    ' A WPF frame cannot feed GDI+ directly, so page 0 is re-encoded as BMP into
                    ' memory and a Bitmap is built from that stream.
                    Dim frame = TiffDecoder.Frames(0)
                    Dim memstream = New System.IO.MemoryStream
                    Dim encoder As System.Windows.Media.Imaging.BitmapEncoder = New System.Windows.Media.Imaging.BmpBitmapEncoder
                    encoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(frame))
                    encoder.Save(memstream)
                    img = New Bitmap(memstream)
                    ' getframe replaces img, so gt is made on the page it leaves.
                    getframe(0)
                    gt = Graphics.FromImage(img)
                    ' In this path the bit depth is read from the re-encoded BMP, not from the
                    ' source file.
                    sourcebits = Image.GetPixelFormatSize(img.PixelFormat)
                Else
                    imgx.SelectActiveFrame(oFDimension, 0)
                    sourcebits = Image.GetPixelFormatSize(imgx.PixelFormat)
                    If imgx.HorizontalResolution > 0 Then dpix = imgx.HorizontalResolution : dpiy = imgx.VerticalResolution
                    ' New Bitmap copies the selected frame, so img and gt can be edited apart from
                    ' imgx; the resolution is applied after the copy.
                    img = New Bitmap(imgx)
                    gt = Graphics.FromImage(img)
                    img.SetResolution(dpix, dpiy)
                End If
            Catch ex As Exception
                ' If the decoder path throws part way, the first frame is loaded through GDI+
                ' exactly as in the branch above.
                imgx.SelectActiveFrame(oFDimension, 0)
                sourcebits = Image.GetPixelFormatSize(imgx.PixelFormat)
                If imgx.HorizontalResolution > 0 Then dpix = imgx.HorizontalResolution : dpiy = imgx.VerticalResolution
                img = New Bitmap(imgx)
                gt = Graphics.FromImage(img)
                img.SetResolution(dpix, dpiy)
            End Try

            ' A multi-frame GIF is treated as a single page. size_it_zoom then shows the source
            ' file itself so that its frames animate.
            If Path.GetExtension(sourcefile).ToUpper = ".GIF" And nrpages > 1 Then
                animatedGif = True
                nrpages = 1
            End If

            Application.DoEvents()
            ' Fallback for the case where no branch above set sourcebits.
            If sourcebits = 0 Then sourcebits = Image.GetPixelFormatSize(img.PixelFormat)
            outputbits = sourcebits
            ' originalbackup is a separate copy of the first page as loaded, kept apart from later
            ' edits to img.
            originalbackup = img.Clone
            ImageInformationToolStrip.Enabled = True
            SaveToolStrip.Enabled = True
            PrintToolStrip.Enabled = True
            NextFileToolStrip.Enabled = True
            PriorFileToolStrip.Enabled = True

        Catch ex As Exception
            cmd = ""
            frmMain.reporterror("E543", ex.Message)
            MessageBox.Show(text:="ZalraRo cannot open the file " & sourcefile, caption:="Error", buttons:=System.Windows.Forms.MessageBoxButtons.OK, icon:=System.Windows.Forms.MessageBoxIcon.Error)
            GoTo jumpout
        End Try

        Application.DoEvents()

        Try
            ' Pages are zero-based internally, and page 0 is shown as "Page 1".
            currentpage = 0
            Application.DoEvents()

            If nrpages > 1 Then

                ToolStripStatusLabelName.Text = currentfile
                ToolStripStatusLabelPage.Text = "Page 1  of  " & nrpages & " page(s)"
                marker2.Visible = False
                If thumbsenabled Then PictureBox2.Visible = False
                PictureBoxThumbnail.Visible = True
                ButtonNextPage.Visible = True
                ButtonPriorPage.Visible = True
                ButtonAnyPage.Visible = True
                LabelPagesFiles2.Visible = True

                NextPageToolStrip.Enabled = True
                ' Backward paging starts disabled because the view opens on the first page.
                PriorPageToolStrip.Enabled = False
                ButtonNextPage.Enabled = True
                ButtonPriorPage.Enabled = False

                If Not thumbsenabled Then
                    Dim s As String = sourcefile
                    ' Paths longer than 30 characters are shortened to the file name in the hint.
                    If s.Length > 30 Then s = Path.GetFileName(sourcefile)
                    frmMain.helpmessage(" " & s & " - " & nrpages & " pages" & vbCrLf & " For thumbnails, Click icon (top of sidebar)", 0, 1)
                End If

            Else

                ' A single page hides all page navigation and the thumbnail panel.
                ToolStripStatusLabelName.Text = currentfile
                ToolStripStatusLabelPage.Text = "1 Page "

                ToolStripStatusLabelName.Text = currentfile
                ToolStripStatusLabelPage.Text = "1 Page "
                PanelThumbnails.Visible = False
                PictureBoxThumbnail.Visible = False
                ButtonNextPage.Visible = False
                ButtonPriorPage.Visible = False
                ButtonAnyPage.Visible = False
                LabelPagesFiles2.Visible = False

                NextPageToolStrip.Enabled = False
                PriorPageToolStrip.Enabled = False

            End If

            Panel2.Enabled = True

            ButtonMenuOCR.Enabled = True

            ' The markup and process menus are enabled only when readonlyversion is False.
            If readonlyversion = False Then
                ButtonmenuMarkup.Enabled = True
                ButtonMenuProcess.Enabled = True
                LabelMarkupoptions.Enabled = True
            End If

            Try
                ' A failure while updating the recent list does not stop the open.
                recentfiles(currentfile)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            frmMain.reporterror("E544", ex.Message)
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        resizewindow(0)
        Panel2.Visible = True

        Try

            If nrpages > 1 Then
                ' Thumbnails are built only after the panels have been sized and shown, under a
                ' wait cursor.
                If thumbsenabled Then
                    PictureBox2.Cursor = Cursors.WaitCursor
                    createthumbnails(0)
                    Application.DoEvents()
                End If
            End If

            Panel1.Visible = True
        Catch ex As Exception
        End Try

        ' Restores the cursor that matches the current panning mode after the wait cursor.
        If panning Then PictureBox2.Cursor = Cursors.Hand Else PictureBox2.Cursor = Cursors.Default
        Application.DoEvents()

        Dim myfile As String
        ' Empties tempfolderpages after each open. Files that cannot be deleted are skipped.
        For Each myfile In Directory.GetFiles(tempfolderpages, "*.*")
            Try
                File.Delete(myfile)
            Catch ex As Exception
            End Try
        Next

jumpout:
    End Function

    ''' <summary>
    ''' Makes page p (zero-based) of TiffDecoder the current img by re-encoding it to BMP in memory.
    ''' Returns False and leaves img as it was if the decoder is missing, p is out of range, or
    ''' decoding fails. The bitmap it replaces is left to the caller.
    ''' </summary>
    Public Function getframe(ByVal p As Int32) As Boolean

        Dim decoded As Boolean
        Try
            Dim frame = TiffDecoder.Frames(p)
            Dim encoder As BitmapEncoder
            ' The memory stream is not closed, because a GDI+ Bitmap built from a stream needs
            ' that stream for its whole lifetime.
            Dim memstream = New IO.MemoryStream
            encoder = New BmpBitmapEncoder
            encoder.Frames.Add(BitmapFrame.Create(frame))
            encoder.Save(memstream)
            img = New Bitmap(memstream)

            decoded = True
        Catch ex As Exception
            decoded = False

        End Try
        Return decoded
    End Function

    ''' <summary>
    ''' Keeps a six-entry most-recent list in arrayrecentfiles, with the newest entry at index 0.
    ''' The array must hold at least six entries; any error is swallowed.
    ''' </summary>
    Public Sub recentfiles(ByVal filename As String)
        Application.DoEvents()

        Try
            ' One-shot suppression: a set flag skips exactly one call and is cleared.
            If excluderecentfiles Then
                excluderecentfiles = False
                Exit Sub
            End If

            ' IndexOf uses exact string equality, which is why openfile2 passes the lower-cased
            ' path on Windows.
            Dim i As Int32 = Array.IndexOf(arrayrecentfiles, filename)

            ' A new name pushes every entry down one place, and index 5 falls off. For example,
            ' [A,B,C,D,E,F] with G becomes [G,A,B,C,D,E]. A name already at index 0 changes
            ' nothing.
            If i = -1 Then
                arrayrecentfiles(5) = arrayrecentfiles(4)
                arrayrecentfiles(4) = arrayrecentfiles(3)
                arrayrecentfiles(3) = arrayrecentfiles(2)
                arrayrecentfiles(2) = arrayrecentfiles(1)
                arrayrecentfiles(1) = arrayrecentfiles(0)
                arrayrecentfiles(0) = filename
            ElseIf i = 0 Then
            Else
                ' A name found at index i moves to the front, entries 0 to i-1 shift down one, and
                ' later entries keep their place. For example, [A,B,C,D,E,F] with D (i=3) becomes
                ' [D,A,B,C,E,F]. The copy preserves the old order while the originals are
                ' overwritten.
                Dim arrayrecentfiles2(5) As String

                arrayrecentfiles2(0) = arrayrecentfiles(0)
                arrayrecentfiles2(1) = arrayrecentfiles(1)
                arrayrecentfiles2(2) = arrayrecentfiles(2)
                arrayrecentfiles2(3) = arrayrecentfiles(3)
                arrayrecentfiles2(4) = arrayrecentfiles(4)
                arrayrecentfiles2(5) = arrayrecentfiles(5)

                If i = 1 Then
                    arrayrecentfiles(0) = arrayrecentfiles2(1)
                    arrayrecentfiles(1) = arrayrecentfiles2(0)
                    arrayrecentfiles(2) = arrayrecentfiles2(2)
                    arrayrecentfiles(3) = arrayrecentfiles2(3)
                    arrayrecentfiles(4) = arrayrecentfiles2(4)
                    arrayrecentfiles(5) = arrayrecentfiles2(5)
                ElseIf i = 2 Then
                    arrayrecentfiles(0) = arrayrecentfiles2(2)
                    arrayrecentfiles(1) = arrayrecentfiles2(0)
                    arrayrecentfiles(2) = arrayrecentfiles2(1)
                    arrayrecentfiles(3) = arrayrecentfiles2(3)
                    arrayrecentfiles(4) = arrayrecentfiles2(4)
                    arrayrecentfiles(5) = arrayrecentfiles2(5)
                ElseIf i = 3 Then
                    arrayrecentfiles(0) = arrayrecentfiles2(3)
                    arrayrecentfiles(1) = arrayrecentfiles2(0)
                    arrayrecentfiles(2) = arrayrecentfiles2(1)
                    arrayrecentfiles(3) = arrayrecentfiles2(2)
                    arrayrecentfiles(4) = arrayrecentfiles2(4)
                    arrayrecentfiles(5) = arrayrecentfiles2(5)
                ElseIf i = 4 Then
                    arrayrecentfiles(0) = arrayrecentfiles2(4)
                    arrayrecentfiles(1) = arrayrecentfiles2(0)
                    arrayrecentfiles(2) = arrayrecentfiles2(1)
                    arrayrecentfiles(3) = arrayrecentfiles2(2)
                    arrayrecentfiles(4) = arrayrecentfiles2(3)
                    arrayrecentfiles(5) = arrayrecentfiles2(5)
                ElseIf i = 5 Then
                    arrayrecentfiles(0) = arrayrecentfiles2(5)
                    arrayrecentfiles(1) = arrayrecentfiles2(0)
                    arrayrecentfiles(2) = arrayrecentfiles2(1)
                    arrayrecentfiles(3) = arrayrecentfiles2(2)
                    arrayrecentfiles(4) = arrayrecentfiles2(3)
                    arrayrecentfiles(5) = arrayrecentfiles2(4)
                End If

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sizes PictureBox2 for img under the current displaysize mode. It shows either a display-size
    ''' copy of img or, for an animated GIF, the source file itself.
    ''' </summary>
    Public Function size_it_zoom() As Boolean

        LabelInstructions.Visible = False

        Try
            If frminvisible.Visible Then frminvisible.Close()
        Catch ex As Exception
        End Try

        Try
            ' A minimized form or a missing image leaves nothing to lay out.
            If WindowState = FormWindowState.Minimized Then Exit Function
            If img Is Nothing Then PictureBox2.Visible = False : Exit Function

            Dim posy, posx, pbh, pbw, pbscaled As Int32
            Dim callbackdata As IntPtr
            PictureBox2.SizeMode = PictureBoxSizeMode.Normal
            PictureBox2.BorderStyle = BorderStyle.None
            PictureBox2.Top = -1
            Panel1.BorderStyle = BorderStyle.FixedSingle

            If thumbsenabled Then
                If nrpages > 1 Then
                    ' Moving Panel1 to 218 leaves room for the thumbnail strip, which appears only
                    ' for multi-page files with thumbnails enabled.
                    Panel1.Left = 218
                Else
                    Panel1.Left = 52
                End If
            Else
                Panel1.Left = 52
                If nrpages > 1 Then PictureBoxThumbnail.BringToFront()
            End If
            Panel1.Width = Me.Width - Panel1.Left - 30

            Application.DoEvents()

            Dim iw As Int32 = img.Width
            Dim ih As Int32 = img.Height
            ' ir and ivr are the resolution in hundreds of dpi, so iw / ir gives the width at 100
            ' dpi. For example, 2000 px at 200 dpi gives 1000.
            Dim ir As Single = img.HorizontalResolution / 100
            Dim ivr As Single = img.VerticalResolution / 100

            ' iszoom is a one-shot flag. When it is set, displayscale is kept as the zoom action
            ' left it and only the flag is cleared.
            If iszoom Then
                iszoom = False
            Else

                ' Fits the width with a 60-pixel allowance. For example, a panel 1060 wide and
                ' posx 1000 give 1060/1060 = 1. A scale above 2 falls back to 1, but scales from 1
                ' to 2 are kept.
                If displaysize = "size_width" Then
                    posx = iw / ir
                    displayscale = (Panel1.Width - 0) / (posx + 60)
                    If displayscale > 2 Then displayscale = 1

                ElseIf displaysize = "size_fit" Then
                    posx = iw / ir
                    posy = ih / ivr
                    If Panel1.Width > Panel1.Height Then
                        displayscale = (Panel1.Height - 60) / posy
                    Else
                        displayscale = Panel1.Width / posx
                    End If

                    If displayscale > 1 Then displayscale = 1 'try once nicer

                ElseIf displaysize = "size_actual" Then

                End If

                ' Guards against zero or negative scales, for example when Panel1.Height is under
                ' 60.
                If displayscale <= 0 Then displayscale = 1

            End If

            ' Final display size in pixels, rounded to Int32.
            posx = iw / ir * displayscale
            posy = ih / ivr * displayscale

            If displaysize = "size_fit" Then
                ' When this test fails, the box is trimmed by 40 pixels in height and by 20 (fit)
                ' or 30 (other modes) in width.
                If Panel1.Width - (img.Width / img.HorizontalResolution) > (img.HorizontalResolution / 2) Then
                    'no need
                Else
                    posy = posy - 40
                    posx = posx - 20
                End If
            Else
                If Panel1.Width - (img.Width / img.HorizontalResolution) > (img.HorizontalResolution / 2) Then
                    'no need
                Else
                    posy = posy - 40
                    posx = posx - 30
                End If
            End If

            ' Thumbnail size keeps the page's aspect ratio with the longer side at 144. For
            ' example, posx 1000 and posy 1400 give thumb_w = 144/1400*1000, about 103, and
            ' thumb_h = 144.
            If nrpages > 1 And animatedGif = False Then
                'get the ratio orientation right
                If posx > posy Then
                    thumb_w = 144
                    thumb_h = (144 / posx) * posy
                    pbw = (144 * (Panel1.Width / posx))
                Else
                    thumb_w = (144 / posy) * posx
                    thumb_h = 144
                    pbw = (144 * (Panel1.Width / posy))
                End If

                If Panel1.Height > Panel1.Width Then
                    pbh = pbw
                    pbscaled = (pbw * Panel1.Height) / Panel1.Width
                Else
                    pbh = pbw
                    pbscaled = (pbw * Panel1.Height) / Panel1.Width
                End If

                If pbh >= thumb_w And pbscaled >= thumb_h Then pbw = 0
                If pbh > thumb_w Then pbh = thumb_w - 1
                If pbscaled > thumb_h Then pbscaled = thumb_h - 1
            End If

            ' The PictureBox is made 0.5% larger than the computed image size.
            PictureBox2.Width = posx * 1.005
            PictureBox2.Height = posy * 1.005
            Me.Panel1.Visible = True
            PictureBox2.Visible = True
            ' The border goes on whichever control is the inner visible edge: Panel1 when the
            ' picture overflows it, otherwise the picture itself.
            If PictureBox2.Width > Me.Panel1.Width Then
                PictureBox2.BorderStyle = BorderStyle.None
                PictureBox2.Top = -1
                PictureBox2.Left = 0
                Panel1.BorderStyle = BorderStyle.FixedSingle
            Else
                PictureBox2.BorderStyle = BorderStyle.FixedSingle
                PictureBox2.Top = 0
                PictureBox2.Left = 0
                Panel1.BorderStyle = BorderStyle.None
            End If


            ' Outside panning, the view returns to the top-left, unless the lock box is enabled
            ' and checked, in which case the saved Pointscrolllock position is restored.
            If Not panning Then
                Panel1.AutoScrollPosition = New Point(0, 0)
                PictureBox2.Top = 0
                PictureBox2.Left = 0

                If CheckBoxLock.Enabled And CheckBoxLock.Checked Then
                    Panel1.AutoScrollPosition = Pointscrolllock
                End If

                ' Scrollbars appear only along an axis where the picture exceeds the panel.
                If PictureBox2.Height > Panel1.Height Or PictureBox2.Width > Panel1.Width Then
                    Me.Panel1.AutoScroll = True
                    If PictureBox2.Height > Me.Panel1.Height Then Me.Panel1.VerticalScroll.Visible = True
                    If PictureBox2.Width > Me.Panel1.Width Then Me.Panel1.HorizontalScroll.Visible = True
                Else
                    If displaysize = "size_fit" Or (PictureBox2.Height <= Me.Panel1.Height And PictureBox2.Width <= Me.Panel1.Width) Then
                        Me.Panel1.AutoScroll = False
                        Me.Panel1.VerticalScroll.Visible = False
                        Me.Panel1.HorizontalScroll.Visible = False
                    Else
                        Me.Panel1.AutoScroll = True
                        Me.Panel1.VerticalScroll.Visible = True
                        Me.Panel1.HorizontalScroll.Visible = True
                    End If
                End If
            Else
                ' While panning, Panel1's own scrolling is switched off.
                Me.Panel1.AutoScroll = False
                Me.Panel1.VerticalScroll.Visible = False
                Me.Panel1.HorizontalScroll.Visible = False
            End If

            ' Loading the whole GIF from the source file lets PictureBox2 play every frame. img is
            ' replaced by that multi-frame image.
            If animatedGif Then
                img = Bitmap.FromFile(sourcefile)
                PictureBox2.Image = img
            Else
                ' GetThumbnailImage builds a new bitmap at display size, 3 pixels wider, so img
                ' itself stays at full resolution for editing. The abort callback is not used.
                PictureBox2.Image = img.GetThumbnailImage(posx + 3, posy, Nothing, callbackdata)
            End If

        Catch ex As Exception
            frmMain.reporterror("E151", ex.Message)
        End Try

    End Function

End Class
