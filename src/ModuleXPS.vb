' Renders each page of an XPS document to a bitmap and writes the pages into one TIFF file,
' returning 0 on success or a nonzero code for the step that failed. A one-page document is saved
' directly. Several pages follow the GDI+ multi-frame sequence: the first frame is saved with
' MultiFrame, each later frame is added with SaveAdd, and a Flush closes the file. The codec and
' encoder parameter fields live outside the function and are rewritten on each call, and frmMain's
' PictureBox2 shows a wait cursor while the work runs.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Windows.Documents
Imports System.Windows.Media.Imaging
Imports System.Windows.Xps.Packaging

Module ModuleXPS


    ''' <summary>
    ''' When mono is True, the frame decoded from the render keeps its pixel format and uses CCITT4
    ''' compression; when False, each page is redrawn on a white 24-bit RGB canvas and uses LZW.
    ''' Return codes: 1 missing input file, 4 single-page save, 5 first frame, 6 added frame, 7
    ''' final flush, 8 any other exception.
    ''' </summary>
    Function convertXPS2Tiff(filename As String, tifffilename As String, mono As Boolean) As Integer
        ' This one-slot set is used only for the single-page save, where it carries just the
        ' compression.
        Dim myEncoderParameters4 As New EncoderParameters(1)
        encParamsMulti = New EncoderParameters(2)
        ' Slot 0 of the multi-frame set is filled in later with the compression chosen by mono.
        encParamsMulti.Param(1) = New EncoderParameter(encSave, CLng(EncoderValue.MultiFrame))
        encParamsAddFrame.Param(0) = New EncoderParameter(encSave, CLng(EncoderValue.FrameDimensionPage))
        encParamsCloseFrame.Param(0) = New EncoderParameter(encSave, CLng(EncoderValue.Flush))

        'create encoder
        Dim codec_infos() As ImageCodecInfo = ImageCodecInfo.GetImageEncoders
        Dim x As Integer
        ' Every encoder is scanned, and codecinfo keeps the last one whose MIME type is
        ' image/tiff.
        For x = 0 To codec_infos.Length - 1
            codec_info = codec_infos(x)
            If codec_info.MimeType = "image/tiff" Then codecinfo = codec_info
        Next

        Try
            'test of file exist and read it
            If Not System.IO.File.Exists(filename) Then Return 1

            Dim document As XpsDocument = New XpsDocument(filename, IO.FileAccess.Read)
            Dim dpi As Integer = 300
            Dim myframe As Bitmap = Nothing
            Dim myframe2 As Bitmap = Nothing
            Dim mySequence As FixedDocumentSequence = New FixedDocumentSequence
            Application.DoEvents()
            frmMain.PictureBox2.Cursor = Cursors.WaitCursor
            mySequence = document.GetFixedDocumentSequence
            ' The page count comes only from the first document reference, while pages are fetched
            ' by index through the paginator of the whole sequence.
            Dim noOfPages As Integer = mySequence.References(0).GetDocument(False).Pages.Count

            Dim page As Integer
            For page = 0 To noOfPages - 1
                Dim curPage As DocumentPage = mySequence.DocumentPaginator.GetPage(page)
                Dim zoom As Integer = 1
                ' Page sizes are in 1/96-inch units, so a page wider than 1600 units drops to 200
                ' dpi, and dpi stays 200 for every later page in this call. Example: an
                ' 816-unit-wide page at 300 dpi renders 816*300/96 = 2550 pixels wide.
                If curPage.Size.Width > 1600 Then dpi = 200
                ' Because zoom is fixed at 1, the bitmap's stated resolution equals dpi.
                Dim bmj As RenderTargetBitmap = New RenderTargetBitmap(CInt(CInt(curPage.Size.Width) * dpi / 96), CInt(CInt(curPage.Size.Height) * dpi / 96), dpi / zoom, dpi / zoom, System.Windows.Media.PixelFormats.Default)
                bmj.Render(curPage.Visual)
                CType(curPage.Visual, FixedPage).UpdateLayout()
                ' The WPF render is passed through a BMP stream so that a GDI+ Bitmap can be built
                ' from it.
                Dim bmpEncoder As BitmapEncoder = New BmpBitmapEncoder()
                bmpEncoder.Frames.Add(BitmapFrame.Create(bmj))
                Dim ms As New MemoryStream()
                bmpEncoder.Save(ms)
                If Not myframe Is Nothing Then myframe.Dispose() : myframe = Nothing
                myframe = New Bitmap(ms)
                If Not mono Then
                    ' The clone lets myframe be replaced by the new 24-bit bitmap; the source and
                    ' destination rectangles match, so the page is copied without scaling.
                    Dim objImageClone As Bitmap = CType(myframe.Clone(), Bitmap)
                    myframe.Dispose()
                    myframe = New Bitmap(objImageClone.Width, objImageClone.Height, PixelFormat.Format24bppRgb)

                    ' Draws the image to the output
                    Dim outGraphics As Graphics = Graphics.FromImage(myframe)

                    'Rem clear with background color
                    outGraphics.Clear(Color.White)

                    'Rem draws the original bitmap
                    outGraphics.DrawImage(objImageClone, New Rectangle(0, 0, myframe.Width, myframe.Height), _
                            New Rectangle(0, 0, myframe.Width, myframe.Height), GraphicsUnit.Pixel)

                    ' Ensures output is at proper DPI
                    myframe.SetResolution(dpi, dpi)
                    objImageClone.Dispose() : objImageClone = Nothing
                    outGraphics.Dispose() : outGraphics = Nothing
                End If

                ' A one-page document is saved with the one-frame parameter set and returns here,
                ' so it never reaches the multi-frame path.
                If noOfPages = 1 Then
                    Try
                        If Not mono Then
                            myEncoderParameters4.Param(0) = New EncoderParameter(Encoder.Compression, CLng(EncoderValue.CompressionLZW))
                        Else
                            myEncoderParameters4.Param(0) = New EncoderParameter(Encoder.Compression, CLng(EncoderValue.CompressionCCITT4))
                        End If
                        myframe.Save(tifffilename, codecinfo, myEncoderParameters4)
                    Catch myerr As Exception
                        frmMain.PictureBox2.Cursor = Cursors.Default
                        Return 4
                    End Try
                    frmMain.PictureBox2.Cursor = Cursors.Default
                    If Not ms Is Nothing Then ms.Dispose() : ms = Nothing
                    curPage.Dispose() : curPage = Nothing
                    bmj = Nothing : bmpEncoder = Nothing
                    document.Close() : document = Nothing
                    frmMain.PictureBox2.Cursor = Cursors.Default
                    Return 0
                End If

                If page = 0 Then
                    Try
                        ' myframe2 owns the open multi-frame file, and later pages are appended to
                        ' it, so it must stay alive until the flush.
                        myframe2 = CType(myframe.Clone(), Bitmap) 'The first page must start from scratch - otherwise it will start with any attached frame
                        If mono Then
                            encParamsMulti.Param(0) = New EncoderParameter(Encoder.Compression, CLng(EncoderValue.CompressionCCITT4))
                        Else
                            encParamsMulti.Param(0) = New EncoderParameter(Encoder.Compression, CLng(EncoderValue.CompressionLZW))
                        End If
                        myframe2.Save(tifffilename, codecinfo, encParamsMulti) 'start long TIFF string

                    Catch myerr As Exception
                        frmMain.PictureBox2.Cursor = Cursors.Default
                        Return 5
                    End Try
                Else
                    Try
                        If mono Then
                            ' Later pages put the compression in slot 1 of the add-frame set,
                            ' because slot 0 already holds FrameDimensionPage.
                            encParamsAddFrame.Param(1) = New EncoderParameter(encCompress, CLng(EncoderValue.CompressionCCITT4))
                        Else
                            encParamsAddFrame.Param(1) = New EncoderParameter(encCompress, CLng(EncoderValue.CompressionLZW))
                        End If
                        myframe2.SaveAdd(myframe, encParamsAddFrame)
                    Catch myerr As Exception
                        frmMain.PictureBox2.Cursor = Cursors.Default
                        Return 6
                    End Try

                End If

                ' The stream and page are released on each pass so that memory does not build up
                ' across pages.
                If Not ms Is Nothing Then ms.Dispose() : ms = Nothing
                curPage.Dispose() : curPage = Nothing
                bmj = Nothing : bmpEncoder = Nothing

            Next
            ' The Flush finishes the multi-frame TIFF; without it, the frames added so far are not
            ' closed into a finished file.
            If noOfPages > 1 Then
                Try
                    myframe2.SaveAdd(encParamsCloseFrame)
                Catch myerr As Exception
                    frmMain.PictureBox2.Cursor = Cursors.Default
                    Return 7
                End Try
            End If

            If Not myframe Is Nothing Then myframe.Dispose() : myframe = Nothing
            If Not myframe2 Is Nothing Then myframe2.Dispose() : myframe2 = Nothing
            document.Close()
            document = Nothing
            frmMain.PictureBox2.Cursor = Cursors.Default
            Return 0

        Catch myerr As Exception
            frmMain.PictureBox2.Cursor = Cursors.Default
            Return 8
        End Try
    End Function

End Module
