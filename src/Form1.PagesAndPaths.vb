' Opens the form's editing features for page images, markup paths and multipage files.
' savetemppage writes the current page into the temp folder as numbered TIFF versions: the
' untouched original goes to the first slot once, and each edit goes to the next free slot.
' RestorePage_Click reloads the page and records it as a new version. adjustpathpoint, findpoint
' and closepath edit the markup path at currentitem in image pixels, using the shared
' ratiox/ratioy to convert from display pixels. SplitImageToolStripMenu_Click writes each frame of
' a chosen file to its own numbered file.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Drawing.Image

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the current page as the next numbered version in tempfolderpages. The _1 file holds
    ''' originalbackup and is written only if it does not exist yet, so later calls never overwrite
    ''' it.
    ''' </summary>
    Sub savetemppage()
        Dim compatibilityflag As Boolean = False
        ' Under the GDI+ EncoderValue enum, compression 4 is CCITT Group 4, which needs a 1 bpp
        ' image, and 2 is LZW, which suits any depth.
        eps = New EncoderParameters(1)
        eps.Param(0) = New EncoderParameter(Encoder.Compression, 4)
        Dim info As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()
        ' Takes the TIFF encoder. If none is listed, codecinfo keeps its earlier value.
        For Each codec_info In info
            If codec_info.MimeType = "image/tiff" Then codecinfo = codec_info
        Next
        Dim j2 As Integer
        Try
            Try
                ' The 100000 offset keeps the page number six digits wide while currentpage is
                ' below 899999; page 4 gives 100005_1.tif.
                j2 = 100000 + currentpage + 1
                Dim destname = tempfolderpages & j2.ToString & "_1.tif"
                If File.Exists(destname) = False Then
                    ' Only a 1 bpp original gets Group 4 on compatible systems; deeper originals
                    ' always get LZW.
                    Dim bits = Image.GetPixelFormatSize(originalbackup.PixelFormat)
                    If syscompatible = True Then
                        If bits = 1 Then
                            eps.Param(0) = New EncoderParameter(Encoder.Compression, 4)
                        Else
                            eps.Param(0) = New EncoderParameter(Encoder.Compression, 2)
                        End If
                    Else
                        eps.Param(0) = New EncoderParameter(Encoder.Compression, 2)
                    End If
                    originalbackup.Save(destname, codecinfo, eps)
                End If
            Catch ex2 As Exception
                frmMain.reporterror("E515", ex2.Message)
            End Try
            ' outputbits 0 is resolved here: it becomes 1, and the image is converted before
            ' choosing Group 4. Depths of 24 and above, and any other non-1 depth, get LZW.
            If outputbits = 0 Then
                outputbits = 1
                compatibilityflag = False
                convert2mono()
                Application.DoEvents()
            ElseIf outputbits >= 24 Then
                compatibilityflag = True
            ElseIf outputbits = 1 Then
                compatibilityflag = False
            Else
                compatibilityflag = True
            End If

            Dim sourcename As String = ""

            If syscompatible = True Then
                If compatibilityflag = True Then
                    eps.Param(0) = New EncoderParameter(Encoder.Compression, 2)
                Else
                    eps.Param(0) = New EncoderParameter(Encoder.Compression, 4)
                End If
            Else
                eps.Param(0) = New EncoderParameter(Encoder.Compression, 2)
            End If

            ' Finds the first unused version number, starting at 1. After _1 exists, the first
            ' edit lands in _2. Reaching 199 aborts with a message, so at most 198 versions exist
            ' per page.
            Dim i As Integer = 1
            While i < 200
                If i = 199 Then
                    MessageBox.Show("Maximum level exceeded", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                sourcename = tempfolderpages & (100000 + currentpage + 1).ToString & "_" & i & ".tif"
                If File.Exists(sourcename) = False Then Exit While
                i = i + 1
            End While

            Dim bits2 As Integer = Image.GetPixelFormatSize(img.PixelFormat)
            Dim targetbitmap As Bitmap = Nothing
            Dim targetgraphics As Graphics = Nothing
            ' A 32 bpp image whose source was not 32 bpp is drawn onto a white 24 bpp bitmap,
            ' flattening alpha onto white and keeping the original dpi.
            If (bits2 = 32 And sourcebits <> 32) Then
                Dim hres As Integer = CInt(img.HorizontalResolution)
                Dim vres As Integer = CInt(img.VerticalResolution)
                targetbitmap = New Bitmap(img.Width, img.Height, Imaging.PixelFormat.Format24bppRgb)
                targetgraphics = Graphics.FromImage(targetbitmap)
                targetgraphics.Clear(Color.White)
                Dim rectsource = New Rectangle(0, 0, img.Width, img.Height)
                targetgraphics.DrawImage(img, rectsource, rectsource, GraphicsUnit.Pixel)
                targetbitmap.SetResolution(hres, vres)
                targetbitmap.Save(sourcename, codecinfo, eps)
                Application.DoEvents()
                targetbitmap.Dispose()
                targetbitmap = Nothing
                targetgraphics.Dispose()
                targetgraphics = Nothing
            Else
                img.Save(sourcename, codecinfo, eps)
            End If
            ' Marks the document as having unsaved changes. It is reached only after the new
            ' version was written.
            filesaved = False
        Catch ex As Exception
            frmMain.reporterror("E515", ex.Message)
            MessageBox.Show("Failed to save temporary page. " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Only a Yes answer acts; No and Cancel leave everything as it is.
    ''' </summary>
    Private Sub RestorePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestorePage.Click
        Try
            If MessageBox.Show("Are you sure you want to restore the initial image, all changes will be undone?", "Restore image", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                PictureBoxHelp.Refresh()
                ' Clears the pending markup count before reloading, so no markups from before the
                ' restore are redrawn.
                mCount = 0
                openpage(currentpage, True)
                Application.DoEvents()
                ' Stores the restored image as a new version rather than deleting older ones, so
                ' earlier versions stay on disk.
                savetemppage()
                If Not IsNothing(gpb) Then

                    gpb.Dispose()
                    gpb = Nothing

                End If

                ' The Graphics used for live drawing is recreated after the reload; the old one is
                ' disposed first.
                gpb = PictureBox2.CreateGraphics
                gpb.SmoothingMode = SmoothingMode.AntiAlias
            End If

        Catch ex As Exception
            MessageBox.Show("Error encountered. " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Moves one point of the current path by a drag offset given in display pixels. The offset is
    ''' scaled to image pixels: with an image 2000 wide shown 500 wide, ratiox is 4 and pt.X of 3
    ''' moves the point 12 pixels.
    ''' </summary>
    Public Sub adjustpathpoint(ByVal pt As Point, ByVal selectedpathpoint As Integer)
        Try
            Dim corners(mPaths(currentitem).PointCount - 1) As PointF
            corners = mPaths(currentitem).PathPoints.Clone
            mPaths(currentitem).Dispose()
            ' The path is rebuilt from its point list as straight lines, so any point-type
            ' information in the old path is dropped.
            mPaths(currentitem) = New GraphicsPath
            ratiox = img.Width / frmMain.PictureBox2.Image.Width
            ratioy = img.Height / frmMain.PictureBox2.Image.Height
            corners(selectedpathpoint).X = corners(selectedpathpoint).X + (pt.X * ratiox)
            corners(selectedpathpoint).Y = corners(selectedpathpoint).Y + (pt.Y * ratioy)
            mPaths(currentitem).AddLines(corners)
            ' Column 15 of mArray records that the path was closed; the rebuilt path is closed
            ' again to match.
            If mArray(currentitem, 15) = 1 Then mPaths(currentitem).CloseFigure()
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            frmMain.reporterror("E128b", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Caches the current path's points and builds a hit region around each one for later point
    ''' picking. It also refreshes ratiox/ratioy, which closepath relies on.
    ''' </summary>
    Public Sub findpoint()
        Dim i As Integer

        Try
            ratiox = img.Width / frmMain.PictureBox2.Image.Width
            ratioy = img.Height / frmMain.PictureBox2.Image.Height
            Application.DoEvents()
            ' nrcorners is the index of the last point, not the count.
            nrcorners = mPaths(currentitem).PointCount - 1
            cornerpoints = mPaths(currentitem).PathPoints.Clone
            ReDim cornerregions(cornerpoints.GetUpperBound(0))
            For i = 0 To cornerpoints.GetUpperBound(0)
                ' Each region is a 16 by 16 square in display pixels centred on the point, stored
                ' in image pixels. With a ratio of 4 it covers 64 by 64 image pixels.
                cornerregions(i) = New Region(New Rectangle(CInt(cornerpoints(i).X - 8 * ratiox), CInt(cornerpoints(i).Y - 8 * ratioy), CInt(16 * ratiox), CInt(16 * ratioy)))
            Next
        Catch ex As Exception
            frmMain.reporterror("E123", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the current path. The gap between its last and first points is measured in display
    ''' pixels using the stored ratios, so those must already be set.
    ''' </summary>
    Public Sub closepath()
        Try
            Dim point1 As New PointF, point2 As New PointF
            ' The clone keeps the unclosed path, and the rebuild below reads its points from it.
            mPaths_backup(currentitem) = mPaths(currentitem).Clone
            Dim nrpoints As Integer = mPaths(currentitem).PointCount
            Dim wx As Integer = CInt(Math.Abs(mPaths_backup(currentitem).PathPoints(nrpoints - 1).X - mPaths_backup(currentitem).PathPoints(0).X))
            Dim wy As Integer = CInt(Math.Abs(mPaths_backup(currentitem).PathPoints(nrpoints - 1).Y - mPaths_backup(currentitem).PathPoints(0).Y))

            wx = CInt(wx / ratiox)
            wy = CInt(wy / ratioy)
            ' A gap wider than 10 display pixels in either direction keeps every point, and
            ' CloseFigure adds a closing segment.
            If wx > 10 Or wy > 10 Then

            Else
                mPaths(currentitem) = New GraphicsPath
                For i = 0 To nrpoints - 3
                    point1.X = mPaths_backup(currentitem).PathPoints(i).X
                    point1.Y = mPaths_backup(currentitem).PathPoints(i).Y
                    point2.X = mPaths_backup(currentitem).PathPoints(i + 1).X
                    point2.Y = mPaths_backup(currentitem).PathPoints(i + 1).Y
                    mPaths(currentitem).AddLine(point1.X, point1.Y, point2.X, point2.Y)

                Next
            End If
            mPaths(currentitem).CloseFigure()
            ' Records the closed state that adjustpathpoint checks. The buttons then allow fill
            ' and disable arrows and gap closing for the closed shape.
            mArray(currentitem, 15) = 1
            frmMain.PanelResize.Visible = False
            PictureBox2.Refresh()
            frmresize.ButtonFill.Enabled = True
            frmresize.ButtonArrows.Enabled = False
            frmresize.ButtonCloseGap.Enabled = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PanelResize2_MouseDown1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Stores the press position in the sender's client coordinates.
        startpointB.X = e.X
        startpointB.Y = e.Y
    End Sub

    Private Sub Executemarkups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Executemarkups.Click

        ' Acts only when markups are pending; with none, nothing is inserted and no message is
        ' shown.
        If mCount > 0 Then
            frmMain.savemarkup()
            frmMain.helpmessage(" The pending markups have been inserted." & vbCrLf & " Use Undo options to restore.", 0, 1)
        End If
    End Sub

    Private Sub RegenerateObjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegenerateObjects.Click
        ' Restores the markup count held in lastmcount; the refresh then repaints with that many
        ' objects.
        mCount = lastmcount

        PictureBox2.Refresh()

    End Sub

    ''' <summary>
    ''' Splits a multiframe image into one file per frame, named from a user-chosen pattern
    ''' containing a run of zeros.
    ''' </summary>
    Private Sub SplitImageToolStripMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitImageToolStripMenu.Click
        Try
            Dim sourceBitmap As Bitmap = Nothing
            Dim imageFileName As String = ""
            Dim pathName As String = ""
            Dim extensionName As String = ""
            Dim locationofzeros As Integer = -1
            Dim targetFileName As String = ""
            Dim fileName As String = ""
            Dim fileusingzeros As Integer = 0
            Dim endingzeros As String = ""
            Dim startingnumber As Integer = 0
            Dim targetFileName2 As String = ""
            Dim fileExtensionPosition As Integer = 0
            Dim totalPages As Integer = 0
            Dim pageIndex As Integer

            Dim ofD As New OpenFileDialog
            ofD.Filter = ("Tiff files (*.tif)|*.tif|All files (*.*)|*.*")
            If ofD.ShowDialog = Windows.Forms.DialogResult.OK Then imageFileName = ofD.FileName Else Exit Sub
            Try
                sourceBitmap = New System.Drawing.Bitmap(imageFileName)
            Catch ex As Exception
                MessageBox.Show("Unable to open file", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
            Dim svD As New SaveFileDialog
            svD.Filter = "Graphics files (Tiff/PNG/GIF/BMP/JPEG)|*.*"
            svD.FileName = "sample0001.tif"
            ' The save dialog repeats until the name has a supported extension and contains "00";
            ' Cancel leaves the whole command.
            Do
                If svD.ShowDialog = Windows.Forms.DialogResult.OK Then
                    targetFileName = svD.FileName
                    extensionName = Path.GetExtension(targetFileName).ToLower
                    Dim validflag As Boolean = False
                    Dim validextensions() As String = {".tif", ".bmp", ".png", ".jpg", ".gif", ".jpeg", ".tiff"}
                    If Array.IndexOf(validextensions, extensionName) >= 0 Then
                        validflag = True
                    End If
                    fileName = Path.GetFileName(targetFileName)
                    locationofzeros = fileName.IndexOf("00")
                    If Not validflag Then
                        MessageBox.Show("Unsupported extension name", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ElseIf locationofzeros = -1 Then
                        MessageBox.Show("File name must have at least three (3) zero-fills", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        Exit Do
                    End If
                Else
                    Exit Sub
                End If
            Loop

            pathName = Path.GetDirectoryName(targetFileName)

            fileExtensionPosition = fileName.IndexOf(".", locationofzeros)
            ' The digits from the first "00" up to the following dot get a leading 1. For
            ' sample0001.tif, locationofzeros is 6, the dot is at 10, and the counter is 10001
            ' with the prefix sample.
            endingzeros = "1" & fileName.Substring(locationofzeros, fileExtensionPosition - locationofzeros)
            fileusingzeros = CInt(Val(endingzeros))
            fileName = fileName.Substring(0, locationofzeros)

            oFDimension = New FrameDimension(sourceBitmap.FrameDimensionsList(0))
            totalPages = sourceBitmap.GetFrameCount(oFDimension)
            PictureBox2.Cursor = Cursors.WaitCursor
            Me.Cursor = Cursors.WaitCursor
            For pageIndex = 0 To totalPages - 1
                sourceBitmap.SelectActiveFrame(oFDimension, pageIndex)
                ' Adding the page index and dropping the leading 1 keeps the zero padding: page 0
                ' gives 0001, and page 2 gives 0003.
                endingzeros = (fileusingzeros + pageIndex).ToString.Substring(1)
                targetFileName2 = pathName & IO.Path.DirectorySeparatorChar & fileName & endingzeros & extensionName
                Select Case extensionName
                    Case ".tif", ".tiff"
                        ' libgdiplus writes every frame of a multi-frame image to a TIFF; the copy holds this page only.
                        Using pagecopy As Bitmap = sourceBitmap.Clone(New Rectangle(0, 0, sourceBitmap.Width, sourceBitmap.Height), sourceBitmap.PixelFormat)
                            pagecopy.Save(targetFileName2, Imaging.ImageFormat.Tiff)
                        End Using
                    Case ".bmp"
                        ' SelectActiveFrame above makes this save write only the chosen frame.
                        sourceBitmap.Save(targetFileName2, Imaging.ImageFormat.Bmp)
                    Case ".png"
                        sourceBitmap.Save(targetFileName2, Imaging.ImageFormat.Png)
                    Case ".gif"
                        sourceBitmap.Save(targetFileName2, Imaging.ImageFormat.Gif)
                    Case ".jpg"
                        sourceBitmap.Save(targetFileName2, Imaging.ImageFormat.Jpeg)
                    Case ".jpeg"
                        sourceBitmap.Save(targetFileName2, Imaging.ImageFormat.Jpeg)
                End Select
                Application.DoEvents()
            Next
            sourceBitmap.Dispose()
            sourceBitmap = Nothing
            PictureBox2.Cursor = Cursors.Default
            Me.Cursor = Cursors.Default
            helpmessage(" Done, please review output", 0, 0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
