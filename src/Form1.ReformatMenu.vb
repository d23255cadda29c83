' Runs the Reformat menu of the main form: whole-image edits such as brightness, contrast,
' rotation, flips, resolution, deskew, despeckle, colour and transparency. Most handlers first
' call startfilemodification, which confirms pending markups after a prompt, converts to 24-bit
' and backs the file up, and they stop if it returns False. Slider-style edits copy img into
' temp_darken and open FormDarken with a Tag and nine levels. One-shot edits change img, redisplay
' it, then open FormKeep, whose Tag picks savetemppage or restore(0). A few handlers only set
' operationtype and a cursor, so the work happens on later clicks on PictureBox2.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the help text about Reformat versus Markup edits in a modal FormHelp; nothing in the
    ''' image or markup state is touched.
    ''' </summary>
    Private Sub ReadmefirstToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadmefirstToolStripMenuItem1.Click
        Dim m As String
        m = "There are two types of image edit options:"
        m = m & vbNewLine
        m = m & vbNewLine & "1. 'Reformat' options that affect the whole image. Examples: resolutions, rotation, deskewing, colorizing, darkening, etc."
        m = m & vbNewLine
        m = m & vbNewLine & "2. 'Markup' options. These are individual markup inserts. Examples: text annotations, highlights, redactions, image inserts, and many more."
        m = m & vbNewLine
        m = m & vbNewLine & "You can create many different Markup objects on a page. Till confirmed, the objects can be dragged, edited, deleted. "
        m = m & vbNewLine & vbNewLine
        m = m & "The pending markup objects are automatically confirmed when you open another page, when you move from the Markup window to the Reformat window, and before you save the file."
        m = m & "You can also confirm the markups anytime with an option in the Markup dropdown menu. Backup files are created each time markups are confirmed. Once confirmed, the objects can no longer be edited. "
        m = m & "Restore options are available in the Undo menu. allowing you to return to backups copies. The last set of markup objects can also be recalled."

        frmHelp = New FormHelp
        frmHelp.Text = "Reformat And Markups"
        frmHelp.Height = 457
        frmHelp.TextBox1.Height = 365
        frmHelp.TextBox1.Text = m
        ' Clearing the selection after setting Text leaves no text highlighted when the dialog
        ' opens.
        frmHelp.TextBox1.SelectedText = ""
        frmHelp.TextBox1.SelectionLength = 0
        frmHelp.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only switches the picture box into the outline-an-area mode; the copy happens later, when
    ''' the user drags on PictureBox2 under operationtype "copypaste".
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ' Panning is switched off so a drag outlines an area instead of scrolling the page.
        setpanscroll(False)
        operationtype = "copypaste"
        frmMain.PictureBox2.Cursor = System.Windows.Forms.Cursors.Cross
        frmMain.helpmessage("Outline area", 0, 0)
        currentitem = 0
    End Sub



    ''' <summary>
    ''' Warns that confirming markups is final and reports the choice made in FormClosingPrompt
    ''' through its Tag. "close" gives True and "cancel" gives False. Any other Tag, including
    ''' Nothing, reaches End Function and returns False, the Boolean default, so the caller treats
    ''' it as a cancel.
    ''' </summary>
    Function prereformat() As Boolean
        Dim m As String
        m = "The pending markups become final when you enter the reformat options. Once final, the markups can no longer be edited. " & vbNewLine & vbNewLine & "If you must make changes, the Undo options can restore the document, and the last markup objects can be recalled."
        Dim dia As New FormClosingPrompt
        dia.Text = "Reformat"
        dia.Label1.Text = m
        ' Only one button is left, relabelled OK, so the dialog is a notice with OK or cancel and
        ' cannot save.
        dia.ButtonSave.Visible = False
        dia.ButtonNoSave.Text = "OK"
        dia.ShowDialog()
        Dim s As String
        s = dia.Tag

        Select Case s
            Case "close"
                Return True
            Case "cancel"
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Cancelling the event keeps the Modify menu closed whenever initiatemodifications refuses.
    ''' </summary>
    Private Sub ContextMenuStripModify_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripModify.Opening
        If initiatemodifications() = False Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Prepares the shared drawing state before any reformat runs, and returns False only when more
    ''' than one process with the given name is running. gt is always rebuilt on the current img, so
    ''' later drawing hits the bitmap that is actually shown.
    ''' </summary>
    Function initiatemodifications() As Boolean
        clearscreen()
        Dim instances As Integer = 0
        Dim p As System.Diagnostics.Process
        ' Each running process with this name adds one. A count of one is taken as this instance
        ' alone, and two or more block reformatting.
        For Each p In System.Diagnostics.Process.GetProcessesByName("ZalraRo")
            instances = instances + 1
        Next
        If instances > 1 Then
            MessageBox.Show("Reformat functions are not available if more than one ZalraRo instance is open.", "Markup and reformat", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' The old Graphics may belong to a bitmap that has since been replaced, so it is released
        ' and rebuilt below.
        If Not gt Is Nothing Then
            gt.Dispose()
            gt = Nothing
        End If

        Dim n As Integer
        n = Image.GetPixelFormatSize(img.PixelFormat)

        ' Images under 24 bits per pixel, such as 1-bit mono or 8-bit indexed, are converted
        ' first. Graphics.FromImage throws on indexed pixel formats.
        If n < 24 Then
            convertto24bit()
            gt = Graphics.FromImage(img)
        End If

        ' For images already at 24 bits or more, gt is created here instead.
        If gt Is Nothing Then gt = Graphics.FromImage(img)

        ' gpb draws straight onto the picture box and is made only once, then reused.
        If gpb Is Nothing Then
            gpb = PictureBox2.CreateGraphics()
            gpb.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        End If

        ' The Single resolutions are rounded into Integers, so 299.9 dpi shows as 300 in the menu
        ' caption.
        Dim x, y As Integer
        x = img.HorizontalResolution
        y = img.VerticalResolution
        ResolutionToolStripMenuItem.Text = "Resolution (" & x & "x" & y & ")"
        frmMain.Undo2Backups.Enabled = True
        Return True
    End Function

    ''' <summary>
    ''' The common gate for every edit. With pending markups (mCount &gt; 0) the user must accept
    ''' the prompt. The image is then made 24-bit, markups are saved into it, and a backup is
    ''' written. Without markups there is no prompt and no markup save. False comes only from a
    ''' refused prompt, and callers then leave without changing anything.
    ''' </summary>
    Function startfilemodification() As Boolean
        If mCount > 0 Then
            If prereformat() = True Then
                frmMain.convertto24bit()
                ' DoEvents lets the form repaint between the long steps. The order keeps the
                ' backup taken after markups are merged into the 24-bit image.
                Application.DoEvents()
                frmMain.savemarkup()
                Application.DoEvents()
                frmMain.backupfile()
                Return True
            Else
                Return False
            End If
        Else
            frmMain.convertto24bit()
            Application.DoEvents()
            frmMain.backupfile()
            Return True
        End If
    End Function
    ''' <summary>
    ''' Opens FormDarken on a snapshot of the image. temp_darken keeps the untouched copy, and the
    ''' Tag and levels tell the form which adjustment and which nine steps to offer.
    ''' </summary>
    Private Sub DarkenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DarkenToolStripMenuItem1.Click
        If startfilemodification() = False Then Exit Sub
        If Not temp_darken Is Nothing Then temp_darken.Dispose()
        temp_darken = New Bitmap(img)
        ' The copy gets the source dpi so the snapshot keeps the page's physical size.
        temp_darken.SetResolution(img.HorizontalResolution, img.VerticalResolution)
        frmdarken = New FormDarken
        frmdarken.Text = "Darken"
        frmdarken.Tag = "d"
        ' Level 0 is zero in every FormDarken setup in this file, and darken rises from 15 to 140.
        frmdarken.levels(0) = 0
        frmdarken.levels(1) = 15
        frmdarken.levels(2) = 30
        frmdarken.levels(3) = 45
        frmdarken.levels(4) = 60
        frmdarken.levels(5) = 80
        frmdarken.levels(6) = 100
        frmdarken.levels(7) = 120
        frmdarken.levels(8) = 140
        frmdarken.Left = frmMain.Left + 10
        frmdarken.Top = frmMain.Top + 150
        frmdarken.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same snapshot and dialog setup as darken, but with Tag "b".
    ''' </summary>
    Private Sub BrightenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrightenToolStripMenuItem1.Click
        If startfilemodification() = False Then Exit Sub


        If Not temp_darken Is Nothing Then temp_darken.Dispose()
        temp_darken = New Bitmap(img)
        temp_darken.SetResolution(img.HorizontalResolution, img.VerticalResolution)
        frmdarken = New FormDarken
        frmdarken.Text = "Brightness"
        frmdarken.Tag = "b"
        frmdarken.levels(0) = 0
        ' Brightness levels are negative and grow in size, from -25 to -260.
        frmdarken.levels(1) = -25
        frmdarken.levels(2) = -50
        frmdarken.levels(3) = -75
        frmdarken.levels(4) = -105
        frmdarken.levels(5) = -135
        frmdarken.levels(6) = -170
        frmdarken.levels(7) = -210
        frmdarken.levels(8) = -260
        frmdarken.Left = frmMain.Left + 10
        frmdarken.Top = frmMain.Top + 150
        frmdarken.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same setup with Tag "contrast".
    ''' </summary>
    Private Sub ContrastToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContrastToolStripMenuItem2.Click
        If startfilemodification() = False Then Exit Sub

        If Not temp_darken Is Nothing Then temp_darken.Dispose()
        temp_darken = New Bitmap(img)
        temp_darken.SetResolution(img.HorizontalResolution, img.VerticalResolution)
        frmdarken = New FormDarken
        frmdarken.Text = "Contrast"
        frmdarken.Tag = "contrast"
        frmdarken.levels(0) = 0
        ' Contrast levels are factors from 1.05 to 2.5. Level 0 stays at zero, as in the other
        ' setups.
        frmdarken.levels(1) = 1.05
        frmdarken.levels(2) = 1.25
        frmdarken.levels(3) = 1.45
        frmdarken.levels(4) = 1.65
        frmdarken.levels(5) = 1.85
        frmdarken.levels(6) = 2.05
        frmdarken.levels(7) = 2.25
        frmdarken.levels(8) = 2.5
        frmdarken.Left = frmMain.Left + 10
        frmdarken.Top = frmMain.Top + 150
        frmdarken.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same FormDarken setup with Tag "sharpen" and levels 20 to 160 in steps of 20. Unlike the
    ''' other setups it does not copy the resolution onto temp_darken.
    ''' </summary>
    Private Sub SharpenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If startfilemodification() = False Then Exit Sub

        If Not temp_darken Is Nothing Then temp_darken.Dispose()
        temp_darken = New Bitmap(img)
        frmdarken = New FormDarken
        frmdarken.Text = "Sharpen"
        frmdarken.Tag = "sharpen"
        frmdarken.levels(0) = 0
        frmdarken.levels(1) = 20
        frmdarken.levels(2) = 40
        frmdarken.levels(3) = 60
        frmdarken.levels(4) = 80
        frmdarken.levels(5) = 100
        frmdarken.levels(6) = 120
        frmdarken.levels(7) = 140
        frmdarken.levels(8) = 160
        frmdarken.Left = frmMain.Left + 10
        frmdarken.Top = frmMain.Top + 150
        frmdarken.ShowDialog()
    End Sub
    ''' <summary>
    ''' Colourizes img and shows the result, then lets FormKeep decide. "accept" saves the temp
    ''' page. "undo" puts back the previous outputbits and restores the backup. Any other Tag does
    ''' neither and leaves the colourized image in place.
    ''' </summary>
    Private Sub ColorizeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorizeToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub

        Dim op As Integer
        ' outputbits is saved first because the colourized result is forced to 24 bits, and undo
        ' must put the old depth back.
        op = outputbits
        colorize()
        outputbits = 24
        Application.DoEvents()
        frmMain.displaynew("")
        Application.DoEvents()
        frmKeep = New FormKeep
        frmKeep.Left = Me.Left + 200
        frmKeep.Top = Me.Top + 200
        frmKeep.ShowDialog()
        If frmKeep.Tag = "accept" Then
            frmMain.savetemppage()

        ElseIf frmKeep.Tag = "undo" Then
            outputbits = op
            frmMain.restore(0)
        End If


    End Sub
    ''' <summary>
    ''' Needs no backup because picking a colour does not change the image. Cursors are created on
    ''' first use only.
    ''' </summary>
    Private Sub PickPixelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PickPixelToolStripMenuItem.Click

        If cursor_pick Is Nothing Then createcursors()
        frmMain.PictureBox2.Cursor = cursor_pick
        operationtype = "colorpick"
        helpmessage(" Click a color", 0, 0)
    End Sub
    ''' <summary>
    ''' rotatepage receives the angle in degrees, while the flip handlers below pass 1000 and 2000
    ''' to the same routine.
    ''' </summary>
    Private Sub ClockwiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClockwiseToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub
        rotatepage(90)
    End Sub
    Private Sub CounterclockwiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CounterclockwiseToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub

        rotatepage(270)
    End Sub
    Private Sub UpsideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpsideToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub

        rotatepage(180)
    End Sub


    Private Sub FlipHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlipHorizontalToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub

        rotatepage(1000)
    End Sub
    Private Sub FlipVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlipVerticalToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub

        rotatepage(2000)
    End Sub


    ''' <summary>
    ''' The combo box text is passed trimmed to setnewresolution, and False keeps the pixels as they
    ''' are. Any exception from the dialog or the call is caught and dropped, so a failure leaves no
    ''' message.
    ''' </summary>
    Private Sub NoResamplingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoResamplingToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub


        Try
            Dim f As New FormResolution
            f.Text = "Resolution, without resampling"
            f.ShowDialog()
            If f.Tag = "ok" Then

                setnewresolution(f.ComboBox1.Text.Trim, False)
            Else
                Exit Sub
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the no-resampling handler, with True so the pixels are resampled to the new
    ''' resolution.
    ''' </summary>
    Private Sub WithResamplingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WithResamplingToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub

        Try
            Dim f As New FormResolution
            f.Text = "Resolution, with resampling"
            f.ShowDialog()
            If f.Tag = "ok" Then
                setnewresolution(f.ComboBox1.Text.Trim, True)
            Else
                Exit Sub
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same keep-or-undo flow as colourize. outputbits is not saved here, so undo only restores the
    ''' backup.
    ''' </summary>
    Private Sub DespeckleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DespeckleToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub
        despeckle()
        Application.DoEvents()
        frmMain.displaynew("")
        Application.DoEvents()
        frmKeep = New FormKeep
        frmKeep.Left = Me.Left + 200
        frmKeep.Top = Me.Top + 200
        frmKeep.ShowDialog()
        If frmKeep.Tag = "accept" Then
            frmMain.savetemppage()

        ElseIf frmKeep.Tag = "undo" Then
            frmMain.restore(0)
        End If

    End Sub
    ''' <summary>
    ''' Measures the skew with deskew_auto and turns the page the other way onto a white 24-bit
    ''' canvas. Angles above 89 or below -90 end the handler, after the backup has already been
    ''' made. At a = 0 the else branch runs: the canvas is w x h, there is no shift, and the page is
    ''' copied unchanged.
    ''' </summary>
    Private Sub AutomaticToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomaticToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub

        frmMain.PictureBox2.Cursor = System.Windows.Forms.Cursors.Default
        Dim a As Single
        a = ModuleDeskew.deskew_auto()

        ' The measured skew is negated so the drawing turns against it.
        a = -a
        If a > 89 Or a < -90 Then Exit Sub
        Dim w As Integer
        w = img.Width
        Dim h As Integer
        h = img.Height

        Dim cc As Single = 0
        Dim x, y As Integer
        ' The dpi is kept in Integers so it can be put back on the new bitmap, which does not take
        ' it from img.
        x = img.HorizontalResolution
        y = img.VerticalResolution

        ' Degrees to radians, so a = 3 gives cc of about 0.0524.
        cc = a / 180 * Math.PI

        Dim imgtemp As System.Drawing.Bitmap = Nothing
        Dim g As Graphics = Nothing
        If a > 0 Then
            ' The three points are where the source's upper-left, upper-right and lower-left
            ' corners land. DrawImage fills the parallelogram they define, which turns the page by
            ' cc around its top-left corner.
            Dim relPt0, relPt1, relPt2 As PointF
            relPt0 = New PointF(0, 0)
            relPt1 = New PointF(Cos(cc) * w, Sin(cc) * w)
            relPt2 = New PointF(-Sin(cc) * h, Cos(cc) * h)

            ' The canvas is the bounding box of the turned page: width Cos*w + Sin*h, height Sin*w
            ' + Cos*h. Example: w = 1000, h = 2000, a = 3 gives about 1103 x 2050. Option Strict
            ' Off rounds these Single sizes to Integer.
            imgtemp = New Drawing.Bitmap(relPt1.X - relPt2.X, relPt1.Y + Cos(cc) * h, PixelFormat.Format24bppRgb)
            g = Graphics.FromImage(imgtemp)
            g.Clear(Color.White)

            ' For a positive angle relPt2.X is negative, so the lower-left corner would land left
            ' of the canvas. Shifting right by Sin*h keeps the whole page inside.
            g.TranslateTransform(Sin(cc) * h, 0)
            g.DrawImage(img, {relPt0, relPt1, relPt2})
            g.ResetTransform()
        Else
            Dim relPt0, relPt1, relPt2 As PointF
            relPt0 = New PointF(0, 0)
            relPt1 = New PointF(Cos(cc) * w, Sin(cc) * w)
            relPt2 = New PointF(-Sin(cc) * h, Cos(cc) * h)


            ' Here Sin is negative, so -Sin*h and -Sin*w are positive. The box has the same size
            ' as in the other branch, written with the sign flipped.
            imgtemp = New Drawing.Bitmap(-Sin(cc) * h + Cos(cc) * w, Cos(cc) * h - Sin(cc) * w, PixelFormat.Format24bppRgb)

            g = Graphics.FromImage(imgtemp)
            g.Clear(Color.White)
            ' For a negative angle relPt1.Y is negative, so the page would rise above the canvas.
            ' Shifting down by -Sin*w brings it back.
            g.TranslateTransform(0, -Sin(cc) * w)
            g.DrawImage(img, {relPt0, relPt1, relPt2})
            g.ResetTransform()

        End If

        ' The old image is cleared through gt before img is replaced, so nothing of it stays in
        ' that drawing surface.
        gt.Clear(Color.White)

        ' img receives a clone, so imgtemp and g can be disposed at the end without touching the
        ' displayed image.
        img = imgtemp.Clone
        img.SetResolution(x, y)

        frmMain.displaynew("")

        Application.DoEvents()

        frmKeep = New FormKeep
        frmKeep.Left = Me.Left + 200
        frmKeep.Top = Me.Top + 200
        frmKeep.ShowDialog()

        If frmKeep.Tag = "accept" Then
            frmMain.savetemppage()

        ElseIf frmKeep.Tag = "undo" Then
            frmMain.restore(0)
        End If

        ' imgtemp is set in both branches, so the bitmap and its Graphics are always released once
        ' the user has chosen.
        If imgtemp Is Nothing = False Then

            imgtemp.Dispose()
            imgtemp = Nothing
            g.Dispose()
            g = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Only arms the manual mode. The turn is done later from the line the user draws, under
    ''' operationtype "deskew".
    ''' </summary>
    Private Sub ManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub


        frmMain.PictureBox2.Cursor = System.Windows.Forms.Cursors.Cross
        operationtype = "deskew"
        helpmessage(" Please draw the skew line", 0, 0)
    End Sub
    ''' <summary>
    ''' Inverts at once, with no FormKeep prompt, once the backup is made.
    ''' </summary>
    Private Sub InvertToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InvertToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub
        invert()

    End Sub
    Private Sub MonoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonoToolStripMenuItem.Click
        Me.startmono()
    End Sub

    ''' <summary>
    ''' Mono conversion with the same keep-or-undo flow as colourize, including putting back
    ''' outputbits on undo.
    ''' </summary>
    Sub startmono()
        If startfilemodification() = False Then Exit Sub

        Dim op As Integer
        op = outputbits
        frmMain.convert2mono()
        Application.DoEvents()
        frmMain.displaynew("")
        Application.DoEvents()
        frmKeep = New FormKeep
        frmKeep.Left = Me.Left + 200
        frmKeep.Top = Me.Top + 200
        frmKeep.ShowDialog()
        If frmKeep.Tag = "accept" Then
            frmMain.savetemppage()

        ElseIf frmKeep.Tag = "undo" Then
            outputbits = op
            frmMain.restore(0)
        End If
    End Sub

    ''' <summary>
    ''' Same as startmono, but pending markups are saved before the gate runs.
    ''' </summary>
    Sub tomono()
        If mCount > 0 Then frmMain.savemarkup()
        If startfilemodification() = False Then Exit Sub

        Dim op As Integer
        op = outputbits
        frmMain.convert2mono()
        Application.DoEvents()
        frmMain.displaynew("")
        Application.DoEvents()
        frmKeep = New FormKeep
        frmKeep.Left = Me.Left + 200
        frmKeep.Top = Me.Top + 200
        frmKeep.ShowDialog()
        If frmKeep.Tag = "accept" Then
            frmMain.savetemppage()

        ElseIf frmKeep.Tag = "undo" Then
            outputbits = op
            frmMain.restore(0)
        End If
    End Sub
    ''' <summary>
    ''' Asks for one colour to make fully transparent and shows the result over a tiled background
    ''' so the clear areas can be seen. The background is reset after FormKeep whatever the user
    ''' chose.
    ''' </summary>
    Private Sub MakeAColor100TransparentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeAColor100TransparentToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub

        Dim s1 As String
        s1 = "In the following color dialog, please select the color that you wish to be 100% transparent. The 'transparent color' will be shown in the test display on a tiled background. Note, only PNG, TIFF or BMP formats support this option."
        s1 = s1 & vbNewLine & vbNewLine & "Click OK to continue."
        ' Cancel here leaves after the backup but before any change.
        If MessageBox.Show(s1, "Transparency", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        If frmMain.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim op As Integer
            op = outputbits
            Dim x, y As Integer
            x = img.HorizontalResolution
            y = img.VerticalResolution
            ' The chosen color becomes fully transparent. outputbits is set to 24 and is put back
            ' on undo. libgdiplus makes no colour transparent in a 24-bit bitmap; a 32-bit ARGB
            ' copy takes it.
            img = New Bitmap(img)
            img.MakeTransparent(ColorDialog1.Color)
            outputbits = 24
            ' The tile image comes from another picture box on the main form and is shown behind
            ' the transparent pixels.
            PictureBox2.BackgroundImage = CType(frmMain.PictureBoxTile.Image, Bitmap)
            PictureBox2.BackgroundImageLayout = ImageLayout.Tile

            ' The copy made above does not keep the dpi, so the saved values are put back.
            img.SetResolution(x, y)
            frmMain.displaynew("")
            Application.DoEvents()
            frmKeep = New FormKeep
            frmKeep.Left = Me.Left + 200
            frmKeep.Top = Me.Top + 200
            frmKeep.ShowDialog()
            If frmKeep.Tag = "accept" Then
                frmMain.savetemppage()

            ElseIf frmKeep.Tag = "undo" Then
                outputbits = op
                frmMain.restore(0)
            End If
            PictureBox2.BackColor = Color.FromKnownColor(KnownColor.Control)
            PictureBox2.BackgroundImage = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Warns about formats and then opens FormDarken with Tag "transparency". Its levels run down
    ''' from 90 to 40.
    ''' </summary>
    Private Sub TransparencyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransparencyToolStripMenuItem.Click

        If startfilemodification() = False Then Exit Sub

        Dim s1 As String
        s1 = "Please note! When using this option, the file must be saved in PNG, TIFF or BMP format. Transparency is not supported in GIF or JPEG."
        s1 = s1 & vbNewLine & vbNewLine & "Do you wish to proceed?"

        If MessageBox.Show(s1, "Transparency", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        If Not temp_darken Is Nothing Then temp_darken.Dispose()
        temp_darken = New Bitmap(img)
        temp_darken.SetResolution(img.HorizontalResolution, img.VerticalResolution)
        frmdarken = New FormDarken
        frmdarken.Text = "Transparency"
        frmdarken.Tag = "transparency"
        frmdarken.levels(0) = 0
        frmdarken.levels(1) = 90
        frmdarken.levels(2) = 85
        frmdarken.levels(3) = 70
        frmdarken.levels(4) = 65
        frmdarken.levels(5) = 60
        frmdarken.levels(6) = 55
        frmdarken.levels(7) = 50
        frmdarken.levels(8) = 40
        frmdarken.Left = frmMain.Left + 10
        frmdarken.Top = frmMain.Top + 150
        frmdarken.ShowDialog()
    End Sub
    ''' <summary>
    ''' op is treated as a percentage and scaled to 0–255 with Integer rounding, so 40 gives 102 and
    ''' 90 gives 229.5, rounded to 230. Results above 252 become 255, so 99 stays at 252 and 100
    ''' gives 255.
    ''' </summary>
    Sub maketransparent(ByVal op As Integer)

        op = op * 2.55

        If op > 252 Then op = 255

        RenderTransparent(Color.FromArgb(0, 0, 0, 0), op)
        Application.DoEvents()
        frmMain.displaynew("fast")

        ' Shown after every call, because saving as GIF or JPEG would lose the transparency.
        frmMain.helpmessage(" Save file in PNG, TIFF or BMP format," & vbNewLine & " not GIF or JPEG format", 0, 0)

    End Sub

    ''' <summary>
    ''' Picks a fill colour and then arms the flood mode. The fill happens on a later click under
    ''' operationtype "colorflood". The dialog starts with the last colour used, and cancelling
    ''' leaves ColorFlooding and operationtype unchanged, although the backup has already been made.
    ''' </summary>
    Private Sub FloodingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FloodingToolStripMenuItem.Click
        If startfilemodification() = False Then Exit Sub
        frmMain.helpmessage(" Specify the color and click area to fill", 0, 0)
        frmMain.ColorDialog1.Color = ColorFlooding
        frmMain.ColorDialog1.FullOpen() = False
        If frmMain.ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ColorFlooding = frmMain.ColorDialog1.Color
            operationtype = "colorflood"
            If cursor_flood Is Nothing Then createcursors()
            frmMain.PictureBox2.Cursor = cursor_flood
        Else
            Exit Sub
        End If
    End Sub

End Class
