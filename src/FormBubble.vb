' Builds a speech-bubble bitmap from the dialog's text, fill colour and pointer choice, and stores
' it as an image item in the shared per-item arrays (mImage, mPaths, mOptions, mArray, mText,
' mColors, mvalidate) before refreshing frmMain.PictureBox2. createbubble measures the text in 48
' pt Arial and sizes a frame with bevelled corners and a triangular pointer above or below it. It
' then fills and outlines that frame and draws the text centred inside it. The form's Tag chooses
' the outcome: empty adds a new item at mCount, and "edit" replaces the item at currentitem,
' keeping its position and showing frmMain.PanelResize at its corner. The colour button sets the
' text box background, which OK passes on as the fill.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Public Class FormBubble

    Private Sub FormBubble_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Puts the caret after any text already in the box rather than at its start.
        If TextBox1.Text <> "" Then TextBox1.SelectionStart = TextBox1.Text.Length

        Label1.Text = "The frame and text can resized when completed."

        Me.TextBox1.Focus()

        ' The downward pointer is preselected only for a new bubble, when Tag is empty.
        If Me.Tag = "" Then RadioButtonBottom.Checked = True

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' The text box's BackColor, set by Buttoncolor_Click, doubles as the bubble fill.
        createbubble(TextBox1.Text, RadioButtonTop.Checked, TextBox1.BackColor, Me.Tag)

    End Sub

    Public Sub createbubble(ByVal txt As String, ByVal top As Boolean, ByVal clr As Color, ByVal tg As String)

        ' Splitting on line feeds only leaves any carriage return at the end of each piece, where
        ' it counts toward the length check below.
        Dim txtarray As String() = txt.Split(ControlChars.Lf)

        Dim lns As String = txtarray.Length

        Dim xshift As Integer = 0
        Dim yshift As Integer = 0

        Dim nwbackcolor As Color = Color.FromArgb(255, 250, 250, 250)

        ' One overlong line rejects the whole bubble before anything is drawn or stored.
        For j As Integer = 0 To lns - 1
            If txtarray(j).Length > 50 Then
                MessageBox.Show("Lines must have fewer than 50 characters", "Note", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        Next

        ' ratiox and ratioy relate img's pixels to PictureBox2's image; the edit branch divides by
        ' them to place the resize handle.
        ratiox = img.Width / frmMain.PictureBox2.Image.Width
        ratioy = img.Height / frmMain.PictureBox2.Image.Height
        ' A screen Graphics is used only to measure the multi-line text and is disposed before
        ' drawing starts.
        Dim g As Graphics = frmMain.PictureBoxUtil.CreateGraphics
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center

        Dim font As New Font("Arial", 48)
        Dim size As SizeF = g.MeasureString(txt, font)
        g.Dispose()

        ' The frame is the text size plus 10%, at least 400 wide and at least half as tall as it
        ' is wide. For example, text of 300 x 80 gives 330 x 88, which is raised to 400 x 200.
        Dim rect As New Rectangle(0, 0, size.Width * 1.1, size.Height * 1.1)

        If rect.Width < 400 Then rect.Width = 400
        If rect.Height < rect.Width / 2 Then rect.Height = rect.Width / 2

        ' The bitmap adds room for the 20 px offset and the pointer: a 400 x 200 frame gives 440 x
        ' 264, and the frame plus a 40 px pointer reaches y = 260.
        Dim bm As New Bitmap(rect.Width * 1.1, rect.Height * 1.32, Imaging.PixelFormat.Format32bppArgb)
        Dim g2 As Graphics = Graphics.FromImage(bm)
        ' Every pixel of exactly this colour becomes transparent later through MakeTransparent.
        g2.Clear(nwbackcolor)

        rect.X = 20
        rect.Y = 20

        ' The corner cut is width/48 and the pointer height is a fifth of the frame height. For
        ' 400 x 200 that gives 8 and 40, and the pointer base runs from 180 to 220 across the
        ' frame.
        Dim bwidth As Integer = rect.Width / 48
        Dim bheight As Integer = rect.Height / 5

        Dim bheight2 As Single = bheight / 2
        Dim bwidth2 As Single = rect.Width / 2

        'draw speech bubble
        Dim path As New GraphicsPath()

        ' With the pointer on top, the body is shifted down by bheight so the apex sits at rect.Y.
        ' Consecutive AddLine segments are joined automatically, which forms the bevelled corners.
        If top Then
            path.AddLine(rect.X + bwidth, rect.Y + bheight, rect.X + bwidth + bwidth, rect.Y + bheight)
            path.AddLine(rect.X + bwidth2 - bheight2, rect.Y + bheight, rect.X + bwidth2, rect.Y)
            path.AddLine(rect.X + bwidth2, rect.Y, rect.X + bwidth2 + bheight2, rect.Y + bheight)
            path.AddLine(rect.X + bwidth2 + bheight2, rect.Y + bheight, rect.X + rect.Width - bwidth, rect.Y + bheight)
            path.AddLine(rect.X + rect.Width, rect.Y + bheight + bwidth, rect.X + rect.Width, rect.Y + bheight + rect.Height - bwidth)
            path.AddLine(rect.X + rect.Width - bwidth, rect.Y + bheight + rect.Height, rect.X + bwidth, rect.Y + bheight + rect.Height)
            path.AddLine(rect.X, rect.Y + bheight - bwidth + rect.Height - 0, rect.X, rect.Y + bheight + bwidth)
            path.CloseFigure()

        Else
            ' With the pointer at the bottom, the body fills rect and the apex hangs bheight below
            ' its centre.
            path.AddLine(rect.X, rect.Y + bwidth, rect.X + bwidth, rect.Y)
            path.AddLine(rect.X + rect.Width - bwidth, rect.Y, rect.X + rect.Width, rect.Y + bwidth)
            path.AddLine(rect.X + rect.Width, rect.Y + rect.Height - bwidth, rect.X + rect.Width - bwidth, rect.Y + rect.Height)
            path.AddLine(rect.X + bwidth2 + bheight2, rect.Y + rect.Height, rect.X + bwidth2, rect.Y + rect.Height + bheight)
            path.AddLine(rect.X + bwidth2, rect.Y + rect.Height + bheight, rect.X + bwidth2 - bheight2, rect.Y + rect.Height)
            path.AddLine(rect.X + bwidth, rect.Y + rect.Height, rect.X, rect.Y + rect.Height - bwidth)
            path.CloseFigure()

        End If

        Application.DoEvents()

        Dim textcolor As Color = Color.Black
        Dim textcolor2 As Color = Color.Black

        Dim redsq As Integer = clr.R
        Dim greensq As Integer = clr.G
        Dim bluesq As Integer = clr.B
        Dim totalsq As Integer = redsq + greensq + bluesq

        ' A dark fill (R+G+B under 200) gets white text and an outline in a darker shade of the
        ' fill; otherwise both are black. For example, fill (60, 60, 60) sums to 180 and gives an
        ' outline of (40, 40, 40).
        If totalsq < 200 Then
            textcolor = Color.FromArgb(255, redsq / 1.5, greensq / 1.5, bluesq / 1.5)
            textcolor2 = Color.White
        End If
        ' Integer division sets the outline width: 6 px for frame widths 400 to 799, and 7 px from
        ' 800.
        Dim scale As Integer = 5 + rect.Width \ 400
        Dim brush As New SolidBrush(textcolor)
        Dim pen As New Pen(brush, scale)

        'fill the path with the chosen color and draw its outline
        g2.FillPath(New SolidBrush(clr), path)
        g2.DrawPath(pen, path)

        ' This offset centres the measured text vertically in the body; with a 200 px frame and 80
        ' px text it is 60.
        Dim textheight As Integer = (rect.Height - size.Height) / 2

        ' Moves the text down with the body so it stays centred below an upper pointer.
        If top Then g2.TranslateTransform(0, bheight) 'text lower top

        brush.Color = textcolor2
        ' sf centres each line on the x given, which is the frame's horizontal middle.
        g2.DrawString(txt, font, brush, New Point(rect.X + rect.Width / 2, rect.Y + textheight), sf)
        Try
            ' Only pure white or black fills are re-encoded, and only when syscompatible is set.
            ' The bitmap is saved with CCITT4 compression through codecinfo and eps to a temp
            ' file, then reloaded as bm.
            If clr = Color.White Or clr = Color.Black Then
                If syscompatible Then
                    eps.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Compression, EncoderValue.CompressionCCITT4)

                    Dim strtemppath As String = System.IO.Path.GetTempFileName
                    bm.Save(strtemppath, codecinfo, eps)
                    Application.DoEvents()
                    bm.Dispose()
                    bm = Nothing
                    bm = New Bitmap(strtemppath)
                End If
            End If

        Catch ex As Exception

        End Try
        bm.MakeTransparent(nwbackcolor)
        bm.SetResolution(300.0F, 300.0F)

        If tg = "" Then
            Try
                ' mCount_increase runs first so mCount indexes the new slot; the catch below
                ' lowers it again.
                frmMain.mCount_increase()
                mImage(mCount) = New Bitmap(bm)
                ' A new Bitmap does not take bm's 300 dpi: Windows gives it the screen's 96, Mono 0.
                mImage(mCount).SetResolution(96.0F, 96.0F)
                Application.DoEvents()

                ' The bubble's size in inches is converted to the target image's dpi and then
                ' divided by 1.5 and 2.5. For example, 440 px at 96 dpi on a 300 dpi image
                ' becomes about 367 px.
                Dim toolImageWidth As Integer = (((mImage(mCount).Width / mImage(mCount).HorizontalResolution) * img.HorizontalResolution) / 1.5)
                Dim toolImageHeight As Integer = (((mImage(mCount).Height / mImage(mCount).VerticalResolution) * img.VerticalResolution) / 1.5)

                ' New bubbles start at (100, 100) in image pixels, and this rectangle sets their
                ' placed size. Taking the 264 px height above on a 300 dpi image gives 550 and
                ' then 220.
                Dim rectz As Rectangle = New Rectangle(100, 100, toolImageWidth / 2.5, toolImageHeight / 2.5)
                mPaths(mCount) = New Drawing2D.GraphicsPath()
                mPaths(mCount).AddRectangle(rectz)

                mOptions(mCount) = "image"
                If top Then mArray(mCount, 3) = 6 Else mArray(mCount, 3) = 5  'bubble rotate
                mText(mCount) = txt
                mImagebackup(mCount) = Nothing
                mvalidate(mCount) = True

                mColors(mCount) = clr

                ' When img's two resolutions differ by more than 10 dpi, the vertical dpi follows
                ' img's ratio. For example, 300 x 600 turns 96 x 96 into 96 x 192.
                If Math.Abs(img.HorizontalResolution - img.VerticalResolution) > 10 Then
                    mImage(mCount).SetResolution(mImage(mCount).HorizontalResolution, mImage(mCount).HorizontalResolution * img.VerticalResolution / img.HorizontalResolution)
                End If

                ' The new item becomes the current one before the dialog closes and PictureBox2
                ' repaints.
                currentitem = mCount
                frmBubble.Close()

                frmMain.PictureBox2.Refresh()
            Catch ex As Exception
                MessageBox.Show("Error encountered", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Undoes the earlier increase so a failed add leaves the item count as it was.
                mCount = mCount - 1
                Exit Sub
            End Try
        ElseIf tg = "edit" Then
            Try
                ' Editing overwrites the slot at currentitem and leaves mCount unchanged.
                mImage(currentitem) = New Bitmap(bm)
                mImage(currentitem).SetResolution(96.0F, 96.0F)

                Application.DoEvents()

                Dim toolImageWidth As Integer = (((mImage(currentitem).Width / mImage(currentitem).HorizontalResolution) * img.HorizontalResolution) / 1.5)
                Dim toolImageHeight As Integer = (((mImage(currentitem).Height / mImage(currentitem).VerticalResolution) * img.VerticalResolution) / 1.5)

                ' Keeps the old top-left corner but takes the new size, so longer text grows the
                ' bubble right and down.
                Dim oldrect As RectangleF = mPaths(currentitem).GetBounds

                Dim rectz As Rectangle = New Rectangle(oldrect.X, oldrect.Y, toolImageWidth / 2.5, toolImageHeight / 2.5)
                mPaths(currentitem) = New Drawing2D.GraphicsPath()
                mPaths(currentitem).AddRectangle(rectz)

                mOptions(currentitem) = "image"
                If top Then mArray(currentitem, 3) = 6 Else mArray(currentitem, 3) = 5
                mText(currentitem) = txt
                mImagebackup(currentitem) = Nothing
                mvalidate(currentitem) = True
                mColors(currentitem) = clr

                If Math.Abs(img.HorizontalResolution - img.VerticalResolution) > 10 Then
                    mImage(currentitem).SetResolution(mImage(currentitem).HorizontalResolution, mImage(currentitem).HorizontalResolution * img.VerticalResolution / img.HorizontalResolution)
                End If
                frmBubble.Close()
                frmMain.PictureBox2.Refresh()

                ' Divides by the ratios computed at the start to map the new bounds from image
                ' pixels to PictureBox2 coordinates.
                dragrect.X = rectz.X / ratiox
                dragrect.Y = rectz.Y / ratioy
                dragrect.Width = rectz.Width / ratiox
                dragrect.Height = rectz.Height / ratioy

                ' Places the resize handle at the bubble's lower-right corner, offset by
                ' PictureBox2's position in its parent.
                frmMain.PanelResize.Left = dragrect.X + dragrect.Width + frmMain.PictureBox2.Left
                frmMain.PanelResize.Top = dragrect.Y + dragrect.Height + frmMain.PictureBox2.Top
                frmMain.PanelResize.Cursor = Cursors.SizeNWSE
                frmMain.PanelResize.BringToFront()
                frmMain.PanelResize.Visible = True

            Catch ex As Exception
                MessageBox.Show("Error encountered", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
        End If
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Me.Close()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Buttoncolor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttoncolor.Click

        frmMain.ColorDialog1.FullOpen = False

        If frmMain.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim clr As Color = frmMain.ColorDialog1.Color
            Dim greensq As Integer
            Dim redsq As Integer
            Dim bluesq As Integer
            Dim totalsq As Integer

            Dim textcolor As Color = Color.Black

            redsq = clr.R
            greensq = clr.G
            bluesq = clr.B
            totalsq = redsq + greensq + bluesq
            ' Uses the same R+G+B under 200 test as createbubble, so the box previews white text
            ' on dark fills.
            If totalsq < 200 Then
                textcolor = Color.White
            End If

            TextBox1.ForeColor = textcolor
            TextBox1.BackColor = clr
        End If


    End Sub

    Private Sub ButtonChars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChars.Click

        Dim frmchars As FormASCII = New FormASCII()
        frmchars.Left = Me.Left + Me.Width + 10
        frmchars.Top = Me.Top
        frmchars.ShowDialog()

        Dim subx As String
        Dim text1 As String
        Dim text2 As String

        Try
            ' Inserts the first character of the chosen entry at the caret. With no selection,
            ' SelectedItem is Nothing, the late-bound call throws, and the catch leaves the text
            ' as it was.
            subx = frmchars.ListBox1.SelectedItem.substring(0, 1)
            text1 = TextBox1.Text.Substring(0, TextBox1.SelectionStart)
            text2 = TextBox1.Text.Substring(TextBox1.SelectionStart)
            TextBox1.Text = text1 + subx + text2
            ' The caret goes to the end of the text, not just after the inserted character.
            TextBox1.SelectionStart = TextBox1.Text.Length
            TextBox1.Focus()
        Catch ex As Exception

        End Try

    End Sub


End Class
