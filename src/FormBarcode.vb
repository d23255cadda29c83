''' <summary>
''' Gathers text for one of four operations on the main form, chosen by the text of LabelOp, which
''' must be set before the form loads. Load restores the last text used for that operation from
''' textrecall1 to textrecall4 and sets up multiline mode, the accept button and the character
''' picker. OK sets the shared operationtype, calls frmMain to build a stamp or insert a barcode,
''' saves the text back to its recall variable, then clears operationtype again; Cancel also clears
''' it. The character button opens FormASCII as a modal dialog and inserts one character at the
''' caret.
''' </summary>
Public Class FormBarcode

    Private Sub FormBarcode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Select Case LabelOp.Text
            Case "WatermarkSolid"
                TextBox1.Text = textrecall1
                TextBox1.Multiline = False
                AcceptButton = ButtonOK
                ButtonChars.Visible = True
                Me.Text = "Watermark (solid)"
            Case "WatermarkOutline"
                TextBox1.Text = textrecall2
                TextBox1.Multiline = False
                AcceptButton = ButtonOK
                ButtonChars.Visible = True
                Me.Text = "Watermark (outline)"
            Case "Stamp"
                TextBox1.Text = textrecall3
                TextBox1.Multiline = True
                ' Stamp text can span several lines, so Enter must add a newline instead of
                ' pressing OK.
                AcceptButton = Nothing
                ButtonChars.Visible = True
                Me.Text = "Stamp"
            Case "Barcode"
                TextBox1.Text = textrecall4
                TextBox1.Multiline = False
                AcceptButton = ButtonOK
                ButtonChars.Visible = False
                Me.Text = "Barcode"
        End Select
        Try
            ' Putting the caret after the recalled text means new typing is added to its end.
            Me.TextBox1.SelectionStart = Me.TextBox1.TextLength
        Catch ex As Exception

        End Try
        TextBox1.Focus()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Clearing operationtype and resetting the cursor puts the main picture box back in its
        ' normal mode.
        operationtype = ""
        frmMain.PictureBox2.Cursor = Cursors.Default
        frmMain.PictureBox2.Focus()
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Blank or whitespace-only text gets a beep, and the dialog stays open.
        If frmBarcode.TextBox1.Text.Trim = "" Then
            frmBarcode.TextBox1.Focus()
            Beep()
            Exit Sub
        End If

        Select Case LabelOp.Text
            Case "WatermarkSolid"
                operationtype = "watermark"
                frmMain.createstamp("watermark")
                ' The saved text is shown again by the Load handler the next time this operation
                ' opens the dialog.
                If Not TextBox1.Text.Trim = "" Then textrecall1 = TextBox1.Text
                frmMain.PictureBox2.Cursor = Cursors.Default
                operationtype = ""
            Case "WatermarkOutline"
                operationtype = "watermarkoutline"
                frmMain.createstamp("watermarkoutline")
                If Not TextBox1.Text.Trim = "" Then textrecall2 = TextBox1.Text
                frmMain.PictureBox2.Cursor = Cursors.Default
                operationtype = ""
            Case "Stamp"
                operationtype = "stamp"
                frmMain.createstamp("stamp")
                If Not TextBox1.Text.Trim = "" Then textrecall3 = TextBox1.Text
                frmMain.PictureBox2.Cursor = Cursors.Default
                operationtype = ""
            Case "Barcode"
                operationtype = "barcode"
                frmMain.insert_barcode()
                If Not TextBox1.Text.Trim = "" Then textrecall4 = TextBox1.Text
                frmMain.PictureBox2.Cursor = Cursors.Default
                operationtype = ""
        End Select
    End Sub

	Private Sub ButtonChars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChars.Click
		Dim frmAsc As New FormASCII
		' The picker opens 10 pixels to the right of this dialog, level with its top.
		frmAsc.Left = Me.Left + Me.Width + 10
		frmAsc.Top = Me.Top
		frmAsc.ShowDialog()

		Try
			' Only the first character of the selected list entry is used; with no selection the
			' exception is caught and the text stays as it was.
			Dim ascchar As String = frmAsc.ListBox1.SelectedItem.substring(0, 1)

			'insert char in the active textbox
			Dim part1 As String = Me.TextBox1.Text.Substring(0, Me.TextBox1.SelectionStart)
			' The text is split at SelectionStart, so "AB|C" with "x" gives "ABxC"; any selected
			' text is kept, not replaced.
			Dim part2 As String = Me.TextBox1.Text.Substring(Me.TextBox1.SelectionStart)
			Me.TextBox1.Text = part1 & ascchar & part2

			' The caret moves to the end of the whole text, not just past the inserted character.
			Me.TextBox1.SelectionStart = Me.TextBox1.Text.Length
			Me.TextBox1.Focus()
		Catch ex As Exception

		End Try
		frmAsc.Dispose()
	End Sub

End Class
