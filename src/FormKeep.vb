''' <summary>
''' Asks the user to keep or undo a change and won't close until a button sets Tag to "accept" or
''' "undo" for the caller. Fit switches the shared displaysize to "size_fit" and re-zooms the main
''' form, saving the previous mode in size_changed. Either closing button restores that mode and
''' sets the main picture box cursor to match panning.
''' </summary>
Public Class FormKeep
    Dim size_changed$ = ""
    Private Sub FormKeep_FormClosing(sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing from the title bar leaves Tag blank, so the close is refused.
        If Me.Tag = "" Then
            e.Cancel = True
        End If
    End Sub
    Private Sub ButtonFit_Click(sender As Object, ByVal e As System.EventArgs) Handles ButtonFit.Click
        Try
            size_changed = displaysize
            displaysize = "size_fit"
            frmMain.size_it_zoom()
            ' Disabling Fit after the first use keeps size_changed from being overwritten with
            ' "size_fit". A failing re-zoom skips this line.
            ButtonFit.Enabled = False
        Catch ex As Exception
        End Try

    End Sub
    Private Sub FormKeep_Load(sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If displaysize = "size_fit" Then
            ButtonFit.Enabled = False
        Else
            ButtonFit.Enabled = True
        End If
    End Sub
    Private Sub ButtonUndo_Click(sender As Object, ByVal e As System.EventArgs) Handles ButtonUndo.Click
        Tag = "undo"
        If size_changed <> "" Then
            displaysize = size_changed
            frmMain.size_it_zoom()
        End If
        If panning = True Then
            frmMain.PictureBox2.Cursor = Cursors.Hand
        Else
            frmMain.PictureBox2.Cursor = Cursors.Default
        End If
        Close()
    End Sub
    Private Sub ButtonOK_Click(sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Tag = "accept"
        If size_changed <> "" Then
            displaysize = size_changed
            frmMain.size_it_zoom()
        End If
        If panning = True Then
            frmMain.PictureBox2.Cursor = Cursors.Hand
        Else
            frmMain.PictureBox2.Cursor = Cursors.Default
        End If
        Close()
    End Sub
End Class
