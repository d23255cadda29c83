' Handles a set of menu and button events on the main form. They combine a folder of single-page
' images into one multi-page TIFF, show help texts, open the temp folder and the error log, arm
' OCR in a chosen language, start the drawing tools, print the current page and take screenshots.
' Most handlers only set shared state such as OCRLanguage, operationtype, shapetype and
' currentitem and switch the picture box cursor, rather than drawing anything themselves. The OCR
' handlers must set OCRLanguage before calling testocr, because testocr builds its file pattern
' from that value. The combine routine runs in two phases: it first checks and sorts the file
' list, then asks for a new output name and writes the pages through one open TIFF encoder that is
' closed with a Flush.
Imports System.Drawing.Imaging
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a multi-page TIFF from every file in a chosen folder. Phase one fills filelist and
    ''' stops at the first file that cannot be opened as an image or has more than one page. Phase
    ''' two writes filelist(0) as the first frame and appends the rest in sorted order. Cancelling
    ''' any prompt returns without writing.
    ''' </summary>
    Private Sub CombineToolStripMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CombineToolStripMenu.Click
        Dim prompt As String = ""
        prompt += "The system will prompt you to select the directory where all the single-page files are stored. "
        prompt += "It will then prompt you to specify the output file name."

        prompt += vbCrLf
        prompt += vbCrLf
        prompt += "Please note, all input file must be single-page files. Make sure that all source files are of a compatible format."
        ' Fixed capacity of 99991 paths (indices 0 to 99990). The loop below stops filling it once
        ' that many are collected, and the array is trimmed to the real count afterwards.
        Dim filelist(99990) As String
        If MessageBox.Show(prompt, "Combine files", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Try
            Dim foldbrowser As New FolderBrowserDialog
            foldbrowser.Description = "Select the source folder"
            If foldbrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim folder As String = foldbrowser.SelectedPath
                Dim ctr As Integer = 0
                Dim imgtest As Image
                Dim pageNum As Integer = 0
                PictureBox2.Cursor = Cursors.WaitCursor
                helpmessage(" Checking files. Please wait....", 0, 0)

                Me.Cursor = Cursors.WaitCursor
                ' Every file in the folder is checked, whatever its extension, so a single
                ' non-image file such as a text file aborts the whole combine.
                For Each filen As String In System.IO.Directory.GetFiles(folder, "*.*")
                    ' Shows progress on every tenth file: 0, 10, 20 and so on.
                    If ctr Mod 10 = 0 Then
                        frmMain.helpmessage(ctr, 0, 0)
                    End If

                    Try
                        ' The image is opened only to count its pages and is disposed at once, so
                        ' the file is not held open during phase two.
                        imgtest = Image.FromFile(filen)
                        pageNum = imgtest.GetFrameCount(Imaging.FrameDimension.Page)
                        imgtest.Dispose()
                    Catch ex As Exception
                        ' Each early exit in this phase resets both cursors first, so the wait
                        ' cursor does not stay after an abort.
                        Me.Cursor = Cursors.Default
                        PictureBox2.Cursor = Cursors.Default
                        MessageBox.Show(filen & ": Cannot open file. Process aborted.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End Try
                    ' pageNum is reassigned for each file. A TIFF with 3 frames, for example,
                    ' gives 3 and aborts here.
                    If pageNum > 1 Then
                        PictureBoxHelp.Refresh()
                        Me.Cursor = Cursors.Default
                        PictureBox2.Cursor = Cursors.Default
                        MessageBox.Show(filen & ": Only single-page files are allowed. Use separatet function to split the multi-page files. Process aborted.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    ' Once ctr reaches 99991, further files are ignored rather than causing an
                    ' index error.
                    If ctr > filelist.GetUpperBound(0) Then
                        Exit For
                    End If
                    filelist(ctr) = filen
                    ctr += 1
                Next

                Me.Cursor = Cursors.Default
                PictureBox2.Cursor = Cursors.Default
                ' Trims the array to the files actually collected; with 4 files ctr is 4 and the
                ' upper bound becomes 3. An empty folder gives ctr 0 and an empty array, and the
                ' later read of filelist(0) then fails into the outer Catch with its error
                ' message.
                ReDim Preserve filelist(ctr - 1)
                ' Sorts the full paths as strings, and this fixes the page order. For example,
                ' page10 sorts before page2, while page02 sorts before page10.
                System.Array.Sort(filelist)

                ' Lets the window repaint after the cursor change before the save dialog opens.
                System.Windows.Forms.Application.DoEvents()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            PictureBoxHelp.Refresh()
            Me.Cursor = Cursors.Default
            PictureBox2.Cursor = Cursors.Default
            MessageBox.Show("Error encountered " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        End Try
        Me.Cursor = Cursors.Default
        Dim savefile As New SaveFileDialog
        savefile.Title = "Specify the output file name"
        savefile.CheckFileExists = False
        savefile.CheckPathExists = False
        Dim FileName As String = ""
        Try
            ' Keeps asking until the user gives a name that does not exist yet. For an existing
            ' name, OK picks again and Cancel aborts; cancelling the save dialog itself also
            ' aborts.
            Do While True
                If savefile.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FileName = savefile.FileName
                    If System.IO.File.Exists(FileName) Then
                        If MessageBox.Show("File already exists. Overwrite is not allowed; please use other file name ", "Output file name", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Cancel Then
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    Else
                        Exit Do

                    End If
                Else
                    Me.Cursor = Cursors.Default
                    Exit Sub

                End If
            Loop
            Dim info As System.Drawing.Imaging.ImageCodecInfo = Nothing
            Dim frames As System.Drawing.Imaging.FrameDimension = Nothing
            Dim encoderSaveFlag As System.Drawing.Imaging.Encoder
            Dim paramsAddPage As System.Drawing.Imaging.EncoderParameters
            ' Picks the TIFF encoder by MIME type; if several match, the last one listed wins.
            For Each ice As ImageCodecInfo In ImageCodecInfo.GetImageEncoders
                If ice.MimeType = "image/tiff" Then info = ice
            Next
            encoderSaveFlag = New System.Drawing.Imaging.Encoder(System.Drawing.Imaging.Encoder.SaveFlag.Guid)
            Dim encoderCompression As New System.Drawing.Imaging.Encoder(System.Drawing.Imaging.Encoder.Compression.Guid)
            ' Two slots for every appended page: slot 0 is the fixed FrameDimensionPage save flag,
            ' and slot 1 is the compression chosen per page inside the loop.
            paramsAddPage = New EncoderParameters(2)
            paramsAddPage.Param(0) = New EncoderParameter(encoderSaveFlag, Imaging.EncoderValue.FrameDimensionPage)

            ' Sent alone at the end to close the multi-frame file; without it the output is not
            ' finalised.
            Dim paramsFlush As New EncoderParameters(1)
            paramsFlush.Param(0) = New EncoderParameter(encoderSaveFlag, Imaging.EncoderValue.Flush)

            ' Save the multi page (multi frame) file.
            Dim paramsFirstPage As New EncoderParameters(2)

            ' Slot 1 marks the first save as the start of a multi-frame file. Slot 0 gets its
            ' compression once the pixel format of the first page is known.
            paramsFirstPage.Param(1) = New EncoderParameter(encoderSaveFlag, Imaging.EncoderValue.MultiFrame)
            Dim outputimg As Bitmap = Nothing
            Dim pageimg As Bitmap = Nothing
            pageimg = New Bitmap(filelist(0))
            ' outputimg owns the open multi-page output, and every later page is appended through it.
            ' It must not be disposed until after the Flush. pageimg only carries the page being
            ' added.
            outputimg = pageimg.Clone
            Me.Cursor = Cursors.WaitCursor

            ' CCITT Group 4 applies only to bilevel images, so it is used for 1-bit indexed pages
            ' and LZW for every other format. A 24-bit colour scan, for example, gets LZW.
            If outputimg.PixelFormat.Equals(Imaging.PixelFormat.Format1bppIndexed) Then
                paramsFirstPage.Param(0) = New EncoderParameter(encoderCompression, Imaging.EncoderValue.CompressionCCITT4)
            Else
                paramsFirstPage.Param(0) = New EncoderParameter(encoderCompression, Imaging.EncoderValue.CompressionLZW)
            End If

            ' Creates the output file holding page one; the encoder stays open for the SaveAdd
            ' calls that follow.
            outputimg.Save(FileName, info, paramsFirstPage)

            ' Upper bound of the sorted list, which is the number of pages still to append after
            ' the first. With one file it is 0, the loop is skipped, and the result is a one-page
            ' TIFF.
            Dim maxp As Integer = filelist.GetUpperBound(0)
            For k As Integer = 1 To maxp
                ' Progress shows only for lists of seven or more files. With 7 files it reads " 1
                ' of 6" up to " 6 of 6", counting appended pages only.
                If maxp > 5 Then
                    frmMain.helpmessage(" " & k & " of " & maxp, 0, 0)
                End If

                Try
                    ' The first pass disposes the Bitmap loaded from filelist(0), which outputimg was
                    ' cloned from. After that, each pass disposes the previous page before loading
                    ' the next.
                    pageimg.Dispose()
                Catch ex As Exception
                End Try


                ' Each page is loaded and its compression chosen separately, so a mix of 1-bit and
                ' colour pages gets CCITT4 and LZW frames in the same file.
                pageimg = Image.FromFile(filelist(k))
                If pageimg.PixelFormat.Equals(Imaging.PixelFormat.Format1bppIndexed) Then
                    paramsAddPage.Param(1) = New EncoderParameter(encoderCompression, Imaging.EncoderValue.CompressionCCITT4)
                Else
                    paramsAddPage.Param(1) = New EncoderParameter(encoderCompression, Imaging.EncoderValue.CompressionLZW)
                End If

                ' Appends through outputimg, so the frames accumulate in the file opened by the
                ' first Save, in sorted order.
                outputimg.SaveAdd(pageimg, paramsAddPage)
            Next
            outputimg.SaveAdd(paramsFlush)
            Me.Cursor = Cursors.Default
            helpmessage(" Done, please review output", 0, 0)

            ' Releases the last appended page and then the output image after the Flush; disposal
            ' errors are ignored because the file is already written.
            Try
                pageimg.Dispose()
            Catch ex As Exception

            End Try
            Try
                outputimg.Dispose()
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ' Any failure in the save phase ends here, including an empty list or a later file
            ' that cannot be loaded.
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error encountered* " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        End Try

    End Sub
    ''' <summary>
    ''' Shows the printer-driver PDF steps in a modal FormHelp. It is Public, and
    ''' PDFConversions_Click is its caller here.
    ''' </summary>
    Public Sub pdfinstructions()
        Dim prompt = "Windows 'printer driver' method can convert any printable document to PDF format: "
        prompt += vbCrLf
        prompt += vbCrLf
        prompt += "1. Open the file in the file's native application, for example Microsoft Word. "
        prompt += vbCrLf
        prompt += vbCrLf
        prompt += "2. Select the Print option and choose 'Microsoft Print to PDF' as the printer.  Click Print."
        prompt += vbCrLf
        prompt += vbCrLf
        prompt += "3. In the 'File name' field, type the output PDF file name. Click 'Save'."
        prompt += vbCrLf
        prompt += vbCrLf
        prompt += "4. Wait while the system completes the conversion.  If nothing happen, you may need to release a flickering icon in the bottom task bar."
        prompt += vbCrLf
        prompt += vbCrLf
        prompt += vbCrLf
        prompt += "To convert a PDF file to other graphics formats, please read the 'Convert any graphics format' option in the 'Other' menu."
        ' A new FormHelp is created on each call and assigned to the shared frmHelp, replacing any
        ' earlier reference.
        frmHelp = New FormHelp
        frmHelp.Text = "PDF files"
        ' The heights fit the window to this text, with TextBox1 kept 92 pixels shorter than the
        ' window (327 minus 235).
        frmHelp.Height = 327
        frmHelp.TextBox1.Height = 235
        frmHelp.TextBox1.Text = prompt
        ' These two assignments leave nothing selected, so the help text does not open
        ' highlighted.
        frmHelp.TextBox1.SelectedText = ""
        frmHelp.TextBox1.SelectionLength = 0
        frmHelp.ShowDialog()
    End Sub

    Private Sub PDFConversions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PDFConversions.Click
        pdfinstructions()

    End Sub

    Private Sub OpenTemporaryFolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenTemporaryFolders.Click
        ' The hint is set first so it is already showing while the dialog is open.
        frmMain.helpmessage(" Do not delete temporary files. " & vbCrLf & " System regularly clears the files.", 0, 0)
        ' An OpenFileDialog serves as a viewer opened at tempfolder. Its result is not used, so
        ' choosing a file does nothing.
        Dim folderdialog As New OpenFileDialog
        folderdialog.InitialDirectory = tempfolder
        folderdialog.ShowDialog()

    End Sub

    Private Sub OpenErrorLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenErrorLog.Click

        Try
            ' The log is looked for as errorlog.txt under the system temp path.
            Dim errorlogfile As String = System.IO.Path.GetTempPath & IO.Path.DirectorySeparatorChar & "errorlog.txt"
            Dim logprocess As New System.Diagnostics.Process()
            ' The text file is started by name. Any exception, such as for a missing file, is
            ' shown in a message box instead of propagating.
            logprocess.StartInfo.FileName = errorlogfile
            logprocess.Start()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Each language handler sets its code first, because testocr builds its data-file pattern from
    ''' OCRLanguage. On a failed check the language stays changed, but operationtype is left as it
    ''' was.
    ''' </summary>
    Private Sub OCRGerman_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OCRGerman.Click
        OCRLanguage = "DEU"
        If Not testocr() Then
            Exit Sub
        End If
        ' Puts the form into OCR mode, and PictureBox2 gets a cross cursor for outlining the area.
        operationtype = "ocr"
        frmMain.helpmessage(" Outline the area that you wish to OCR", 0, 0)
        frmMain.PictureBox2.Cursor = Cursors.Cross
    End Sub

    Private Sub OCREnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OCREnglish.Click
        OCRLanguage = "ENG"
        If Not testocr() Then
            Exit Sub
        End If
        operationtype = "ocr"
        frmMain.helpmessage(" Outline the area that you wish to OCR", 0, 0)
        frmMain.PictureBox2.Cursor = Cursors.Cross
    End Sub

    Private Sub OCRSpanish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OCRSpanish.Click
        OCRLanguage = "SPA"
        If Not testocr() Then
            Exit Sub
        End If
        operationtype = "ocr"
        frmMain.helpmessage(" Outline the area that you wish to OCR", 0, 0)
        frmMain.PictureBox2.Cursor = Cursors.Cross

    End Sub

    Private Sub OCRFrench_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OCRFrench.Click
        OCRLanguage = "FRA"
        If Not testocr() Then
            Exit Sub
        End If
        operationtype = "ocr"
        frmMain.helpmessage(" Outline the area that you wish to OCR", 0, 0)
        frmMain.PictureBox2.Cursor = Cursors.Cross

    End Sub

    Private Sub OCRItalian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OCRItalian.Click
        OCRLanguage = "ITA"
        If Not testocr() Then
            Exit Sub
        End If
        operationtype = "ocr"
        frmMain.helpmessage(" Outline the area that you wish to OCR", 0, 0)
        frmMain.PictureBox2.Cursor = Cursors.Cross

    End Sub

    Private Sub OCRDutch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OCRDutch.Click
        OCRLanguage = "NLD"
        If Not testocr() Then
            Exit Sub
        End If
        operationtype = "ocr"
        frmMain.helpmessage(" Outline the area that you wish to OCR", 0, 0)
        frmMain.PictureBox2.Cursor = Cursors.Cross

    End Sub

    Private Sub OCRPortuguese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OCRPortuguese.Click
        OCRLanguage = "POR"
        If Not testocr() Then
            Exit Sub
        End If
        operationtype = "ocr"
        frmMain.helpmessage(" Outline the area that you wish to OCR", 0, 0)
        frmMain.PictureBox2.Cursor = Cursors.Cross

    End Sub

    ''' <summary>
    ''' Sets no language, so testocr uses whatever OCRLanguage already holds from an earlier choice
    ''' or its initial value.
    ''' </summary>
    Private Sub OCRDefaultLanguage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OCRDefaultLanguage.Click
        If Not testocr() Then
            Exit Sub
        End If
        operationtype = "ocr"
        frmMain.helpmessage(" Outline the area that you wish to OCR", 0, 0)
        frmMain.PictureBox2.Cursor = Cursors.Cross

    End Sub

    ''' <summary>
    ''' Returns True only when OCRApp.exe and at least one data file for the current language are
    ''' present in the OCR folder under the startup path. Each missing part shows its own warning
    ''' and returns False.
    ''' </summary>
    Public Function testocr() As Boolean
        Dim ocrfolder As String = Application.StartupPath + IO.Path.DirectorySeparatorChar & "OCR"
        If Not System.IO.File.Exists(ocrfolder & IO.Path.DirectorySeparatorChar & "OCRApp.exe") Then
            MessageBox.Show(ocrfolder & IO.Path.DirectorySeparatorChar & "OCRApp.exe file is missing.  Please read OCR section in user guide.", "OCR", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        ' The lower-cased code plus a wildcard: "DEU" gives "deu*.*", which matches any file whose
        ' name starts with deu.
        Dim filename As String = ModuleGlobal.OCRLanguage.ToLower + "*.*"

        Dim filelist() As String = System.IO.Directory.GetFiles(ocrfolder, filename)
        ' An upper bound of -1 means GetFiles returned an empty array, so no data file exists for
        ' the language.
        If filelist.GetUpperBound(0) = -1 Then
            MessageBox.Show("The needed files for the selected language are missing.  Please read user guide and download the files (free) and place them in the " & ocrfolder & " directory.", "OCR", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' ResizeEnd fires once after the user finishes dragging the border, so resizewindow(1) runs
    ''' once per resize and not for each intermediate size.
    ''' </summary>
    Private Sub Form1_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        resizewindow(1)
    End Sub

    ''' <summary>
    ''' Carries no Handles clause, so this declaration alone does not tie it to a menu item.
    ''' Colorlines changes only when the dialog returns OK.
    ''' </summary>
    Private Sub SetDefaultDrawingColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ColorDialog1.FullOpen = False
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Colorlines = ColorDialog1.Color
        End If

    End Sub

    ''' <summary>
    ''' Line drawing is started by frmMain.startline; only the hint is set here.
    ''' </summary>
    Private Sub Drawlines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Drawlines.Click
        frmMain.startline()
        frmMain.helpmessage(" Draw a line", 0, 0)
    End Sub

    ''' <summary>
    ''' Rectangle, rounded rectangle and ellipse share this setup and differ only in shapetype and
    ''' the window caption. Each call opens a fresh modeless FormRedactLine holding the thickness
    ''' choices.
    ''' </summary>
    Private Sub DrawRectangle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawRectangle.Click
        setpanscroll(False)
        operationtype = "outline"
        shapetype = "rectangle"
        frmMain.PictureBox2.Cursor = Cursors.Cross
        currentitem = 0
        frmredact = New FormRedactLine
        ' Index 0 is the default using LineThickness, and indices 1 to 4 are 2, 4, 6 and 8.
        ' lastselectedthickness is read as an index into this list.
        frmredact.ListBoxThickness.Items.Clear()
        frmredact.ListBoxThickness.Items.Add("Default - " & LineThickness)
        frmredact.ListBoxThickness.Items.Add("Thin - 2")
        frmredact.ListBoxThickness.Items.Add("Medium - 4")
        frmredact.ListBoxThickness.Items.Add("Medium thick - 6")
        frmredact.ListBoxThickness.Items.Add("Thick - 8")
        Try
            ' The previous thickness is reused only when the last tool was one of the three
            ' outline shapes. After an ellipse with lastselectedthickness 4, the rectangle opens
            ' on "Thick - 8"; after any other shape type, it opens on the default.
            If lastselectedthickness >= 0 And (lastshapetype = "rectangle" Or lastshapetype = "oval" Or lastshapetype = "rectround") Then
                frmredact.ListBoxThickness.SelectedIndex = lastselectedthickness
            Else
                frmredact.ListBoxThickness.SelectedIndex = 0
            End If
        Catch ex As Exception
            ' An index outside 0 to 4 makes the SelectedIndex assignment throw, and the list falls
            ' back to the default entry.
            frmredact.ListBoxThickness.SelectedIndex = 0
        End Try
        ' Recorded after the check above, so the next outline tool compares against this shape.
        lastshapetype = shapetype
        frmredact.Tag = "outline"
        frmredact.Text = "Rectangle"
        frmredact.CheckBoxTransparent.Visible = False
        frmredact.Label2.Text = "Draw a rectangle"
        ' Show, not ShowDialog, keeps the thickness window open while the user draws. Focus then
        ' goes back to PictureBox2 so that keyboard input reaches the picture.
        frmredact.Show()
        frmMain.helpmessage(" Draw a rectangle", 0, 0)
        PictureBox2.Focus()
    End Sub

    ''' <summary>
    ''' Same setup as DrawRectangle_Click with shapetype "rectround", so the last thickness carries
    ''' over between these three tools.
    ''' </summary>
    Private Sub DrawRoundedRectangle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawRoundedRectangle.Click
        setpanscroll(False)
        operationtype = "outline"
        shapetype = "rectround"
        frmMain.PictureBox2.Cursor = Cursors.Cross
        currentitem = 0
        frmredact = New FormRedactLine
        frmredact.ListBoxThickness.Items.Clear()
        frmredact.ListBoxThickness.Items.Add("Default - " & LineThickness)
        frmredact.ListBoxThickness.Items.Add("Thin - 2")
        frmredact.ListBoxThickness.Items.Add("Medium - 4")
        frmredact.ListBoxThickness.Items.Add("Medium thick - 6")
        frmredact.ListBoxThickness.Items.Add("Thick - 8")
        Try
            If lastselectedthickness >= 0 And (lastshapetype = "rectangle" Or lastshapetype = "oval" Or lastshapetype = "rectround") Then
                frmredact.ListBoxThickness.SelectedIndex = lastselectedthickness
            Else
                frmredact.ListBoxThickness.SelectedIndex = 0
            End If
        Catch ex As Exception
            frmredact.ListBoxThickness.SelectedIndex = 0
        End Try
        lastshapetype = shapetype

        frmredact.Tag = "outline"
        frmredact.Text = "Rounded rectangle"
        frmredact.CheckBoxTransparent.Visible = False
        frmredact.Label2.Text = "Draw a rectangle"
        frmredact.Show()
        frmMain.helpmessage(" Draw a rectangle", 0, 0)
        PictureBox2.Focus()

    End Sub

    ''' <summary>
    ''' The arrow tool opens no thickness window and leaves shapetype and the pan setting untouched;
    ''' only operationtype, the cursor and currentitem change.
    ''' </summary>
    Private Sub DrawArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawArrow.Click
        operationtype = "arrowline"
        frmMain.PictureBox2.Cursor = Cursors.Cross
        currentitem = 0
        frmMain.helpmessage(" Draw a line" + vbCrLf + " in direction of the arrow", 0, 0)
    End Sub

    Private Sub DrawIrregular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawIrregular.Click
        frmMain.startpath()
    End Sub

    ''' <summary>
    ''' FormBubble is shown modally through the shared frmBubble, with Left and Top set to 300
    ''' before it opens.
    ''' </summary>
    Private Sub DrawBubble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawBubble.Click
        frmBubble = New FormBubble
        frmBubble.Left = 300
        frmBubble.Top = 300
        frmBubble.ShowDialog()
        frmBubble.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Same setup as DrawRectangle_Click with shapetype "oval".
    ''' </summary>
    Private Sub DrawEllipse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawEllipse.Click
        setpanscroll(False)
        operationtype = "outline"
        shapetype = "oval"
        frmMain.PictureBox2.Cursor = Cursors.Cross
        currentitem = 0
        frmredact = New FormRedactLine
        frmredact.ListBoxThickness.Items.Clear()
        frmredact.ListBoxThickness.Items.Add("Default - " & LineThickness)
        frmredact.ListBoxThickness.Items.Add("Thin - 2")
        frmredact.ListBoxThickness.Items.Add("Medium - 4")
        frmredact.ListBoxThickness.Items.Add("Medium thick - 6")
        frmredact.ListBoxThickness.Items.Add("Thick - 8")
        Try
            If lastselectedthickness >= 0 And (lastshapetype = "rectangle" Or lastshapetype = "oval" Or lastshapetype = "rectround") Then
                frmredact.ListBoxThickness.SelectedIndex = lastselectedthickness
            Else
                frmredact.ListBoxThickness.SelectedIndex = 0
            End If
        Catch ex As Exception
            frmredact.ListBoxThickness.SelectedIndex = 0
        End Try
        lastshapetype = shapetype
        frmredact.Tag = "outline"
        frmredact.Text = "Ellipse"
        frmredact.CheckBoxTransparent.Visible = False
        frmredact.Label2.Text = "Draw a rectangle"
        frmredact.Show()
        frmMain.helpmessage(" Draw a rectangle", 0, 0)
        PictureBox2.Focus()
    End Sub

    Private Sub DrawFreehand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawFreehand.Click
        frmMain.startfreehand()
    End Sub

    ''' <summary>
    ''' Lists shortcut keys as text in a modal FormHelp with Left and Top set to 8. The text only
    ''' describes the keys and does not bind them.
    ''' </summary>
    Private Sub CommonShortcutKeys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommonShortcutKeys.Click
        Dim prompt As String = ""
        prompt += "Esc = Clear screen" + vbCrLf
        prompt += "PgUp = Previous page" + vbCrLf
        prompt += "PgDown = Next page" + vbCrLf
        prompt += "End = Last page" + vbCrLf
        prompt += "Home = First page" + vbCrLf
        prompt += "CTRL Left Arrow = Previous page" + vbCrLf
        prompt += "CTRL Right Arrow = Next page" + vbCrLf
        prompt += "CTRL Up Arrow = Previouse file" + vbCrLf
        prompt += "CTRL Down Arrow = Next file" + vbCrLf
        prompt += "CTRL O = Open file" + vbCrLf
        prompt += "CTRL S = Save file" + vbCrLf
        prompt += "CTRL P = Print file" + vbCrLf
        prompt += "CTRL C = Copy To clipboard" + vbCrLf
        prompt += "CTRL V = Paste from clipboard" + vbCrLf
        prompt += "CTRL R = Redact option " + vbCrLf
        prompt += "CTRL H = Highlight option " + vbCrLf
        prompt += "CTRL T = Text annotation option " + vbCrLf
        prompt += "CTRL + = Zoom-In" + vbCrLf
        prompt += "CTRL - = Zoom-out " + vbCrLf
        prompt += "CTRL Del = Delete last markup Object" + vbCrLf

        frmHelp = New FormHelp
        frmHelp.Left = 8
        frmHelp.Top = 8
        frmHelp.Height = 457
        frmHelp.TextBox1.Height = 365
        frmHelp.Text = "Common shortcut keys"
        frmHelp.TextBox1.Text = prompt
        frmHelp.TextBox1.SelectedText = ""
        frmHelp.TextBox1.SelectionLength = 0
        frmHelp.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens the numbering tool modally, with Left and Top set to 300 as for the bubble dialog.
    ''' </summary>
    Private Sub NumberingTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberingTool.Click
        frmNumbering = New FormNumbering
        frmNumbering.Left = 300
        frmNumbering.Top = 300
        frmNumbering.ShowDialog()
    End Sub


    ''' <summary>
    ''' After a click each menu button gives focus to PanelMenu, so the button does not keep
    ''' keyboard focus.
    ''' </summary>
    Private Sub ButtonmenuMarkup_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonmenuMarkup.MouseUp
        PanelMenu.Focus()
    End Sub

    Private Sub ButtonMenuUndo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonMenuUndo.MouseUp
        PanelMenu.Focus()
    End Sub

    Private Sub ButtonMenuProcess_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonMenuProcess.MouseUp
        PanelMenu.Focus()
    End Sub

    ''' <summary>
    ''' Prints the current page through a temporary file. When mCount is above zero, pending markups
    ''' are merged first, which changes the page itself until the user undoes it.
    ''' </summary>
    Private Sub PrintMarkupPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintMarkupPage.Click
        Try
            Dim blAction As Boolean = False
            If mCount > 0 Then
                Dim promp = "The markups will be confirmed and merged, and they will be reflected In the print. After printing, you can revert To the original version of the page, using the Undo option."
                MessageBox.Show(promp, "Printing", MessageBoxButtons.OK)
                blAction = True
                frmMain.savemarkup()
            End If

            System.Windows.Forms.Application.DoEvents()
            ' GetTempFileName creates an empty file with a unique name, which img.Save then
            ' overwrites. The shared singlepageprintfilename is assigned before printsinglepage
            ' runs.
            singlepageprintfilename = System.IO.Path.GetTempFileName()
            img.Save(singlepageprintfilename)
            System.Windows.Forms.Application.DoEvents()
            printsinglepage()

            System.Windows.Forms.Application.DoEvents()
            ' Switching TopMost on and off, with DoEvents in between, raises the form above other
            ' windows again after printing.
            Me.TopMost = True
            System.Windows.Forms.Application.DoEvents()
            Me.TopMost = False
            ' The temporary copy is removed afterwards; a failed delete, for example while the
            ' file is still in use, is ignored.
            Try
                System.IO.File.Delete(singlepageprintfilename)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Both screenshot entries call the same routine, passing 0 here and 15 in the other handler.
    ''' </summary>
    Private Sub ScreenshotMenu2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScreenshotMenu2.Click
        screenshot(0)
    End Sub

    Private Sub ScreenshotMenu15sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScreenshotMenu15sec.Click
        screenshot(15)

    End Sub
End Class
