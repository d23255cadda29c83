Public Class FormRedactRect

    ''' <summary>
    ''' Runs on every focus gain: the mode comes back from Tag, the crop overlay is hidden and
    ''' the page gets the cross cursor, so only this tool is active.
    ''' </summary>
    Private Sub FormRedactRect_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        operationtype = Me.Tag
        frmresize.Hide()
        frmMain.PictureBox2.Cursor = Cursors.Cross
        Me.TopMost = True
    End Sub

    Private Sub FormRedactRect_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        operationtype = ""
        frmMain.PictureBox2.Cursor = Cursors.Default
        If currentitem = 0 Then
            frmMain.PictureBoxHelp.Refresh()
        End If
    End Sub

    Private Sub FormRedactRect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBoxColor.BackColor = ColorRedact
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        operationtype = ""
        frmMain.PictureBox2.Cursor = Cursors.Default
        Me.Close()
    End Sub

    Private Sub PictureBoxColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxColor.Click
        frmMain.ColorDialog1.FullOpen = False
        If frmMain.ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            PictureBoxColor.BackColor = frmMain.ColorDialog1.Color
            ' Kept in the shared ColorRedact so the next Load shows the same colour.
            ColorRedact = frmMain.ColorDialog1.Color
        End If
    End Sub
End Class
