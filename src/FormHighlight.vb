''' <summary>
''' While this form is active, the shared operationtype is "highlight" and frmMain.PictureBox2 shows
''' a cross cursor. Closing the form, whether through Button2 or otherwise, clears operationtype and
''' restores the default cursor. The colour swatch shows the shared highlightcolor and changes it
''' through frmMain's colour dialog. Delete-last hands mCount to frmMain.deletecurrentitem and keeps
''' highlight mode afterwards.
''' </summary>
Public Class FormHighlight

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        operationtype = ""
        frmMain.PictureBox2.Cursor = Cursors.Default
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every activation, so returning to this form re-enters highlight mode and brings back
    ''' the cross cursor.
    ''' </summary>
    Private Sub FormHighlight_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        operationtype = "highlight"
        frmresize.Hide()
        frmMain.PictureBox2.Cursor = Cursors.Cross
        frmHighlight.TopMost = True
    End Sub

    Private Sub FormHighlight_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        operationtype = ""
        ' The help picture box is repainted only when currentitem is 0.
        If currentitem = 0 Then
            frmMain.PictureBoxHelp.Refresh()
        End If
        frmMain.PictureBox2.Cursor = Cursors.Default
    End Sub

    Private Sub FormHighlight_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBoxColor.BackColor = highlightcolor
    End Sub

    Private Sub ButtonDeleteLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeleteLast.Click
        Dim prevtype As String

        ' Saved before deletecurrentitem and put back afterwards, so highlight mode survives the
        ' call even if it changes operationtype.
        prevtype = operationtype

        frmMain.deletecurrentitem(mCount)

        frmMain.PictureBox2.Cursor = Cursors.Cross

        operationtype = prevtype

        Me.Focus()
    End Sub

    Private Sub PictureBoxColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxColor.Click
        frmMain.ColorDialog1.FullOpen = False

        If frmMain.ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            PictureBoxColor.BackColor = frmMain.ColorDialog1.Color
            ' A cancelled dialog leaves both the swatch and the shared highlightcolor unchanged.
            highlightcolor = frmMain.ColorDialog1.Color
        End If
    End Sub
End Class
