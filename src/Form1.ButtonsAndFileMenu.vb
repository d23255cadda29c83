Imports System.IO
Imports System.Reflection
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ButtonMenuFile_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMenuFile.MouseEnter
        ' Within each image list, hover images sit next to their normal ones: 0 and 1 for File, 2
        ' and 3 for Markup, 0 and 1 for Process, 4 and 5 for Undo.
        ButtonMenuFile.Image = ImageListButtons.Images(1)
    End Sub

    Private Sub ButtonMenuFile_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMenuFile.MouseLeave
        ButtonMenuFile.Image = ImageListButtons.Images(0)
    End Sub

    Private Sub ButtonmenuMarkup_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonmenuMarkup.MouseEnter
        ButtonmenuMarkup.Image = ImageListButtons2.Images(3)
    End Sub

    Private Sub ButtonmenuMarkup_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonmenuMarkup.MouseLeave
        ButtonmenuMarkup.Image = ImageListButtons2.Images(2)
    End Sub

    Private Sub ButtonmenuProcess_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMenuProcess.MouseEnter
        ButtonMenuProcess.Image = ImageListButtons2.Images(1)
    End Sub

    Private Sub Buttonmenuprocess_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMenuProcess.MouseLeave
        ButtonMenuProcess.Image = ImageListButtons2.Images(0)
    End Sub

    Private Sub Buttonmenuundo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMenuUndo.MouseEnter
        ButtonMenuUndo.Image = ImageListButtons2.Images(5)
    End Sub

    Private Sub ButtonmenuUndo_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMenuUndo.MouseLeave
        ButtonMenuUndo.Image = ImageListButtons2.Images(4)
    End Sub

    Private Sub ButtonDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '
        'Purpose: show Registration form, from toolstrip for saving button
        '
        frmMain.regmenu()
    End Sub

    Private Sub ButtonZoomin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZoomin.Click
        ' purpose: call zoom routine
        zoom(1)
    End Sub

    Private Sub ButtonZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZoomOut.Click
        ' purpose: call zoom routine
        zoom(0)
    End Sub

    Private Sub ButtonZoomCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZoomCancel.Click
        ' purpose: call zoom routine
        zoom(-1)
    End Sub

    Private Sub Buttonsize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSize.Click
        changedisplaymode()
    End Sub

    ''' <summary>
    ''' Each click cycles fit to window, then fit to width, then actual size, then back to fit. A
    ''' displaysize other than the two tested goes to fit. Holding Ctrl always selects fit to width.
    ''' SizeMode 1, 2 and 3 match actual, fit and width.
    ''' </summary>
    Public Sub changedisplaymode()
        ' purpose: change display size between actual size, fit to window and fit to width
        PanelResize.Visible = False
        If Control.ModifierKeys = Keys.Control Then
            ' if control is pressed during click of change display size button, then fit to width
            size2width()
            SizeMode = 3
        Else
            If displaysize = "size_fit" Then
                size2width()
                SizeMode = 3
            Else
                If displaysize = "size_width" Then
                    ' Actual size is scale 1; size_it_zoom keeps the scale in that mode.
                    displayscale = 1
                    size2actual()
                    SizeMode = 1
                Else
                    size2fit()
                    SizeMode = 2
                End If
            End If
        End If
        resizewindow(0)
    End Sub

    Private Sub ButtonRotate90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRotate90.Click
        ' purpose: call rotate routine
        RotateDisplay(90)
    End Sub

    Private Sub ButtonRotate270_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRotate270.Click
        ' purpose: call rotate routine
        RotateDisplay(270)
    End Sub

    Private Sub ButtonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNext.Click
        ' Paging errors are ignored and the current page stays shown.
        Try
            NextPrior(1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonPrior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrior.Click
        Try
            NextPrior(-1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonMenuFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuFile.Click
        ' purpose: display File menu to user
        clearscreen()
        ' Form-relative offsets place the menu just under the File button in screen coordinates.
        ContextMenuStripFile.Show(Me.Left + ButtonMenuFile.Left + 8, Me.Top + PanelMenu.Height + 30)
        ' Moves focus back to the menu panel after the menu is shown.
        PanelMenu.Focus() 'Without this line, it shows that Option has the focus
    End Sub

    ''' <summary>
    ''' Sets demoversion. Any failed test clears licensecode and falls back to demo mode. When a
    ''' hyphen appears after index 1, only the text before it is checked.
    ''' </summary>
    Public Sub checklicense()
        ' purpose: check license key for validity
        Dim itot As Integer
        Dim irank As Integer
        Dim vlictests As String = licensecode
        Dim x As Integer
        Dim lictests(9) As Integer
        Dim lic_serialno As Long
        Dim testcode As Integer
        ' Keys shorter than 12 characters go to demo mode without a message.
        If vlictests.Length < 12 Then
            demoversion = True
            licensecode = ""
            Exit Sub
        End If
        ' check license - chars 1-12
        irank = vlictests.IndexOf("-")
        If irank > 1 Then
            vlictests = vlictests.Substring(0, irank)
        End If
        ' test key for validity
        For x = 0 To 7
            ' Each of the first 8 characters becomes its offset from "A" in character code.
            lictests(x) = Asc(vlictests.Substring(x, 1)) - &H41
            itot += lictests(x) * 41
        Next
        ' reduce by the fourth character
        itot -= lictests(3) * 3
        ' pad out
        itot = 1500 + itot
        ' Characters 9 to 12 must equal the total's decimal text. The comparison is on strings, so
        ' a total that is not 4 digits long never matches.
        If vlictests.Substring(8, 4) <> itot.ToString Then
            demoversion = True
            licensecode = ""
            MessageBox.Show("You have entered an incorrect license code. System reverts back to Demo mode**.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If
        ' test serial no - mod 51
        lic_serialno = CLng(vlictests.Substring(15, 9))
        testcode = CInt(CDbl(vlictests.Substring(12, 3)) - 100)
        If lic_serialno Mod 51 <> testcode Then
            demoversion = True
            licensecode = ""
            MessageBox.Show("You have entered an incorrect license code. System reverts back to Demo mode***.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Else
            demoversion = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on closing and False to keep the file open. Save also
    ''' returns False.
    ''' </summary>
    Public Function checkbeforeclose(ByVal typ As String) As Boolean
        ' purpose: check new image modifications then check to save new file or cancel
        Dim FormClosingPrompt As FormClosingPrompt
        Dim vmsg As String
        Dim vtag As String
        Dim tempImagest2() As String

        ' check if no file displayed, then return back to original screen
        If PictureBox2.Image Is Nothing Then
            ' no image displayed, then allow to proceed
            Return True
        Else
            clearscreen()
            ' A saved file with no pending markups closes without a prompt.
            If filesaved And mCount = 0 Then
                Return True
            Else 'file modifications not saved
                FormClosingPrompt = New FormClosingPrompt
                vmsg = "There are reformat and/or markup changes. Please review the changes."
                vmsg &= vbNewLine + vbNewLine + ChrW(&H2022) + " Click 'Save' to save the file with the changes. The file will then be closed."
                vmsg &= vbNewLine + vbNewLine + ChrW(&H2022) + " Click 'Don't save' and ignore the changes. The file will be closed without the changes."
                vmsg &= vbNewLine + vbNewLine + ChrW(&H2022) + " Click 'Cancel' for no action. You can use the Undo option to restore the file. There is also a 'Recall last markups' function in Markup options."

                ' check temp file folder for saved pages
                tempImagest2 = System.IO.Directory.GetFiles(tempfolderpages)
                ' Prompts only when markups are pending or the temp page folder holds files. An
                ' upper bound of -1 means no files.
                If mCount > 0 Or tempImagest2.GetUpperBound(0) <> -1 Then
                    FormClosingPrompt = New FormClosingPrompt
                    FormClosingPrompt.Text = "Save"
                    FormClosingPrompt.Label1.Text = vmsg
                    ' savemarkup runs before the dialog, whichever button is then chosen.
                    If mCount > 0 Then savemarkup()
                    FormClosingPrompt.ShowDialog()
                Else
                    Return True
                End If
                ' A Tag other than the three choices falls to Case Else and keeps the file open.
                vtag = CStr(FormClosingPrompt.Tag)
                Select Case vtag
                    Case "save"    ' save
                        savefile()
                        Return False
                    Case "close"    ' do not save and close file
                        ' Marks the changes as discarded so the caller's close goes ahead.
                        filesaved = True
                        Return True
                    Case "cancel" ' stay with screen
                        Return False
                    Case Else
                        Return False
                End Select
            End If
        End If
        Return True
    End Function

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        ' purpose: access user guide from pdf file in root folder
        Dim myProcess As System.Diagnostics.Process
        Dim vlocation As String
        Try
            myProcess = New System.Diagnostics.Process
            ' Started through the shell association for PDF files. A missing file or viewer lands
            ' in the Catch.
            vlocation = Application.StartupPath + IO.Path.DirectorySeparatorChar + "ZalraRo_user_guide.pdf"
            myProcess.StartInfo.FileName = vlocation
            myProcess.Start()
            myProcess = Nothing
        Catch ex As Exception
            MessageBox.Show("Acrobat Reader is missing or User Guide file not found.  Please go to www.vendor-docs.example/manuals.html.", "Missing file", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub UpgradeInformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpgradeInformationToolStripMenuItem.Click
        Try
            Dim proc As New System.Diagnostics.Process
            ' set shell command
            proc.StartInfo.FileName = "http://vendor.example/updates/viewer.html"
            ' execute command
            proc.Start()
            proc.Close()
            Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message & ". Try www.vendor.example or www.vendor-docs.example")
        End Try
    End Sub

    Private Sub DaldanorIncWebSiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DaldanorIncWebSiteToolStripMenuItem.Click
        Try
            Dim proc As New System.Diagnostics.Process
            ' set shell command
            proc.StartInfo.FileName = "http://vendor.example"
            ' execute command
            proc.Start()
            proc.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message & ". Try www.vendor.example or www.vendor-docs.example")
        End Try
    End Sub

    Private Sub RegistrationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegistrationToolStripMenuItem.Click
        regmenu()
    End Sub

    Private Sub ToolStripMenuItemfaq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFaq.Click
        Try
            Dim proc As New System.Diagnostics.Process
            ' set shell command
            proc.StartInfo.FileName = "http://vendor.example/faq/viewer.html"
            ' execute command
            proc.Start()
            proc.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message & ". Try www.vendor.example or www.vendor-docs.example")
        End Try
    End Sub

    Private Sub PanelMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelMenu.MouseDown

        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' if de-dock required by right-click, reduce width
                Me.Width = win_width - 8
                Me.Height = win_height
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub GetColorOfSinglePixelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        colorpickmethod = ""
    End Sub

    Private Sub GetColorOfClusterOfPixelsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        colorpickmethod = "sampling"
    End Sub

    ''' <summary>
    ''' Builds a 0/1 mask in arr from img, with 1 for any pixel that is not opaque white. It whitens
    ''' column 0 and row 0, then runs four grid passes of despecklepass whose cell size follows the
    ''' horizontal resolution. img is replaced only when every pass returns True. Returns False if
    ''' the bitmap cannot be locked or an exception occurs.
    ''' </summary>
    Public Function despeckle() As Boolean
        'Inputs: img= image file to process
        'Purpose: remove small specks of dust, reduce salt and pepper etc...
        Dim x, y As Integer
        Dim vhres, vvres As Integer
        Dim c As Color
        Dim bmData As BitmapData
        Dim pixeloffset As Integer
        Dim ipix As Integer
        Dim cellwidth As Integer
        Dim cellheight As Integer
        Dim pixelX As Integer
        Dim vsaved As Boolean

        ' set resolution variables
        vhres = CInt(img.HorizontalResolution)
        vvres = CInt(img.VerticalResolution)

        If Not bmpdespeck Is Nothing Then
            bmpdespeck.Dispose()
            bmpdespeck = Nothing
        End If
        ' make bitmap of the bwimage
        bmpdespeck = New Bitmap(img)

        ' set resolution to original
        bmpdespeck.SetResolution(vhres, vvres)
        pixeloffset = 0
        ipix = 0
        ' get pixels to process
        ' create rectangle to translate
        Try
            'Lets lock the bitmap 
            bmData = bmpdespeck.LockBits(New Rectangle(0, 0, _
            bmpdespeck.Width, bmpdespeck.Height), Drawing.Imaging.ImageLockMode.ReadOnly, bmpdespeck.PixelFormat)
        Catch exc As Exception
            Return False
        End Try
        ' Set the mouse cursor to an hour glass.
        Me.PictureBox2.Cursor = Cursors.WaitCursor
        Try
            For y = 0 To bmpdespeck.Height - 1
                For x = 0 To bmpdespeck.Width - 1
                    ' A bitmap made with New Bitmap(img) is 32 bits per pixel ARGB, so each pixel
                    ' is 4 bytes and a row starts every Stride bytes.
                    pixeloffset = y * bmData.Stride + x * 4
                    'Here we're going to access the raw pixels of the original image, that we know consist of 4 bytes per pixel.
                    c = Color.FromArgb(System.Runtime.InteropServices.Marshal.ReadInt32(bmData.Scan0, _
                    pixeloffset + 0))
                    ipix = c.ToArgb

                    ' -1 is the ARGB value of opaque white. Near-white or transparent pixels also
                    ' count as dark.
                    If ipix <> -1 Then
                        ' arr is only ever set to 1 here, so on entry it must hold 0 for the
                        ' pixels of the current image.
                        arr(x, y) = 1
                    End If
                Next x
            Next y
            Application.DoEvents()

            'Unlock the bits.
            bmpdespeck.UnlockBits(bmData)

            ' clear the pixels on the left and top borders
            For y = 0 To img.Height - 1
                If arr(0, y) = 1 Then
                    arr(0, y) = 0
                    bmpdespeck.SetPixel(0, y, Color.White)
                End If
            Next

            For x = 0 To img.Width - 1
                If arr(x, 0) = 1 Then
                    arr(x, 0) = 0
                    bmpdespeck.SetPixel(x, 0, Color.White)
                End If
            Next
            cellwidth = 1
            cellheight = 1
            vsaved = False
            ' Resolution divided by 100 and rounded with banker's rounding: 72 or 100 dpi gives 1,
            ' 150 or 250 gives 2, 300 gives 3, 400 gives 4. Any other result runs no pass and
            ' leaves vsaved False. img is then left unchanged, yet the function still returns
            ' True.
            pixelX = CInt(vhres / 100)
            If pixelX = 1 Then
                ' Cell sizes by resolution: 100 dpi gives 3 by 3 with offsets 0 and 2; 200 dpi
                ' gives 8 by 8 with offset 4; 300 dpi gives 18 by 18 with offset 6; 400 dpi gives
                ' 32 by 32 with offset 8.
                cellwidth = CInt(vhres * 3 / 100)
                cellheight = CInt(vvres * 3 / 100)
                ' Four passes on shifted grids. A speck cut by one pass's cell boundary can fall
                ' inside a cell on a later pass. Each pass runs only if the one before it returned
                ' True.
                vsaved = despecklepass(cellwidth, cellheight, 0, 0)
                If vsaved Then
                    vsaved = despecklepass(cellwidth, cellheight, 0, 2)
                    If vsaved Then
                        vsaved = despecklepass(cellwidth, cellheight, 2, 0)
                        If vsaved Then
                            vsaved = despecklepass(cellwidth, cellheight, 2, 2)
                        End If
                    End If
                End If
            ElseIf pixelX = 2 Then
                cellwidth = CInt(vhres * 4 / 100)
                cellheight = CInt(vvres * 4 / 100)
                vsaved = despecklepass(cellwidth, cellheight, 0, 0)
                If vsaved Then
                    vsaved = despecklepass(cellwidth, cellheight, 0, 4)
                    If vsaved Then
                        vsaved = despecklepass(cellwidth, cellheight, 4, 0)
                        If vsaved Then
                            vsaved = despecklepass(cellwidth, cellheight, 4, 4)
                        End If
                    End If
                End If
            ElseIf pixelX = 3 Then
                cellwidth = CInt(vhres * 6 / 100)
                cellheight = CInt(vvres * 6 / 100)
                vsaved = despecklepass(cellwidth, cellheight, 0, 0)
                If vsaved Then
                    vsaved = despecklepass(cellwidth, cellheight, 0, 6)
                    If vsaved Then
                        vsaved = despecklepass(cellwidth, cellheight, 6, 0)
                        If vsaved Then
                            vsaved = despecklepass(cellwidth, cellheight, 6, 6)
                        End If
                    End If
                End If
            ElseIf pixelX = 4 Then
                cellwidth = CInt(vhres * 8 / 100)
                cellheight = CInt(vvres * 8 / 100)
                vsaved = despecklepass(cellwidth, cellheight, 0, 0)
                If vsaved Then
                    vsaved = despecklepass(cellwidth, cellheight, 0, 8)
                    If vsaved Then
                        vsaved = despecklepass(cellwidth, cellheight, 8, 0)
                        If vsaved Then
                            vsaved = despecklepass(cellwidth, cellheight, 8, 8)
                        End If
                    End If
                End If
            End If

            If vsaved Then
                img.Dispose()
                img = Nothing
                ' set original image for processing
                img = CType(bmpdespeck.Clone, Bitmap)

                ' set resolution to original
                img.SetResolution(vhres, vvres)

                ' Save pic file array as image
                gt = Graphics.FromImage(img)


            End If
            ' end - Save image array to picture file
            bmpdespeck.Dispose()
            bmpdespeck = Nothing

            Me.PictureBox2.Cursor = Cursors.Default
            Return True
        Catch ex As Exception
            Me.PictureBox2.Cursor = Cursors.Default
            ' The bits may already be unlocked when the exception is raised, so a failure here is
            ' ignored.
            Try
                bmpdespeck.UnlockBits(bmData)
            Catch ex2 As Exception
            End Try
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Scans the arr mask in a grid of cellwidth by cellheight cells, starting at (startx, starty).
    ''' A cell is erased in both bmpdespeck and arr when its one-pixel frame is white (0) and fewer
    ''' than jmax of its interior pixels are set. Any exception returns False, which stops the
    ''' remaining passes in despeckle.
    ''' </summary>
    Public Function despecklepass(ByVal cellwidth As Integer, ByVal cellheight As Integer, ByVal startx As Integer, ByVal starty As Integer) As Boolean
        Dim i As Integer = 0
        Dim px As Integer
        ' determine size of radius to search for
        Dim jmax As Integer = CInt((cellwidth * cellheight / 2) + 1)
        Dim j As Integer
        Dim yy As Integer
        Dim framewhite As Boolean
        Dim vcount As Integer

        Try

            ' Both loops include Height and Width, and reads reach cellwidth + 1 and cellheight + 1
            ' past i and j. arr must cover that margin beyond the bitmap, or the pass ends with False.
            For j = starty To bmpdespeck.Height Step cellheight
                For i = startx To bmpdespeck.Width Step cellwidth
                    ' Quick test on the cell's top-left 2 by 2 corner. Each of its two columns
                    ' needs a white pixel before the interior is counted.
                    If arr(i, j) = 0 Or arr(i, j + 1) = 0 Then
                        If arr(i + 1, j) = 0 Or arr(i + 1, j + 1) = 0 Then
                            ' scan internal pixels
                            px = 0
                            For xx = 1 To cellwidth
                                For yy = 1 To cellheight
                                    '' count total pixels
                                    px += arr(i + xx, j + yy)
                                Next
                            Next
                            ' An interior with no set pixels has nothing to erase and is skipped.
                            If px > 0 Then
                                ' scan outer pixels
                                framewhite = True
                                ' All four frame corners must be white before the edges are
                                ' walked.
                                If arr(i, j) = 0 And arr(i + cellwidth + 1, j) = 0 And arr(i, j + cellheight + 1) = 0 And arr(i + cellwidth + 1, j + cellheight + 1) = 0 Then
                                    ' first check for x axis line
                                    For xx = 1 To cellwidth
                                        ' Top edge checks rows j and j + 1, bottom edge rows j +
                                        ' cellheight + 1 and j + cellheight. A column dark in both rows
                                        ' means something crosses the frame, so the cell is kept.
                                        If arr(i + xx, j) = 0 Or arr(i + xx, j + 1) = 0 Then
                                        Else
                                            framewhite = False
                                            Exit For
                                        End If
                                        If arr(i + xx, j + cellheight + 1) = 0 Or arr(i + xx, j + cellheight) = 0 Then
                                        Else
                                            framewhite = False
                                            Exit For
                                        End If
                                    Next
                                    If framewhite Then
                                        ' check for y axis line
                                        For yy = 1 To cellheight
                                            ' Same test for the left and right edges, using column
                                            ' pairs.
                                            If arr(i, j + yy) = 0 Or arr(i + 1, j + yy) = 0 Then
                                            Else
                                                framewhite = False
                                                Exit For
                                            End If
                                            If arr(i + cellwidth + 1, j + yy) = 0 Or arr(i + cellwidth, j + yy) = 0 Then
                                            Else
                                                framewhite = False
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If framewhite Then
                                        ' process small specks
                                        vcount = 0
                                        For xx = 1 To cellwidth
                                            For yy = 1 To cellheight
                                                If arr(i + xx, j + yy) = 1 Then vcount += 1
                                            Next
                                        Next
                                        If vcount > 0 And vcount < jmax Then
                                            ' erase speck
                                            For xx = 1 To cellwidth
                                                For yy = 1 To cellheight
                                                    If arr(i + xx, j + yy) = 1 Then
                                                        ' Bitmap and mask change together, so later passes
                                                        ' on a shifted grid see the erased pixels as white.
                                                        bmpdespeck.SetPixel(i + xx, j + yy, Color.White)
                                                        arr(i + xx, j + yy) = 0
                                                    End If
                                                Next
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Next

            Return True
        Catch ex As Exception
            ' set image as not found
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Changes pixels of img in place, inside the ellipse inscribed in the rectangle from
    ''' startpoint to endpoint.
    ''' </summary>
    Public Function redeye(ByVal startpoint As Point, ByVal endpoint As Point) As Boolean
        '
        ' Input: startpoint = starting point (topleft) of ellipse
        '        endpoint   = endpoint (bottom right) of ellipse
        ' Purpose: remove red pixels from red eyes by making them darker
        '        : also turn bright reddish pixels to white
        ' Output: True=completed successfully, False=error
        '
        Dim ic As Integer
        Dim dist As Integer
        Dim ix As Integer
        Dim iy As Integer
        Dim px As Color
        Dim pCol As Color
        Dim ground As Drawing2D.GraphicsPath
        Dim rect As Rectangle
        Dim inside As Region
        Dim pR As Integer
        Dim pG As Integer
        Dim pB As Integer

        Try
            ic = 0
            dist = 0
            Dim radius As Integer = 5
            Dim multip As Single = 1.5   'multiplicator (if red > green*1.5)
            pR = 0
            pG = 0
            pB = 0
            ' create rectangle of eye
            rect = New Rectangle(startpoint.X, startpoint.Y, endpoint.X - startpoint.X, endpoint.Y - startpoint.Y)
            ground = New Drawing2D.GraphicsPath()
            ground.AddEllipse(rect)
            inside = New Region(ground)

            ' set X co-ordinate outside the loop 
            ' then loop straight through Y co-ordinate which is 
            ' more efficient memory management 
            For ix = rect.X To rect.X + rect.Width
                For iy = rect.Y To rect.Y + rect.Height
                    ' determine if pixel within ellipse bounds
                    If inside.IsVisible(ix, iy) Then
                        ' get pixel color
                        pCol = img.GetPixel(ix, iy)
                        ' get rgb value for each color
                        pR = pCol.R
                        pG = pCol.G
                        pB = pCol.B
                        ' check if red exists in pixel
                        If pR > pG * multip And pR > pB * multip Then
                            dist = 0
                            ' reduce red component of pixel
                            If pR > pG Then
                                ' Given the test above, R is always above G here, so red becomes
                                ' equal to green. For example, 200,100,90 becomes 100,100,90.
                                dist = pR - pG
                            ElseIf pR > pB Then
                                dist = pR - pB
                            End If
                            If dist > 0 Then
                                ' set red to darker value
                                px = Color.FromArgb(255, pR - dist, pG, pB)
                                img.SetPixel(ix, iy, px)
                            End If
                        Else
                            ' change bright reddish pixels to white
                            '  to eliminate circular outline
                            If pR > 180 And (pG + pB) > 150 Then
                                img.SetPixel(ix, iy, Color.White)
                            End If
                        End If
                    End If
                Next
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub LabelDisplaysize_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        changedisplaymode()
    End Sub

    Private Sub Transparency100ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ioutputbits As Integer
        ' typically select white
        frmMain.ColorDialog1.FullOpen = False

        'use standard color dialog
        ioutputbits = outputbits
        If frmMain.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' A result of 2 leaves without showing the keep or undo dialog.
            If RenderTransparent(frmMain.ColorDialog1.Color, 0) = 2 Then
                '' leave screen
                Exit Sub
            End If

        Else
            operationtype = ""
            Exit Sub
        End If

        ' allow dialog to close first before showing keep/delete form
        Application.DoEvents()
        '' display new image to compare differences
        frmMain.displaynew("")
        Application.DoEvents()

        ' display keep/undo dialog
        frmKeep = New FormKeep
        frmKeep.Left = Me.Left + 200
        frmKeep.Top = Me.Top + 200
        frmKeep.ShowDialog()
        ' The Tag set by FormKeep decides whether the temp page is saved or the image restored.
        ' Any other Tag leaves the image as shown.
        If frmKeep.Tag = "accept" Then
            ' keep changes
            frmMain.savetemppage()
        ElseIf frmKeep.Tag = "undo" Then
            '' return back to original image
            outputbits = ioutputbits
            frmMain.restore(0)
        End If

        ' display image
        frmMain.PictureBox2.Refresh()
    End Sub

    Private Sub ContrastToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Undo stays disabled while the filter runs. Pending markups are saved first so the filter
        ' applies to them too.
        frmMain.ButtonMenuUndo.Enabled = False
        If mCount > 0 Then frmMain.savemarkup()
        frmMain.runcontrast(1.25F)
    End Sub

    Private Sub SharpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmMain.ButtonMenuUndo.Enabled = False
        If mCount > 0 Then frmMain.savemarkup()
        frmMain.runsharpen("SHARPEN")
    End Sub

    Private Sub BlurToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmMain.ButtonMenuUndo.Enabled = False
        If mCount > 0 Then frmMain.savemarkup()
        frmMain.runsharpen("BLUR")
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        frmMain.openfile()
    End Sub

    Private Sub NextFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextFileToolStrip.Click
        frmMain.NextPrior(1)

    End Sub

    Private Sub PriorFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PriorFileToolStrip.Click
        frmMain.NextPrior(-1)
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStrip.Click
        clearscreen()
        frmMain.savefile()
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStrip.Click
        clearscreen()
        frmMain.printimage(currentfile)
    End Sub

    Private Sub OpenBlankSheetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenBlankSheetToolStripMenuItem.Click
        clearscreen()
        frmMain.createblanksheet()
        NextFileToolStrip.Enabled = False
        PriorFileToolStrip.Enabled = False

    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        ' purpose: check file, then close
        If Not checkbeforeclose("closefile") Then
            Exit Sub
        End If
        closefile()
        ' Reset so the next close check does not prompt for this file.
        filesaved = True
        NextFileToolStrip.Enabled = False
        PriorFileToolStrip.Enabled = False
        NextPageToolStrip.Enabled = False
        PriorPageToolStrip.Enabled = False
        SaveToolStrip.Enabled = False
        PrintToolStrip.Enabled = False
    End Sub

    Private Sub Recent1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Recent1.Click
        ' open first recent file
        frmMain.OpenFileDialog1.FileName = arrayrecentfiles(0)
        frmMain.openfileprelim(arrayrecentfiles(0))
    End Sub

    Private Sub Recent2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Recent2.Click
        ' open second recent file
        frmMain.OpenFileDialog1.FileName = arrayrecentfiles(1)
        frmMain.openfileprelim(arrayrecentfiles(1))
    End Sub

    Private Sub Recent3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Recent3.Click
        ' open third recent file
        frmMain.OpenFileDialog1.FileName = arrayrecentfiles(2)
        frmMain.openfileprelim(arrayrecentfiles(2))
    End Sub

    Private Sub Recent4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Recent4.Click
        ' open fourth recent file
        frmMain.OpenFileDialog1.FileName = arrayrecentfiles(3)
        frmMain.openfileprelim(arrayrecentfiles(3))
    End Sub

End Class
