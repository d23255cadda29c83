' Serves the main form's Help, Other and Undo menus: help and about dialogs, the two watermark
' text dialogs, a banner that helpmessage paints over PictureBoxHelp, and error logging. The image
' being edited lives in the shared img, with gt as its drawing surface, so every routine that
' replaces img disposes and recreates gt alongside it. Undo has two tiers. backupfile keeps a
' one-step in-memory snapshot in temp_backup(0), which restore copies back and clearitems
' discards. Undo2Backups reloads one of the numbered .tif version files stored for the current
' page under tempfolderpages.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "HELP MESSAGES & INFORMATION AREA"
    ''' <summary>
    ''' Returns at once, leaving the mode unchanged, when startfilemodification refuses. Otherwise
    ''' it sets operationtype to "borders2" and a cross cursor, so the next rectangle drawn on
    ''' PictureBox2 is treated as the inner border.
    ''' </summary>
    Private Sub CleanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CleanToolStripMenuItem.Click
        Dim msg As String
        '---
        If startfilemodification() = False Then
            Exit Sub
        End If
        '---
        operationtype = "borders2"
        frmMain.PictureBox2.Cursor = System.Windows.Forms.Cursors.Cross
        msg = " Draw rectangle around the inner-border." & vbCrLf & " The outer-border area will be cleaned ."
        frmMain.helpmessage(msg, 0, 0)
    End Sub
    ''' <summary>
    ''' Resets currentitem, turns pan-scrolling off and opens the barcode dialog modally in
    ''' single-line mode, prefilled from textrecall1. LabelOp carries "WatermarkSolid" so the dialog
    ''' can tell which operation it serves.
    ''' </summary>
    Private Sub WatermarksolidToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WatermarksolidToolStripMenuItem.Click
        setpanscroll(False)
        operationtype = "barcode"
        frmMain.PictureBox2.Cursor = Cursors.Default
        currentitem = 0
        frmBarcode = New FormBarcode
        frmBarcode.TextBox1.Text = textrecall1
        frmBarcode.TextBox1.Focus()
        frmBarcode.LabelOp.Text = "WatermarkSolid"
        frmBarcode.TextBox1.Multiline = False
        frmBarcode.TextBox1.Height = 24
        ' Making ButtonOK the AcceptButton lets Enter in the single-line box confirm the dialog.
        frmBarcode.AcceptButton = frmBarcode.ButtonOK
        frmBarcode.ShowDialog()
    End Sub
    ''' <summary>
    ''' Same as the solid watermark handler, except the text is prefilled from textrecall2 and
    ''' LabelOp reads "WatermarkOutline".
    ''' </summary>
    Private Sub WatermarkoutlineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WatermarkoutlineToolStripMenuItem.Click
        setpanscroll(False)
        operationtype = "barcode"
        frmMain.PictureBox2.Cursor = Cursors.Default
        currentitem = 0
        frmBarcode = New FormBarcode
        frmBarcode.TextBox1.Text = textrecall2
        frmBarcode.TextBox1.Focus()
        frmBarcode.TextBox1.Multiline = False
        frmBarcode.TextBox1.Height = 24
        frmBarcode.AcceptButton = frmBarcode.ButtonOK
        frmBarcode.LabelOp.Text = "WatermarkOutline"
        frmBarcode.ShowDialog()
    End Sub
