' Handles display sizing, zoom, thumbnails and several editor actions for the main image form:
' saving, colour picking, clearing tool windows, closing a file and hit-testing markups. Fit, full
' and width modes each set the displaysize string and then call size_it_zoom. zoom and
' resizewindow read that string to decide panel heights and scaling. savefile flattens pending
' markups before choosing how many pages to pass to saveas. mHit and calculateangle turn mouse
' coordinates into a markup index or an angle, with mHit cycling through overlapping markups
' across calls via lasthit.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Maps the stored SizeMode to a display mode, recomputes the view and ends any panning; unlike
    ''' the other size2 methods it leaves the status label alone.
    ''' </summary>
    Public Sub size2default()
        Try
            ' Modes 0 and 1 both mean actual size; any other SizeMode leaves displaysize at its
            ' current value before rescaling.
            Select Case SizeMode
                Case 0

                    displaysize = "size_actual"
                Case 1

                    displaysize = "size_actual"
                Case 2

                    displaysize = "size_fit"
                Case 3

                    displaysize = "size_width"
            End Select

            result = size_it_zoom()

            panning = False

            PictureBox2.Cursor = Cursors.Default

        Catch ex As Exception

        End Try
    End Sub

    Public Sub size2fit()

        Try
            displaysize = "size_fit"

            result = size_it_zoom()

            ToolStripStatusLabelDisplay.Text = "Display: Fit"


        Catch ex As Exception

        End Try


    End Sub
    Public Sub size2actual()
        Try
            displaysize = "size_actual"
            result = size_it_zoom()
            ToolStripStatusLabelDisplay.Text = "Display: Full"

        Catch ex As Exception

        End Try
    End Sub
    Public Sub size2width()
        Try
            displaysize = "size_width"
            result = size_it_zoom()
            ToolStripStatusLabelDisplay.Text = "Display: Width"

        Catch ex As Exception

        End Try
    End Sub

  Public Sub zoom(ByVal meth As Integer)
        Try

            'meth -1 = 100% reset

            Dim previoussize As String
            Dim zoomfactor As Single
            Dim tempsize As String

            ' In fit or width mode the string is blanked for one resizewindow(0) call, so Panel1
            ' gets the 60-pixel bottom margin used outside fit mode; the mode is then restored
            ' before scaling.
            If displaysize = "size_fit" Or displaysize = "size_width" Then
                tempsize = displaysize
                displaysize = ""
                resizewindow(0)
                displaysize = tempsize
            End If

            ' Zoom in multiplies displayscale by this factor and zoom out divides by it, so one
            ' step in and one step out return to the same scale up to rounding, e.g. 1 to 1.189207
            ' and back to 1.
            zoomfactor = 1.189207

            previoussize = displaysize


            iszoom = True

            ' Any meth other than 0, 1 or -1 leaves the scale unchanged but still redraws through
            ' size_it_zoom.
            If meth = 0 Then
                displayscale = displayscale * (1 / zoomfactor)

            ElseIf meth = 1 Then
                displayscale = displayscale * zoomfactor
            ElseIf meth = -1 Then
                ' Reset exits early, so displaysize stays at size_actual as set by size2actual
                ' instead of being restored to the earlier mode.
                displayscale = 1
                size2actual()
                resizewindow(0)

                Exit Sub
            End If

            result = size_it_zoom()

            ' Puts back the mode that was current before the scale change.
            displaysize = previoussize


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Empties all five thumbnail slots, disables them so they cannot be clicked, and hides their
    ''' page labels and the selection marker.
    ''' </summary>
    Public Sub clearthumbs()

        Try
            Page1.Image = Nothing
            Page2.Image = Nothing
            Page3.Image = Nothing
            Page4.Image = Nothing
            Page5.Image = Nothing
            Page1.Enabled = False
            Page2.Enabled = False
            Page3.Enabled = False
            Page4.Enabled = False
            Page5.Enabled = False
            Page1.BorderStyle = BorderStyle.None
            Page2.BorderStyle = BorderStyle.None
            Page3.BorderStyle = BorderStyle.None
            Page4.BorderStyle = BorderStyle.None
            Page5.BorderStyle = BorderStyle.None

            LabelPage1.Visible = False
            LabelPage2.Visible = False
            LabelPage3.Visible = False
            LabelPage4.Visible = False
            LabelPage5.Visible = False

            marker2.Visible = False
            Label3.Text = ""

        Catch ex As Exception

        End Try

    End Sub

    Private Sub VScrollBar3_Scroll_1(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar3.Scroll
        Try

            ' Thumbnails are rebuilt only when the drag ends, not on every intermediate scroll
            ' event.
            If e.Type = ScrollEventType.EndScroll Then
                ' Blocks the UI thread for 100 ms before building.
                Threading.Thread.Sleep(100)


                ' The scrollbar value is zero-based while the argument is one-based, so value 0
                ' passes 1.
                createthumbnails(sender.value + 1)

            End If


        Catch ex As Exception

        End Try
    End Sub

    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' Passes 1 so repeated Resize events with an unchanged size are skipped.
        resizewindow(1)

    End Sub

    ''' <summary>
    ''' meth 1 recomputes only when the form size changed since the last call; meth 0 always
    ''' recomputes.
    ''' </summary>
    Public Sub resizewindow(ByVal meth As Integer)
        Try

            ' The menu panel tracks the form width even when no image is loaded.
            PanelMenu.Width = Me.Width

            If img Is Nothing Then Exit Sub

            If meth = 1 Then
                ' Compares against the size stored by the previous call; the stored size is
                ' updated below before any work.
                If lastwindowsize.Width = Me.Width And lastwindowsize.Height = Me.Height Then Exit Sub
            End If

            lastwindowsize.Width = Me.Width
            lastwindowsize.Height = Me.Height


            ' Fit mode uses a 20-pixel bottom margin for the image panel; every other mode uses
            ' 60.
            If displaysize = "size_fit" Then
                Panel1.Height = Me.Height - Panel1.Top - 20
            Else
                Panel1.Height = Me.Height - Panel1.Top - 60

            End If

            ' The thumbnail strip fills the height left after the header, status bar and a fixed
            ' 82-pixel allowance, and its scrollbar matches it.
            PanelThumbnails.Height = Me.Height - header - statbar - 78 - 4
            VScrollBar3.Height = PanelThumbnails.Height

            ' Lets pending layout and paint messages run so the new panel sizes are in effect
            ' before size_it_zoom.
            Application.DoEvents()

            size_it_zoom()


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The local result shadows the form-level result used by the sizing methods, so saving does
    ''' not alter it.
    ''' </summary>
    Public Sub savefile()
        Dim result As Integer
        Dim msgtext As String
        Dim ext As String
        Dim destfile As String
        Dim Formsave As FormSaveMain
        Dim savewhat As String
        Dim msgstr As String


        ' Pending markups are burned into the image before the save dialog appears; answering No
        ' only skips the save, after savemarkup has already run.
        If mCount > 0 Then
            savemarkup()
            msgtext = "The markups have been inserted and are final." & vbCrLf & vbCrLf & "Please review the document and click Yes to continue." & vbCrLf & "To change the markups, click No and use the Undo options."
            If MessageBox.Show(msgtext, "Markups", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If


        ' Sentinel value distinct from the 0 and -1 codes tested after saveas.
        result = -999
        PictureBox2.Refresh()

        Try

            SaveFileDialog1.Filter = "Tiff, PNG, GIF, BMP, JPEG files (*.*)|*.*|Tiff files (*.tif)|*.tif"


            SaveFileDialog1.DefaultExt = ".tif"

            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.OverwritePrompt = False

            Application.DoEvents()
            SaveFileDialog1.InitialDirectory = Path.GetDirectoryName(sourcefile)

            SaveFileDialog1.FileName = Path.GetFileName(sourcefile)

            savewhat = ""
            ext = ""
            If SaveFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then
                Exit Sub

            End If

            frmMain.PictureBox2.Cursor = Cursors.Default
            destfile = SaveFileDialog1.FileName
            ext = Path.GetExtension(destfile).ToUpper

            ' A PDF name is refused, and the user is directed to printing instead.
            If ext = ".PDF" Then
                msgstr = "For PDF conversion, please use the 'Microsoft Print to PDF' option " & vbCrLf &
                    "in the File/Print menu. This option will create a PDF file."
                MessageBox.Show(msgstr, "Convert to PDF", MessageBoxButtons.OK)
                Exit Sub
            End If

            ' Single-page documents save the current page as a one-based number string, e.g.
            ' currentpage 0 gives "1".
            If nrpages < 2 Then
                'save single page doc

                result = saveas(destfile, (currentpage + 1).ToString)

            Else

                Formsave = New FormSaveMain

                ' These single-image formats cannot hold several pages, so only the current-page
                ' choice stays enabled.
                If ext = ".BMP" Or ext = ".GIF" Or ext = ".PNG" Or ext = ".JPG" Or ext = ".JPEG" Then

                    Formsave.ButtonSaveAll.Enabled = False
                    Formsave.ButtonSaveRange.Enabled = False
                    Formsave.TextBox1.Enabled = False

                End If


                Formsave.ShowDialog()
                ' The dialog reports the choice through its Tag: all, current or specify; anything
                ' else, including closing it, cancels.
                savewhat = CStr(Formsave.Tag)

                Application.DoEvents()

                Select Case savewhat

                    Case "all"
                        ' A range string from 1 to the page count, e.g. "1 - 12" for 12 pages.
                        result = saveas(destfile, "1 - " + nrpages.ToString)

                    Case "current"

                        result = saveas(destfile, (currentpage + 1).ToString)

                    Case "specify"
                        ' The range is passed exactly as typed in the dialog.
                        result = saveas(destfile, Formsave.TextBox1.Text)


                    Case Else
                        'cancel
                        PictureBox2.Refresh()
                        frmMain.PictureBox2.Cursor = Cursors.Default
                        Exit Sub

                End Select

            End If


            ' saveas returns -1 for a retryable failure, 0 for success, and anything else for an
            ' error.
            If result = -1 Then

                MessageBox.Show("File not saved. Please retry.", "Save", MessageBoxButtons.OK)

                Exit Sub

            ElseIf result = 0 Then


                ' After a successful save the picture is moved back to the panel origin.
                PictureBox2.Left = 0
                PictureBox2.Top = 0

                msgtext = " File saved. Always check output."
                ' Paths longer than 30 characters are shortened to the file name in the message.
                If destfile.Length > 30 Then
                    msgtext = msgtext & vbCrLf & " " & Path.GetFileName(destfile)
                Else
                    msgtext = msgtext & vbCrLf & destfile
                End If

                frmMain.helpmessage(msgtext, 0, 1)

                ' Remembers the full saved path and marks the document as saved.
                lastdir_save = SaveFileDialog1.FileName

                frmMain.PictureBox2.Cursor = Cursors.Default


                filesaved = True


            Else

                MessageBox.Show("Error encountered saving file " & Path.GetFileName(destfile), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                frmMain.PictureBox2.Cursor = Cursors.Default
                Exit Sub

            End If

            Exit Sub

        Catch ex As Exception
            frmMain.PictureBox2.Cursor = Cursors.Default

        End Try


    End Sub

    ''' <summary>
    ''' Shows the colour under image pixel (eX, eY) in the colour dialog; with meth "sampling" the
    ''' custom colour is the average of the 3x3 block around it, otherwise the single pixel.
    ''' </summary>
    Public Sub colorpick(ByVal eX As Integer, ByVal eY As Integer, ByVal meth As String)

        'sampling = color sampling = avg of 9
        'else, 1 point

        Try
            ' Coordinates index the displayed bitmap directly, so the point must be at least one
            ' pixel inside every edge; otherwise GetPixel throws and the catch only beeps.
            Dim BmpP As Bitmap = PictureBox2.Image
            Dim Col As Color
            Dim B As Int32
            Dim G As Int32
            Dim R As Int32

            Dim pB As Int32
            Dim pG As Int32
            Dim pR As Int32

            Dim avR As Int32
            Dim avG As Int32
            Dim avB As Int32

            Dim avgcolor As Int32

            Dim Colors(0) As Color
            Dim carray(3) As Int32

            avR = 0
            avG = 0
            avB = 0

            Col = BmpP.GetPixel(eX - 1, eY - 1)
            avR = avR + Col.R
            avG = avG + Col.G
            avB = avB + Col.B

            Col = BmpP.GetPixel(eX - 1, eY)
            avR = avR + Col.R
            avG = avG + Col.G
            avB = avB + Col.B

            Col = BmpP.GetPixel(eX - 1, eY + 1)
            avR = avR + Col.R
            avG = avG + Col.G
            avB = avB + Col.B

            Col = BmpP.GetPixel(eX, eY - 1)
            avR = avR + Col.R
            avG = avG + Col.G
            avB = avB + Col.B

            Col = BmpP.GetPixel(eX, eY)
            avR = avR + Col.R
            avG = avG + Col.G
            avB = avB + Col.B

            Col = BmpP.GetPixel(eX, eY + 1)
            avR = avR + Col.R
            avG = avG + Col.G
            avB = avB + Col.B

            Col = BmpP.GetPixel(eX + 1, eY - 1)
            avR = avR + Col.R
            avG = avG + Col.G
            avB = avB + Col.B

            Col = BmpP.GetPixel(eX + 1, eY)
            avR = avR + Col.R
            avG = avG + Col.G
            avB = avB + Col.B

            Col = BmpP.GetPixel(eX + 1, eY + 1)
            avR = avR + Col.R
            avG = avG + Col.G
            avB = avB + Col.B


            ' Floating division rounded back to an integer, e.g. a red sum of 765 gives 85.
            R = avR / 9
            G = avG / 9
            B = avB / 9

            Col = BmpP.GetPixel(eX, eY)

            Colors(0) = Col
            pB = Colors(0).B
            pG = Colors(0).G
            pR = Colors(0).R

            If meth = "sampling" Then
                ' Packs the channels with blue highest and red lowest, the layout
                ' ColorDialog.CustomColors expects.
                avgcolor = B << 16 Or G << 8 Or R
            Else
                avgcolor = pB << 16 Or pG << 8 Or pR
            End If

            ' Shifts the first three existing custom colours down one slot and puts the new one
            ' first, leaving four custom colours in total.
            carray(1) = ColorDialog1.CustomColors(0)
            carray(2) = ColorDialog1.CustomColors(1)
            carray(3) = ColorDialog1.CustomColors(2)
            carray(0) = avgcolor
            ColorDialog1.CustomColors = carray
            ColorDialog1.FullOpen = True
            ' The dialog's selected colour is always the centre pixel, even when the custom slot
            ' holds the average.
            ColorDialog1.Color = Color.FromArgb(pR, pG, pB)
            ColorDialog1.FullOpen = True

            ColorDialog1.ShowDialog()

            PictureBox2.Cursor = Cursors.Default
            operationtype = ""
        Catch ex1 As Exception
            Beep()
        End Try

    End Sub

    ''' <summary>
    ''' Resets the current tool state and dismisses every tool window; each window is handled in its
    ''' own Try so a failure on one does not stop the rest.
    ''' </summary>
    Public Sub clearscreen()
        Dim ex As Exception
        ToolStripStatusLabelError.Text = ""
        operationtype = ""
        newinsert = 0
        currentitem = 0

        ' The cursor is kept while panning so the pan cursor remains.
        If Not panning Then frmMain.PictureBox2.Cursor = Cursors.Default
        PanelResize.Visible = False

        PictureBoxHelp.Refresh()
        PictureBox2.Refresh()

        Try
            Try
                ' The resize form is only hidden and the magnifier only made invisible; the other
                ' tool forms are closed.
                If frmresize.Visible Then frmresize.Hide()
            Catch ex
            End Try
            Try
                If frmtextinput.Visible Then frmtextinput.Close()
            Catch ex
            End Try
            Try
                If frminvisible.Visible Then frminvisible.Close()
            Catch ex
            End Try
            Try
                If frmHighlight.Visible Then frmHighlight.Close()
            Catch ex
            End Try


            Try
                If frmredact.Visible Then frmredact.Close()
            Catch ex
            End Try

            Try
                If frmredactRect.Visible Then frmredactRect.Close()
            Catch ex
            End Try


            Try
                If frmMag.Visible Then frmMag.Visible = False
            Catch ex
            End Try

            Try
                If frmConfirmation.Visible Then frmConfirmation.Close()
            Catch ex
            End Try

        Catch ex
        End Try

    End Sub


    ''' <summary>
    ''' Returns the heading from startpoint to (ex, ey) in degrees, measured clockwise from straight
    ''' up in screen coordinates where y grows downward.
    ''' </summary>
    Public Function calculateangle(ByVal ex As Integer, ByVal ey As Integer) As Single

        Try
            Dim xchange As Single
            Dim ychange As Single

            Dim angle As Single

            Dim hypo1 As Single
            Dim hypo2 As Single
            Dim hypo3 As Single
            Dim hypo4 As Single

            ' Movements of 10 pixels or less on both axes count as no movement and return 0.
            If (Math.Abs(ex - startpoint.X) > 10) Or (Math.Abs(ey - startpoint.Y) > 10) Then

                xchange = ex - startpoint.X
                ychange = ey - startpoint.Y

                angle = 0
                If (ex - startpoint.X) > 0 Then
                    If (ey - startpoint.Y) > 0 Then
                        'this is section 3
                        hypo1 = Math.Sqrt(xchange * xchange + ychange * ychange)
                        ' Down-right quadrant: acos from the x axis plus 90 gives 90 to 180, so a
                        ' point straight right is 90.
                        angle = Math.Acos(xchange / hypo1) * 180 / Math.PI
                        angle = 90 + angle
                    Else
                        'this is section 1
                        hypo2 = Math.Sqrt(xchange * xchange + ychange * ychange)
                        ' Up-right quadrant: e.g. dx 20, dy -20 gives acos 45 and a result of 45;
                        ' straight up gives 0.
                        angle = (Math.Acos(xchange / hypo2)) * 180 / Math.PI
                        angle = 90 - angle
                    End If
                Else
                    If (ey - startpoint.Y) > 0 Then
                        'this is section 4
                        hypo4 = Math.Sqrt(xchange * xchange + ychange * ychange)
                        angle = Math.Acos(ychange / hypo4) * 180 / Math.PI
                        angle = 180 + angle
                    Else
                        'this is section 2
                        hypo3 = Math.Sqrt(xchange * xchange + ychange * ychange)
                        angle = (Math.Acos(xchange / hypo3)) * 180 / Math.PI
                        ' Up-left quadrant: acos runs from 90 to 180, giving 270 for straight left
                        ' and 360 for straight up.
                        angle = 450 - angle
                    End If
                End If


                calculateangle = angle

            Else
                calculateangle = 0
            End If

        Catch ex1 As Exception
            calculateangle = 0
            Exit Function

        End Try


    End Function
    ''' <summary>
    ''' Clears the displayed image and deletes every file in the temporary page folder, then empties
    ''' the thumbnails and disables the processing menus.
    ''' </summary>
    Public Sub closefile()
        Dim fi As String

        Try
            frmMain.PictureBox2.Image = Nothing
            frmMain.PictureBox2.Refresh()


            For Each fi In Directory.GetFiles(tempfolderpages, "*.*")

                ' Each delete has its own Try so one file that cannot be deleted does not stop the
                ' loop.
                Try
                    File.Delete(fi)
                Catch ex1 As Exception

                End Try

            Next

            frmMain.clearthumbs()
            frmMain.PanelThumbnails.Visible = False
            frmMain.PictureBoxThumbnail.Visible = False
            frmMain.ButtonMenuOCR.Enabled = False
            frmMain.ButtonmenuMarkup.Enabled = False
            ButtonMenuProcess.Enabled = False
            ' Moves the image panel to the form's right edge.
            frmMain.Panel1.Left = frmMain.Width
            LabelMarkupoptions.Enabled = False
            Panel2.Enabled = False


        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' "fast" shows a quick thumbnail scaled to the picture box size; any other value runs the full
    ''' size_it_zoom path.
    ''' </summary>
    Public Sub displaynew(ByVal meth As String)
        Try

            PictureBoxHelp.Refresh()

            If meth = "fast" Then
                PictureBox2.Image = img.GetThumbnailImage(PictureBox2.Width, PictureBox2.Height, Nothing, Nothing)
            Else
                size_it_zoom()
            End If

            ' Resets the markup count, selection and pending insert so markups from the previous
            ' image are no longer hit-tested.
            mCount = 0


            currentitem = 0

            newinsert = 0

            PictureBox2.Refresh()

            PictureBox2.Cursor = Cursors.Default


        Catch ex As Exception
            PictureBox2.Cursor = Cursors.Default
            frmMain.reporterror("E156", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the visible markups whose region contains (ex, ey) into markuphits from index 1,
    ''' then picks one; with two or three overlaps, repeated calls cycle through them using lasthit.
    ''' </summary>
    Public Function mHit(ByVal ex As Integer, ByVal ey As Integer) As Integer
        Dim a As Integer
        Dim itemhit As Integer
        Dim hitcount As Integer
        Dim ex1 As Exception

        Try


            itemhit = 1
            hitcount = 1
            ' Clears the hit list on every call so unused slots read 0, which the checks below
            ' rely on.
            ReDim markuphits(9)
            For a = 1 To mCount

                Try
                    ' Markups that fail mvalidate are never hit.
                    If mvalidate(a) = True Then
                        If mRegions(a).IsVisible(ex, ey) Then
                            markuphits(itemhit) = a
                            itemhit = itemhit + 1
                        End If
                    End If

                Catch ex1
                End Try


            Next


            ' No hits hides the resize form, and the function returns its default value 0.
            If markuphits(1) = 0 Then
                frmresize.Hide()
            ElseIf (markuphits(1) > 0) And (markuphits(2) = 0) Then
                currentitem = markuphits(1)
                Application.DoEvents()
                Return markuphits(1)
            ElseIf (markuphits(2) > 0) And (markuphits(3) = 0) Then
                ' Two overlaps alternate: after item 1 comes item 2, and after anything else comes
                ' item 1.
                If lasthit = 1 Then
                    currentitem = markuphits(2)
                    lasthit = 2
                    Application.DoEvents()
                    Return markuphits(2)
                Else
                    currentitem = markuphits(1)
                    lasthit = 1
                    Application.DoEvents()
                    Return markuphits(1)
                End If
            ElseIf (markuphits(3) > 0) And (markuphits(4) = 0) Then
                ' Three overlaps rotate 1, 2, 3 and back to 1 on successive calls.
                If lasthit = 1 Then
                    currentitem = markuphits(2)
                    lasthit = 2
                    Application.DoEvents()
                    Return markuphits(2)
                ElseIf lasthit = 2 Then
                    currentitem = markuphits(3)
                    lasthit = 3
                    Application.DoEvents()
                    Return markuphits(3)
                Else
                    currentitem = markuphits(1)
                    lasthit = 1
                    Application.DoEvents()
                    Return markuphits(1)
                End If
            Else
                ' Four or more overlaps offer to delete the hits from slot 4 upward; nothing is
                ' selected and 0 is returned.
                If MessageBox.Show("There are too many layers of objects. The latest additions must be deleted. OK to delete now?", "Items", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    For a = 4 To markuphits.GetUpperBound(0)
                        Try
                            deletecurrentitem(markuphits(a))
                        Catch ex1
                        End Try
                    Next
                End If

            End If

        Catch ex2 As Exception
            frmMain.reporterror("E158", ex2.Message)
            Return 0
        End Try


    End Function

End Class
