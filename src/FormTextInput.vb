''' <summary>
''' Collects the text, font, colour, alignment and highlight choice for a text note drawn on
''' frmMain's PictureBox2. While the form is active it sets the shared operationtype to "text" and
''' gives PictureBox2 a cross cursor. Closing the form puts both back. OK works in one of two modes.
''' When LabelEdit reads "Edit", it rewrites the item at currentitem. Otherwise it calls
''' mCount_increase and fills mText, mColors, mOptions, mPaths, mFonts, mArray column 16 and
''' mvalidate at the new mCount, so these parallel arrays have to stay in step. Font and colour
''' picks are also written to the shared MainFont and ColorText, so later notes reuse them.
''' </summary>
Public Class FormTextInput
    ''' <summary>
    ''' Filled in Load, only in edit mode, from the font size and text of the item at currentitem.
    ''' </summary>
    Dim oldfontsize As Single
    Dim oldtext As String
    Public textrotation As Single = 0
    ''' <summary>
    ''' Rebuilt from scratch on every Help click.
    ''' </summary>
    Private helptext As String = ""

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub ButtonTextRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTextRecall.Click
        ' textrecall1 is only ever set by OK, and only from non-blank text. Load enables this
        ' button only when it is non-empty.
        TextBox1.Text = textrecall1
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Runs on every activation, not just the first. This re-arms text mode after ButtonEdit
    ''' cleared it and hides the resize form again.
    ''' </summary>
    Private Sub FormTextInput_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        operationtype = "text"
        frmresize.Hide()
        frmMain.PictureBox2.Cursor = Cursors.Cross
        frmtextinput.TopMost = True
    End Sub

    ''' <summary>
    ''' Runs however the form closes, so the main picture box never keeps the text cursor or mode.
    ''' </summary>
    Private Sub FormTextInput_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        frmMain.PictureBox2.Cursor = Cursors.Default
        operationtype = ""
        frmMain.PictureBoxHelp.Refresh()
    End Sub

    Private Sub FormTextInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Does the same as the Recall button, but ignores whether that button is enabled and does
        ' not move focus.
        If e.KeyCode = Keys.Insert Then
            TextBox1.Text = textrecall1
        End If
    End Sub

    Private Sub FormTextInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If textrecall1 <> "" Then
                ButtonTextRecall.Enabled = True
            Else
                ButtonTextRecall.Enabled = False
            End If
            ' Starting at index 0 fires AlignmentListBox_SelectedIndexChanged, which sets the
            ' box's TextAlign to match.
            AlignmentListBox.SelectedIndex = 0

            ' Lines break only where Enter is pressed, so the measured note size follows the typed
            ' lines.
            TextBox1.WordWrap = False
            TextBox1.Multiline = True

            If HighlightText = True Then
                CheckBoxHighlighttext.Checked = True
            Else
                CheckBoxHighlighttext.Checked = False
            End If
            ' In edit mode the box's font and colour are left as they were when the form was
            ' shown. DeleteLast is disabled because it removes the item at mCount, not the one
            ' being edited.
            If LabelEdit.Text = "Edit" Then
                oldfontsize = mFonts(currentitem).Size
                oldtext = mText(currentitem)
                ButtonDeleteLast.Enabled = False
            Else
                TextBox1.Font = MainFont
                TextBox1.ForeColor = ColorText
                ButtonDeleteLast.Enabled = True
            End If

            Label1.Text = "Enter the text and click on the spot where you want" & vbNewLine & "the text inserted, or draw a line at an angle."
            ButtonFont.Text = "Font " & TextBox1.Font.Size

            Me.BackColor = wincolor
        Catch ex As Exception
            frmMain.reporterror("E115", ex.Message)
        End Try
    End Sub

    Private Sub ButtonFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFont.Click
        Try
            fntdialog.Font = MainFont
        Catch ex As Exception

        End Try
        ' A confirmed font goes to both the box and MainFont, so the next new note uses it too.
        If fntdialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Font = fntdialog.Font
            MainFont = fntdialog.Font
            ButtonFont.Text = "Font " & TextBox1.Font.Size
        End If
        TextBox1.Focus()
    End Sub

    Private Sub ButtonOptionsFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            fntdialog.Font = MainFont
        Catch ex As Exception

        End Try
        Try
            If fntdialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Builds a separate Font from the dialog's name, size and style instead of reusing
                ' the dialog's object.
                MainFont = New Drawing.Font(fntdialog.Font.Name, fntdialog.Font.Size, fntdialog.Font.Style)
                TextBox1.Font = MainFont
            End If
            TextBox1.Focus()
        Catch ex As Exception
            frmMain.reporterror("E116", ex.Message)
        End Try
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim fnt = frmtextinput.TextBox1.Font
        Dim point As Point
        point = Me.PointToScreen(New Point(0, 0))
        Dim newrec As New Rectangle()
        If frmtextinput.LabelEdit.Text = "Edit" Then
            Try
                ' Edit mode rejects only a truly empty string, so whitespace-only text is accepted
                ' here. The new-note branch trims first and rejects it.
                If TextBox1.Text = "" Then
                    Beep()
                    frmMain.helpmessage("Text cannot be blank", 1, 0)
                    TextBox1.Focus()
                    Exit Sub
                End If
                If TextBox1.Text.Trim <> "" Then textrecall1 = TextBox1.Text
                mText(currentitem) = TextBox1.Text
                ' List index 1 is stored as 2, index 2 is stored as 1, and anything else is stored
                ' as 0.
                If frmtextinput.AlignmentListBox.SelectedIndex = 1 Then
                    mArray(currentitem, 16) = 2
                ElseIf frmtextinput.AlignmentListBox.SelectedIndex = 2 Then
                    mArray(currentitem, 16) = 1
                Else
                    mArray(currentitem, 16) = 0
                End If
                Dim fnt2 As Drawing.Font = TextBox1.Font
                ' The old box's top-left corner is kept, and only its size is recomputed from the
                ' new text and font.
                Dim rectFAnnot = mPaths(currentitem).GetBounds
                Dim sizefAnnot As SizeF = gpb.MeasureString(mText(currentitem), fnt2)
                mPaths(currentitem) = New Drawing2D.GraphicsPath
                ' CInt rounds to the nearest whole number, halves to even. At 96 dpi the factor is
                ' 1, at 150 it is 2 and at 300 it is 3. At 300 dpi an 80×20 measured string
                ' becomes a 240×60 box. Below 50 dpi the factor is 0, and building a Font of size
                ' 0 throws, which lands in the Catch.
                Dim dpiscale As Integer = CInt(img.HorizontalResolution / 100)
                Dim rectAnnot = New Rectangle(CInt(rectFAnnot.X), CInt(rectFAnnot.Y), CInt(sizefAnnot.Width * dpiscale), CInt(sizefAnnot.Height * dpiscale))
                mPaths(currentitem) = New Drawing2D.GraphicsPath
                mPaths(currentitem).AddRectangle(rectAnnot)
                ' The font is scaled by the same rounded factor as the box, as for new notes.
                mFonts(currentitem) = New Drawing.Font(fnt2.Name, fnt2.Size * dpiscale, fnt2.Style)
                ' The colour comes from the shared ColorText, not from the box's ForeColor.
                mColors(currentitem) = ColorText
                ' The form closes only when every step succeeded. After an error it stays open.
                Me.Close()
            Catch ex As Exception
                frmMain.reporterror("E117a", ex.Message)
            End Try
        Else
            Try
                If TextBox1.Text.Trim = "" Then
                    Beep()
                    frmMain.helpmessage("Text cannot be blank", 1, 0)
                    TextBox1.Focus()
                    Exit Sub
                End If
                ' Shown on every OK in new-note mode. The note is then always placed at y = 20.
                MessageBox.Show("The text will be inserted at the top of the image. You can then move it to the correct location. Next time, instead of clicking OK, you can specify the text insert location with a mouse click.", "Suggestion", MessageBoxButtons.OK)
                ' mCount_increase advances mCount, and everything below writes to that new index.
                frmMain.mCount_increase()
                If frmtextinput.TextBox1.Text.Trim <> "" Then textrecall1 = frmtextinput.TextBox1.Text
                mText(mCount) = frmtextinput.TextBox1.Text
                mColors(mCount) = frmtextinput.TextBox1.ForeColor
                mOptions(mCount) = "text"
                Dim sizef As SizeF = gpb.MeasureString(mText(mCount), fnt)
                mPaths(mCount) = New Drawing2D.GraphicsPath
                Dim dpiscale As Integer = CInt(img.HorizontalResolution / 100)
                ' The x position moves so that the chosen alignment lines up at x = 20. With a
                ' width of 80 and a factor of 3 the box is 240 wide. Index 1 starts it at x = 260,
                ' index 2 at x = 140, and any other index at x = 20.
                If frmtextinput.AlignmentListBox.SelectedIndex = 1 Then
                    mArray(mCount, 16) = 2
                    newrec = New Rectangle(CInt(20 + sizef.Width * dpiscale), 20, CInt(sizef.Width * dpiscale), CInt(sizef.Height * dpiscale))
                ElseIf frmtextinput.AlignmentListBox.SelectedIndex = 2 Then
                    mArray(mCount, 16) = 1
                    newrec = New Rectangle(CInt(20 + sizef.Width * dpiscale / 2), 20, CInt(sizef.Width * dpiscale), CInt(sizef.Height * dpiscale))
                Else
                    mArray(mCount, 16) = 0
                    newrec = New Rectangle(20, 20, CInt(sizef.Width * dpiscale), CInt(sizef.Height * dpiscale))
                End If
                mPaths(mCount).AddRectangle(newrec)
                mFonts(mCount) = New Drawing.Font(fnt.Name, fnt.Size * dpiscale, fnt.Style)
                mvalidate(mCount) = True
                ' The form stays open for further notes. Clearing operationtype leaves the default
                ' cursor until the text changes again.
                frmMain.PictureBox2.Refresh()
                frmMain.PictureBox2.Cursor = Cursors.Default
                operationtype = ""
            Catch ex As Exception
                frmMain.reporterror("E117b", ex.Message)
            End Try
        End If
    End Sub

    Private Sub CheckBoxHighlighttext_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxHighlighttext.CheckedChanged
        ' Pending window messages are handled before the shared HighlightText flag changes and
        ' PictureBox2 repaints with it.
        System.Windows.Forms.Application.DoEvents()
        If CheckBoxHighlighttext.Checked = True Then
            HighlightText = True
        Else
            HighlightText = False
        End If
        TextBox1.Focus()
        frmMain.PictureBox2.Refresh()
    End Sub

    Private Sub ButtonColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColor.Click
        frmMain.ColorDialog1.FullOpen = False
        ' The colour goes both to the box's ForeColor, which new notes read, and to ColorText,
        ' which edits read.
        If frmMain.ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBox1.ForeColor = frmMain.ColorDialog1.Color
            ColorText = frmMain.ColorDialog1.Color
        End If
    End Sub

    Private Sub AlignmentListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlignmentListBox.SelectedIndexChanged
        ' The list index is assigned directly as the HorizontalAlignment value.
        TextBox1.TextAlign = AlignmentListBox.SelectedIndex
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        frmMain.PictureBox2.Cursor = Cursors.Default
        operationtype = ""
        Me.Close()
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        helptext = "1. Enter text." + vbCrLf & "2. Click on the spot where want the text inserted. Repeat for additional text inserts. "
        helptext = helptext & vbCrLf & "3. After the text window is closed, you can re-position and edit the text object."
        helptext = vbCrLf & vbCrLf & helptext & "The text shows with a YELLOW background for eassier identification. The background yellow color is removed when the file is saved."
        MessageBox.Show(helptext, "Help", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub ToolTip1_Popup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles ToolTip1.Popup

    End Sub

    Private Sub LabelAlert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ButtonDeleteLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeleteLast.Click
        ' Removes the item at mCount, which is the one most recently added. The cross cursor comes
        ' back so another note can be placed.
        frmMain.deletecurrentitem(mCount)
        frmMain.PictureBox2.Cursor = Cursors.Cross
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Any edit to the text re-arms text mode, which OK and ButtonEdit clear.
        operationtype = "text"
        frmMain.PictureBox2.Cursor = Cursors.Cross
    End Sub

    Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
        ' Text mode is cleared and control passes to frmMain's resize form. Activated hides that
        ' form again when this one regains focus.
        operationtype = ""
        frmMain.openResizeForm()
        frmMain.PictureBox2.Focus()
        frmMain.PictureBox2.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonChars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChars.Click
        Dim charstr As String
        ' FormASCII opens modally, just to the right of this form.
        Dim charform As New FormASCII
        charform.Left = Me.Left + Me.Width + 10
        charform.Top = Me.Top
        Dim txtstr1 As String
        Dim txtstr2 As String
        charform.ShowDialog()
        Try
            ' The first character of the chosen entry is inserted at the caret, and the caret then
            ' moves to the end of the text. If nothing is selected, SelectedItem is Nothing, the
            ' call throws, and the text is left unchanged.
            charstr = charform.ListBox1.SelectedItem.substring(0, 1)
            txtstr1 = TextBox1.Text.Substring(0, TextBox1.SelectionStart)
            txtstr2 = TextBox1.Text.Substring(TextBox1.SelectionStart)
            TextBox1.Text = txtstr1 & charstr & txtstr2
            TextBox1.SelectionStart = TextBox1.Text.Length
            TextBox1.Focus()
        Catch ex As Exception

        End Try
    End Sub
End Class
