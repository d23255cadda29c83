''' <summary>
''' A tool window for drawing freehand or other line marks on frmMain.PictureBox2, where a "redact"
''' mode shows black as its colour. Its handlers share state held outside the class: operationtype
''' (the current mode), Colorlines, lastselectedthickness, mCount and currentitem. Activation reads
''' the mode from the form's Tag and sets the picture cursor; closing clears the mode and restores
''' the default cursor.
''' </summary>
Public Class FormRedactLine
    Private Sub FormRedactLine_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' The mode is re-read from Tag on every activation, so one form instance can serve several
        ' modes.
        operationtype = Me.Tag
        frmresize.Hide()
        If operationtype = "freehand" Then
            frmMain.PictureBox2.Cursor = cursor_pencil
        Else
            frmMain.PictureBox2.Cursor = Cursors.Cross
        End If

        frmredact.TopMost = True

    End Sub

    Private Sub FormRedactLine_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        operationtype = ""
        frmMain.PictureBox2.Cursor = Cursors.Default
        If currentitem = 0 Then
            frmMain.PictureBoxHelp.Refresh()
        End If

    End Sub


    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        operationtype = ""
        frmMain.PictureBox2.Cursor = Cursors.Default
        Me.Close()
    End Sub


    Private Sub ButtonGoEdit_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        operationtype = ""
        frmMain.openResizeForm()
        frmMain.PictureBox2.Cursor = Cursors.Default
        frmMain.PictureBox2.Focus()
    End Sub

    Private Sub ButtonDeleteLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeleteLast.Click
        ' deletecurrentitem may change operationtype, so the mode is saved first and restored
        ' afterwards to keep the tool active.
        Dim oldtype As String = operationtype
        frmMain.deletecurrentitem(mCount)
        If operationtype = "freehand" Then
            frmMain.PictureBox2.Cursor = cursor_pencil
        Else
            frmMain.PictureBox2.Cursor = Cursors.Cross
        End If
        operationtype = oldtype
        Me.Focus()
    End Sub

    Private Sub FormRedactLine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If operationtype = "redact" Then
            PictureBoxColor.BackColor = Color.Black
        Else
            PictureBoxColor.BackColor = Colorlines
        End If

    End Sub

    Private Sub PictureBoxColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxColor.Click
        frmMain.ColorDialog1.FullOpen = False
        If frmMain.ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The swatch shows the picked colour at alpha 128 of 255 when transparent is ticked,
            ' but Colorlines at 71 always stores the dialog's opaque colour.
            If CheckBoxTransparent.Checked = True Then
                PictureBoxColor.BackColor = (Color.FromArgb(128, frmMain.ColorDialog1.Color))
            Else
                PictureBoxColor.BackColor = frmMain.ColorDialog1.Color
            End If

            Colorlines = frmMain.ColorDialog1.Color
        End If
    End Sub


    Private Sub ListBoxThickness_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxThickness.SelectedIndexChanged
        ' Stores the list index, not a thickness value; the index is read wherever lines are
        ' drawn.
        lastselectedthickness = ListBoxThickness.SelectedIndex
    End Sub
End Class
