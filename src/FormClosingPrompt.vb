Public Class FormClosingPrompt
    ''' <summary>
    ''' The caller reads Tag: "save", "close" or "cancel". Closing by the title bar leaves Tag
    ''' empty, which every caller treats as cancel.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Tag = "save"
        Me.Close()
    End Sub

    Private Sub ButtonNoSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNoSave.Click
        ' prereformat relabels this button "OK"; the Tag stays "close" either way.
        Tag = "close"
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Tag = "cancel"
        Me.Close()
    End Sub

    Private Sub FormClosingPrompt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        BackColor = wincolor
    End Sub
End Class
