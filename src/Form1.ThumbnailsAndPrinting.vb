' Shows a five-page thumbnail strip for the open multi-page image, lets the user toggle between
' pan and scroll modes, rotates or mirrors the current page, steps to the previous or next file in
' its folder, and prints the document or a single page. Thumbnails come from the WPF TiffDecoder
' when TiffdecoderON is set, and from the GDI+ image imgx otherwise or when decoding fails. They
' are cached in thumbs by page index, so scrolling back to a window reuses them. VScrollBar3.Value
' holds the index of the page in the top slot, and showmarker and the slot click handler both read
' it. Printing a whole document works in two steps: printimage opens the file and sets the print
' range, and PrintDocument1_PrintPage is then raised once per page, using the counters that
' printimage reset.
Imports System.Math
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Imports System.Windows.Media.Imaging


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the five thumbnail slots Page1 to Page5 with consecutive pages, sets the scroll bar
    ''' and the page range label, and moves the marker. In read-only mode, every exit path enables
    ''' the Markup and Process buttons, including the path for errors.
    ''' </summary>
    Private Sub createthumbnails(ByVal startpage As Integer)


        Try

            Me.clearthumbs()

            ' Past page 400, Array.Clear drops thumbs entries from index 0 before the window is
            ' built, so thumbnails are recreated instead of being kept for every page visited. A
            ' start at or beyond the last cache index leaves the strip empty and returns.
            If startpage > 400 Then
                Dim thumbsupper As Integer = Me.thumbs.GetUpperBound(0)
                If startpage > thumbsupper - 1 Then
                    If Me.readonlyversion = True Then
                        Me.ButtonmenuMarkup.Enabled = True
                        Me.ButtonMenuProcess.Enabled = True
                    End If

                    Exit Sub
                End If

                Array.Clear(Me.thumbs, 0, thumbsupper)

            End If


            If nrpages < 1 Then
                If Me.readonlyversion Then
                    Me.ButtonmenuMarkup.Enabled = True
                    Me.ButtonMenuProcess.Enabled = True
                End If

                Exit Sub

            End If

            PanelThumbnails.Visible = True


            ' A positive start is moved back by one, so the window begins one page earlier. For
            ' example, startpage 3 fills the slots with indexes 2 to 6, labelled 3 to 7.
            If startpage > 0 Then startpage = startpage - 1


            Dim bmp2 As Bitmap = Nothing


            Dim csix As Integer
            Dim csiy As Integer
            Dim aspect As Single
            Dim ch As Integer
            Dim cw As Integer

            Dim x As Integer
            For x = 0 To 4


                ' Lets the form repaint between the decoding of each page, because every slot may
                ' need a full-page decode.
                Application.DoEvents()

                ' Stops at the last page. A document with fewer than five pages in the window
                ' leaves the remaining slots as clearthumbs left them.
                If startpage + x > nrpages - 1 Then
                    Me.ButtonmenuMarkup.Enabled = True
                    Me.ButtonMenuProcess.Enabled = True

                    Exit For
                End If

                ' The full page is decoded only when no cached thumbnail exists. For a cached
                ' page, bmp2, cw and ch are neither computed nor needed.
                If thumbs(startpage + x) Is Nothing Then

                    ' Only one full-size frame is held at a time. The previous one is released
                    ' before the next is decoded.
                    If Not bmp2 Is Nothing Then
                        bmp2.Dispose()

                    End If

                    If TiffdecoderON Then
                        Try

                            ' The WPF frame is re-encoded as a BMP into memory so that a GDI+
                            ' Bitmap can be built from it. Any failure falls back to the GDI+
                            ' frame of imgx.
                            Dim bframe As System.Windows.Media.Imaging.BitmapFrame = TiffDecoder.Frames(startpage + x)

                            Using stream As New IO.MemoryStream
                                Dim encoder As BitmapEncoder
                                encoder = New BmpBitmapEncoder
                                encoder.Frames.Add(BitmapFrame.Create(bframe))
                                encoder.Save(stream)

                                bmp2 = New Bitmap(stream)

                            End Using


                        Catch ex As Exception

                            imgx.SelectActiveFrame(oFDimension, startpage + x)
                            bmp2 = CType(imgx.Clone(), Bitmap)

                        End Try

                    Else
                        imgx.SelectActiveFrame(oFDimension, startpage + x)
                        bmp2 = CType(imgx.Clone(), Bitmap)
                    End If

                    ' The resolutions are turned into whole hundreds of dpi, so the aspect is the
                    ' ratio of the physical height to the physical width, not of the pixels. For a
                    ' 1728 x 1100 page at 204 x 98 dpi, csix = 2 and csiy = 1, so aspect = 1100 /
                    ' 864 = 1.27, and the thumbnail is about 94 x 120.
                    csix = bmp2.HorizontalResolution / 100
                    csiy = bmp2.VerticalResolution / 100

                    aspect = bmp2.Height / csiy / (bmp2.Width() / csix)


                    ' The longer side is always 120. With aspect = 1.414 the thumbnail is about 85 x
                    ' 120.
                    If aspect > 1 Then
                        ch = 120
                        cw = 120 / aspect
                    ElseIf aspect < 1 Then
                        cw = 120
                        ch = 120 * aspect


                    Else
                        cw = 120
                        ch = 120
                    End If


                End If


                ' x selects the slot, and startpage + x is the page index shown in it.
                Select Case x

                    Case 0

                        ' The cache holds the same image object that the slot displays. Clearing
                        ' or disposing a cache entry therefore affects the slot as well.
                        If Not thumbs(startpage + x) Is Nothing Then
                            Page1.Image = thumbs(startpage + x)
                        Else
                            Page1.Image = bmp2.GetThumbnailImage(cw, ch, Nothing, Nothing)
                            thumbs(startpage + x) = CType(Page1.Image, Bitmap)
                        End If

                        ' The tag is the slot number 1 to 5. Page1_Click adds it to the scroll
                        ' position to find the page to open.
                        Page1.Tag = 1
                        Page1.Enabled = True
                        Page1.BorderStyle = BorderStyle.FixedSingle
                        ' The label shows the 1-based page number.
                        LabelPage1.Text = startpage + x + 1
                        LabelPage1.Visible = True

                    Case 1

                        If Not thumbs(startpage + x) Is Nothing Then
                            Page2.Image = thumbs(startpage + x)
                        Else
                            Page2.Image = bmp2.GetThumbnailImage(cw, ch, Nothing, Nothing)

                            thumbs(startpage + x) = CType(Page2.Image, Bitmap)
                        End If


                        Page2.Tag = 2

                        Page2.Enabled = True
                        Page2.BorderStyle = BorderStyle.FixedSingle
                        LabelPage2.Text = startpage + x + 1
                        LabelPage2.Visible = True

                    Case 2



                        If Not thumbs(startpage + x) Is Nothing Then
                            Page3.Image = thumbs(startpage + x)
                        Else

                            Page3.Image = bmp2.GetThumbnailImage(cw, ch, Nothing, Nothing)


                            thumbs(startpage + x) = CType(Page3.Image, Bitmap)
                        End If

                        Page3.Tag = 3
                        Page3.Enabled = True
                        Page3.BorderStyle = BorderStyle.FixedSingle
                        LabelPage3.Text = startpage + x + 1
                        LabelPage3.Visible = True


                    Case 3

                        If Not thumbs(startpage + x) Is Nothing Then
                            Page4.Image = thumbs(startpage + x)
                        Else
                            Page4.Image = bmp2.GetThumbnailImage(cw, ch, Nothing, Nothing)
                            thumbs(startpage + x) = CType(Page4.Image, Bitmap)
                        End If

                        Page4.Tag = 4
                        Page4.Enabled = True
                        Page4.BorderStyle = BorderStyle.FixedSingle

                        LabelPage4.Text = startpage + x + 1
                        LabelPage4.Visible = True

                    Case 4

                        If Not thumbs(startpage + x) Is Nothing Then
                            Page5.Image = thumbs(startpage + x)
                        Else

                            Page5.Image = bmp2.GetThumbnailImage(cw, ch, Nothing, Nothing)

                            thumbs(startpage + x) = CType(Page5.Image, Bitmap)
                        End If

                        Page5.Tag = 5
                        Page5.Enabled = True

                        Page5.BorderStyle = BorderStyle.FixedSingle

                        LabelPage5.Text = startpage + x + 1
                        LabelPage5.Visible = True


                End Select

                Application.DoEvents()

            Next
            Me.PictureBox2.Cursor = Cursors.Default

            ' Releases the last full frame. The thumbnails are separate images made by
            ' GetThumbnailImage, so they stay valid.
            If Not bmp2 Is Nothing Then bmp2.Dispose()

            ' On screens under 700 pixels high, the scroll range gets three extra positions beyond
            ' the page count.
            If Me.screenheight < 700 Then
                VScrollBar3.Maximum = nrpages + 3

            Else
                VScrollBar3.Maximum = nrpages

            End If


            VScrollBar3.SmallChange = 1
            VScrollBar3.LargeChange = 5
            ' Set after Maximum and LargeChange: Mono's scroll bar moves Value back to fit them.
            VScrollBar3.Value = startpage

            ' Moves the marker after Value is set, because its slot depends on currentpage minus
            ' Value.
            result = Me.showmarker()


            Dim lastshown As Integer

            ' The range label caps the end at the page count. For example, Value 2 with 4 pages
            ' gives "Pages 3 - 4", and Value 2 with 20 pages gives "Pages 3 - 7".
            If VScrollBar3.Value + 5 > nrpages Then

                lastshown = nrpages

            Else

                lastshown = VScrollBar3.Value + 5

            End If


            PictureBoxThumbnail.BringToFront()
            ' Under Mono a slot's new border gives it a new window on top, Page1's first, and the
            ' marker is stacked right under the control before it (Page2), over Page1. The slots
            ' are brought in front again, so the marker stays behind each of them.
            For Each slot As PictureBox In {Page1, Page2, Page3, Page4, Page5}
                slot.BringToFront()
            Next

            Label3.Text = "Pages " & VScrollBar3.Value + 1 & " - " & lastshown

            If Me.readonlyversion Then
                Me.ButtonmenuMarkup.Enabled = True
                Me.ButtonMenuProcess.Enabled = True
            End If


        Catch ex As Exception
            ' Any error leaves the strip partly filled, but the read-only buttons are still
            ' enabled.
            If Me.readonlyversion Then
                Me.ButtonmenuMarkup.Enabled = True
                Me.ButtonMenuProcess.Enabled = True
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Toggles the thumbnail strip and reflows the page view beside it. With fewer than 2 pages,
    ''' the strip is always hidden and the toggle state is left unchanged. It always returns True.
    ''' </summary>
    Public Function showthumbnails() As Boolean
        Try

            If nrpages < 2 Then
                Panel1.Left = 52
                PanelThumbnails.Visible = False

            Else

                ' Showing the strip moves the page panel right to 218, to make room, and builds
                ' the window around currentpage. Hiding it moves the panel back to 52 and releases
                ' the slot images.
                If thumbsenabled = False Then

                    Panel1.Left = 218

                    createthumbnails(currentpage)
                    Me.marker2.Visible = False
                    result = Me.showmarker()
                    thumbsenabled = True

                Else

                    Panel1.Left = 52
                    PanelThumbnails.Visible = False
                    Me.clearthumbs()
                    thumbsenabled = False

                End If

                ' The page panel fills the form width from its new left edge, less a 30-pixel
                ' margin.
                Panel1.Width = Me.Width - Panel1.Left - 30
                PictureBoxThumbnail.BringToFront()

            End If


        Catch ex As Exception
            Me.PictureBox2.Cursor = Cursors.Default


        End Try

        Return True

    End Function

    ''' <summary>
    ''' Switches between pan mode, where the picture is dragged with a hand cursor, and scroll mode,
    ''' where the panel scrolls itself. In both cases the scroll lock point is reset first.
    ''' </summary>
    Public Sub setpanscroll(ByVal pan As Boolean)
        Try

            Pointscrolllock.X = 0
            Pointscrolllock.Y = 0

        Catch ex As Exception

        End Try


        Try
            ' Any cursor other than the default or the hand, for example the wait cursor, leaves
            ' the mode unchanged.
            If frmMain.PictureBox2.Cursor <> Cursors.Default And frmMain.PictureBox2.Cursor <> Cursors.Hand Then Exit Sub


            If pan Then
                ' Panning is not available in fit mode, so the display is switched to fit width
                ' before panning starts.
                If displaysize = "size_fit" Then

                    displaysize = "size_width"
                    Me.changedisplaymode()

                End If

                panning = True
                PictureBox2.Cursor = Cursors.Hand
                ' AutoScroll is turned off while panning, so the picture position is set only by
                ' the pan code. The lock option is unchecked and disabled for the same time.
                Panel1.AutoScroll = False

                CheckBoxPan.Checked = True
                CheckBoxLock.Checked = False

                CheckBoxLock.Enabled = False

            Else
                panning = False
                PictureBox2.Cursor = Cursors.Default
                Panel1.AutoScroll = True


                CheckBoxPan.Checked = False
                CheckBoxLock.Checked = False
                CheckBoxLock.Enabled = True
                ' Back in scroll mode, the picture returns to the panel origin so that AutoScroll
                ' starts from the top left.
                PictureBox2.Top = 0

                PictureBox2.Left = 0

            End If


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Places marker2 two pixels above the slot that shows currentpage, or hides it when that page
    ''' is outside the five visible slots. It returns False only when the current page is in the
    ''' first slot, and True in every other case, including errors.
    ''' </summary>
    Public Function showmarker() As Boolean

        Try

            ' The offset of the current page from the top of the window selects the slot. For
            ' example, currentpage 12 with Value 10 gives offset 2, which is Page3.
            If currentpage - VScrollBar3.Value = 0 Then
                marker2.Top = Page1.Top - 2
                marker2.Visible = True
                Return False

            ElseIf currentpage - VScrollBar3.Value = 1 Then
                marker2.Top = Page2.Top - 2
                marker2.Visible = True
                Return True
            ElseIf currentpage - VScrollBar3.Value = 2 Then
                marker2.Top = Page3.Top - 2
                marker2.Visible = True
                Return True
            ElseIf currentpage - VScrollBar3.Value = 3 Then
                marker2.Top = Page4.Top - 2
                marker2.Visible = True
                Return True
            ElseIf currentpage - VScrollBar3.Value = 4 Then
                marker2.Top = Page5.Top - 2
                marker2.Visible = True
                Return True
            Else
                marker2.Visible = False
                Return True
            End If
        Catch ex As Exception
            Return True
        End Try

    End Function



    ''' <summary>
    ''' Handles clicks on all five slots. The page index is the scroll position plus the slot tag
    ''' minus 1. For example, with Value 10, a click on Page3 (tag 3) opens page 12.
    ''' </summary>
    Private Sub Page1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Page1.Click, Page2.Click, Page3.Click, Page4.Click, Page5.Click

        Dim newtag As Integer = sender.tag


        Me.openpage(VScrollBar3.Value + newtag - 1, False)

    End Sub



    ''' <summary>
    ''' Turns or mirrors img, shows the result, and asks in FormKeep whether to keep it. "accept"
    ''' saves the page as a temporary page, "undo" restores it, and any other answer keeps the
    ''' change on screen without saving it. It always returns True, and errors are reported as E153.
    ''' </summary>
    Public Function rotatepage(ByVal r As Integer) As Boolean


        Try
            ' libgdiplus cannot turn or mirror a bitmap that a Graphics (gt) was made from: the
            ' mirror is lost and a 24-bit turn aborts the process. A copy turns correctly.
            img = CType(img.Clone, Bitmap)

            ' r values: 90, 180 and 270 turn clockwise by that many degrees, 1000 mirrors left to
            ' right, and 2000 flips top to bottom. Any other value leaves the image as it is, but
            ' it is still redisplayed and the dialog is still shown.
            If r = 90 Then
                img.RotateFlip(RotateFlipType.Rotate90FlipNone)
            ElseIf r = 270 Then
                img.RotateFlip(RotateFlipType.Rotate270FlipNone)
            ElseIf r = 180 Then
                img.RotateFlip(RotateFlipType.Rotate180FlipNone)
            ElseIf r = 1000 Then
                img.RotateFlip(RotateFlipType.RotateNoneFlipX)
            ElseIf r = 2000 Then
                img.RotateFlip(RotateFlipType.RotateNoneFlipY)

            End If

            frmMain.displaynew("")
            Application.DoEvents()

            frmKeep = New FormKeep
            frmKeep.Left = Me.Left + 200
            frmKeep.Top = Me.Top + 200


            frmKeep.ShowDialog()

            ' FormKeep returns the user's choice in its Tag.
            If frmKeep.Tag = "accept" Then

                frmMain.savetemppage()
            ElseIf frmKeep.Tag = "undo" Then
                frmMain.restore(0)

            End If


        Catch ex As Exception
            frmMain.reporterror("E153", ex.Message)

        End Try

        Return True
    End Function


    ''' <summary>
    ''' Opens the file np places away in the sorted list of files that share the current folder and
    ''' filter. np is normally +1 or -1. Stepping past either end throws, and the handler clamps the
    ''' index back into the list.
    ''' </summary>
    Public Function NextPrior(ByVal np As Integer) As Boolean

        Try

            ' The list is built only while arrayfiles has a single slot. Once it holds more than
            ' one file, later calls only move currentnextprior. A folder with exactly one match is
            ' rebuilt on every call.
            If arrayfiles.GetUpperBound(0) = 0 Then

                Dim filePath1 As String
                Dim n As Integer

                n = 0


                ReDim arrayfiles(99999)

                ' Without a dialog selection, the current source file is used, and the filter is
                ' narrowed to its extension. For example, a .tif file gives "*.tif".
                filePath1 = OpenFileDialog1.FileName

                If filePath1 = "" Then
                    filePath1 = sourcefile
                    lastfilterstring = "*" + Path.GetExtension(filePath1)

                End If

                Dim folder As String
                folder = Path.GetDirectoryName(filePath1)


                lastfilterstring = lastfilterstring.Trim().ToLower()
                PictureBox2.Cursor = Cursors.WaitCursor

                ' Retrieving the list of files in the directory
                Dim files() As String
                ' Directory.GetFiles matches the filter pattern in the folder only, without
                ' subfolders.
                files = Directory.GetFiles(folder, lastfilterstring)

                Dim listedfile As String

                For Each listedfile In files


                    If n = arrayfiles.GetUpperBound(0) > 99990 Then
                        Exit For
                    End If

                    arrayfiles(n) = listedfile

                    n += 1


                Next

                ' The array is cut to the files found and then sorted. With no match, n is 0,
                ' which gives an empty array, so the next access throws.
                ReDim Preserve arrayfiles(n - 1)
                Array.Sort(arrayfiles)

                Application.DoEvents()


                ' If the current file is not in the list, IndexOf gives -1. A step of +1 then
                ' opens the first file.
                currentnextprior = Array.IndexOf(arrayfiles, filePath1)

                PictureBox2.Cursor = Cursors.Default

            End If

            currentnextprior = currentnextprior + np

            recentfile_off = 1
            sourcefile = arrayfiles(currentnextprior)

            ' A file that has been removed since the list was built is not opened. The index and
            ' sourcefile go back to the previous entry, and a message names it.
            If Not File.Exists(sourcefile) Then

                currentnextprior = currentnextprior - np
                sourcefile = arrayfiles(currentnextprior)
                If sourcefile <> "" Then
                    MessageBox.Show("Error: " & sourcefile, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                Exit Function

            End If

            result = openfile2()

            recentfile_off = 0


        Catch ex As Exception

            ' Clamps the index after an out-of-range step. For example, at the last of 8 files, np
            ' = 1 gives index 8, which throws, and the index is set back to 7, so the next call
            ' starts from the last file.
            If currentnextprior < 0 Then
                currentnextprior = 0

            ElseIf currentnextprior > arrayfiles.GetUpperBound(0) Then
                currentnextprior = arrayfiles.GetUpperBound(0)

            End If

        End Try


    End Function

    ''' <summary>
    ''' Prints every page or a page range of filename. Pending edits in the temp page folder, or a
    ''' nonzero mCount, first ask whether to print the unedited original.
    ''' </summary>
    Public Sub printimage(ByVal filename As String)


        ' Answering No cancels printing before the file is opened.
        If Directory.GetFiles(tempfolderpages).Length > 0 Or mCount > 0 Then

            Dim mess As String

            mess = "Please note: Pending markup or reformat operations have not been finalized and saved. The original pages, without the edit changes, will be printed."
            mess = mess & "To print the document with the changes, please save the file, then re-open it."
            mess = mess & vbCrLf & vbCrLf
            mess = mess & "Alternatively, to print the displayed page with the changes, and without saving the file, use the print option in the Reformat menu."
            mess = mess & vbCrLf & vbCrLf
            mess = mess & "Do you wish to print the original document without the changes?"


            If MessageBox.Show(mess, "Print", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

        End If


        Try


            If File.Exists(filename) Then

                filename_print = filename
                ' Image.FromFile keeps the file open until the image is disposed. It is disposed
                ' after the last page, on error or when the print dialog is cancelled.
                img_print = CType(Image.FromFile(filename), Bitmap)
                ' Only the page count is read from img_print. The PrintPage handler takes the page
                ' images from TiffDecoder or imgx, using the frame dimension set here.
                oFDimension = New FrameDimension(img_print.FrameDimensionsList(0))
                pgs_print = img_print.GetFrameCount(oFDimension)

                ' PrintDocument1_PrintPage uses these counters to choose the next page and to
                ' decide when to stop. They must be zero before Print is called.
                printedcopies = 0
                printedpages = 0
                cumprintedpages = 0

                ' The dialog edits the PrinterSettings of PrintDocument1, so the range chosen
                ' there is what the handler reads.
                PrintDialog1.Document = PrintDocument1

                PrintDocument1.PrinterSettings.FromPage = 1
                PrintDocument1.PrinterSettings.ToPage = pgs_print
                PrintDocument1.PrinterSettings.MinimumPage = 1
                PrintDocument1.PrinterSettings.MaximumPage = pgs_print
                PrintDocument1.PrinterSettings.Copies = 1


                ' A page range can be chosen only in a document of two pages or more.
                If pgs_print < 2 Then
                    PrintDialog1.AllowSomePages = False

                Else
                    PrintDialog1.AllowSomePages = True

                End If

                ' Print raises PrintDocument1_PrintPage once for each page until HasMorePages is
                ' False. That handler disposes img_print after the last page.
                If PrintDialog1.ShowDialog() = DialogResult.OK Then
                    PrintDocument1.Print()

                Else
                    img_print.Dispose()
                    img_print = Nothing
                End If

            End If

        Catch ex As Exception

            If Not img_print Is Nothing Then
                img_print.Dispose()
                img_print = Nothing
            End If
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    ''' <summary>
    ''' Prints the next page of the range, scaled down if needed to fit the paper. Each call draws
    ''' frame fromPage + printedpages, so consecutive calls walk through the range one frame at a
    ''' time.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        ' description records the last step reached, and the error message reports it.
        Dim description As String = "x0"
        Dim fromPage As Integer

        Try


            Dim pg_image As Bitmap = Nothing

            Dim horizontalresolution As Single = 0
            Dim verticalresolution As Single = 0

            Dim printwidth As Single = 0
            Dim printheight As Single = 0

            Dim printscale As Single = 0


            Dim fieldwidth As Integer
            Dim fieldheight As Integer

            Dim toPage As Integer

            'Select local page
            Dim lastpageindex As Integer = pgs_print - 1

            ' PageBounds is in hundredths of an inch. The field keeps a margin of 50 across and 37
            ' down, so a Letter page of 850 x 1100 gives a field of 800 x 1063.
            fieldwidth = e.PageBounds.Width - 50
            fieldheight = e.PageBounds.Height - 37

            ' Printer copies
            Dim print_copies As Integer = PrintDocument1.PrinterSettings.Copies


            Dim file As New FileInfo(filename_print)
            ' Pass the file name to the PrintDocument object.
            PrintDocument1.DocumentName = file.FullName()

            If print_copies = 0 Then print_copies = 1


            ' The dialog range is 1-based and is converted to 0-based indexes. For example, pages
            ' 2 to 4 give fromPage 1 and toPage 3. A ToPage of 0 means the last page.
            If PrintDialog1.PrinterSettings.PrintRange = Printing.PrintRange.AllPages Then
                fromPage = 0
                toPage = lastpageindex

            Else

                fromPage = PrintDocument1.PrinterSettings.FromPage
                toPage = PrintDocument1.PrinterSettings.ToPage


                If fromPage > 0 Then
                    fromPage = fromPage - 1
                End If

                If toPage = 0 Then
                    toPage = lastpageindex
                Else
                    toPage = toPage - 1
                End If

            End If


            If Not pg_image Is Nothing Then

                pg_image.Dispose()
                pg_image = Nothing
            End If

            If TiffdecoderON Then
                Try

                    ' Frames are decoded the same way as the thumbnails: WPF first, then the GDI+
                    ' frame of imgx if that fails.
                    Dim bframe As System.Windows.Media.Imaging.BitmapFrame = TiffDecoder.Frames(printedpages + fromPage)

                    Using stream As New IO.MemoryStream
                        Dim encoder As BitmapEncoder
                        encoder = New BmpBitmapEncoder
                        encoder.Frames.Add(BitmapFrame.Create(bframe))
                        encoder.Save(stream)

                        pg_image = New Bitmap(stream)

                    End Using


                Catch ex As Exception

                    imgx.SelectActiveFrame(oFDimension, printedpages + fromPage)

                    pg_image = CType(imgx.Clone, Bitmap)

                End Try
            Else


                Application.DoEvents()

                description = "x1"

                imgx.SelectActiveFrame(oFDimension, printedpages + fromPage)

                description = "x2"

                pg_image = CType(imgx.Clone, Bitmap)
                description = "x3"
            End If

            Application.DoEvents()

            ' printedpages selects the next frame, and cumprintedpages is compared with the size
            ' of the range below.
            printedpages = printedpages + 1
            cumprintedpages = cumprintedpages + 1

            ' Get horizontal and verticál resolution
            horizontalresolution = pg_image.HorizontalResolution / 100
            verticalresolution = pg_image.VerticalResolution / 100

            ' A resolution that rounds to 0 is treated as 100 dpi, which avoids a division by
            ' zero.
            If horizontalresolution = 0 Then horizontalresolution = 1
            If verticalresolution = 0 Then verticalresolution = 1

            ' Pixels divided by hundreds of dpi give the size in hundredths of an inch. For
            ' example, 2550 px at 300 dpi gives 850, which is 8.5 inches.
            printwidth = pg_image.Width / horizontalresolution
            printheight = pg_image.Height / verticalresolution

            Dim pmheight As Integer
            Dim pmwidth As Integer


            pmheight = printheight
            pmwidth = printwidth


            ' An oversized page is scaled by the smaller of the two ratios, so that both sides
            ' fit. For an 850 x 1100 page in an 800 x 1063 field, scalex = 0.941 and scaley =
            ' 0.966, so 0.941 is used and the page prints at 800 x 1035. A page that already fits
            ' prints at its actual size.
            If pmwidth > fieldwidth Or pmheight > fieldheight Then

                Dim scalex As Single
                Dim scaley As Single

                scalex = fieldwidth / pmwidth
                scaley = fieldheight / pmheight

                If scalex > scaley Then
                    printscale = scaley
                Else
                    printscale = scalex
                End If

            Else
                printscale = 1

            End If

            Dim rec As New Rectangle(0, 0, pmwidth * printscale, pmheight * printscale)
            description = "x4"


            e.Graphics.DrawImage(pg_image, rec)
            pg_image.Dispose()

            e.HasMorePages = False

            ' The range holds toPage - fromPage + 1 pages. For pages 2 to 4 that is 3, so the
            ' third call ends the job and releases img_print.
            If cumprintedpages >= toPage - fromPage + 1 Then

                e.HasMorePages = False

                If Not img_print Is Nothing Then
                    img_print.Dispose()
                    img_print = Nothing
                End If

            Else
                e.HasMorePages = True

            End If

            Application.DoEvents()

        Catch ex As Exception

            ' An error ends the whole print job. The page index shown is 0-based, with the step
            ' tag and the decoder flag.
            If Not img_print Is Nothing Then
                img_print.Dispose()
                img_print = Nothing
            End If
            e.HasMorePages = False

            MessageBox.Show("Error printing page " & printedpages + fromPage & " " & TiffdecoderON & " " & description & ".  " & ex.Message(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    ''' <summary>
    ''' Prints the page image stored in singlepageprintfilename as a single page through
    ''' PrintDocument2. If the file does not exist, nothing happens.
    ''' </summary>
    Public Sub printsinglepage()

        Try

            If File.Exists(singlepageprintfilename) Then

                PrintDialog2.Document = PrintDocument2

                PrintDocument2.PrinterSettings.FromPage = 1
                PrintDocument2.PrinterSettings.ToPage = 1
                PrintDocument2.PrinterSettings.Copies = 1
                Try
                    PrintDocument2.PrinterSettings.PrintRange = PrintRange.CurrentPage
                Catch ex As ArgumentException
                    ' Mono's PrinterSettings refuses CurrentPage; PrintPage prints the one page anyway.
                End Try

                ' Only all pages or the current page can be chosen, since the document has one
                ' page.
                PrintDialog2.AllowSomePages = False

                PrintDialog2.AllowCurrentPage = True

                If PrintDialog2.ShowDialog() = DialogResult.OK Then
                    PrintDocument2.Print()

                End If

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error printing", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    ''' <summary>
    ''' Draws the single-page file scaled to fit, using the same margins and scaling as
    ''' PrintDocument1_PrintPage, and always ends the job after one page.
    ''' </summary>
    Private Sub PrintDocument2_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument2.PrintPage

        Dim description As String = "a"
        Dim pg_image As Bitmap
        ' The image is loaded before the Try. The file stays open until the image is disposed
        ' below.
        pg_image = CType(Image.FromFile(singlepageprintfilename), Bitmap)
        description = "b"

        Try

            Dim horizontalresolution As Single = 0
            Dim verticalresolution As Single = 0

            Dim printwidth As Single = 0
            Dim printheight As Single = 0

            Dim printscale As Single = 0


            Dim fieldwidth As Integer
            Dim fieldheight As Integer

            fieldwidth = e.PageBounds.Width - 50
            fieldheight = e.PageBounds.Height - 37

            ' Printer copies
            Dim print_copies As Integer = PrintDocument2.PrinterSettings.Copies


            If print_copies = 0 Then print_copies = 1

            Application.DoEvents()
            ' Get horizontal and verticál resolution
            horizontalresolution = pg_image.HorizontalResolution / 100
            verticalresolution = pg_image.VerticalResolution / 100

            If horizontalresolution = 0 Then horizontalresolution = 1
            If verticalresolution = 0 Then verticalresolution = 1

            printwidth = pg_image.Width / horizontalresolution
            printheight = pg_image.Height / verticalresolution

            Dim pmheight As Integer
            Dim pmwidth As Integer


            pmheight = printheight
            pmwidth = printwidth
            description = "c"
            ' Worked example: a 1700 x 2200 image at 200 dpi gives 850 x 1100. In an 800 x 1063
            ' field, scalex = 0.941 is the smaller ratio, so the page prints at 800 x 1035.
            If pmwidth > fieldwidth Or pmheight > fieldheight Then

                Dim scalex As Single
                Dim scaley As Single

                scalex = fieldwidth / pmwidth
                scaley = fieldheight / pmheight

                If scalex > scaley Then
                    printscale = scaley
                Else
                    printscale = scalex
                End If

            Else
                printscale = 1

            End If
            description = "d"

            Dim rec As New Rectangle(0, 0, pmwidth * printscale, pmheight * printscale)
            e.Graphics.DrawImage(pg_image, rec)

            description = "e"


            e.HasMorePages = False

            ' Disposing the image releases the file that Image.FromFile holds open.
            If Not pg_image Is Nothing Then
                pg_image.Dispose()
                pg_image = Nothing
            End If


        Catch ex As Exception

            If Not pg_image Is Nothing Then
                pg_image.Dispose()
                pg_image = Nothing
            End If
            e.HasMorePages = False

            MessageBox.Show("Error printing " & description & "  " & ex.Message(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try


    End Sub

End Class
