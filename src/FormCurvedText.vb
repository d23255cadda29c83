Imports System.Drawing.Drawing2D
Public Class FormCurvedText
    ' you will use the current text and font entered in the textbox to create text that curves
    ' the text is created from the text in the textbox in the form variable - this value is drawn
    ' on the form dialogue, and also separately to the global text paths used for display on the picturebox
    ' The reason to do it like this is to allow changes of font and color in the form.
#Region "text"
    Private Sub ButtonTextOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTextOK.Click
        ' get the text in the curve text textbox and apply it to the picturbox

        If Textbox1.Text.Trim() = "" Then
            ' Text of only spaces is rejected, but accepted text is stored untrimmed, leading and
            ' trailing spaces included.
            MessageBox.Show("Please enter some text", "Curved text", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Textbox1.Focus()
            Exit Sub
        End If
        ' An index above 0 updates the selected item in place; otherwise new text is created.
        If currentitem > 0 Then
            operationtype = ""
            frmMain.PictureBox2.Cursor = Cursors.Default
            mText(currentitem) = Textbox1.Text
            mFonts(currentitem) = Textbox1.Font
            mColors(currentitem) = Textbox1.ForeColor

            ' The old path bounds give the position, so the edited text is redrawn where the item
            ' already was.
            Dim rect As RectangleF = mPaths(currentitem).GetBounds
            frmMain.PictureBox2.Cursor = Cursors.Default
            ' Call function to draw the text
            operationtype = ""
            ' text is created from the text in the textbox in the form variable
            completecurvedtext(CInt(rect.X), CInt(rect.Y), CInt(mArray(currentitem, 4)), New Point(0, 0))
            Application.DoEvents()
            frmMain.PictureBox2.Refresh()
            Application.DoEvents()
            Me.Close()
        Else
            ' for the insertion of the text, just insert it in the top left corner, then drag it

            frmMain.PictureBox2.Cursor = Cursors.Default
            operationtype = ""
            frmMain.PictureBox2.Top = 0
            completecurvedtext(20, 20, 0, New Point(0, 0))
            Application.DoEvents()
            frmMain.PictureBox2.Refresh()
            frmMain.PictureBox2.Focus()
            operationtype = ""
            Application.DoEvents()
            Me.Close()
            Exit Sub
        End If

    End Sub

    Private Sub ButtonFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFont.Click
        ' change the font

        ' set the dialog fontdialog font to the current text in the textbox
        Try
            ' Any error here is ignored, and the dialog keeps its previous font.
            fntdialog.Font = Textbox1.Font
        Catch ex As Exception
        End Try
        ' show the font dialog
        If fntdialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' set the new font in the form variable
            Textbox1.Font = fntdialog.Font
        End If
        Textbox1.Focus()
    End Sub

    Private Sub ButtonColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColor.Click
        ' show the color dialog
        frmMain.ColorDialog1.FullOpen = False
        If frmMain.ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Textbox1.ForeColor = frmMain.ColorDialog1.Color
        End If
        Textbox1.Focus()
    End Sub

    Private Sub FormCurvedText_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated runs each time the dialog regains focus, so the operation type is set again
        ' after any other window cleared it.
        operationtype = "curved text"
        frmresize.Hide()
        ' the constructor cannot be used was it is executed prior to zooming and scaling
        Textbox1.Focus()
        frmMain.PictureBox2.Cursor = Cursors.Default
    End Sub

    Private Sub FormCurvedText_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmMain.PictureBox2.Cursor = Cursors.Default
        ' FormClosed also runs after Cancel and the title-bar close, so this hint can appear when
        ' nothing was inserted.
        If frmcurvedtext.Tag = "" Then frmMain.helpmessage("Text is inserted in left top corner. Click it, drag it.", 0, 0)
    End Sub

    Private Sub FormCurvedText_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' tidy up things that are left
        operationtype = ""
        frmMain.PictureBox2.Cursor = Cursors.Default
        frmMain.PictureBoxHelp.Refresh()
    End Sub

    Private Sub FormCurvedText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.BackColor = wincolor
    End Sub

#End Region

    ''' <summary>
    ''' The form height follows the text box height. For example, if the box grows from 26 to 40,
    ''' the form becomes 175 + 40 - 26 = 189.
    ''' </summary>
    Private Sub Textbox1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Textbox1.SizeChanged
        ' make the form dialogue the right height for the text - 26 is the single line height of the text box
        Me.Height = 175 + Textbox1.Height - 26
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        operationtype = ""
        frmMain.PictureBox2.Cursor = Cursors.Default
        frmcurvedtext.Close()
    End Sub

    Private Sub ButtonSpecChars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSpecChars.Click
        Dim ascii As New FormASCII
        ' The chart opens 10 pixels to the right of this dialog, level with its top.
        ascii.Left = Me.Left + Me.Width + 10
        ascii.Top = Me.Top
        ascii.ShowDialog()
        ' get value of special char clicked in the special char listbox
        Try
            ' SelectedItem is Nothing when the chart closes with no selection, and the Catch then
            ' leaves the text unchanged. Only the first character of the chosen item is used,
            ' inserted at the caret: "abcd" with the caret at 2 becomes "ab" + char + "cd".
            Dim specchar As String = ascii.ListBox1.SelectedItem.substring(0, 1)
            Dim part1 As String = Textbox1.Text.Substring(0, Textbox1.SelectionStart)
            Dim part2 As String = Textbox1.Text.Substring(Textbox1.SelectionStart)
            Textbox1.Text = part1 + specchar + part2
            ' move cursor to end of text
            Textbox1.SelectionStart = Textbox1.Text.Length
            Textbox1.Focus()
        Catch ex As Exception

        End Try
        ascii.Dispose()

    End Sub
End Class
