''' <summary>
''' Records whether to append, overwrite or cancel as the text "Append", "Overwrite" or "" in the
''' form's Tag property, then closes, so the choice stays readable on the form once it is shut.
''' </summary>
Public Class FormSave
    Private Sub ButtonAppend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAppend.Click
        Tag = "Append"
        Me.Close()
    End Sub

    Private Sub ButtonOverwrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOverwrite.Click
        Tag = "Overwrite"
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Only Cancel puts the main form's PictureBox2 cursor back to the default before closing.
        ModuleGlobal.frmMain.PictureBox2.Cursor = Cursors.Default
        Tag = ""
        Me.Close()
    End Sub

    Private Sub FormSave_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        BackColor = wincolor
    End Sub
End Class