#End Region
    ''' <summary>
    ''' Any move of PictureBox2 resets newinsert to 0.
    ''' </summary>
    Private Sub PictureBox2_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Move
        newinsert = 0
    End Sub
    ''' <summary>
    ''' Builds the About text and shows it in FormHelp. Any exception in the outer block is
    ''' swallowed, so the dialog may not appear at all.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim msg As String
        Try
            msg = "Vistara Viewer " & vbCrLf & "Version " & Application.ProductVersion
            msg = msg & vbCrLf & vbCrLf & "Copyright 2003-2018 Vistara Inc. All Rights Reserved.  "
            msg = msg & vbCrLf & vbCrLf
            msg = msg & "Program uses Tesseract for OCR options. See  Copyright and License Notices in user guide." & vbCrLf & vbCrLf & "Supplied AS IS without any warranties or liabilities."
            msg = msg & vbCrLf & vbCrLf & "Always safely back up all image files before you modify and/or replace them."
            msg = msg & vbCrLf & "Always review the output files for correctness."
            msg = msg & vbCrLf & vbCrLf & "Check for software upgrades often to ensure that you are running the latest version (see link in Help menu)."
            ' License
            Try
                If demoversion = False Then
                    ' A preregistered name longer than 3 characters takes priority over
                    ' licensecode. An empty licensecode in a non-demo build is reported as "Demo
                    ' Version".
                    If preregistered.Length > 3 Then
                        msg = msg & vbCrLf & vbCrLf & "License: " & preregistered
                    ElseIf licensecode <> "" Then
                        ' Codes of 16 to 29 characters show only the part after the first 15. For
                        ' example, a 20-character code shows its last 5 characters. Codes of
                        ' exactly 30, or of 1 to 15 characters, add no license line.
                        If licensecode.Length > 15 And licensecode.Length < 30 Then
                            msg = msg & vbCrLf & vbCrLf & "License: " & licensecode.Substring(15)
                        ElseIf licensecode.Length > 30 Then
                            msg = msg & vbCrLf & vbCrLf & "License: " & licensecode
                        End If
                    Else
                        msg = msg & vbCrLf & vbCrLf & "Demo Version"
                    End If
                Else
                    msg = msg & vbCrLf & vbCrLf & "Demo Version"
                    msg = msg & vbCrLf & "Free for students and personal use; limited free 30-day business use."
                End If
                ' The read-only notice is appended whether or not this is the demo build.
                If readonlyversion = True Then
                    msg = msg & vbCrLf & vbCrLf & "This is a Read-only version; reformat and edit options are disabled."
                End If
            Catch exc As Exception
            End Try
            '----------
            frmHelp = New FormHelp
            frmHelp.Text = "About Vistara Viewer"
            frmHelp.Height = 457
            frmHelp.TextBox1.Height = 365
            frmHelp.TextBox1.Text = msg
            ' Leaves no text highlighted when the dialog opens.
            frmHelp.TextBox1.SelectedText = ""
            frmHelp.TextBox1.SelectionLength = 0
            frmHelp.ShowDialog()
        Catch exc As Exception
        End Try
    End Sub
    Private Sub ButtonOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuOther.Click
        clearscreen()
        ' The menu's screen position is computed from the form's Left and Top plus the button's
        ' offset: 8 pixels right, and 30 pixels below the menu panel's height.
        ContextMenuStripOther.Show(Me.Left + ButtonMenuOther.Left + 8, Me.Top + PanelMenu.Height + 30)
        PanelMenu.Focus()
    End Sub

    ' Other
    Private Sub ImageInformationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageInformationToolStrip.Click
        imageinformation()
    End Sub
    Private Sub ScreenshotToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Passes 0, where the delayed-capture handler below passes 15.
        screenshot(0)

    End Sub
    Private Sub Screenshot15SecondDelayToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        screenshot(15)
    End Sub
    Private Sub OtherToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim msg As String = ""
        '-----------
        msg = "To capture a specific window, not the entire screen:"
        msg = msg & vbCrLf & "1. Activate the window that you wish to capture."
        msg = msg & vbCrLf & "2. Click ALT+PrtScn "
        msg = msg & vbCrLf & "3. Retrieve the captured image from the Clipboard. "
        MessageBox.Show(msg, "Screen capture", MessageBoxButtons.OK, MessageBoxIcon.Information)
        '------------
    End Sub
    Private Sub ConvertAny2Any_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConvertAny2Any.Click
        Dim msg As String
        msg = "You can convert any printable document to a graphics file. Use the simple ‘printer driver’ method. "
        msg = msg & vbCrLf & vbCrLf & "1. Open the file in the file's native application, for example, open Word documents in Microsoft Word. Open PDF files in Adobe Viewer."
        msg = msg & vbCrLf & vbCrLf & "2. Select the Print option and choose 'Microsoft XPS Document Writer' as the printer. Click Print."
        msg = msg & vbCrLf & vbCrLf & "3. In the 'File name' field, type the output file name. The file name MUST be with the .xps extension (not .oxps). Click 'Save'. "
        msg = msg & "The system now does the conversion. If nothing happen, you may need to release a flickering icon in the bottom task bar."
        msg = msg & vbCrLf & vbCrLf & "4. When the 'print' process is completed, open the .xps file in the Vistara Image Viewer. In the dropdown list next to the Filename text box, select 'XPS as Tiff' (monochrome of color). Click 'Open'."
        msg = msg & vbCrLf & vbCrLf & "5. The file now opens as a Tiff. The conversion is complete, and a same-name Tiff file will have been created. If you need a different graphics format, open the Tiff file and re-save.  "
        msg = msg & vbCrLf & vbCrLf & "Note: For PDF output, select the ‘Microsoft Print to PDF’ instead of 'Microsoft XPS Document Writer'."
        frmHelp = New FormHelp
        frmHelp.Text = "Image driver"
        frmHelp.TextBox1.Text = msg
        frmHelp.Height = 457
        frmHelp.TextBox1.Height = 365
        frmHelp.TextBox1.SelectedText = ""
        frmHelp.TextBox1.SelectionLength = 0
        frmHelp.ShowDialog()
    End Sub
    Private Sub CopyFilename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyFilename.Click
        clearscreen()
        ' Clipboard.SetText throws when given Nothing or an empty string, so with no file open
        ' nothing is copied.
        If currentfile = "" Then Exit Sub
        Clipboard.SetText(currentfile)
    End Sub
    ' Functions
    Public Sub helpmessage(ByVal txt As String, ByVal clr As Integer, ByVal notused As Integer)
        Try
            Dim brush As SolidBrush
            Dim helpfont As Font
            Dim fontsize As Single
            Dim g As Graphics
            Dim textsize As SizeF
            Dim newheight As Integer
            ' Clears the previous banner before the new one is drawn.
            PictureBoxHelp.Refresh()
            fontsize = 9
            '---------------
            g = frmMain.PictureBoxHelp.CreateGraphics()
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            If txt.IndexOf(vbCrLf) <> -1 Then
                fontsize = 9
            Else
                fontsize = 10
            End If
            If Me.Width < 900 Then
                fontsize = fontsize - 1
            End If
            helpfont = New Font("Segoe UI", fontsize)
            textsize = g.MeasureString(txt, helpfont)
            ' Top of the text is the box height minus the text height. For example, a 40-pixel box
            ' and an 18-pixel text give y = 22. Text taller than the box gives a negative y and
            ' loses its top lines.
            newheight = CInt(frmMain.PictureBoxHelp.Height - textsize.Height)
            brush = New SolidBrush(Color.FromArgb(255, 12, 95, 161))
            ' clr 0 paints a blue backing from x = 2, 2 pixels wider than the text. clr 1 paints
            ' red from x = 24, while the text still starts at x = 2. Any other value draws white
            ' text with no backing.
            Select Case clr
                Case 0
                    g.FillRectangle(brush, New Rectangle(2, newheight, CInt(textsize.Width + 2.0F), CInt(textsize.Height)))
                Case 1

                    g.FillRectangle(Brushes.Red, New Rectangle(24, newheight, CInt(textsize.Width), CInt(textsize.Height)))
            End Select
            g.DrawString(txt, helpfont, Brushes.White, New Point(2, newheight))
            g.Dispose()
            helpfont.Dispose()
            brush.Dispose()
        Catch exc As Exception
        End Try
    End Sub
    Private Sub PictureBoxHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxHelp.Click
        PictureBoxHelp.Refresh()
    End Sub
    ''' <summary>
    ''' Acts only on images under 24 bits per pixel, such as 1-bit or 8-bit indexed ones. It redraws
    ''' the image onto white 24bpp bitmaps, so gt can be created over the result, since
    ''' Graphics.FromImage rejects indexed formats. Images of 24 bits or more are left untouched,
    ''' and gt stays open on the new img for later drawing.
    ''' </summary>
    Public Sub convertto24bit()
        Dim gb As Graphics
        Dim hr As Integer
        Dim vr As Integer
        Dim imgb As Bitmap
        Try
            ' The resolution is read before img is disposed, and CInt rounds it. For example,
            ' 299.7 dpi becomes 300.
            hr = CInt(img.HorizontalResolution)
            vr = CInt(img.VerticalResolution)
            imgb = Nothing
            If Image.GetPixelFormatSize(img.PixelFormat) < 24 Then
                imgb = New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
                gb = Graphics.FromImage(imgb)
                gb.Clear(Color.White)
                gb.DrawImage(img, 0, 0, img.Width, img.Height)
                If img Is Nothing = False Then
                    img.Dispose()
                    img = Nothing
                End If
                ' The old gt is tied to the disposed bitmap, so it must go before a new one is
                ' made over the new img.
                If Not gt Is Nothing Then
                    gt.Dispose()
                    gt = Nothing
                End If
                img = New Bitmap(imgb.Width, imgb.Height, PixelFormat.Format24bppRgb)
                gt = Graphics.FromImage(img)
                gt.Clear(Color.White)
                gt.DrawImage(imgb, 0, 0, imgb.Width, imgb.Height)
                img.SetResolution(hr, vr)
                imgb.Dispose()
                imgb = Nothing
                gb.Dispose()
                gb = Nothing
            End If
        Catch exc As Exception
            frmMain.reporterror("E139", exc.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Beeps, shows the code in the status bar and appends a timestamped "code  message" line to
    ''' errorlog.txt in the temp folder. It has no exception handling of its own: a failure to open
    ''' the log, such as another writer holding it under FileShare.None, propagates to the caller.
    ''' </summary>
    Public Sub reporterror(ByVal code As String, ByVal msg As String)
        Beep()
        ToolStripStatusLabelError.Text = code
        Dim filelog As String = System.IO.Path.GetTempPath & IO.Path.DirectorySeparatorChar & "errorlog.txt"
        Dim logtext As String = DateTime.Now & " " & code & "  " & msg & vbCrLf
        Using fs As FileStream = File.Open(filelog, FileMode.Append, FileAccess.Write, FileShare.None)
            Dim info As Byte() = New UTF8Encoding(True).GetBytes(logtext)
            fs.Write(info, 0, info.Length)
        End Using
    End Sub

    ''' <summary>
    ''' Keeps exactly one in-memory snapshot. Each call disposes the previous bitmap in slot 0 and
    ''' replaces it with a fresh pixel copy of img, then enables the Undo button.
    ''' </summary>
    Public Sub backupfile()
        Try
            ' Lets pending window messages run before the copy is taken.
            Application.DoEvents()
            If Not IsNothing(temp_backup(0)) Then
                temp_backup(0).Dispose()
            End If
            temp_backup(0) = New Bitmap(img)
            ' The resolution is copied explicitly onto the snapshot.
            temp_backup(0).SetResolution(img.HorizontalResolution, img.VerticalResolution)
            frmMain.ButtonMenuUndo.Enabled = True
        Catch exc As Exception
            frmMain.reporterror("E510", exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the object counter, current item, insert flag and mode, then disposes both backup
    ''' slots. GC.Collect is called so the memory of large bitmaps is reclaimed promptly.
    ''' </summary>
    Public Sub clearitems()
        Try
            mCount = 0
            currentitem = 0
            newinsert = 0
            operationtype = ""
            '-------------
            If temp_backup(0) Is Nothing = False Then
                temp_backup(0).Dispose()
                temp_backup(0) = Nothing
            End If
            If temp_backup(1) Is Nothing = False Then
                temp_backup(1).Dispose()
                temp_backup(1) = Nothing
            End If
            System.GC.Collect()
        Catch exc As Exception
            frmMain.reporterror("E511", exc.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FormUndo listing the saved versions of the current page, then reloads the one chosen.
    ''' Any failure is logged as E370.
    ''' </summary>
    Private Sub Undo2Backups_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Undo2Backups.Click
        Dim versionfile As String
        Dim totalfiles As Integer = 0
        Try
            Dim counter As Integer
            Dim tempfile As String = ""
            ' Version files are named tempfolderpages + (100000 + currentpage + 1) + "_" + n +
            ' ".tif", and the scan starts at n = 2. The first missing n gives totalfiles = n - 1.
            ' For example, on page 0 with _2 and _3 present and _4 absent, totalfiles is 3. The
            ' scan stops at 199.
            counter = 2
            Do
                versionfile = tempfolderpages & (100000 + currentpage + 1).ToString & "_" & counter.ToString & ".tif"
                If File.Exists(versionfile) = False Then
                    totalfiles = counter - 1
                    Exit Do
                End If
                counter = counter + 1
                If counter > 199 Then Exit Do
            Loop
            frmundo = New FormUndo
            ' With totalfiles = 3 the list reads 1, 2, "Current", and index 2, "Current", is
            ' preselected.
            For ik As Integer = 1 To totalfiles - 1
                frmundo.ListBox1.Items.Add(ik)
            Next ik
            frmundo.ListBox1.Items.Add("Current")
            Try
                frmundo.ListBox1.SelectedIndex = totalfiles - 1
            Catch exs As Exception
                frmundo.ListBox1.SelectedIndex = frmundo.ListBox1.Items.Count - 1
            End Try
            Dim hratio As Integer
            Dim vratio As Integer
            Dim bfactor As Single
            Dim newfilemaxsize As Integer
            Dim showwidth As Integer
            Dim showheight As Integer

            Try
                ' Scales the thumbnail by physical size rather than pixel count. At 200 x 300 dpi,
                ' a 1000 x 1500 image gives hratio 2, vratio 3 and bfactor (1500/3)/(1000/2) = 1,
                ' which is drawn square. The longer side fills PictureBox1's width. A failed
                ' thumbnail is skipped silently.
                hratio = CInt(img.HorizontalResolution / 100.0!)
                vratio = CInt(img.VerticalResolution / 100.0!)
                bfactor = CSng(img.Height / vratio / (img.Width / hratio))
                newfilemaxsize = frmundo.PictureBox1.Width
                If bfactor > 1 Then
                    showheight = newfilemaxsize
                    showwidth = CInt(newfilemaxsize / bfactor)
                ElseIf bfactor < 1 Then
                    showwidth = newfilemaxsize
                    showheight = CInt(newfilemaxsize * bfactor)
                Else
                    showwidth = newfilemaxsize
                    showheight = newfilemaxsize
                End If
                frmundo.PictureBox1.Image = img.GetThumbnailImage(showwidth, showheight, Nothing, IntPtr.Zero)
            Catch exc As Exception
            End Try
            '---
            frmundo.ButtonOK.Enabled = False
            frmundo.ShowDialog()
            ' FormUndo reports the choice through its Tag. "cancel" or empty only re-zooms and
            ' clears the help banner. Any other value is read with Val as the version number n to
            ' load.
            Select Case CStr(frmundo.Tag)
                Case "cancel", ""
                    Try
                        size_it_zoom()
                        PictureBoxHelp.Refresh()
                    Catch ex As Exception
                    End Try
                Case Else
                    Dim nump As Integer = CInt(Val(frmundo.Tag))
                    versionfile = tempfolderpages & (100000 + currentpage + 1).ToString & "_" & nump.ToString & ".tif"
                    Try
                        ' The displayed image is detached before img is disposed.
                        PictureBox2.Image = Nothing
                    Catch exlk As Exception
                    End Try
                    ' The page's resolution, for a version file that carries none (libgdiplus writes none).
                    Dim pagehres As Single = img.HorizontalResolution
                    Dim pagevres As Single = img.VerticalResolution
                    Try
                        img.Dispose()
                        img = Nothing
                    Catch exlk As Exception
                    End Try
                    Try
                        gt.Dispose()
                        gt = Nothing
                    Catch exlk As Exception
                    End Try
                    ' gpb is disposed along with img and gt.
                    If Not gpb Is Nothing Then
                        gpb.Dispose()
                        gpb = Nothing
                    End If
                    ' mCount is reset because the drawn objects belonged to the image being
                    ' replaced.
                    mCount = 0
                    ' A Bitmap loaded from a path keeps that file open until it is disposed.
                    img = New Bitmap(versionfile)
                    If img.HorizontalResolution < 1 Then img.SetResolution(pagehres, pagevres)
                    size_it_zoom()
                    frmMain.PictureBox2.Refresh()
                    ' sourcebits and outputbits follow the loaded file's pixel depth, which may
                    ' differ from the image it replaces. savetemppage is then called on the
                    ' reloaded image.
                    sourcebits = Image.GetPixelFormatSize(img.PixelFormat)
                    outputbits = sourcebits
                    Application.DoEvents()
                    savetemppage()
            End Select
        Catch exc As Exception
            frmMain.reporterror("E370", exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces img with a fresh copy of temp_backup(m), builds a new gt over it and copies the
    ''' backup's resolution. It then re-zooms and resets mCount. temp_backup(m) must hold a bitmap,
    ''' and backupfile fills slot 0.
    ''' </summary>
    Public Sub restore(ByVal m As Integer)
        Try
            PictureBoxHelp.Refresh()
            '----
            img.Dispose()
            img = Nothing
            If IsNothing(gt) = False Then
                gt.Dispose()
                gt = Nothing
            End If
            ' A copy is taken rather than the backup itself, so later drawing through gt leaves
            ' the snapshot intact.
            img = New Bitmap(temp_backup(m))
            gt = Graphics.FromImage((img))
            img.SetResolution(temp_backup(m).HorizontalResolution, temp_backup(m).VerticalResolution)
            '---
            size_it_zoom()
            frmMain.PictureBox2.Refresh()
            mCount = 0
        Catch exc As Exception
            frmMain.reporterror("E514", exc.Message)
        End Try
    End Sub
    Private Sub Deletelastobject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Deletelastobject.Click
        ' Deletes the item at index mCount, the highest index.
        frmMain.deletecurrentitem(mCount)
    End Sub
    Private Sub DeleteAllObjects_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteAllObjects.Click
        Dim i As Integer
        ' Walks from mCount down to 0, so the highest index is removed first and index 0 is
        ' included.
        For i = mCount To 0 Step -1
            frmMain.deletecurrentitem(i)

        Next
    End Sub
    Private Sub ContextMenuStripUndo_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripUndo.Opening
        Dim versionfile As String
        '---
        clearscreen()
        ' Both delete entries are enabled for two or more objects. One object enables only "delete
        ' last", and zero or fewer disables both.
        If mCount > 1 Then
            DeleteAllObjects.Enabled = True
            Deletelastobject.Enabled = True
        ElseIf mCount = 1 Then
            DeleteAllObjects.Enabled = False
            Deletelastobject.Enabled = True
        Else
            DeleteAllObjects.Enabled = False
            Deletelastobject.Enabled = False
        End If
        ' Backup restore options depend only on version file _1 of the current page. Undo2Backups
        ' itself starts its scan at _2.
        versionfile = tempfolderpages & (100000 + currentpage + 1).ToString & "_1.tif"
        If File.Exists(versionfile) = True Then
            Undo2Backups.Enabled = True
            RestorePage.Enabled = True
        Else
            Undo2Backups.Enabled = False
            RestorePage.Enabled = False
        End If
    End Sub

    Private Sub ContextMenuStripHelp_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripHelp.Opening
        Dim filelog As String
        ' Same path that reporterror appends to, so the entry is enabled only once an error has
        ' been logged.
        filelog = System.IO.Path.GetTempPath & IO.Path.DirectorySeparatorChar & "errorlog.txt"
        If File.Exists(filelog) = True Then
            OpenErrorLog.Enabled = True
        Else
            OpenErrorLog.Enabled = False
        End If
        ' Registration is offered only in the demo build.
        If demoversion = True Then
            RegistrationToolStripMenuItem.Enabled = True
        Else
            RegistrationToolStripMenuItem.Enabled = False
        End If
    End Sub
    Private Sub NextPageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextPageToolStrip.Click
        ' Passes the neighbouring page number to openpage; no bounds check is made here.
        openpage(currentpage + 1, False)
    End Sub
    Private Sub PriorPageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PriorPageToolStrip.Click
        openpage(currentpage - 1, False)
    End Sub
    Private Sub RotateZoomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateZoomToolStripMenuItem.Click
        Dim msg As String = ""
        '-----------
        msg = msg & vbCrLf & "For Rotation and Zoom, use the options on the left sidebar."
        msg = msg & vbCrLf & "You can also use the following shortcut keys:"
        msg = msg & vbCrLf & "CTRL R to rotate clockwise"
        msg = msg & vbCrLf & "CTRL L to rotate counter-clockwise"
        msg = msg & vbCrLf & "CTRL + to zoom in"
        msg = msg & vbCrLf & "CTRL - to zoom out"
        MessageBox.Show(msg, "Rotate and zoom", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
