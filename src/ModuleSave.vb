' Writes selected pages of the open document to disk. saveas parses a page-range string into the
' shared pagesarray, then either writes one page as BMP, PNG, GIF or JPEG, or hands off to
' save_run for a multi-page TIFF. save_run builds the whole TIFF in a temporary file with GDI+
' Save, then SaveAdd, then a final Flush. Each page comes from the newest edited copy in
' tempfolderpages or from the source document's frames, and in an append mode the existing output
' file's frames go before or after the selected pages. The output file is replaced only after the
' temporary file is complete and the images and streams are released, and createpagearray must
' fill pagesarray before save_run reads its page numbers.
Imports System.IO
Imports System.Drawing.Imaging

'********Save
Module ModuleSave
    Dim oFDimension2 As FrameDimension
    ''' <summary>
    ''' Upper bound of pagesarray as recorded by saveas right after parsing, so it is the page count
    ''' minus one.
    ''' </summary>
    Dim nritems As Integer
    ''' <summary>
    ''' One-based page numbers in output order, shared by saveas and save_run; createpagearray
    ''' replaces it and trims it so that range "2-4" leaves {2, 3, 4} with upper bound 2.
    ''' </summary>
    Dim pagesarray(9999) As Integer
    ''' <summary>
    ''' Set from the overwrite dialog in saveas; True sends save_run an append mode instead of
    ''' appendnone, and saveas resets it to False on each call.
    ''' </summary>
    Dim append As Boolean = False
    ''' <summary>
    ''' Read from the dialog's append-front radio button; consulted only when append is True, where
    ''' it picks appendfront (new pages before the existing ones) over appendback.
    ''' </summary>
    Dim appendfront As Boolean = False

    ''' <summary>
    ''' Builds a TIFF from the pages in pagesarray and writes it to outputfile, returning 0 on
    ''' success and -1 on cancel or failure. "appendnone" writes only the selected pages,
    ''' "appendback" writes outputfile's existing frames and then the selected pages, and
    ''' "appendfront" writes the selected pages and then the existing frames.
    ''' </summary>
    Public Function save_run(ByVal sourcefile As String, ByVal outputfile As String, ByVal savemode As String) As Integer
        ' Names are compared after lower-casing, so "A.TIF" and "a.tif" count as the same file;
        ' any answer but Yes, including Cancel, returns -1 before any file is touched.
        If sourcefile.ToLower = outputfile.ToLower Then
            If MessageBox.Show("Caution! It is recommended that you DO NOT overwrite the source file. Make sure that you have a backup copy." & ControlChars.CrLf & ControlChars.CrLf & "Do you still want to overwrite and lose the original file?", "Alert", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning) <> Windows.Forms.DialogResult.Yes Then
                Return -1
            End If
        End If

        Dim ImgOutPut As System.Drawing.Bitmap = Nothing
        Dim ImgToMerge As System.Drawing.Bitmap = Nothing
        Dim imgbackup As System.Drawing.Bitmap = Nothing
        Dim ImgExistingOutput As System.Drawing.Bitmap = Nothing
        frmMain.PictureBox2.Cursor = Cursors.WaitCursor
        Dim myDecoder As System.Windows.Media.Imaging.TiffBitmapDecoder = Nothing
        Dim fs As FileStream = Nothing
        ' GetTempFileName creates the empty file at once; the whole TIFF is built here and copied
        ' over outputfile only at the end.
        Dim tempfilex1 As String = Path.GetTempFileName

        Try
            Dim firstfilename As String = ""
            Dim secondfilename As String = ""
            Dim countframeoutput As Integer = 0
            Dim fd2 As Drawing.Imaging.FrameDimension = Nothing
            Dim frameTImg As Drawing.Imaging.FrameDimension = Nothing
            Dim tiffCodecInfo As ImageCodecInfo = Nothing

            ' Both append modes must read the current outputfile so that its frames can be copied
            ' into the new file.
            If savemode = "appendfront" Or savemode = "appendback" Then
                If TiffdecoderON = True Then
                    Dim mycreateoption As System.Windows.Media.Imaging.BitmapCreateOptions = System.Windows.Media.Imaging.BitmapCreateOptions.None
                    Dim mydecoderCacheoption As System.Windows.Media.Imaging.BitmapCacheOption = System.Windows.Media.Imaging.BitmapCacheOption.None
                    ' The decoder reads a copy under tempfoldertemp, named by the current tick
                    ' count, so fs does not hold outputfile itself open when it is deleted and
                    ' replaced at the end.
                    Dim tmptiffcopy As String = tempfoldertemp & IO.Path.DirectorySeparatorChar & "x" & Now.Ticks & ".tif"
                    File.Copy(outputfile, tmptiffcopy)
                    fs = New FileStream(tmptiffcopy, IO.FileMode.Open)
                    ' With BitmapCacheOption.None the decoder reads frames from fs as they are
                    ' used, so fs has to stay open until the cleanup after every frame has been
                    ' copied.
                    myDecoder = New System.Windows.Media.Imaging.TiffBitmapDecoder(fs, mycreateoption, mydecoderCacheoption)
                    countframeoutput = myDecoder.Frames.Count
                    Application.DoEvents()
                Else
                    ' Image.FromFile keeps outputfile open while ImgExistingOutput lives. It is
                    ' disposed before outputfile is deleted at the end, and that order must be
                    ' kept.
                    ImgExistingOutput = Image.FromFile(outputfile)
                    ' Frames are walked along the first frame dimension the image reports, which
                    ' for a TIFF is its page dimension.
                    frameTImg = New FrameDimension(ImgExistingOutput.FrameDimensionsList(0))
                    countframeoutput = ImgExistingOutput.GetFrameCount(frameTImg)
                    ' imgbackup is its own clone of imgx, so selecting frames on it for the saved
                    ' pages does not change the active frame of imgx.
                    imgbackup = CType(imgx.Clone, Bitmap)
                    fd2 = New Drawing.Imaging.FrameDimension(imgbackup.FrameDimensionsList(0))
                End If
            Else


                ' With TiffdecoderON set, pages come from TiffDecoder instead and imgbackup stays
                ' Nothing.
                If TiffdecoderON = False Then
                    imgbackup = CType(imgx.Clone, Bitmap)
                    fd2 = New Drawing.Imaging.FrameDimension(imgbackup.FrameDimensionsList(0))
                End If
            End If


            Dim o As Encoder
            Dim ep As EncoderParameters
            Dim codec As ImageCodecInfo
            Dim codecs() As ImageCodecInfo

            codecs = ImageCodecInfo.GetImageEncoders()

            Dim qq As Integer

            ' The loop does not stop at a match, so if more than one encoder reports image/tiff
            ' the last one is used.
            For qq = 0 To codecs.Length - 1
                codec = codecs(qq)
                If codec.MimeType = "image/tiff" Then
                    tiffCodecInfo = codec
                End If
            Next

            ' Three parameter sets share the SaveFlag encoder: ep2 for the first Save (MultiFrame
            ' plus compression), ep for each SaveAdd of a further page (FrameDimensionPage plus
            ' compression), and ep1 to Flush and close the multi-frame file.
            o = New System.Drawing.Imaging.Encoder(System.Drawing.Imaging.Encoder.SaveFlag.Guid)

            Dim compressionEncoder As System.Drawing.Imaging.Encoder
            compressionEncoder = New System.Drawing.Imaging.Encoder(System.Drawing.Imaging.Encoder.Compression.Guid)

            ' Param(1) of ep is left empty here and gets each page's compression just before that
            ' page's SaveAdd.
            ep = New System.Drawing.Imaging.EncoderParameters(2)
            ep.Param(0) = New System.Drawing.Imaging.EncoderParameter(o, EncoderValue.FrameDimensionPage)


            Dim ep1 As New System.Drawing.Imaging.EncoderParameters(1)
            ep1.Param(0) = New System.Drawing.Imaging.EncoderParameter(o, EncoderValue.Flush)

            Dim ep2 As New System.Drawing.Imaging.EncoderParameters(2)
            ' Param(0) of ep2 gets the first page's compression once that page is loaded.
            ep2.Param(1) = New System.Drawing.Imaging.EncoderParameter(o, EncoderValue.MultiFrame)

            ' ms holds the BMP bytes of one decoded frame while a GDI+ Bitmap is built from it,
            ' and is replaced for each later frame.
            Dim ms As New MemoryStream
            Dim encoders As System.Windows.Media.Imaging.BitmapEncoder = Nothing
            Dim montbytes As Integer = 0
            Dim imgt2 As System.Windows.Media.Imaging.BitmapFrame = Nothing


            If savemode = "appendnone" Then  '1. first page:  sets up the file = first page
                ' Edited pages are stored as tempfolderpages plus 100000 + page number, "_" and a
                ' version number, so page 7 gives 100007_1.tif, 100007_2.tif and so on; with no
                ' version 1 the page is taken from the source document.
                Dim tmpfirstfile As String = tempfolderpages & (100000 + pagesarray(0)).ToString & "_"
                If Not File.Exists(tmpfirstfile & "1.tif") Then
                    Try
                        If TiffdecoderON = True Then
                            ' pagesarray holds one-based page numbers while frames are zero-based,
                            ' hence the - 1.
                            imgt2 = TiffDecoder.Frames(pagesarray(0) - 1)
                            ' The WPF frame is re-encoded as BMP into ms so it can be reloaded as
                            ' a System.Drawing Bitmap, which the GDI+ TIFF encoder needs.
                            Dim encoderx = New System.Windows.Media.Imaging.BmpBitmapEncoder
                            encoderx.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(imgt2))
                            encoderx.Save(ms)
                            ImgOutPut = New Bitmap(ms)
                        Else
                            imgbackup.SelectActiveFrame(fd2, pagesarray(0) - 1)
                            ImgOutPut = CType(imgbackup.Clone, Bitmap)
                        End If
                    Catch ex As Exception
                        ' If the decoder path throws, the page is taken from the GDI+ clone
                        ' instead.
                        imgbackup.SelectActiveFrame(fd2, pagesarray(0) - 1)
                        ImgOutPut = CType(imgbackup.Clone, Bitmap)
                    End Try
                Else
                    ' Versions are probed from 1 upward and the loop stops at the first gap, so
                    ' with _1 and _2 present and _3 absent the _2 file is used; at most 199
                    ' versions are checked.
                    For k As Integer = 1 To 199
                        If File.Exists(tmpfirstfile & k.ToString & ".tif") = True Then
                            firstfilename = tmpfirstfile & k.ToString & ".tif"
                        Else
                            Exit For
                        End If
                    Next
                    ' A Bitmap opened by path keeps that file locked while ImgOutPut lives, which
                    ' lasts until the disposal just before the final copy.
                    ImgOutPut = New Bitmap(firstfilename)
                End If

                ' GDI+ CCITT4 compression applies only to bilevel images, so 1 bpp pages get
                ' CCITT4 and every other pixel format gets LZW; each page is decided on its own.
                If ImgOutPut.PixelFormat.Equals(Drawing.Imaging.PixelFormat.Format1bppIndexed) Then
                    ep2.Param(0) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, EncoderValue.CompressionCCITT4)
                Else
                    ep2.Param(0) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, EncoderValue.CompressionLZW)
                End If
                ' The first page creates the file with MultiFrame, and each later page is appended
                ' through this same ImgOutPut with SaveAdd until the Flush.
                ImgOutPut.Save(tempfilex1, tiffCodecInfo, ep2)
                ' The upper bound is the page count minus one, so indices 1 to nrp are exactly the
                ' pages after the first; a single page skips the loop.
                Dim nrp As Integer = pagesarray.GetUpperBound(0)
                For i As Integer = 1 To nrp

                    Application.DoEvents()
                    ' Progress shows only when nrp exceeds 3, that is, for five or more pages.
                    If nrp > 3 Then
                        frmMain.helpmessage(i & " of " & nrp, 0, 0)
                    End If

                    Dim tmpfilename As String = tempfolderpages & (100000 + pagesarray(i)).ToString & "_"
                    If Not File.Exists(tmpfilename & "1.tif") Then
                        Try
                            Dim img128 As Bitmap = Nothing
                            If TiffdecoderON = True Then
                                imgt2 = TiffDecoder.Frames(pagesarray(i) - 1)

                                ' The previous frame's stream is dropped before the next frame is
                                ' encoded, so only one frame's BMP bytes are held at a time.
                                ms.Dispose()
                                ms = New IO.MemoryStream
                                Dim encoderx = New System.Windows.Media.Imaging.BmpBitmapEncoder
                                encoderx.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(imgt2))
                                encoderx.Save(ms)
                                img128 = New Bitmap(ms)
                                ' The clone is kept and img128, which was built on ms, is disposed
                                ' at once so that ms can be replaced on the next pass.
                                ImgToMerge = CType(img128.Clone, Bitmap)
                                img128.Dispose()
                                img128 = Nothing
                                GC.Collect()
                            Else
                                imgbackup.SelectActiveFrame(fd2, pagesarray(i) - 1)
                                ImgToMerge = CType(imgbackup.Clone, Bitmap)
                            End If


                        Catch ex As Exception
                            imgbackup.SelectActiveFrame(fd2, pagesarray(i) - 1)
                            ImgToMerge = CType(imgbackup.Clone, Bitmap)
                        End Try
                    Else
                        For k As Integer = 1 To 199
                            If File.Exists(tmpfilename & k.ToString & ".tif") = True Then
                                secondfilename = tmpfilename & k.ToString & ".tif"
                            Else
                                Exit For
                            End If
                        Next
                        ImgToMerge = New Bitmap(secondfilename)
                    End If

                    If ImgToMerge.PixelFormat.Equals(System.Drawing.Imaging.PixelFormat.Format1bppIndexed) Then
                        ep.Param(1) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionCCITT4)
                    Else
                        ep.Param(1) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionLZW)
                    End If

                    ' Each SaveAdd with ep appends ImgToMerge as the next page of tempfilex1.
                    ImgOutPut.SaveAdd(ImgToMerge, ep)
                Next i
                ' libgdiplus has no SaveAdd; a single page is already whole after its Save.
                Try
                    ImgOutPut.SaveAdd(ep1)
                Catch ex As NotImplementedException
                End Try
                ms.Dispose()

                ' ImgToMerge is still Nothing here when only one page was saved, because the loop
                ' never ran.
                If Not ImgToMerge Is Nothing Then
                    ImgToMerge.Dispose()
                End If
                GC.Collect()
            ElseIf savemode = "appendback" Then
                Try
                    If TiffdecoderON = True Then
                        ' myDecoder reads the tick-named copy of outputfile, unlike TiffDecoder,
                        ' which holds the source document.
                        imgt2 = myDecoder.Frames(0)

                        encoders = New System.Windows.Media.Imaging.BmpBitmapEncoder

                        encoders.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(imgt2))

                        encoders.Save(ms)
                        ' The first existing frame becomes ImgOutPut, the image through which
                        ' every later SaveAdd writes.
                        ImgOutPut = New Bitmap(ms)

                    Else
                        ImgExistingOutput.SelectActiveFrame(frameTImg, 0)
                        ImgOutPut = CType(ImgExistingOutput.Clone, Bitmap)
                    End If


                Catch ex As Exception
                    ImgExistingOutput.SelectActiveFrame(frameTImg, 0)
                    ImgOutPut = CType(ImgExistingOutput.Clone, Bitmap)
                End Try


                If ImgOutPut.PixelFormat.Equals(System.Drawing.Imaging.PixelFormat.Format1bppIndexed) Then
                    ep2.Param(0) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionCCITT4)
                Else
                    ep2.Param(0) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionLZW)
                End If

                ImgOutPut.Save(tempfilex1, tiffCodecInfo, ep2)
                ' Frame 0 is already in the file, so copying continues from frame 1; an existing
                ' file with one frame skips this loop.
                For i As Integer = 1 To countframeoutput - 1

                    Application.DoEvents()
                    If countframeoutput > 3 Then
                        frmMain.helpmessage(i & " of " & countframeoutput, 0, 0)
                    End If

                    Try
                        Dim img128 As Bitmap = Nothing
                        If TiffdecoderON = True Then
                            imgt2 = myDecoder.Frames(i)
                            ms.Dispose()
                            ms = New IO.MemoryStream
                            Dim encoderx = New System.Windows.Media.Imaging.BmpBitmapEncoder
                            encoderx.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(imgt2))
                            encoderx.Save(ms)
                            img128 = New Bitmap(ms)
                            ImgToMerge = CType(img128.Clone, Bitmap)
                            img128.Dispose()
                            img128 = Nothing
                            GC.Collect()
                        Else
                            ' Without the decoder, frame i is selected on the Image.FromFile
                            ' object and cloned.
                            ImgExistingOutput.SelectActiveFrame(frameTImg, i)
                            ImgToMerge = CType(ImgExistingOutput.Clone, Bitmap)
                        End If

                    Catch ex As Exception
                        ImgExistingOutput.SelectActiveFrame(frameTImg, i)
                        ImgToMerge = CType(ImgExistingOutput.Clone, Bitmap)
                    End Try

                    If ImgToMerge.PixelFormat.Equals(System.Drawing.Imaging.PixelFormat.Format1bppIndexed) Then
                        ep.Param(1) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionCCITT4)
                    Else
                        ep.Param(1) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionLZW)
                    End If

                    ImgOutPut.SaveAdd(ImgToMerge, ep)
                Next i
                ms.Dispose()
                If Not ImgToMerge Is Nothing Then
                    ImgToMerge.Dispose()
                End If
                GC.Collect()

                ' This loop starts at index 0, since none of the selected pages is in the file
                ' yet.
                Dim nrp As Integer = pagesarray.GetUpperBound(0)
                For i As Integer = 0 To nrp
                    Application.DoEvents()
                    If nrp > 3 Then
                        frmMain.helpmessage(i + 1 & " of " & nrp, 0, 0)
                    End If
                    ' This message is shown for every page and gives the true count, upper bound +
                    ' 1, for example 3 of 3 for three pages.
                    frmMain.helpmessage(i + 1 & " of " & pagesarray.GetUpperBound(0) + 1, 0, 0)
                    Dim tmpfilename As String = tempfolderpages & (100000 + pagesarray(i)).ToString & "_"
                    If Not File.Exists(tmpfilename & "1.tif") Then
                        Try
                            Dim img128 As System.Drawing.Bitmap = Nothing
                            If TiffdecoderON = True Then
                                imgt2 = TiffDecoder.Frames(pagesarray(i) - 1)
                                ms.Dispose()
                                ms = New IO.MemoryStream
                                Dim encoderx = New System.Windows.Media.Imaging.BmpBitmapEncoder
                                encoderx.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(imgt2))
                                encoderx.Save(ms)
                                img128 = New Bitmap(ms)
                                ImgToMerge = CType(img128.Clone, Bitmap)
                                img128.Dispose()
                                img128 = Nothing
                                GC.Collect()
                            Else
                                ' If selecting the frame fails here, the error is swallowed and
                                ' ImgToMerge keeps whatever it held before.
                                Try
                                    imgbackup.SelectActiveFrame(fd2, pagesarray(i) - 1)
                                    ImgToMerge = CType(imgbackup.Clone, Bitmap)
                                Catch ex As Exception
                                End Try
                            End If
                        Catch ex As Exception
                            imgbackup.SelectActiveFrame(fd2, pagesarray(i) - 1)
                            ImgToMerge = CType(imgbackup.Clone, Bitmap)
                        End Try
                    Else
                        For k As Integer = 1 To 199
                            If File.Exists(tmpfilename & k.ToString & ".tif") = True Then
                                secondfilename = tmpfilename & k.ToString & ".tif"
                            Else
                                Exit For
                            End If
                        Next
                        ImgToMerge = New Bitmap(secondfilename)
                    End If

                    If ImgToMerge.PixelFormat.Equals(System.Drawing.Imaging.PixelFormat.Format1bppIndexed) Then
                        ep.Param(1) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionCCITT4)
                    Else
                        ep.Param(1) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionLZW)
                    End If

                    ImgOutPut.SaveAdd(ImgToMerge, ep)
                Next i

                ' Flush after the last SaveAdd finishes the multi-page file in tempfilex1.
                ImgOutPut.SaveAdd(ep1)
                ms.Dispose()

                If Not ImgToMerge Is Nothing Then
                    ImgToMerge.Dispose()
                End If

                GC.Collect()
            ElseIf savemode = "appendfront" Then
                ' appendfront reverses the order: the selected pages are written first, just as in
                ' appendnone, and the existing file's frames are appended after them.
                Dim tmpfirstfile As String = tempfolderpages & (100000 + pagesarray(0)).ToString & "_"
                If Not File.Exists(tmpfirstfile & "1.tif") Then
                    Try
                        If TiffdecoderON = True Then
                            imgt2 = TiffDecoder.Frames(pagesarray(0) - 1)

                            Dim encoderx = New System.Windows.Media.Imaging.BmpBitmapEncoder
                            encoderx.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(imgt2))
                            encoderx.Save(ms)
                            ImgOutPut = New Bitmap(ms)
                        Else
                            imgbackup.SelectActiveFrame(fd2, pagesarray(0) - 1)
                            ImgOutPut = CType(imgbackup.Clone, Bitmap)
                        End If
                    Catch ex As Exception
                        imgbackup.SelectActiveFrame(fd2, pagesarray(0) - 1)
                        ImgOutPut = CType(imgbackup.Clone, Bitmap)
                    End Try
                Else
                    For k As Integer = 1 To 199
                        If File.Exists(tmpfirstfile & k.ToString & ".tif") = True Then
                            firstfilename = tmpfirstfile & k.ToString & ".tif"
                        Else
                            Exit For
                        End If
                    Next
                    ImgOutPut = New Bitmap(firstfilename)
                End If

                If ImgOutPut.PixelFormat.Equals(Drawing.Imaging.PixelFormat.Format1bppIndexed) Then
                    ep2.Param(0) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, EncoderValue.CompressionCCITT4)
                Else
                    ep2.Param(0) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, EncoderValue.CompressionLZW)
                End If

                ' The first selected page starts tempfilex1; nothing from the existing file is
                ' written until every selected page has been appended.
                ImgOutPut.Save(tempfilex1, tiffCodecInfo, ep2)

                'Sec part of file
                Dim nrp As Integer = pagesarray.GetUpperBound(0)
                For i As Integer = 1 To nrp
                    Application.DoEvents()
                    If nrp > 3 Then
                        frmMain.helpmessage(i & " of " & nrp, 0, 0)
                    End If

                    Dim tmpfilename As String = tempfolderpages & (100000 + pagesarray(i)).ToString & "_"
                    If Not File.Exists(tmpfilename & "1.tif") Then

                        Try

                            Dim img128 As Bitmap = Nothing
                            If TiffdecoderON = True Then
                                imgt2 = TiffDecoder.Frames(pagesarray(i) - 1)

                                ms.Dispose()
                                ms = New IO.MemoryStream
                                Dim encoderx = New System.Windows.Media.Imaging.BmpBitmapEncoder
                                encoderx.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(imgt2))
                                encoderx.Save(ms)
                                img128 = New Bitmap(ms)
                                ImgToMerge = CType(img128.Clone, Bitmap)
                                img128.Dispose()
                                img128 = Nothing
                                GC.Collect()
                            Else
                                imgbackup.SelectActiveFrame(fd2, pagesarray(i) - 1)
                                ImgToMerge = CType(imgbackup.Clone, Bitmap)
                            End If

                        Catch ex As Exception
                            imgbackup.SelectActiveFrame(fd2, pagesarray(i) - 1)
                            ImgToMerge = CType(imgbackup.Clone, Bitmap)
                        End Try
                    Else
                        For k As Integer = 1 To 199
                            If File.Exists(tmpfilename & k.ToString & ".tif") = True Then
                                secondfilename = tmpfilename & k.ToString & ".tif"
                            Else
                                Exit For
                            End If
                        Next
                        ImgToMerge = New Bitmap(secondfilename)
                    End If

                    If ImgToMerge.PixelFormat.Equals(System.Drawing.Imaging.PixelFormat.Format1bppIndexed) Then
                        ep.Param(1) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionCCITT4)
                    Else
                        ep.Param(1) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionLZW)
                    End If

                    ImgOutPut.SaveAdd(ImgToMerge, ep)
                Next i

                'bring here first part of file contents
                For i As Integer = 0 To countframeoutput - 1
                    Application.DoEvents()
                    If countframeoutput > 3 Then
                        frmMain.helpmessage(i + 1 & " of " & countframeoutput, 0, 0)
                    End If

                    Try
                        Dim img128 As Bitmap = Nothing
                        If TiffdecoderON = True Then
                            ' The existing file's frames follow from frame 0, so 3 selected pages
                            ' and a 4-frame existing file give 7 pages, with the old ones at
                            ' positions 4 to 7.
                            imgt2 = myDecoder.Frames(i)
                            ms.Dispose()
                            ms = New IO.MemoryStream
                            Dim encoderx = New System.Windows.Media.Imaging.BmpBitmapEncoder
                            encoderx.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(imgt2))
                            encoderx.Save(ms)
                            img128 = New Bitmap(ms)
                            ImgToMerge = CType(img128.Clone, Bitmap)
                            img128.Dispose()
                            img128 = Nothing
                            GC.Collect()
                        Else
                            ImgExistingOutput.SelectActiveFrame(frameTImg, i)
                            ImgToMerge = CType(ImgExistingOutput.Clone, Bitmap)
                        End If
                    Catch ex As Exception
                        ImgExistingOutput.SelectActiveFrame(frameTImg, i)
                        ImgToMerge = CType(ImgExistingOutput.Clone, Bitmap)
                    End Try

                    If ImgToMerge.PixelFormat.Equals(System.Drawing.Imaging.PixelFormat.Format1bppIndexed) Then
                        ep.Param(1) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionCCITT4)
                    Else
                        ep.Param(1) = New System.Drawing.Imaging.EncoderParameter(compressionEncoder, System.Drawing.Imaging.EncoderValue.CompressionLZW)
                    End If
                    ImgOutPut.SaveAdd(ImgToMerge, ep)
                Next i
                ImgOutPut.SaveAdd(ep1)

                ms.Dispose()


                If Not ImgToMerge Is Nothing Then
                    ImgToMerge.Dispose()
                End If

                GC.Collect()
            End If

            frmMain.Cursor = Cursors.Default


            ' Every image and the decoder's stream are released before outputfile is touched;
            ' ImgExistingOutput in particular holds outputfile open.
            If Not imgbackup Is Nothing Then
                imgbackup.Dispose()
                imgbackup = Nothing
            End If
            If Not ImgExistingOutput Is Nothing Then
                ImgExistingOutput.Dispose()
                ImgExistingOutput = Nothing
            End If
            If Not ImgOutPut Is Nothing Then
                ImgOutPut.Dispose()
                ImgOutPut = Nothing
            End If
            If Not ImgToMerge Is Nothing Then
                ImgToMerge.Dispose()
                ImgToMerge = Nothing
            End If

            ' Closing fs releases the tick-named copy that myDecoder was reading.
            If Not fs Is Nothing Then
                fs.Dispose()
                fs = Nothing
            End If

            Try
                ' outputfile is deleted and replaced by a copy of the finished temp file, so its
                ' content changes only after the whole TIFF is built.
                If File.Exists(outputfile) Then
                    File.Delete(outputfile)
                End If
                File.Copy(tempfilex1, outputfile)
                frmMain.helpmessage("Process completed", 0, 0)
            Catch ex As Exception
                Try
                    ' If outputfile cannot be replaced, the result is written next to it with the
                    ' tick count inserted before the extension, so scans\doc.tif becomes
                    ' scans\doc<ticks>.tif.
                    Dim tempfile1 As String = Path.GetDirectoryName(outputfile) & IO.Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(outputfile) & Now.Ticks & Path.GetExtension(outputfile)
                    File.Copy(tempfilex1, tempfile1)
                    ' The user is told the other name, and the run still returns 0.
                    MessageBox.Show("Could not overwrite file because it is in use." & ControlChars.CrLf & "Instead file was saved as " & tempfile1, "Please note", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    frmMain.helpmessage("Process completed", 0, 0)
                Catch ex2 As Exception
                    ' When the fallback copy also fails, the message shown is the first error,
                    ' from the attempt to replace outputfile, and -1 is returned.
                    MsgBox(ex.Message)
                    Return -1
                End Try
            End Try
            ' The temp file is removed after either copy succeeds.
            File.Delete(tempfilex1)


            Return 0
        Catch ex As Exception
            ' Any other failure releases the images and the stream and returns -1. outputfile is
            ' untouched, because the copy happens only at the end.
            frmMain.Cursor = Cursors.Default
            If Not imgbackup Is Nothing Then
                imgbackup.Dispose()
                imgbackup = Nothing
            End If

            If Not ImgExistingOutput Is Nothing Then
                ImgExistingOutput.Dispose()
                ImgExistingOutput = Nothing
            End If

            If Not ImgOutPut Is Nothing Then
                ImgOutPut.Dispose()
                ImgOutPut = Nothing
            End If

            If Not ImgToMerge Is Nothing Then
                ImgToMerge.Dispose()
                ImgToMerge = Nothing
            End If

            If Not fs Is Nothing Then
                fs.Dispose()
                fs = Nothing
            End If
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Saves the pages named by range to outputfilename and returns 0 for success, -1 for cancelled
    ''' or refused, 102 for a range that cannot be parsed, 103 for an empty page list, 106 for an
    ''' error writing a single-image format, or whatever save_run returns. The extension alone picks
    ''' the path: BMP, PNG, GIF, JPG and JPEG get a single image, and any other extension takes the
    ''' TIFF path.
    ''' </summary>
    Public Function saveas(ByVal outputfilename As String, ByVal range As String) As Integer
        Dim extensions As String = Path.GetExtension(outputfilename).ToUpper
        ' append is reset on each call so that an earlier append choice does not carry into a save
        ' where the file does not exist yet.
        append = False

        If extensions = ".BMP" Or extensions = ".PNG" Or extensions = ".GIF" Or extensions = ".JPG" Or extensions = ".JPEG" Then
            ' For single-image formats the overwrite question comes before the range is parsed,
            ' and No cancels with -1.
            If File.Exists(outputfilename) Then
                frmMain.PictureBox2.Cursor = Cursors.Default
                If MessageBox.Show("The " & outputfilename & " file already exists.  OK to OVERWRITE the file?", "Save", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Return -1
                End If
            End If
        End If

        ' nrpages is the document's page count, used to clamp the range and to resolve the E
        ' shorthands.
        If Not createpagearray(range, nrpages) Then
            Return 102
        End If
        nritems = pagesarray.GetUpperBound(0)
        If nritems = -1 Then
            Return 103
        End If
        If extensions = ".BMP" Or extensions = ".PNG" Or extensions = ".GIF" Or extensions = ".JPG" Or extensions = ".JPEG" Then
            ' An upper bound above 0 means two or more pages were selected, which these formats
            ' cannot hold.
            If pagesarray.GetUpperBound(0) > 0 Then
                frmMain.PictureBox2.Cursor = Cursors.Default
                MessageBox.Show("Only Tiff files can be multi-page files. Please select only one page.", "Save", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return -1
            End If
            ' The image saved is img, the page currently open, so the requested page is opened
            ' first unless it is already shown.
            Dim onlypage As Integer = pagesarray(0) - 1
            If currentpage <> onlypage Then
                ' currentpage is compared with the zero-based index, so page 1 of the range
                ' matches currentpage 0.
                frmMain.openpage(onlypage, False)
            End If
            Application.DoEvents()
            ' The displayed image is cloned, and the clone is written and then disposed.
            Dim imgout As Bitmap = CType(img.Clone, Bitmap)
            Try
                Select Case extensions
                    Case ".BMP"
                        imgout.Save(outputfilename, Drawing.Imaging.ImageFormat.Bmp)
                    Case ".PNG"
                        imgout.Save(outputfilename, Drawing.Imaging.ImageFormat.Png)
                    Case ".GIF"
                        imgout.Save(outputfilename, Drawing.Imaging.ImageFormat.Gif)
                    Case ".JPG", ".JPEG"
                        Application.DoEvents()
                        Dim quality1 As Integer = 80
                        ' A JPEGnoshowagain of 0 means the quality dialog is shown and its Tag
                        ' supplies the quality; a nonzero value is used without asking.
                        If JPEGnoshowagain = 0 Then
                            Dim formjpg1 As New FormJPEG
                            formjpg1.ShowDialog()
                            quality1 = CInt(formjpg1.Tag)
                        Else
                            quality1 = JPEGnoshowagain
                        End If
                        ' A quality of 0 from the dialog is a cancel: nothing is saved.
                        If quality1 = 0 Then
                            imgout.Dispose()
                            Return -1
                        End If
                        ' Values outside 5 to 100 fall back to a plain JPEG save with the
                        ' encoder's default quality; values from 5 to 100 go in as the Quality
                        ' parameter, so 80 becomes EncoderParameter(Quality, 80L).
                        If quality1 < 5 Or quality1 > 100 Then
                            imgout.Save(outputfilename, Drawing.Imaging.ImageFormat.Jpeg)
                        Else
                            Dim jpgEncoder As ImageCodecInfo = Nothing
                            ' As with TIFF, the last encoder whose MIME type is image/jpeg is
                            ' used.
                            Dim jpgEncoders() As ImageCodecInfo = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders
                            For n As Integer = 0 To jpgEncoders.Length - 1
                                If jpgEncoders(n).MimeType = "image/jpeg" Then
                                    jpgEncoder = jpgEncoders(n)
                                End If
                            Next
                            Dim qualityEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
                            Dim jpgencoderp As New EncoderParameters(1)
                            ' CLng selects the Long constructor, which gives the long value type
                            ' GDI+ uses for quality.
                            Dim jpgqualencp As New EncoderParameter(qualityEncoder, CLng(quality1))
                            jpgencoderp.Param(0) = jpgqualencp
                            imgout.Save(outputfilename, jpgEncoder, jpgencoderp)
                        End If

                    Case Else : imgout.Save(outputfilename, Drawing.Imaging.ImageFormat.Tiff)
                End Select

                imgout.Dispose()
                imgout = Nothing
                Return 0
            Catch ex As Exception
                MessageBox.Show("Error saving file." & ControlChars.CrLf & ex.Message, "Save", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return 106
            End Try
        Else 'tiff
            ' An existing file on the TIFF path opens FormSave with append-to-back preselected,
            ' and its Tag reports the choice: Append, Overwrite, or empty for cancel.
            If File.Exists(outputfilename) Then
                Dim saveprompt As FormSave = New FormSave
                saveprompt.RadioButtonAppendBack.Checked = True
                Dim z1 As String = outputfilename
                ' Paths longer than 60 characters are cut to the file name so that the label stays
                ' readable.
                If outputfilename.Length > 60 Then
                    z1 = Path.GetFileName(outputfilename)
                End If
                saveprompt.Label1.Text = z1 & " file already exists. " & ControlChars.CrLf & "Please select from one of the options:"
                saveprompt.Left = frmMain.Left + 100
                saveprompt.Top = frmMain.Top + 100
                saveprompt.ShowDialog()
                ' appendfront is read even for Overwrite, but it matters only when append ends up
                ' True.
                appendfront = saveprompt.RadioButtonAppendfront.Checked
                If saveprompt.Tag = "Append" Then
                    append = True
                ElseIf saveprompt.Tag = "Overwrite" Then
                    append = False
                ElseIf saveprompt.Tag = "" Then
                    ' Cancelling restores the cursor and returns -1 without writing anything.
                    frmMain.PictureBox2.Cursor = Cursors.Default
                    Return -1
                End If
            End If

            Dim retsave As Integer = -1
            ' Without an existing file, append stays False from the reset above, so a new file
            ' always goes through appendnone.
            If append = True Then
                If appendfront = True Then
                    retsave = save_run(sourcefile, outputfilename, "appendfront")
                Else
                    retsave = save_run(sourcefile, outputfilename, "appendback")
                End If
            Else
                retsave = save_run(sourcefile, outputfilename, "appendnone")

            End If
            ' A nonzero code from save_run, such as -1, is passed back to the caller unchanged.
            If retsave <> 0 Then
                frmMain.PictureBox2.Cursor = Cursors.Default
                Return retsave
            End If

            frmMain.PictureBox2.Cursor = Cursors.Default
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Parses a range string into pagesarray and returns False on any syntax or range error. Items
    ''' are comma-separated, each a single page or a from-to pair, and E to EEEEE stand for the last
    ''' page down to the fifth-last. Pages are clamped to nrpages, descending pairs give descending
    ''' pages and duplicates are kept, so with nrpages = 10 the string "1-3,e,ee-8" yields 1, 2, 3,
    ''' 10, 9, 8.
    ''' </summary>
    Private Function createpagearray(ByVal str As String, ByVal nrpages As Integer) As Boolean
        Try
            If str <> "" Then
                str = str.ToUpper
            Else
                Return False
            End If
            ' A document with no pages fails, since no page number could be valid.
            If nrpages < 1 Then
                Return False
            End If
            ' This leaves room for 100000 entries before trimming; a range that yields more pages
            ' runs past the index, and the outer Catch turns that into False.
            pagesarray = New Integer(99999) {}
            Dim y As Integer = 0
            ' A lone number with no comma or dash becomes a pair, so "5" becomes "5-5".
            If str.IndexOf(",") = -1 And str.IndexOf("-") = -1 Then
                str = str & "-" & str
            End If
            Dim strarray() As String = str.Split(","c)
            Dim i As Integer
            For i = 0 To strarray.GetUpperBound(0)
                ' Each comma item without a dash is doubled the same way, so "2,7" is read as
                ' "2-2" and "7-7".
                If strarray(i).IndexOf("-") = -1 Then
                    strarray(i) = strarray(i) & "-" & strarray(i)
                End If
                ' Only the first two dash parts are used, so "1-3-5" reads as 1 to 3; a leading
                ' dash, as in "-3", gives an empty first part and fails.
                Dim array2() As String = strarray(i).Split("-"c) '{"1", "2"}
                Dim str1 As String
                Dim str2 As String
                Try
                    str1 = array2(0).Trim.ToUpper
                    str2 = array2(1).Trim.ToUpper
                    If str1 = "" Or str2 = "" Then
                        Return False
                    End If
                Catch ex As Exception
                    Return False
                End Try

                ' A part containing E must be exactly one to five E's; with nrpages = 10, "EEE"
                ' becomes 8, while "E2" or "EEEEEE" fails.
                If str1.IndexOf("E") > -1 Then
                    If str1 = "E" Then
                        str1 = CStr(nrpages)
                    ElseIf str1 = "EE" Then
                        str1 = CStr(nrpages - 1)
                    ElseIf str1 = "EEE" Then
                        str1 = CStr(nrpages - 2)
                    ElseIf str1 = "EEEE" Then
                        str1 = CStr(nrpages - 3)
                    ElseIf str1 = "EEEEE" Then
                        str1 = CStr(nrpages - 4)
                    Else
                        Return False
                    End If
                End If
                If str2.IndexOf("E") > -1 Then
                    If str2 = "E" Then
                        str2 = CStr(nrpages)
                    ElseIf str2 = "EE" Then
                        str2 = CStr(nrpages - 1)
                    ElseIf str2 = "EEE" Then
                        str2 = CStr(nrpages - 2)
                    ElseIf str2 = "EEEE" Then
                        str2 = CStr(nrpages - 3)
                    ElseIf str2 = "EEEEE" Then
                        str2 = CStr(nrpages - 4)
                    Else
                        Return False
                    End If
                End If

                ' Val reads the leading number and ignores the rest, so "3x" gives 3, and text
                ' with no leading digits gives 0, which the next check rejects.
                Dim v1 As Integer = CInt(Val(str1))
                Dim v2 As Integer = CInt(Val(str2))
                ' Zero and negative pages fail, which also rejects E shorthands that reach before
                ' page 1, such as EE on a one-page document.
                If v1 < 1 Then
                    Return False
                End If
                If v2 < 1 Then
                    Return False
                End If
                ' Pages past the end are clamped instead of rejected, so "8-20" on a 10-page
                ' document gives 8, 9, 10.
                If v1 > nrpages Then
                    v1 = nrpages
                End If
                If v2 > nrpages Then
                    v2 = nrpages
                End If
                If v1 = v2 Then
                    ' Equal ends add a single page, so "4-4" adds just 4.
                    pagesarray(y) = v1
                    y += 1
                ElseIf v2 > v1 Then
                    Dim k As Integer = v1
                    Do While k <= v2
                        pagesarray(y) = k
                        y += 1
                        k += 1
                    Loop
                ElseIf v2 < v1 Then
                    ' A descending pair is expanded backwards, so "5-3" gives 5, 4, 3.
                    Dim k As Integer = v1
                    Do While k >= v2
                        pagesarray(y) = k
                        y += 1
                        k += -1
                    Loop
                End If
            Next i
            ' Trimming to y - 1 sets the upper bound to the index of the last page, which saveas
            ' and save_run read as the page count minus one.
            ReDim Preserve pagesarray(y - 1)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
