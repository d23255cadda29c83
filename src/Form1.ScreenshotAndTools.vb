' Event handlers for screen capture, clipboard copy, markup deletion, image edits, pan and scroll
' lock, page navigation and barcode or stamp entry, most of them acting on module-level state such
' as img, outputbits, clipboarddata, Pointscrolllock and operationtype. The image edits follow one
' sequence: startfilemodification must return True first, the shared img is replaced,
' frmMain.displaynew redraws it, and a modal FormKeep sets its Tag. A Tag of "accept" calls
' savetemppage and "undo" calls restore(0), reverting outputbits where the edit changed it.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Threading
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only shows help text about the interactive capture and the Windows PrtScn shortcuts; it
    ''' captures nothing itself.
    ''' </summary>
    Private Sub ScreenshotMenuOther_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScreenshotMenuOther.Click
        Dim strmessage As String
        strmessage = "The program's interactive tool captures the window BEHIND the ZalraRo window. "
        strmessage = strmessage & "You can also use simple Windows shortcut keys:"
        strmessage = strmessage & vbCrLf & vbCrLf
        strmessage = strmessage & "To capture a specific window, not the entire screen:"
        strmessage = strmessage & vbCrLf & "1. Activate the window that you wish to capture."
        strmessage = strmessage & vbCrLf & "2. Click ALT+PrtScn "
        strmessage = strmessage & vbCrLf & "3. Retrieve the captured image from the Clipboard. "
        strmessage = strmessage & vbCrLf & vbCrLf
        strmessage = strmessage & "To capture the entire screen:"
        strmessage = strmessage & vbCrLf & "1. Click CTRL+PrtScn "
        strmessage = strmessage & vbCrLf & "2. Retrieve the captured image from the Clipboard. "
        MessageBox.Show(strmessage, "Screen capture", MessageBoxButtons.OK)
    End Sub

    Private Sub Deleteallmarkups2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Deleteallmarkups2.Click
        ' The old count goes to lastmcount before mCount is zeroed, so the previous number of
        ' markups stays available; the refresh then repaints the picture.
        lastmcount = mCount
        mCount = 0
        frmMain.PictureBox2.Refresh()


    End Sub

    Private Sub DeleteLastMarkup2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteLastMarkup2.Click
        ' Passes the current markup count, so deletecurrentitem acts on the last markup entered.
        frmMain.deletecurrentitem(mCount)

    End Sub

    ''' <summary>
    ''' Captures the whole primary screen onto the clipboard after an optional delay of sec seconds,
    ''' with one beep for each second waited.
    ''' </summary>
    Sub screenshot(ByVal sec As Integer)

        Dim formleft As Integer
        Try

            'hide the form
            formleft = frmMain.Left
            ' Moves the main form off-screen instead of hiding it, and keeps the old Left so both
            ' the normal path and the Catch can restore it.
            frmMain.Left = -2000

            ' Lets the window under the form repaint before the capture; without it the form's old
            ' image could still appear in the shot.
            System.Windows.Forms.Application.DoEvents()


            ' A sec of zero or less skips the delay; sec = 3 gives three 1-second sleeps and three
            ' beeps, all on the UI thread.
            If sec > 0 Then
                For y = 0 To sec - 1
                    Thread.Sleep(1000)
                    Beep()
                Next

            End If

            System.Windows.Forms.Application.DoEvents()
            'full screen
            Dim width As Integer = Screen.PrimaryScreen.Bounds.Width
            Dim height As Integer = Screen.PrimaryScreen.Bounds.Height
            'create a blank bitmap to draw onto
            Dim newbmp As Bitmap = New Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
            Dim gr As Graphics = Graphics.FromImage(newbmp)
            gr.Clear(Color.White)
            Dim newsize As Size
            newsize.Width = width
            newsize.Height = height
            ' Copies from screen (0,0) to bitmap (0,0) across the whole size, covering every pixel
            ' that the White clear filled.
            gr.CopyFromScreen(New Point(0, 0), New Point(0, 0), newsize, CopyPixelOperation.SourceCopy)

            frmMain.Left = formleft
            System.Windows.Forms.Application.DoEvents()

            ' True asks that the data stay on the clipboard after the program exits.
            Clipboard.SetDataObject(newbmp, True)

            ' clipboarddata keeps width, height and horizontal dpi of what was copied, in that
            ' order; CopyClipbordFull_Click fills it the same way.
            clipboarddata(0) = newbmp.Width
            clipboarddata(1) = newbmp.Height
            clipboarddata(2) = CInt(newbmp.HorizontalResolution)

            MessageBox.Show("Image saved to clipboard", "screenshot", MessageBoxButtons.OK)

            newbmp.Dispose()
            newbmp = Nothing

            gr.Dispose()
            gr = Nothing


        Catch ex As Exception
            frmMain.Left = formleft
            MessageBox.Show("Error", "Screen capture", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub PanelResize_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelResize.MouseEnter

        ' Focus goes to the drag handle so it takes keyboard and wheel input while the pointer is
        ' over it.
        PanelResize.Focus()
        frmMain.ToolTip1.SetToolTip(PanelResize, draghandletext)
    End Sub

    Private Sub ChangeDefaultColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeDefaultColor.Click
        ' Colorlines changes only when the dialog closes with OK; Cancel leaves it alone.
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then Colorlines = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' Turns white pixels transparent on a copy of img, shows the result on a tiled background so
    ''' the transparency is visible, and lets the user keep or undo it.
    ''' </summary>
    Private Sub MakeWhiteTransparentToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeWhiteTransparentToolStrip.Click

        'check file
        If Not startfilemodification() Then
            Exit Sub
        End If


        ' outputbits is saved because the edit sets it to 24 below, and the undo branch must put
        ' the old value back.
        Dim outputbits2 As Integer = outputbits

        ' Resolution is read before img is replaced, so it can be applied again to the copy.
        Dim imghor As Integer = CInt(img.HorizontalResolution)
        Dim imgvert As Integer = CInt(img.VerticalResolution)

        ' libgdiplus makes no colour transparent in a 24-bit bitmap; a 32-bit ARGB copy takes it.
        img = New Bitmap(img)
        img.MakeTransparent(Color.White)
        outputbits = 24
        ' Tiling the PictureBoxTile image behind PictureBox2 makes the transparent areas show a
        ' pattern instead of the control colour.
        PictureBox2.BackgroundImage = CType(frmMain.PictureBoxTile.Image, Bitmap)
        PictureBox2.BackgroundImageLayout = ImageLayout.Tile

        img.SetResolution(imghor, imgvert)
        frmMain.displaynew("")
        System.Windows.Forms.Application.DoEvents()

        frmKeep = New FormKeep
        frmKeep.Left = Me.Left + 200
        frmKeep.Top = Me.Top + 200

        frmKeep.ShowDialog()

        If frmKeep.Tag = "accept" Then
            frmMain.savetemppage()
        ElseIf frmKeep.Tag = "undo" Then
            outputbits = outputbits2
            frmMain.restore(0)

        End If

        ' The tile background is cleared after both choices, and also when FormKeep closes with a
        ' Tag that is neither accept nor undo.
        PictureBox2.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Control)
        PictureBox2.BackgroundImage = Nothing


    End Sub

    ''' <summary>
    ''' Builds two four-character strings from getDiskInfo and a random multiplier. Example: rnd2 =
    ''' 5 and a serial of 123456 give 123, then 302, then 1510, so returnline is "5151".
    ''' </summary>
    Private Sub GetVolumeInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetVolumeInfoToolStripMenuItem.Click

        Dim rnd1 As System.Random
        rnd1 = New System.Random(CInt((DateTime.Now.Ticks Mod 2147483647)))

        ' Next(2, 9) returns 2 to 8, so the multiplier is always one digit and
        ' returnline.Substring(0, 1) reads it back unchanged.
        Dim rnd2 As Integer = rnd1.Next(2, 9)


        Dim hserial As Long = getDiskInfo()

        hserial = Math.Abs(hserial)

        ' Values under 1000 become 333, so the Substring(0, 3) below always has at least three
        ' digits to take.
        If hserial < 1000 Then hserial = 333


        hserial = CLng(hserial.ToString.Substring(0, 3))
        ' After +179 the value is at least 279, and times at least 2 it is at least 558, so the
        ' second Substring(0, 3) also finds three digits.
        hserial = hserial + 179
        hserial = hserial * rnd2


        Dim returnline As String
        returnline = CStr(rnd2) & hserial.ToString.Substring(0, 3)


        ' Reuses the same multiplier, so the second run repeats the first with the disk value read
        ' again.
        Dim multiplier As Integer = CInt(returnline.Substring(0, 1))

        '2nd run

        Dim hserial2 As Long = getDiskInfo()

        hserial2 = Math.Abs(hserial2)

        If hserial2 < 1000 Then hserial2 = 333


        hserial2 = CLng(hserial2.ToString.Substring(0, 3))
        hserial2 = hserial2 + 179
        hserial2 = hserial2 * multiplier

        Dim fullstring As String = CStr(multiplier) & hserial2.ToString.Substring(0, 3)

    End Sub


    ''' <summary>
    ''' Snaps the picture back to the top edge whenever it drifts below 0 while an image is loaded.
    ''' Setting Top to 0 raises this event again, but the Top &gt; 0 test stops a loop.
    ''' </summary>
    Private Sub PictureBox2_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.LocationChanged
        'force adjust:

        If PictureBox2.Top > 0 Then
            Try

                If Not PictureBox2.Image Is Nothing Then
                    PictureBox2.Top = 0
                End If

            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Opens screenshot.png from tempfolder through the shared sourcefile variable, which openfile2
    ''' reads.
    ''' </summary>
    Private Sub Openlastscreenshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Openlastscreenshot.Click

        Dim newfile As String
        newfile = tempfolder & IO.Path.DirectorySeparatorChar & "screenshot.png"

        System.Windows.Forms.Application.DoEvents()


        sourcefile = newfile
        ' Set before openfile2 so that call sees the flag for this open.
        excluderecentfiles = True
        frmMain.openfile2()


    End Sub

    ''' <summary>
    ''' Opens the barcode dialog in Stamp mode with a multiline box and the last stamp text in
    ''' textrecall3. It differs from StampBarcode2_Click only in text source, box shape, label and
    ''' AcceptButton.
    ''' </summary>
    Private Sub StampBarcode1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StampBarcode1.Click

        ' Panning is turned off and currentitem reset before the modal dialog, so the picture is
        ' in a plain state while operationtype is "barcode".
        setpanscroll(False)
        operationtype = "barcode"
        frmMain.PictureBox2.Cursor = Cursors.Default
        currentitem = 0
        frmBarcode = New FormBarcode
        frmBarcode.TextBox1.Text = textrecall3
        frmBarcode.TextBox1.Focus()
        frmBarcode.TextBox1.Multiline = True
        frmBarcode.TextBox1.Height = 36

        frmBarcode.LabelOp.Text = "Stamp"
        frmBarcode.ShowDialog()
    End Sub

    Private Sub StampBarcode2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StampBarcode2.Click

        setpanscroll(False)
        operationtype = "barcode"
        frmMain.PictureBox2.Cursor = Cursors.Default
        currentitem = 0
        frmBarcode = New FormBarcode
        frmBarcode.TextBox1.Text = textrecall4
        frmBarcode.TextBox1.Focus()
        frmBarcode.TextBox1.Multiline = False
        frmBarcode.TextBox1.Height = 24

        ' Only the single-line barcode box gets Enter as OK; the multiline stamp box keeps Enter
        ' for new lines.
        frmBarcode.AcceptButton = frmBarcode.ButtonOK
        frmBarcode.LabelOp.Text = "Barcode"
        frmBarcode.ShowDialog()

    End Sub

    ''' <summary>
    ''' Any change to the pan box first clears a stored scroll lock point, then turns panning on or
    ''' off to match the box.
    ''' </summary>
    Private Sub CheckBoxPan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPan.CheckedChanged
        Try
            If Pointscrolllock.X = 0 And Pointscrolllock.Y = 0 Then
            Else
                Pointscrolllock.X = 0
                Pointscrolllock.Y = 0
                System.Windows.Forms.Application.DoEvents()

            End If

        Catch ex As Exception

        End Try

        If CheckBoxPan.Checked Then
            setpanscroll(True)
        Else
            setpanscroll(False)
        End If


    End Sub

    ''' <summary>
    ''' Locks the panel scroll at its current position, and pan mode stays unavailable while the
    ''' lock is on.
    ''' </summary>
    Private Sub CheckBoxLock_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLock.CheckedChanged

        'set it
        If CheckBoxLock.Checked = True Then
            'check for (0,0)
            If frmMain.Panel1.AutoScrollPosition.X = 0 And frmMain.Panel1.AutoScrollPosition.Y = 0 Then
                MessageBox.Show("Please set the scrollbar to a value other than 0", "Scrollbar lock", MessageBoxButtons.OK)
                CheckBoxLock.Checked = False

                Exit Sub
            End If

            ' AutoScrollPosition reads back negative offsets, so they are negated to store
            ' positive scroll distances.
            Pointscrolllock.X = -frmMain.Panel1.AutoScrollPosition.X
            Pointscrolllock.Y = -frmMain.Panel1.AutoScrollPosition.Y
            CheckBoxPan.Checked = False
            CheckBoxPan.Enabled = False

        Else
            'remove
            Pointscrolllock.X = 0
            Pointscrolllock.Y = 0
            CheckBoxLock.Checked = False
            CheckBoxPan.Checked = False
            CheckBoxPan.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Rotates by an angle other than a right angle after checking the input.
    ''' </summary>
    Private Sub OtherRotation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OtherRotation.Click

        Dim mystring As String
        Dim rotation As Single
        mystring = InputBox("Enter angle value between 1 ad 359", , , , )
        ' Cancel returns an empty string, which CSng cannot convert.
        If Not IsNumeric(mystring) Then Exit Sub
        rotation = CSng(mystring)

        ' Rejects 0 and every multiple of 90, such as 90 or -180, which have their own menu items.
        If rotation Mod 90 = 0 Then
            MessageBox.Show("Please use menu option for right-angles.", "Rotation", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Together with the check above, the accepted values are -89 to 89 excluding 0; 45.5
        ' passes, 120 does not.
        If Math.Abs(rotation) > 89 Then
            MessageBox.Show("Invalid value. Use value between 1 and 89 (positive or negative).", "Rotation", MessageBoxButtons.OK)
            Exit Sub
        End If

        'check file
        If Not startfilemodification() Then Exit Sub

        oddrotation(rotation)


    End Sub

    Private Sub ContextMenuStripOCR_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripOCR.Opening

        ' The Graphics for PictureBox2 is made only once, on the first opening of the menu, and
        ' reused after that.
        If gpb Is Nothing Then
            gpb = PictureBox2.CreateGraphics
            gpb.SmoothingMode = SmoothingMode.AntiAlias
        End If
    End Sub

    ''' <summary>
    ''' Only sets the crop mode and cross cursor and shows a prompt; no pixels change here.
    ''' </summary>
    Private Sub CropToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CropToolStripMenuItem.Click
        'check file
        If Not startfilemodification() Then Exit Sub

        operationtype = "borders1"

        frmMain.PictureBox2.Cursor = Cursors.Cross

        frmMain.helpmessage(" Draw a rectangle to outline the crop area", 0, 0)


    End Sub

    ''' <summary>
    ''' The help box is redrawn only when no item is selected.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        If currentitem = 0 Then
            frmMain.PictureBoxHelp.Refresh()
        End If


    End Sub

    ''' <summary>
    ''' Resizes the page to a size in inches at a new dpi, scaling the image to fit inside and
    ''' centring it on a white background.
    ''' </summary>
    Private Sub ToolStripMenuResize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuResize.Click

        Try
            'check file
            If Not startfilemodification() Then Exit Sub

            Dim myform As FormSizeModify
            myform = New FormSizeModify
            Dim currentw As Single
            Dim currenth As Single
            ' Current size in inches is pixels divided by dpi, rounded to two decimals through
            ' Format.
            currentw = CType(Format(img.Width / img.HorizontalResolution, "0.00"), Single)
            currenth = CType(Format(img.Height / img.VerticalResolution, "0.00"), Single)

            myform.LabelCurrent.Text = "Current: " & currentw & " x " & currenth & " inches"

            myform.ShowDialog()

            If myform.Tag = "close" Then
                Exit Sub
            End If


            Dim newheight As Single
            Dim newwidth As Single
            ' Val returns 0 for text that is not numeric, so bad input is caught by the checks
            ' below.
            newwidth = CType(Val(myform.TextBox1.Text), Single)
            newheight = CType(Val(myform.TextBox2.Text), Single)

            Dim newdpi As Integer = CType(Val(myform.ComboBox1.Text), Integer)

            If newwidth < 1 Then
                MessageBox.Show("Incorrect data (width)", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If newheight < 1 Then
                MessageBox.Show("Incorrect data (height)", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If newdpi < 10 Then
                MessageBox.Show("Incorrect data (resolution)", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If


            Dim ratiowh As Single

            Dim w1, h1 As Single
            ' w1 and h1 are the current image size in pixels at the new dpi, keeping the same
            ' physical size.
            w1 = img.Width / img.HorizontalResolution * newdpi
            h1 = img.Height / img.VerticalResolution * newdpi

            ratiowh = h1 / w1
            newwidth = newwidth * newdpi
            newheight = newheight * newdpi
            Dim hv, wh As Single
            hv = newheight / h1
            wh = newwidth / w1
            Dim offsetx, offsety As Single
            Dim resizeh, resizew As Integer
            resizew = 0
            resizeh = 0


            ' The axis with the smaller scale factor sets the size. Example: 1700x2200 at 200 dpi,
            ' entered as 8.5 x 14 at 100 dpi, gives w1 850, h1 1100, wh 1, hv 1.27; width sets 850
            ' and height becomes 1100.
            If (wh >= hv) Then
                resizeh = CType(newheight, Integer)
                resizew = CType(resizeh / ratiowh, Integer)

            Else
                resizew = CType(newwidth, Integer)
                resizeh = CType(resizew * ratiowh, Integer)
            End If

            Dim newbit As Bitmap = New Bitmap(CType(newwidth, Integer), CType(newheight, Integer), PixelFormat.Format24bppRgb)
            Dim gr As Graphics = Graphics.FromImage(newbit)

            gr.Clear(Color.White)
            ' In that example offsetx is 0 and offsety is (1400 - 1100) / 2 = 150; CheckBoxTop
            ' forces the image to the top instead.
            offsetx = (newwidth - resizew) / 2
            offsety = (newheight - resizeh) / 2
            If myform.CheckBoxTop.Checked = True Then offsety = 0

            gr.DrawImage(img, New Rectangle(CType(offsetx, Integer), CType(offsety, Integer), resizew, resizeh), New Rectangle(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)


            ' img gets a clone, so newbit can be disposed below without affecting the displayed
            ' image.
            img = CType(newbit.Clone, Bitmap)

            img.SetResolution(CType(newdpi, Single), CType(newdpi, Single))

            frmMain.displaynew("")
            System.Windows.Forms.Application.DoEvents()

            frmKeep = New FormKeep
            frmKeep.Left = Me.Left + 200
            frmKeep.Top = Me.Top + 200

            frmKeep.ShowDialog()

            If frmKeep.Tag = "accept" Then
                frmMain.savetemppage()
            ElseIf frmKeep.Tag = "undo" Then

                frmMain.restore(0)
            End If

            ' Disposed only on the normal path; an exception jumps to the Catch, which only beeps.
            If Not newbit Is Nothing Then
                newbit.Dispose()
                newbit = Nothing
                gr.Dispose()
                gr = Nothing

            End If


        Catch ex As Exception

            Beep()
        End Try
    End Sub

    Private Sub CopyClipbordFull_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyClipbordFull.Click
        Try
            ' True asks that the image stay on the clipboard after the program exits; the size and
            ' dpi are recorded as in screenshot.
            Clipboard.SetDataObject(img, True)
            clipboarddata(0) = img.Width
            clipboarddata(1) = img.Height
            clipboarddata(2) = CInt(img.HorizontalResolution)
            helpmessage(" Image saved to clipboard", 0, 0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub LabelToolTip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelToolTip.Click

        LabelToolTip.Visible = False

    End Sub

    ''' <summary>
    ''' Paints the 16x16 area of the image under the handle into the handle, so it looks
    ''' see-through, then draws the dragpen2 frame. The panel's Left and Top are used directly as
    ''' image pixel coordinates.
    ''' </summary>
    Private Sub PanelResize_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelResize.Paint

        e.Graphics.DrawImage(PictureBox2.Image, New RectangleF(0, 0, 16, 16), New RectangleF(PanelResize.Left, PanelResize.Top, 16, 16), GraphicsUnit.Pixel)


        e.Graphics.DrawRectangle(dragpen2, 1, 1, 12, 12)
    End Sub

    Private Sub PanelResize_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelResize.Move

        ' Repaint at each move so the copied 16x16 area follows the handle's new position.
        PanelResize.Refresh()

    End Sub

    ''' <summary>
    ''' Replaces the page with an all-white image of the same pixel size and dpi, then offers keep
    ''' or undo.
    ''' </summary>
    Private Sub TotalBlankToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TotalBlankToolStrip.Click

        Try
            Dim outputbits2 As Integer
            Dim gr As Graphics

            'check file
            If Not startfilemodification() Then Exit Sub

            Dim imghor As Integer = CInt(img.HorizontalResolution)
            Dim imgvert As Integer = CInt(img.VerticalResolution)

            outputbits2 = outputbits


            ' newbmp is not declared here, so this assigns a variable shared outside this method.
            newbmp = New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
            gr = Graphics.FromImage(newbmp)
            gr.Clear(Color.White)
            img = CType(newbmp.Clone, Bitmap)
            img.SetResolution(imghor, imgvert)
            frmMain.displaynew("")
            System.Windows.Forms.Application.DoEvents()

            frmKeep = New FormKeep
            frmKeep.Left = Me.Left + 200
            frmKeep.Top = Me.Top + 200

            frmKeep.ShowDialog()


            If frmKeep.Tag = "accept" Then
                frmMain.savetemppage()
            ElseIf frmKeep.Tag = "undo" Then
                outputbits = outputbits2
                frmMain.restore(0)
            End If
            newbmp.Dispose()
            gr.Dispose()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Closes only the redact, rectangle redact and highlight windows that are visible.
    ''' </summary>
    Private Sub NoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoToolStripMenuItem.Click

        If frmredact.Visible = True Then frmredact.Close()
        If frmredactRect.Visible = True Then frmredactRect.Close()
        If frmHighlight.Visible = True Then frmHighlight.Close()

    End Sub

    Private Sub ButtonAnyPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnyPage.Click
        openotherpage()

    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Navigation is in the MouseUp handler, which receives the mouse button; Click carries no
    ''' button.
    ''' </summary>
    Private Sub ButtonNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNextPage.Click


    End Sub

    Private Sub ButtonNextPage_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonNextPage.MouseUp


        Try
            ' Matches Ctrl held alone; Ctrl with Shift or Alt falls to Case Else. Ctrl or a right
            ' click sets bypassconfirm before openpage, and a plain left click clears it.
            Select Case Control.ModifierKeys
                Case Keys.Control

                    bypassconfirm = True

                Case Else

                    If e.Button = Windows.Forms.MouseButtons.Right Then
                        bypassconfirm = True
                    Else
                        bypassconfirm = False
                    End If

            End Select


            ' Exceptions from opening the page are swallowed, so a failed move leaves the current
            ' page without a message.
            openpage(currentpage + 1, False)

        Catch ex As Exception

        End Try



    End Sub

    Private Sub ButtonPriorPage_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonPriorPage.MouseUp


        Try
            Select Case Control.ModifierKeys
                Case Keys.Control

                    bypassconfirm = True
                Case Else

                    If e.Button = Windows.Forms.MouseButtons.Right Then
                        bypassconfirm = True
                    Else
                        bypassconfirm = False
                    End If


            End Select
            ' Same modifier rules as ButtonNextPage_MouseUp, moving back one page.
            openpage(currentpage - 1, False)

        Catch ex As Exception

        End Try



    End Sub

    ''' <summary>
    ''' Starts the rectangle redaction tool; it is started from this menu item and not from the
    ''' redact menu handlers above.
    ''' </summary>
    Private Sub RedactHighlightToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedactHighlightToolStripMenuItem.Click
        startRedactRectangle()
    End Sub

End Class
