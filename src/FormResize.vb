Imports System.Math
Public Class FormResize

    ''' <summary>
    ''' Step in image pixels for the arrow and size handlers. It starts at 8, and each runB routine
    ''' overwrites it from the image resolution, so the arrow buttons use whatever value was set
    ''' last: 6 at 300 dpi, 2 at 96 dpi.
    ''' </summary>
    Public stp As Integer = 8
    Public imagesize As Size
    Public iteration As Integer = 0

    ''' <summary>
    ''' Each arrow handler passes a step of stp in only one of the four movemarkups offsets. Its
    ''' sign sets the direction, and the last two offsets stay zero.
    ''' </summary>
    Private Sub Button12x_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmMain.movemarkups(currentitem, 0, -stp, 0, 0)
    End Sub

    Private Sub Button6x_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmMain.movemarkups(currentitem, 0, stp, 0, 0)
    End Sub

    Private Sub Button9x_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmMain.movemarkups(currentitem, -stp, 0, 0, 0)
    End Sub

    Private Sub Button3x_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmMain.movemarkups(currentitem, stp, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Widens the current item. stp is CInt(res / 50), so 300 dpi gives 6 and 72 dpi gives
    ''' CInt(1.44) = 1. ModifierKeys equals Keys.Control only when Control is the sole modifier
    ''' held, so Control+Shift falls to the plain case. With Control, the first offset takes -stp as
    ''' the third takes +stp; plain, only the third changes.
    ''' </summary>
    Public Sub runB3()
        op = ""
        stp = CInt(img.HorizontalResolution / 50)
        Select Case Control.ModifierKeys
            Case Keys.Control
                frmMain.movemarkups(currentitem, -stp, 0, stp, 0)
            Case Else
                frmMain.movemarkups(currentitem, 0, 0, stp, 0)
        End Select
        frmMain.PictureBox2.Refresh()
    End Sub

    ''' <summary>
    ''' Shrinks the current item. Barcodes and images shrink by rebuilding their rectangle path with
    ''' the aspect ratio kept. Every other kind goes through movemarkups on the second and fourth
    ''' offsets, or the fourth alone with Control held.
    ''' </summary>
    Public Sub runB6()
        op = ""
        stp = CInt(img.HorizontalResolution / 50)
        If mOptions(currentitem) = "barcode" Or mOptions(currentitem) = "image" Then
            frmMain.PanelResize.Visible = False
            Dim rect As RectangleF = mPaths(currentitem).GetBounds
            Dim r As Single
            ' When the item, scaled by ratioy, is taller than Panel1, the step grows to a
            ' twentieth of its height. A 2000-high image gets stp 100, which at 300 dpi takes 300
            ' off the width. Any exception in this check keeps the resolution-based step.
            Try
                If rect.Height / ratioy > frmMain.Panel1.Height Then
                    stp = CInt(rect.Height / 20)
                End If
            Catch ex As Exception

            End Try
            ' r is height over width, so height follows width. For example, 1500 x 2000 gives r =
            ' 1.333, and a new width of 1200 gives height 1600.
            r = rect.Height / rect.Width
            rect.Width = rect.Width - (stp * img.HorizontalResolution / 100)
            rect.Height = rect.Width * r
            ' The new path reuses the old X and Y, so the top-left corner stays fixed while the
            ' bottom-right moves.
            mPaths(currentitem) = Nothing
            mPaths(currentitem) = New System.Drawing.Drawing2D.GraphicsPath
            mPaths(currentitem).AddRectangle(rect)
            frmMain.PictureBox2.Refresh()
        Else
            ' Without Control, the second offset moves by +stp as the fourth shrinks by stp; with
            ' Control, only the fourth offset changes.
            Select Case Control.ModifierKeys
                Case Keys.Control
                    frmMain.movemarkups(currentitem, 0, 0, 0, -stp)
                Case Else
                    frmMain.movemarkups(currentitem, 0, stp, 0, -stp)
            End Select
            frmMain.PictureBox2.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Narrows the current item, mirroring runB3. With Control, the first offset moves by +stp and
    ''' the third by -stp; plain, only the third shrinks.
    ''' </summary>
    Public Sub runB9()
        op = ""
        stp = CInt(img.HorizontalResolution / 50)
        Select Case Control.ModifierKeys
            Case Keys.Control
                frmMain.movemarkups(currentitem, stp, 0, -stp, 0)
            Case Else
                frmMain.movemarkups(currentitem, 0, 0, -stp, 0)
        End Select
        frmMain.PictureBox2.Refresh()
    End Sub

    ''' <summary>
    ''' Grows the current item, mirroring runB6. Images and barcodes widen by stp * res / 100, which
    ''' is 18 at 300 dpi, with the height kept in proportion. There is no panel-height step here, so
    ''' growth is always the resolution step. Any exception is reported as E101.
    ''' </summary>
    Public Sub runB12()
        op = ""
        stp = CInt(img.HorizontalResolution / 50)
        Try
            If mOptions(currentitem) = "barcode" Or mOptions(currentitem) = "image" Then
                frmMain.PanelResize.Visible = False
                Dim rect As RectangleF = mPaths(currentitem).GetBounds
                Dim r As Single
                r = rect.Height / rect.Width
                rect.Width = rect.Width + (stp * img.HorizontalResolution / 100)
                rect.Height = rect.Width * r
                mPaths(currentitem) = Nothing
                mPaths(currentitem) = New System.Drawing.Drawing2D.GraphicsPath
                mPaths(currentitem).AddRectangle(rect)
            Else
                Select Case Control.ModifierKeys
                    Case Keys.Control
                        frmMain.movemarkups(currentitem, 0, 0, 0, stp)
                    Case Else
                        ' Without Control, the second offset moves by -stp as the fourth grows by
                        ' stp; Control changes only the fourth.
                        frmMain.movemarkups(currentitem, 0, -stp, 0, stp)
                End Select
            End If
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            frmMain.reporterror("E101", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closing never disposes the form, because Cancel is set at the end. The pointer goes back to
    ''' the default cursor, then to the cursor of whichever tool form is visible. The tool forms are
    ''' checked in order, so a later visible one overrides an earlier one's cursor.
    ''' </summary>
    Private Sub FormResize_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmMain.PictureBox2.Cursor = Cursors.Default
        If frmHighlight.Visible = True Then
            frmHighlight.Focus()
            frmMain.PictureBox2.Cursor = Cursors.Cross
        End If
        If frmredact.Visible = True Then
            frmredact.Focus()
            ' Freehand redaction gets the pencil cursor, and every other redaction shape gets the
            ' cross.
            If shapetype = "freehand" Then
                frmMain.PictureBox2.Cursor = cursor_pencil
            Else
                frmMain.PictureBox2.Cursor = Cursors.Cross
            End If
        End If
        If frmredactRect.Visible = True Then
            frmredactRect.Focus()
            frmMain.PictureBox2.Cursor = Cursors.Cross
        End If
        frmresize.Visible = False
        frmMain.PanelResize.Visible = False
        ' Pending window messages run so the hidden panel and form are repainted before the help
        ' text is shown.
        Application.DoEvents()
        frmMain.helpmessage(" Click it. Drag it. Edit it.", 0, 0)
        ' Cancelling the close keeps this form instance alive for the next selection; the form is
        ' only hidden.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Delete, when released while this form has focus, removes the selected item and hides both
    ''' the form and the canvas resize panel.
    ''' </summary>
    Private Sub FormResize_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Delete Then
            op = ""
            frmMain.deletecurrentitem(currentitem)
            frmMain.PanelResize.Visible = False
            frmresize.Visible = False
        End If
    End Sub

    Dim clr As Color = Color.FromArgb(255, 128, 128, 128)
    Dim pn As New Pen(clr, 5)
    Dim br As Brush = New SolidBrush(clr)
    Dim br2 As Brush = New SolidBrush(Color.White)
    Dim fnt As Font = New Font("Arial", 9)
    Dim help As String = ""
    Public op As String = ""
    Dim pn2 As New Pen(Color.FromArgb(255, 144, 144, 144), 3)
    Dim pn1 As New Pen(Color.FromArgb(255, 51, 153, 255), 3)

    ''' <summary>
    ''' The form stays above the main window. ButtonUtility is moved to x = -100, which puts it
    ''' outside the visible client area.
    ''' </summary>
    Private Sub FormResize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = True
        ButtonUtility.Left = -100
    End Sub

    ''' <summary>
    ''' Opens the editor that matches the selected item. Plain text opens the text input dialog,
    ''' curved text opens the curved-text dialog, and image kinds 5 and 6 open the bubble dialog.
    ''' Each dialog opens modally, so the repaint after the branch runs only once it closes. Other
    ''' items change nothing but are still repainted.
    ''' </summary>
    Private Sub ButtonText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonText.Click
        Try
            op = "text"
            If mOptions(currentitem) = "text" Then
                frmtextinput = New FormTextInput
                frmtextinput.TextBox1.Text = mText(currentitem)
                frmtextinput.LabelEdit.Text = "Edit"
                frmtextinput.ButtonHelp.Visible = False
                frmtextinput.TextBox1.ForeColor = mColors(currentitem)
                ' Stored font sizes are scaled by the whole-number factor of the image resolution
                ' per 100 dpi, and the edit box shows them unscaled, e.g. 36 at 300 dpi shows as
                ' 12. Curved text below gets the stored font unscaled.
                frmtextinput.TextBox1.Font = New Font(mFonts(currentitem).Name, mFonts(currentitem).Size / CInt(img.HorizontalResolution / 100), mFonts(currentitem).Style)
                frmtextinput.Left = CInt(frmMain.Left + 10.0F)
                frmtextinput.Top = frmMain.Top + 150
                frmtextinput.TopMost = True
                frmtextinput.ShowDialog()
            ElseIf mOptions(currentitem) = "curved text" Then
                frmcurvedtext = New FormCurvedText
                frmcurvedtext.Textbox1.ForeColor = mColors(currentitem)
                frmcurvedtext.Textbox1.Text = mText(currentitem)
                frmcurvedtext.Textbox1.Font = mFonts(currentitem)
                frmcurvedtext.Text = "Curved Text (EDIT)"
                frmcurvedtext.Tag = "edit"
                frmcurvedtext.Location = New Point(Me.Left + 10, Me.Top + 150)
                frmcurvedtext.TopMost = True
                frmcurvedtext.ShowDialog()
            ElseIf mOptions(currentitem) = "image" Then
                ' Kind 6 preselects the top radio button and kind 5 the bottom one. This form is
                ' hidden before the bubble dialog opens.
                If mArray(currentitem, 3) = 5 Or mArray(currentitem, 3) = 6 Then
                    frmBubble = New FormBubble
                    frmBubble.Tag = "edit"
                    frmBubble.TextBox1.Text = mText(currentitem)
                    frmBubble.TextBox1.BackColor = mColors(currentitem)
                    If mArray(currentitem, 3) = 6 Then
                        frmBubble.RadioButtonTop.Checked = True
                    Else
                        frmBubble.RadioButtonBottom.Checked = True
                    End If
                    frmBubble.Left = 300
                    frmBubble.Top = 300
                    frmresize.Hide()
                    frmBubble.ShowDialog()
                End If
            End If
            Me.Refresh()
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            frmMain.reporterror("E102", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The colour is stored for the current item only when the dialog returns OK; cancelling leaves
    ''' it unchanged.
    ''' </summary>
    Private Sub ButtonColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColor.Click
        Try
            op = "color"
            frmMain.ColorDialog1.FullOpen = False
            If frmMain.ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                mColors(currentitem) = frmMain.ColorDialog1.Color
                frmMain.PictureBox2.Refresh()
            End If
        Catch ex As Exception
            frmMain.reporterror("E103", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For outline, path and freehand items, column 6 steps 0, 1, 2, 3, 4, 5, 6 and wraps to 0.
    ''' When the item's colour equals Color.Black, 2 is skipped, so the cycle runs 0, 1, 3 and on.
    ''' The dash button is enabled only at 0, and the dash style in column 14 is reset on each
    ''' press.
    ''' </summary>
    Private Sub ButtonFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFill.Click
        Try
            op = "fill"
            If mOptions(currentitem) = "outline" Or mOptions(currentitem) = "path" Or mOptions(currentitem) = "freehand" Then
                Dim max As Integer = 6
                If mArray(currentitem, 6) < max Then
                    mArray(currentitem, 6) += 1
                    If mArray(currentitem, 6) = 2 And mColors(currentitem) = Color.Black Then mArray(currentitem, 6) = 3
                    frmresize.ButtonDash.Enabled = False
                Else
                    mArray(currentitem, 6) = 0
                    frmresize.ButtonDash.Enabled = True
                End If
                mArray(currentitem, 14) = 0
            End If
            ' This check runs for every item kind, including ones whose column 6 was not changed
            ' above. Above 2, the transparency controls are disabled, the white checkbox is
            ' enabled, and column 4 is forced to 255. Otherwise column 4 returns to 0.
            If mArray(currentitem, 6) > 2 Then
                ButtonTransparency.Enabled = False
                ButtonTransparencyPlus.Enabled = False
                ButtonTransparencyMinus.Enabled = False
                LabelOpacity.Enabled = False
                CheckBoxWhite.Enabled = True
                mArray(currentitem, 4) = 255
            Else
                ButtonTransparency.Enabled = True
                ButtonTransparencyPlus.Enabled = True
                ButtonTransparencyMinus.Enabled = True
                LabelOpacity.Enabled = True
                CheckBoxWhite.Enabled = False
                mArray(currentitem, 4) = 0
            End If
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            frmMain.reporterror("E104", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Images and barcodes turn 90 degrees in place. Kind 4 shapes and plain text open the rotation
    ''' dialog seeded from column 2. Curved text opens the same dialog seeded from column 11.
    ''' lastangle is reset to 0 before either dialog. Inner failures report E109a or E109b, and
    ''' anything else reports E105.
    ''' </summary>
    Private Sub ButtonRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRotate.Click
        Try
            op = "rotate"
            frmMain.PanelResize.Visible = False
            If mOptions(currentitem) = "image" Or mOptions(currentitem) = "barcode" Then
                ' Rotate90FlipNone turns the bitmap clockwise in place, and the bounds swap width
                ' and height around the same top-left corner. i is an Integer, so the old height
                ' is rounded before it becomes the width.
                ' libgdiplus aborts when it turns a bitmap that has been drawn; a copy turns.
                mImage(currentitem) = CType(mImage(currentitem).Clone, Bitmap)
                mImage(currentitem).RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                Dim rect As RectangleF = mPaths(currentitem).GetBounds
                Dim i As Integer
                i = rect.Height
                rect.Height = rect.Width
                rect.Width = i
                mPaths(currentitem) = Nothing
                mPaths(currentitem) = New System.Drawing.Drawing2D.GraphicsPath
                mPaths(currentitem).AddRectangle(rect)
                ' Only images get the resize panel back, placed at the new bottom-right corner.
                ' That corner is converted to screen units by dividing by ratiox and ratioy and
                ' offsetting by the picture box position.
                If mOptions(currentitem) = "image" Then
                    frmMain.PanelResize.Left = (rect.X + rect.Width) / ratiox + frmMain.PictureBox2.Left
                    frmMain.PanelResize.Top = (rect.Y + rect.Height) / ratioy + frmMain.PictureBox2.Top
                    frmMain.PanelResize.Visible = True
                End If
            ElseIf mArray(currentitem, 3) = 4 Or mOptions(currentitem) = "text" Then
                Try
                    frmrotation = New FormRotation
                    lastangle = 0
                    frmrotation.Location = frmresize.Location
                    frmrotation.TextBox1.Text = mArray(currentitem, 2)
                    frmrotation.ShowDialog()
                    frmrotation.TextBox1.Focus()
                Catch ex As Exception
                    frmMain.reporterror("E109b", ex.Message)
                End Try
            ElseIf mOptions(currentitem) = "curved text" Then
                Try
                    frmrotation = New FormRotation
                    lastangle = 0
                    frmrotation.Location = frmresize.Location
                    Dim angle As Single = mArray(currentitem, 11)
                    ' A negative stored angle is shown in the 0 to 360 range, so -90 appears as
                    ' 270.
                    If angle < 0 Then angle += 360
                    frmrotation.TextBox1.Text = angle
                    frmrotation.ShowDialog()
                    frmrotation.TextBox1.Focus()
                Catch ex As Exception
                    frmMain.reporterror("E109a", ex.Message)
                End Try
            End If
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            frmMain.reporterror("E105", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' After the item is deleted, the first visible tool form, checked in the order highlight,
    ''' rectangle redaction, then redaction, takes focus. Its Tag becomes operationtype, so the next
    ''' canvas click continues that tool.
    ''' </summary>
    Private Sub ButtonDelete_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click
        op = ""
        frmMain.deletecurrentitem(currentitem)
        frmresize.Visible = False
        If frmHighlight.Visible = True Then
            operationtype = frmHighlight.Tag
            frmHighlight.Focus()
        ElseIf frmredactRect.Visible = True Then
            operationtype = frmredactRect.Tag
            frmredactRect.Focus()
        ElseIf frmredact.Visible = True Then
            operationtype = frmredact.Tag
            frmredact.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Column 7 cycles 1, 2, 3, 4 and back to 1. A starting value of 0 goes to 1.
    ''' </summary>
    Private Sub ButtonArrows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonArrows.Click
        op = "arrow"
        mArray(currentitem, 7) += 1
        If mArray(currentitem, 7) > 4 Then mArray(currentitem, 7) = 1
        frmMain.PictureBox2.Refresh()
    End Sub

    ''' <summary>
    ''' Resets column 4 to 255. Minus stops at 255, so it is disabled here.
    ''' </summary>
    Private Sub ButtonTransparency_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTransparency.Click
        op = "opacity"
        Try
            mArray(currentitem, 4) = 255
            ButtonTransparencyMinus.Enabled = False
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Column 4 steps up by 32 toward 255 and stops there. For example, 191 becomes 223 and 223
    ''' becomes 255, which disables this button. At 255 or 0 the value is left alone and only the
    ''' button is disabled. Errors are ignored without a message.
    ''' </summary>
    Private Sub ButtonTransparencyMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTransparencyMinus.Click
        Try
            op = "opacity"
            ButtonTransparencyPlus.Enabled = True
            If mArray(currentitem, 4) = 255 Or mArray(currentitem, 4) = 0 Then
                ButtonTransparencyMinus.Enabled = False
            Else
                If mArray(currentitem, 4) < 255 Then
                    mArray(currentitem, 4) += 32
                Else
                    mArray(currentitem, 4) = 255
                    ButtonTransparencyMinus.Enabled = False
                End If
                If mArray(currentitem, 4) = 255 Then ButtonTransparencyMinus.Enabled = False
                frmMain.PictureBox2.Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Column 4 steps down by 32. From 0 it jumps to 223, then runs 191, 159, 127, 95, 63, 31. Any
    ''' value of 39 or less wraps to 255 and disables Minus.
    ''' </summary>
    Private Sub ButtonTransparencyPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTransparencyPlus.Click
        Try
            op = "opacity"
            If mArray(currentitem, 4) = 0 Then
                mArray(currentitem, 4) = 223
                frmMain.PictureBox2.Refresh()
                ButtonTransparencyMinus.Enabled = True
            Else
                ButtonTransparencyMinus.Enabled = True
                If mArray(currentitem, 4) > 39 Then
                    mArray(currentitem, 4) -= 32
                    frmMain.PictureBox2.Refresh()
                Else
                    mArray(currentitem, 4) = 255
                    frmMain.PictureBox2.Refresh()
                    ButtonTransparencyMinus.Enabled = False
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Column 5 never drops below 1, and Minus is disabled once it reaches 1. The Plus button is
    ''' re-enabled on every press.
    ''' </summary>
    Private Sub ButtonThicknessMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonThicknessMinus.Click
        Try
            op = "width"
            ButtonThicknessPlus.Enabled = True
            If mArray(currentitem, 5) > 1 Then mArray(currentitem, 5) -= 1
            If mArray(currentitem, 5) = 1 Then
                ButtonThicknessMinus.Enabled = False
            End If
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lines, freehand and paths have no upper limit on column 5. Every other kind stops at 12: at
    ''' 12 or more, Plus is disabled and the handler returns without changing the value.
    ''' </summary>
    Private Sub ButtonThicknessPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonThicknessPlus.Click
        Try
            op = "width"
            If mOptions(currentitem) = "line" Or mOptions(currentitem) = "freehand" Or mOptions(currentitem) = "path" Then
            Else
                If mArray(currentitem, 5) >= 12 Then
                    ButtonThicknessPlus.Enabled = False
                    Exit Sub
                End If
            End If
            mArray(currentitem, 5) += 1
            ButtonThicknessMinus.Enabled = True
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    Private Sub ButtonCloseGap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCloseGap.Click
        frmMain.closepath()
    End Sub

    ''' <summary>
    ''' Rebuilds the current item's path from its stored rectangle in mRects, choosing the shape
    ''' from column 3. The old path is disposed first. Any other value of column 3 draws a plain
    ''' rectangle and stores 0, so later rebuilds take that path too. Errors report E108.
    ''' </summary>
    Public Sub rendershapes()
        Try
            mPaths(currentitem).Dispose()
            mPaths(currentitem) = Nothing
            mPaths(currentitem) = New System.Drawing.Drawing2D.GraphicsPath
            Dim ro As Rectangle = mRects(currentitem)

            Dim p1 As Integer = CInt(ro.Width / 48)
            Dim p2 As Integer = CInt(ro.Width / 5)

            Select Case mArray(currentitem, 3)
                Case 1 'ellipse
                    mPaths(currentitem).AddEllipse(ro)
                Case 2 'round rectangle
                    ' The corner box is 20 pixels per 100 dpi, so 60 at 300 dpi. The four quarter
                    ' arcs run clockwise from top-left, and the path joins successive arcs in one
                    ' figure with straight edges.
                    Dim p As Integer = CInt(20 * img.HorizontalResolution / 100)
                    mPaths(currentitem).AddArc(New Rectangle(ro.X, ro.Y, p, p), 180, 90)
                    mPaths(currentitem).AddArc(New Rectangle(ro.X + ro.Width - p, ro.Y, p, p), 270, 90)
                    mPaths(currentitem).AddArc(New Rectangle(ro.X + ro.Width - p, ro.Y + ro.Height - p, p, p), 0, 90)
                    mPaths(currentitem).AddArc(New Rectangle(ro.X, ro.Y + ro.Height - p, p, p), 90, 90)
                    mPaths(currentitem).CloseFigure()
                    Application.DoEvents()
                Case 3 'triangle
                    ' The base runs along the bottom edge. The apex is centred, and its height is
                    ' width x 0.866025, the height of an equilateral triangle on that base: width
                    ' 200 puts the apex about 173 above the base. Closing the figure draws the
                    ' third side from the apex back to the bottom-left corner.
                    mPaths(currentitem).AddLine(ro.X, ro.Y + ro.Height, ro.X + ro.Width, ro.Y + ro.Height)
                    Dim xi As Integer = CInt(ro.X + ro.Width / 2)
                    Dim yi As Integer = CInt(ro.Y + ro.Height - (ro.Width * 0.866025))
                    mPaths(currentitem).AddLine(ro.X + ro.Width, ro.Y + ro.Height, xi, yi)
                    mPaths(currentitem).CloseFigure()
                    Application.DoEvents()
                Case Else
                    mPaths(currentitem).AddRectangle(ro)
                    mArray(currentitem, 3) = 0
            End Select
            Me.Refresh()
            op = ""
            frmMain.PanelResize.Visible = False
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            frmMain.reporterror("E108", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Curved text toggles column 12 between -1 and 0 and is rebuilt at its current top-left.
    ''' Bubble images are recreated with the tip flag: true for kind 5, false for kind 6. Other
    ''' images toggle column 18 and mirror the bitmap in place. Errors are swallowed silently.
    ''' </summary>
    Private Sub ButtonFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFlip.Click
        Try
            If mOptions(currentitem) = "curved text" Then
                If mArray(currentitem, 12) = -1 Then
                    mArray(currentitem, 12) = 0
                Else
                    mArray(currentitem, 12) = -1
                End If
                Dim rect As RectangleF = mPaths(currentitem).GetBounds
                completecurvedtext(CInt(rect.X), CInt(rect.Y), CInt(mArray(currentitem, 4)), New Point(0, 0))
                frmMain.PictureBox2.Refresh()
            ElseIf mOptions(currentitem) = "image" Then
                If mArray(currentitem, 3) = 5 Or mArray(currentitem, 3) = 6 Then
                    Dim tip As Boolean = False
                    If mArray(currentitem, 3) = 5 Then
                        tip = True
                    ElseIf mArray(currentitem, 3) = 6 Then
                        tip = False
                    End If
                    Call frmBubble.createbubble(mText(currentitem), tip, mColors(currentitem), "edit")
                Else
                    If mArray(currentitem, 18) = 0 Then
                        mArray(currentitem, 18) = 1
                    Else
                        mArray(currentitem, 18) = 0
                    End If
                    mImage(currentitem).RotateFlip(RotateFlipType.RotateNoneFlipX)
                    frmMain.PictureBox2.Refresh()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Curved text resets its bend in column 10 to cm * 5 and is rebuilt at its current top-left.
    ''' Every other kind clears column 13. Both bend buttons are enabled again either way.
    ''' </summary>
    Private Sub ButtonBend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBend.Click
        Try
            op = ""
            If mOptions(currentitem) = "curved text" Then
                mArray(currentitem, 10) = cm * 5
                Dim rect As RectangleF = mPaths(currentitem).GetBounds
                completecurvedtext(CInt(rect.X), CInt(rect.Y), CInt(mArray(currentitem, 4)), New Point(0, 0))
            Else
                mArray(currentitem, 13) = 0
            End If
            ButtonBendPlus.Enabled = True
            ButtonBendMinus.Enabled = True
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Curved text bends 5 percent more per press, and Minus divides by the same factor, so 100
    ''' goes to 105 and back. Kind 4 shapes change the fourth movemarkups offset by ratiox rounded
    ''' to an integer. Other items add 4 to column 13. An exception disables Plus and leaves Minus
    ''' enabled.
    ''' </summary>
    Private Sub ButtonBendPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBendPlus.Click
        Try
            op = ""
            Try
                If mOptions(currentitem) = "curved text" Then
                    Application.DoEvents()
                    mArray(currentitem, 10) *= 1.05
                    Dim rect As RectangleF = mPaths(currentitem).GetBounds
                    completecurvedtext(CInt(rect.X), CInt(rect.Y), CInt(mArray(currentitem, 4)), New Point(0, 0))
                    ButtonBendPlus.Enabled = True
                    ButtonBendMinus.Enabled = True
                Else
                    If mArray(currentitem, 3) = 4 Then
                        frmMain.movemarkups(currentitem, 0, 0, 0, CType(ratiox, Integer))
                    Else
                        Dim ptStart As PointF = mPaths(currentitem).PathPoints(0)
                        Dim ptEnd As PointF = mPaths(currentitem).GetLastPoint
                        Dim ilength As Integer = Math.Sqrt((ptEnd.X - ptStart.X) * (ptEnd.X - ptStart.X) + (ptEnd.Y - ptStart.Y) * (ptEnd.Y - ptStart.Y))
                        mArray(currentitem, 13) += 4
                    End If
                End If
            Catch ex As Exception
                Beep()
                ButtonBendPlus.Enabled = False
                ButtonBendMinus.Enabled = True
            End Try
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors Plus, except that other items lose only 2 from column 13 per press. With column 13
    ''' negative, Minus is disabled once the end-to-end distance divided by its magnitude falls
    ''' under 4. For length 100, -24 gives 4.17 and stays enabled, while -26 gives 3.85 and disables
    ''' Minus.
    ''' </summary>
    Private Sub ButtonBendMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBendMinus.Click
        Try
            op = ""
            Try
                If mOptions(currentitem) = "curved text" Then
                    mArray(currentitem, 10) /= 1.05
                    Dim rect As RectangleF = mPaths(currentitem).GetBounds
                    completecurvedtext(CInt(rect.X), CInt(rect.Y), CInt(mArray(currentitem, 4)), New Point(0, 0))
                Else
                    If mArray(currentitem, 3) = 4 Then
                        frmMain.movemarkups(currentitem, 0, 0, 0, CType(-ratiox, Integer))
                    Else
                        Dim ptStart As PointF = mPaths(currentitem).PathPoints(0)
                        Dim ptEnd As PointF = mPaths(currentitem).GetLastPoint
                        Dim ilength As Integer = Math.Sqrt((ptEnd.X - ptStart.X) * (ptEnd.X - ptStart.X) + (ptEnd.Y - ptStart.Y) * (ptEnd.Y - ptStart.Y))
                        mArray(currentitem, 13) -= 2
                        If mArray(currentitem, 13) < 0 And -ilength / mArray(currentitem, 13) < 4 Then
                            ButtonBendMinus.Enabled = False
                            ButtonBendPlus.Enabled = True
                        Else
                            ButtonBendPlus.Enabled = True
                            ButtonBendMinus.Enabled = True
                        End If
                    End If
                End If
            Catch ex As Exception
                ButtonBendMinus.Enabled = False
                ButtonBendPlus.Enabled = True
                Beep()
            End Try
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Items with column 17 set to 1 are left where they are. Otherwise every parallel array entry
    ''' is moved from the current slot to slot mCount after mCount_increase, and the old slot is
    ''' cleared. mvalidate marks the new slot valid and the old one invalid. The moved item becomes
    ''' current, so it is drawn after the others.
    ''' </summary>
    Private Sub ButtonBringtofront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBringtofront.Click
        Try
            If mArray(currentitem, 17) = 1 Then
            Else
                frmMain.mCount_increase()
                For i As Integer = 0 To mArray.GetUpperBound(1)
                    mArray(mCount, i) = mArray(currentitem, i)
                    mArray(currentitem, i) = Nothing
                Next
                ' The backup path of the old slot is cleared rather than moved with the item.
                mPaths_backup(currentitem) = Nothing
                mPaths(mCount) = mPaths(currentitem)
                mPaths(currentitem) = Nothing
                mImage(mCount) = mImage(currentitem)
                mImage(currentitem) = Nothing
                mRects(mCount) = mRects(currentitem)
                mRects(currentitem) = Nothing
                mColors(mCount) = mColors(currentitem)
                mColors(currentitem) = Nothing
                mOptions(mCount) = mOptions(currentitem)
                mOptions(currentitem) = Nothing
                mText(mCount) = mText(currentitem)
                mText(currentitem) = Nothing
                mRegions(mCount) = mRegions(currentitem)
                mRegions(currentitem) = Nothing
                mFonts(mCount) = mFonts(currentitem)
                mFonts(currentitem) = Nothing
                mImagebackup(mCount) = mImagebackup(currentitem)
                mImagebackup(currentitem) = Nothing
                mvalidate(currentitem) = False
                mvalidate(mCount) = True
                currentitem = mCount
                frmMain.PictureBox2.Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the close box, only the first visible tool form is focused, checked in the order
    ''' highlight, redaction, then rectangle redaction. All three get the cross cursor.
    ''' </summary>
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        If frmHighlight.Visible = True Then
            frmHighlight.Focus()
            frmMain.PictureBox2.Cursor = Cursors.Cross
        ElseIf frmredact.Visible = True Then
            frmredact.Focus()
            frmMain.PictureBox2.Cursor = Cursors.Cross
        ElseIf frmredactRect.Visible = True Then
            frmredactRect.Focus()
            frmMain.PictureBox2.Cursor = Cursors.Cross
        End If
        frmresize.Visible = False
    End Sub

    ''' <summary>
    ''' On show, lines and paths call findpoint. On hide, the canvas resize panel is hidden and the
    ''' canvas repainted.
    ''' </summary>
    Private Sub FormResize_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If frmresize.Visible Then
            If mOptions(currentitem) = "line" Or mOptions(currentitem) = "path" Then frmMain.findpoint()
        Else
            frmMain.PanelResize.Visible = False
            frmMain.PictureBox2.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' For images, checking the box keeps a first backup in mImagebackup and replaces the bitmap
    ''' with a copy whose white pixels are transparent. Unchecking restores a clone of that backup
    ''' and disposes the altered bitmap, and the backup stays for later toggles. Column 8 records
    ''' the state for every kind. Non-images recompute the transparency controls from column 6, as
    ''' the fill button does. Errors report E106.
    ''' </summary>
    Private Sub CheckBoxWhite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxWhite.CheckedChanged
        Try
            op = "white"
            If mOptions(currentitem) = "image" Then
                If CheckBoxWhite.Checked = True Then
                    If mImagebackup(currentitem) Is Nothing Then
                        mImagebackup(currentitem) = CType(mImage(currentitem).Clone, System.Drawing.Bitmap)
                    End If
                    ' libgdiplus makes no colour transparent in a 24-bit bitmap; a 32-bit ARGB copy takes it.
                    mImage(currentitem) = New Bitmap(mImage(currentitem))
                    mImage(currentitem).MakeTransparent(Color.White)
                    mArray(currentitem, 8) = 1
                Else
                    Dim oldimage As Bitmap = mImage(currentitem)
                    mImage(currentitem) = CType(mImagebackup(currentitem).Clone, System.Drawing.Bitmap)
                    oldimage.Dispose()
                    mArray(currentitem, 8) = 0
                End If
            Else
                If CheckBoxWhite.Checked = True Then
                    mArray(currentitem, 8) = 1
                Else
                    mArray(currentitem, 8) = 0
                End If
                If mArray(currentitem, 6) > 2 Then
                    ButtonTransparency.Enabled = False
                    ButtonTransparencyPlus.Enabled = False
                    ButtonTransparencyMinus.Enabled = False
                    LabelOpacity.Enabled = False
                Else
                    ButtonTransparency.Enabled = True
                    ButtonTransparencyPlus.Enabled = True
                    ButtonTransparencyMinus.Enabled = True
                    LabelOpacity.Enabled = True
                End If
            End If
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception
            frmMain.reporterror("E106", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When the selected item is kind 4, Plus always widens through runB3. Otherwise, with the
    ''' second size row hidden, this button does the runB12 growth, which is proportional for
    ''' images; with the row shown, it widens.
    ''' </summary>
    Private Sub ButtonSizePlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSizePlus.Click
        If mArray(currentitem, 3) = 4 Then
            runB3()
            Exit Sub
        End If
        If ButtonSizePlus2.Visible = False Then
            runB12()
        Else
            runB3()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the Plus button: kind 4 always narrows through runB9. Otherwise, with the second
    ''' size row hidden, this button runs the runB6 shrink; with the row shown, it narrows.
    ''' </summary>
    Private Sub ButtonSizeMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSizeMinus.Click
        If mArray(currentitem, 3) = 4 Then
            runB9()
            Exit Sub
        End If
        If ButtonSizeMinus2.Visible = False Then
            runB6()
        Else
            runB9()
        End If
    End Sub

    Private Sub ButtonSizePlus2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSizePlus2.Click
        runB12()
    End Sub

    Private Sub ButtonSizeMinus2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSizeMinus2.Click
        runB6()
    End Sub

    ''' <summary>
    ''' Only outline, line and path items react. A path whose column 6 is above 0 has column 14
    ''' forced to 0. Otherwise column 14 cycles 0, 1, 2 and back to 0, and any other stored value
    ''' also returns to 0.
    ''' </summary>
    Private Sub ButtonDash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDash.Click
        Try
            If mOptions(currentitem) = "outline" Or mOptions(currentitem) = "line" Or mOptions(currentitem) = "path" Then
                If mArray(currentitem, 6) > 0 And mOptions(currentitem) = "path" Then
                    mArray(currentitem, 14) = 0
                    frmMain.PictureBox2.Refresh()
                    Exit Sub
                End If
                If mArray(currentitem, 14) = 0 Then
                    mArray(currentitem, 14) = 1
                Else
                    If mArray(currentitem, 14) = 1 Then
                        mArray(currentitem, 14) = 2
                    Else
                        mArray(currentitem, 14) = 0
                    End If
                End If
                frmMain.PictureBox2.Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The tooltip label sits on the main form, so its position is taken relative to frmMain. When
    ''' this form's left edge is within 310 pixels of the main form's right edge, the label goes to
    ''' this form's left; otherwise it goes to the right. Its top lines up with the hovered button.
    ''' The fill and arrow handlers below repeat this placement.
    ''' </summary>
    Private Sub ButtonDash_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDash.MouseEnter
        If frmresize.Left > frmMain.Left + (frmMain.Width - 310) Then
            frmMain.LabelToolTip.Left = frmresize.Left - frmMain.Left - frmMain.LabelToolTip.Width - 10
        Else
            frmMain.LabelToolTip.Left = frmresize.Left - frmMain.Left + frmresize.Width - 5
        End If
        frmMain.LabelToolTip.Top = frmresize.Top + ButtonDash.Top - frmMain.Top - 2
        frmMain.LabelToolTip.Visible = True
    End Sub

    Private Sub ButtonDash_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDash.MouseLeave
        frmMain.LabelToolTip.Visible = False
    End Sub

    Private Sub ButtonFill_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonFill.MouseEnter
        If frmresize.Left > frmMain.Left + (frmMain.Width - 310) Then
            frmMain.LabelToolTip.Left = frmresize.Left - frmMain.Left - frmMain.LabelToolTip.Width - 10
        Else
            frmMain.LabelToolTip.Left = frmresize.Left - frmMain.Left + frmresize.Width - 5
        End If
        frmMain.LabelToolTip.Top = frmresize.Top + ButtonFill.Top - frmMain.Top - 2
        frmMain.LabelToolTip.Visible = True
    End Sub

    Private Sub ButtonFill_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonFill.MouseLeave
        frmMain.LabelToolTip.Visible = False
    End Sub

    Private Sub ButtonArrows_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonArrows.MouseEnter
        If frmresize.Left > frmMain.Left + (frmMain.Width - 310) Then
            frmMain.LabelToolTip.Left = frmresize.Left - frmMain.Left - frmMain.LabelToolTip.Width - 10
        Else
            frmMain.LabelToolTip.Left = frmresize.Left - frmMain.Left + frmresize.Width - 5
        End If
        frmMain.LabelToolTip.Top = frmresize.Top + ButtonArrows.Top - frmMain.Top - 2
        frmMain.LabelToolTip.Visible = True
    End Sub

    Private Sub ButtonArrows_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonArrows.MouseLeave
        frmMain.LabelToolTip.Visible = False
    End Sub

    ''' <summary>
    ''' The rotate tooltip appears only while the button caption ends with "...".
    ''' </summary>
    Private Sub ButtonRotate_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRotate.MouseEnter
        If ButtonRotate.Text.EndsWith("...") Then
            If frmresize.Left > frmMain.Left + (frmMain.Width - 310) Then
                frmMain.LabelToolTip.Left = frmresize.Left - frmMain.Left - frmMain.LabelToolTip.Width - 10
            Else
                frmMain.LabelToolTip.Left = frmresize.Left - frmMain.Left + frmresize.Width - 5
            End If
            frmMain.LabelToolTip.Top = frmresize.Top + ButtonRotate.Top - frmMain.Top - 2
            frmMain.LabelToolTip.Visible = True
        End If
    End Sub

    Private Sub ButtonRotate_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRotate.MouseLeave
        frmMain.LabelToolTip.Visible = False
    End Sub
End Class
