Public Class FormHelp

    ''' <summary>
    ''' The close button takes the focus, so the help text opens with nothing selected.
    ''' </summary>
    Private Sub FormHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ActiveControl = ButtonClose
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

End Class
