Public Class FormDemo

    ''' <summary>
    ''' Reminder only: it reads and writes none of the licence state (demoversion, licensecode,
    ''' demodisplayed); the callers decide when it is shown.
    ''' </summary>
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub FormDemo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        BackColor = wincolor
    End Sub
End Class
