' Handles the form's context menus: the file menu's recent-file entries, the markup menu and the
' copy/paste menu. Each menu's Opening handler refreshes captions and enabled states from shared
' form state just before the menu appears. That state includes arrayrecentfiles, mCount, the
' clipboard and the temp folders. Opening the markup menu runs initiatemarkup, which builds the
' shared Graphics objects (gt on the image, gpb on the picture box), the pens and the cursors that
' the drawing tools draw with. Each start routine turns off pan scrolling, stores the tool's name
' in the shared operationtype string, resets currentitem and opens that tool's settings window.
' Clipboard images can also be saved at a chosen resolution, with the format picked from the file
' extension.
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the fifth recent path (index 4) into frmMain's open dialog FileName and then opens it
    ''' through openfileprelim, the same two steps Recent6 takes with index 5.
    ''' </summary>
    Private Sub Recent5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Recent5.Click
        frmMain.OpenFileDialog1.FileName = arrayrecentfiles(4)
        frmMain.openfileprelim(arrayrecentfiles(4))
    End Sub

    Private Sub Recent6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Recent6.Click
        frmMain.OpenFileDialog1.FileName = arrayrecentfiles(5)
        frmMain.openfileprelim(arrayrecentfiles(5))
    End Sub

    ''' <summary>
    ''' Rebuilds the six recent-file captions each time the menu opens. All six are blanked first so
    ''' that a slot which is now empty does not keep an old caption.
    ''' </summary>
    Private Sub ContextMenuStripFile_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripFile.Opening

        Recent1.Text = "" : Recent2.Text = "" : Recent3.Text = "" : Recent4.Text = "" : Recent5.Text = "" : Recent6.Text = ""

        Dim i As Integer

        If arrayrecentfiles(0) <> "" Then
            ' Long paths are cut from the left, keeping the last 40 characters behind an ellipsis.
            ' Example: a 55-character path gives Substring(15), the final 40 characters, so the
            ' caption is 43 characters long.
            If arrayrecentfiles(0).Length > 40 Then
                Recent1.Text = "..." & arrayrecentfiles(0).Substring(arrayrecentfiles(0).Length - 40)
            Else
                Recent1.Text = arrayrecentfiles(0)
            End If
        End If

        If arrayrecentfiles(1) <> "" Then
            If arrayrecentfiles(1).Length > 40 Then
                Recent2.Text = "..." & arrayrecentfiles(1).Substring(arrayrecentfiles(1).Length - 40)
            Else
                Recent2.Text = arrayrecentfiles(1)
            End If
        End If

        If arrayrecentfiles(2) <> "" Then
            If arrayrecentfiles(2).Length > 40 Then
                Recent3.Text = "..." & arrayrecentfiles(2).Substring(arrayrecentfiles(2).Length - 40)
            Else
                Recent3.Text = arrayrecentfiles(2)
            End If
        End If

        If arrayrecentfiles(3) <> "" Then
            If arrayrecentfiles(3).Length > 40 Then
                Recent4.Text = "..." & arrayrecentfiles(3).Substring(arrayrecentfiles(3).Length - 40)
            Else
                Recent4.Text = arrayrecentfiles(3)
            End If
        End If

        If arrayrecentfiles(4) <> "" Then
            If arrayrecentfiles(4).Length > 40 Then
                Recent5.Text = "..." & arrayrecentfiles(4).Substring(arrayrecentfiles(4).Length - 40)
            Else
                Recent5.Text = arrayrecentfiles(4)
            End If
        End If

        ' Same rule for the sixth slot. arrayrecentfiles must hold at least six entries, or these
        ' fixed indexes throw.
        If arrayrecentfiles(5) <> "" Then
            If arrayrecentfiles(5).Length > 40 Then
                Recent6.Text = "..." & arrayrecentfiles(5).Substring(arrayrecentfiles(5).Length - 40)
            Else
                Recent6.Text = arrayrecentfiles(5)
            End If
        End If

        ' The parent item starts disabled and is enabled if any of the six slots is non-empty, so
        ' an all-empty list leaves it greyed out.
        RecentFilesToolStripMenuItem.Enabled = False
        For i = 0 To 5
            If arrayrecentfiles(i) <> "" Then
                RecentFilesToolStripMenuItem.Enabled = True
            End If
        Next

    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Any exception from hiding frminvisible is swallowed, so crop mode is still entered.
        Try : frminvisible.Hide() : Catch ex As Exception : End Try
        PictureBox2.Cursor = Cursors.Cross
        operationtype = "crop"
    End Sub

    Private Sub ContextMenuStripMarkup_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripMarkup.Opening
        ' Cancelling the Opening event keeps the markup menu from appearing when initiatemarkup
        ' returns False.
        If initiatemarkup() = False Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Prepares shared drawing state before any markup tool runs and returns False only when the
    ''' process check below fails. When it returns True, gt, gpb, pathpen, drawingpen and the
    ''' cursors exist, and img is at least 24 bits per pixel.
    ''' </summary>
    Public Function initiatemarkup() As Boolean
        clearscreen()
        Dim i As Integer
        Dim instances As Integer = 0
        Dim ps() As Process = Process.GetProcessesByName("ZalraRo")
        ' The loop leaves instances equal to ps.Length. One matching process is allowed; two or
        ' more make the function return False before any drawing state is touched.
        For i = 0 To ps.Length - 1
            instances = instances + 1
        Next
        If instances > 1 Then
            MessageBox.Show("Markup functions are not available if more than one ZalraRo instance is open.", "Markup and reformat", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Executemarkups.Enabled = True
        RegenerateObjects.Enabled = False
        ' RegenerateObjects is offered only when there are no current markups (mCount is 0) but
        ' lastmcount is positive.
        If mCount = 0 Then
            If lastmcount > 0 Then RegenerateObjects.Enabled = True
        End If

        ' Any earlier Graphics on img is disposed so that gt is always rebuilt against the current
        ' image below.
        If Not (gt Is Nothing) Then
            gt.Dispose()
            gt = Nothing
        End If

        Dim bpp As Integer
        ' GetPixelFormatSize returns bits per pixel, for example 8 for an indexed image. Below 24
        ' the image is converted first, because GDI+ Graphics.FromImage throws for indexed pixel
        ' formats.
        bpp = System.Drawing.Image.GetPixelFormatSize(img.PixelFormat)
        If bpp < 24 Then
            convertto24bit()
            gt = Graphics.FromImage(img)
        End If

        ' Covers images that were already 24 bits or more, where the branch above did not create
        ' gt.
        If gt Is Nothing Then
            gt = Graphics.FromImage(img)
        End If

        ' gpb draws straight onto the picture box surface. It is created once and then reused;
        ' anti-aliasing is set only when it is created.
        If gpb Is Nothing Then
            gpb = PictureBox2.CreateGraphics
            gpb.SmoothingMode = SmoothingMode.AntiAlias
        End If

        ' Set up the Markup pen.
        If pathpen Is Nothing Then
            ' The path pen draws a 3-pixel dark red line with an arrow at its end. It is created
            ' once and kept across calls.
            pathpen = New Pen(Color.DarkRed, 3)
            pathpen.EndCap = LineCap.ArrowAnchor
        End If

        If drawingpen Is Nothing Then
            ' ARGB (255,112,0,0) is an opaque dark red. The pen draws a 2-pixel dotted line.
            drawingpen = New Pen(Color.FromArgb(255, 112, 0, 0), 2)
            drawingpen.DashStyle = DashStyle.Dot
        End If

        ' Inserting from the clipboard is offered only when the clipboard holds a bitmap.
        If System.Windows.Forms.Clipboard.ContainsData(DataFormats.Bitmap) = False Then
            FromClipboardToolStripMenuItem.Enabled = False
        Else
            FromClipboardToolStripMenuItem.Enabled = True
        End If

        ' The delete and execute items follow mCount, so this replaces the earlier Executemarkups
        ' setting.
        If mCount > 0 Then
            Deleteallmarkups2.Enabled = True
            DeleteLastMarkup2.Enabled = True
            Executemarkups.Enabled = True
        Else
            Deleteallmarkups2.Enabled = False
            DeleteLastMarkup2.Enabled = False
            Executemarkups.Enabled = False
        End If

        ' Printing is offered when tempfolderpages contains any file or there are pending markups.
        ' The folder must exist, since Directory.GetFiles throws otherwise.
        If Directory.GetFiles(tempfolderpages).Length > 0 Or mCount > 0 Then
            PrintMarkupPage.Enabled = True
        Else
            PrintMarkupPage.Enabled = False
        End If

        ButtonMenuUndo.Enabled = True
        frmMain.Undo2Backups.Enabled = True
        frmMain.PictureBox2.Refresh()
        ' Cursors are built lazily. A Nothing cursor_path is taken to mean createcursors has not
        ' run yet.
        If cursor_path Is Nothing Then createcursors()
        ' DoEvents lets the refresh paint before the menu is shown.
        Application.DoEvents()

        Return True

    End Function

    ''' <summary>
    ''' Turns off pan scrolling, sets curved-text mode and shows the input form modally, so this
    ''' handler blocks until the form closes. Left and Top are assigned after Location, so the final
    ''' position is 100,150.
    ''' </summary>
    Private Sub CurvedTextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurvedTextToolStripMenuItem.Click

        setpanscroll(False)
        operationtype = "curved text"
        frmcurvedtext = New FormCurvedText
        frmcurvedtext.Textbox1.Focus()
        frmcurvedtext.Location = New Point(Me.Left + 10, Me.Top + 150)
        frmcurvedtext.Left = 100
        frmcurvedtext.Top = 150
        frmcurvedtext.TopMost = True
        frmcurvedtext.ShowDialog()
        frmcurvedtext.Textbox1.Focus()

    End Sub

    Private Sub TextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextToolStripMenuItem.Click
        startTextAnnotation()
    End Sub

    ''' <summary>
    ''' Opens the text input window without blocking (Show rather than ShowDialog). It stays on top
    ''' of frmMain, offset from it, while the user works on the picture.
    ''' </summary>
    Public Sub startTextAnnotation()
        setpanscroll(False)
        operationtype = "text"
        frmMain.PictureBox2.Cursor = Cursors.Cross
        currentitem = 0
        frmtextinput = New FormTextInput
        frmtextinput.Left = frmMain.Left + 10.0F
        frmtextinput.Top = frmMain.Top + 150
        frmtextinput.TopMost = True
        frmtextinput.Show()
        frmtextinput.TextBox1.Focus()
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        startHighlight()
    End Sub

    ''' <summary>
    ''' Opens the highlight settings window without blocking and prompts the user to drag a
    ''' rectangle on the picture.
    ''' </summary>
    Public Sub startHighlight()
        setpanscroll(False)
        operationtype = "highlight"
        frmMain.PictureBox2.Cursor = Cursors.Cross
        currentitem = 0
        frmHighlight = New FormHighlight
        frmHighlight.Text = "Highlight"
        frmHighlight.Show()
        frmMain.helpmessage(" Draw a rectangle", 0, 0)
    End Sub

    ''' <summary>
    ''' Redaction lines offer thicknesses from 10 to 25, with index 1 ("Medium thick - 15") as the
    ''' default. lastshapetype is cleared so that startfreehand will not reuse a remembered index
    ''' that belongs to a different list.
    ''' </summary>
    Private Sub LineMethodToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineMethodToolStripMenuItem.Click

        setpanscroll(False)
        operationtype = "redact"
        frmMain.PictureBox2.Cursor = Cursors.Cross
        currentitem = 0
        frmredact = New FormRedactLine
        frmredact.Tag = operationtype
        frmredact.Text = "Redact"
        frmredact.ListBoxThickness.Items.Clear()
        frmredact.ListBoxThickness.Items.Add("Medium - 10")
        frmredact.ListBoxThickness.Items.Add("Medium thick - 15")
        frmredact.ListBoxThickness.Items.Add("Thick - 20")
        frmredact.ListBoxThickness.Items.Add("Thicker - 25")
        frmredact.ListBoxThickness.SelectedIndex = 1
        frmredact.Label2.Text = "Draw a line"
        lastshapetype = ""
        frmredact.Show()
        frmMain.helpmessage(" Draw a line", 0, 0)

    End Sub

    Private Sub RectangleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RectangleToolStripMenuItem.Click
        startRedactRectangle()
    End Sub

    ''' <summary>
    ''' The window's Tag carries the mode name "redactrect". DoEvents lets pending paints finish
    ''' before the window appears.
    ''' </summary>
    Public Sub startRedactRectangle()
        setpanscroll(False)
        operationtype = "redactrect"
        frmMain.PictureBox2.Cursor = Cursors.Cross
        currentitem = 0
        frmredactRect = New FormRedactRect
        frmredactRect.Text = "Redact"
        frmredactRect.Tag = operationtype
        Application.DoEvents()
        frmredactRect.Show()
        frmMain.helpmessage(" Draw a rectangle", 0, 0)
    End Sub

    ''' <summary>
    ''' Builds five cursors, each from the Image of its PictureBoxCursor control, with white made
    ''' transparent. If any step fails, that cursor falls back to Cursors.Cross, so all five are
    ''' always assigned.
    ''' </summary>
    Public Sub createcursors()
        Dim mybm As Bitmap

        Try
            ' The copy is made so that MakeTransparent does not change the control's own image.
            ' The cursor is built from the icon handle, so the bitmap can be disposed right
            ' afterwards.
            mybm = New Bitmap(PictureBoxCursorPen.Image)
            mybm.MakeTransparent(Color.White)
            cursor_pencil = New Cursor(mybm.GetHicon())
            Call mybm.Dispose()
        Catch ex As Exception
            cursor_pencil = Cursors.Cross
        End Try

        Try
            mybm = New Bitmap(PictureBoxCursorPick.Image)
            mybm.MakeTransparent(Color.White)
            cursor_pick = New Cursor(mybm.GetHicon())
            Call mybm.Dispose()
        Catch ex As Exception
            cursor_pick = Cursors.Cross
        End Try

        Try
            mybm = New Bitmap(PictureBoxCursorFlood.Image)
            mybm.MakeTransparent(Color.White)
            cursor_flood = New Cursor(mybm.GetHicon())
            Call mybm.Dispose()
        Catch ex As Exception
            cursor_flood = Cursors.Cross
        End Try

        Try
            mybm = New Bitmap(PictureBoxCursorPath.Image)
            mybm.MakeTransparent(Color.White)
            cursor_path = New Cursor(mybm.GetHicon())
            Call mybm.Dispose()
        Catch ex As Exception
            cursor_path = Cursors.Cross
        End Try

        Try
            mybm = New Bitmap(PictureBoxCursorPoint.Image)
            mybm.MakeTransparent(Color.White)
            cursor_point = New Cursor(mybm.GetHicon())
            Call mybm.Dispose()
        Catch ex As Exception
            cursor_point = Cursors.Cross
        End Try

    End Sub

    ''' <summary>
    ''' Enters path mode with an empty GraphicsPath and the path cursor, then shows a confirmation
    ''' window. Corner points are collected by click handlers that read operationtype.
    ''' </summary>
    Public Sub startpath()
        Dim message As String

        setpanscroll(False)
        operationtype = "path"
        currentitem = 0

        If cursor_path Is Nothing Then createcursors()
        frmMain.PictureBox2.Cursor = cursor_path

        If linepath IsNot Nothing Then
            linepath.Dispose()
            linepath = Nothing
        End If
        linepath = New System.Drawing.Drawing2D.GraphicsPath

        ' (-1,-1) lies outside the picture, so it serves as the value for "no point clicked yet".
        pathstartpoint.X = -1
        pathstartpoint.Y = -1

        frmConfirmation = New FormConfirmation
        ' "/" gives a Double, which is rounded when stored in the Integer position. Example: a
        ' panel width of 1000 gives 333.33, so the window sits 333 pixels right of frmMain's left
        ' edge.
        frmConfirmation.Left = frmMain.Left + Panel1.Width / 3
        frmConfirmation.Top = frmMain.Top + Panel1.Height / 4
        ' Only Cancel is enabled at the start; undo, OK and close start disabled.
        frmConfirmation.ButtonConfirmCancel.Enabled = True
        frmConfirmation.Buttonundo.Enabled = False
        frmConfirmation.ButtonConfirmOK.Enabled = False
        frmConfirmation.ButtonConfirmClose.Enabled = False
        frmConfirmation.TopMost = True

        ' Dispose of the existing objects if necessary.
        If Not (linepath Is Nothing) Then
            linepath.Dispose()
            linepath = Nothing
        End If

        ' Make the new objects.
        linepath = New System.Drawing.Drawing2D.GraphicsPath

        ' gpb is recreated only if it already existed, giving a fresh Graphics for the picture
        ' box's current surface.
        If Not gpb Is Nothing Then
            gpb.Dispose()
            gpb = Nothing
            gpb = PictureBox2.CreateGraphics
            gpb.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        End If
        Application.DoEvents()

        frmConfirmation.Show()

        message = " Click corner points of the drawing "
        message = message & vbCrLf & " When done, Click confirm Option"
        frmMain.helpmessage(message, 0, 0)
    End Sub

    ''' <summary>
    ''' Enters freehand mode with the pencil cursor and opens the line-settings window with freehand
    ''' thicknesses from 2 to 8, plus a default based on LineThickness.
    ''' </summary>
    Public Sub startfreehand()
        setpanscroll(False)
        operationtype = "freehand"
        currentitem = 0

        If cursor_pencil Is Nothing Then createcursors()
        frmMain.PictureBox2.Cursor = cursor_pencil

        setpanscroll(False)
        operationtype = "freehand"
        shapetype = "freehand"
        currentitem = 0
        frmredact = New FormRedactLine
        frmredact.ListBoxThickness.Items.Clear()
        frmredact.ListBoxThickness.Items.Add("Default - " & LineThickness)
        frmredact.ListBoxThickness.Items.Add("Thin - 2")
        frmredact.ListBoxThickness.Items.Add("Medium - 4")
        frmredact.ListBoxThickness.Items.Add("Medium thick - 6")
        frmredact.ListBoxThickness.Items.Add("Thick - 8")

        Try
            ' The remembered index is reused only when the previous tool was also freehand. An
            ' index outside this five-item list makes SelectedIndex throw; for example, 7 throws
            ' ArgumentOutOfRangeException and the Catch falls back to index 0.
            If lastselectedthickness >= 0 And lastshapetype = shapetype Then
                frmredact.ListBoxThickness.SelectedIndex = lastselectedthickness
            Else
                frmredact.ListBoxThickness.SelectedIndex = 0
            End If
        Catch ex As Exception
            frmredact.ListBoxThickness.SelectedIndex = 0
        End Try
        ' Records the tool so the next call can tell whether lastselectedthickness applies to it.
        lastshapetype = shapetype

        frmredact.Tag = "freehand"
        frmredact.Text = "Freehand drawing"

        frmredact.CheckBoxTransparent.Visible = False
        frmredact.Label2.Text = "Draw a sketch"
        frmredact.Show()
        PictureBox2.Focus()
    End Sub

    ''' <summary>
    ''' Straight lines offer eight thicknesses, with index 0 (the LineThickness default) selected.
    ''' The window is made 20 pixels shorter because its transparency checkbox is hidden.
    ''' </summary>
    Public Sub startline()
        frmMain.setpanscroll(False)
        operationtype = "line"
        frmMain.PictureBox2.Cursor = Cursors.Cross
        currentitem = 0
        frmredact = New FormRedactLine
        frmredact.Tag = operationtype
        frmredact.Text = "Lines"
        frmredact.ListBoxThickness.Items.Clear()
        frmredact.ListBoxThickness.Items.Add("Default - " & LineThickness)
        frmredact.ListBoxThickness.Items.Add("Very thin - 2")
        frmredact.ListBoxThickness.Items.Add("Thin - 3")
        frmredact.ListBoxThickness.Items.Add("Medium thin - 4")
        frmredact.ListBoxThickness.Items.Add("Medium - 6")
        frmredact.ListBoxThickness.Items.Add("Medium thick - 9")
        frmredact.ListBoxThickness.Items.Add("Thick - 13")
        frmredact.ListBoxThickness.Items.Add("Very thick - 18")
        frmredact.ListBoxThickness.SelectedIndex = 0
        lastshapetype = ""
        frmredact.CheckBoxTransparent.Visible = False
        frmredact.Height = frmredact.Height - 20
        frmredact.Label2.Text = "Draw a line"
        frmredact.Show()

    End Sub

    Private Sub PasteToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem1.Click
        ' File navigation is disabled after a paste.
        PastefromClipboard()
        NextFileToolStrip.Enabled = False
        PriorFileToolStrip.Enabled = False
    End Sub

    Private Sub CopyToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem1.Click
        ' Clears any drawing on screen and enters crop mode with a cross cursor.
        clearscreen()
        operationtype = "crop"
        frmMain.PictureBox2.Cursor = Cursors.Cross
        currentitem = 0
    End Sub

    Private Sub SaveClipboardImageToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveClipboardImageToFile.Click
        clearscreen()
        saveclipboardimage()
    End Sub

    ''' <summary>
    ''' Saves the clipboard bitmap after asking for a resolution, which defaults to "96".
    ''' SetResolution changes only the stored DPI, not the pixels. Input that is not numeric, or
    ''' that is 1 or less, shows an error and stops before the save dialog opens.
    ''' </summary>
    Public Sub saveclipboardimage()

        Dim svd As SaveFileDialog
        Dim message As String = ""
        Dim bm As Bitmap = Nothing
        Dim dataObj As IDataObject = Clipboard.GetDataObject()
        bm = dataObj.GetData(DataFormats.Bitmap)
        message = "Clipboard images use a resolution of 96 PPI. You can change the resolution."
        Dim resolutionstring As String
        resolutionstring = InputBox(message, "Resolution", "96")

        If IsNumeric(resolutionstring) Then
            Dim iResolution As Integer
            ' Val parses the numeric text, and the result is rounded when stored in the Integer.
            ' Example: "150.7" becomes 151, and "72" stays 72.
            iResolution = Val(resolutionstring)
            If iResolution > 1 Then
                bm.SetResolution(iResolution, iResolution)
            Else
                MessageBox.Show("Invalid value", "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If
        Else
            MessageBox.Show("Invalid value", "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If


        svd = New SaveFileDialog
        svd.Filter = "All Files (*.*)|*.*|Tiff files (*.tif)|*.tif|BMP files (*.bmp)|*.bmp|PNG files (*.png)|*.png|GIF files (*.gif)|*.gif|JPEG files (*.jpg)|*.jpg"
        ' With AddExtension set, a name typed without an extension gets ".tif".
        svd.DefaultExt = ".tif"
        svd.AddExtension = True
        svd.OverwritePrompt = True
        Try
            If svd.ShowDialog() = DialogResult.OK Then
                Dim destfile As String
                destfile = svd.FileName
                Dim sourceext As String
                sourceext = System.IO.Path.GetExtension(destfile)
                sourceext = sourceext.ToLower()
                ' The format comes from the lowercased extension, so ".TIF" and ".tiff" both save
                ' as TIFF. Any other extension saves PNG data; for example, "scan.dat" is written
                ' as a PNG.
                Select Case sourceext
                    Case ".tif"
                        bm.Save(destfile, System.Drawing.Imaging.ImageFormat.Tiff)
                    Case ".tiff"
                        bm.Save(destfile, System.Drawing.Imaging.ImageFormat.Tiff)
                    Case ".bmp"
                        bm.Save(destfile, System.Drawing.Imaging.ImageFormat.Bmp)
                    Case ".png"
                        bm.Save(destfile, System.Drawing.Imaging.ImageFormat.Png)
                    Case ".gif"
                        bm.Save(destfile, System.Drawing.Imaging.ImageFormat.Gif)
                    Case ".jpg"
                        bm.Save(destfile, System.Drawing.Imaging.ImageFormat.Jpeg)
                    Case ".jpeg"
                        bm.Save(destfile, System.Drawing.Imaging.ImageFormat.Jpeg)
                    Case Else
                        bm.Save(destfile, System.Drawing.Imaging.ImageFormat.Png)
                End Select
            End If
            helpmessage(" Clipboard image saved To file", 0, 0)
        Catch ex As Exception
            ' Save failures, such as a locked or unwritable path, are reported and the method
            ' returns normally.
            MessageBox.Show("Error saving file. " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Ensures gpb exists, then enables the copy items only when the picture box has an image.
    ''' </summary>
    Private Sub ContextMenuStripCopyPaste_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripCopyPaste.Opening
        If gpb Is Nothing Then
            gpb = PictureBox2.CreateGraphics
            gpb.SmoothingMode = SmoothingMode.AntiAlias
        End If

        If PictureBox2.Image Is Nothing Then
            CopyToolStripMenuItem1.Enabled = False
            CopyClipbordFull.Enabled = False
            CopyFilename.Enabled = False
        Else
            CopyToolStripMenuItem1.Enabled = True
            CopyClipbordFull.Enabled = True
            CopyFilename.Enabled = True
        End If

        ' The ?. operator turns a Nothing data object into Nothing. Nothing does not equal True,
        ' so both clipboard items are disabled in that case.
        If Clipboard.GetDataObject()?.GetDataPresent(DataFormats.Bitmap) = True Then
            SaveClipboardImageToFile.Enabled = True
            PasteToolStripMenuItem1.Enabled = True
        Else
            SaveClipboardImageToFile.Enabled = False
            PasteToolStripMenuItem1.Enabled = False
        End If

        ' "Open last screenshot" is offered only if screenshot.png exists directly in tempfolder.
        If File.Exists(tempfolder & IO.Path.DirectorySeparatorChar & "screenshot.png") Then
            Openlastscreenshot.Enabled = True
        Else
            Openlastscreenshot.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Enters colour-pick mode with the pick cursor, creating the cursors first if needed.
    ''' </summary>
    Private Sub ToolStripMenuItemPickColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemPickColor.Click
        If cursor_pick Is Nothing Then createcursors()
        frmMain.PictureBox2.Cursor = cursor_pick
        operationtype = "colorpick"
        currentitem = 0
        helpmessage(" Click a color", 0, 0)
    End Sub

    Private Sub LinkToOtherApplicationsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkToOtherApplicationsToolStripMenuItem.Click
        ' Shows the applications window modally at the form's own position. Any exception is
        ' swallowed, so a failure to open it leaves the form unchanged.
        Try
            frmapps = New FormApps
            frmapps.Location = Me.Location
            frmapps.ShowDialog()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub FromClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromClipboardToolStripMenuItem.Click
        ' Pan scrolling is turned off before the insert routines on frmMain run, here and in the
        ' file-insert handler below.
        setpanscroll(False)
        frmMain.insert_clipboardimage()
    End Sub

    Private Sub FromFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromFileToolStripMenuItem.Click
        setpanscroll(False)
        frmMain.insert_image()
    End Sub

End Class
