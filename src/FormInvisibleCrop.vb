' Lets the user move the form by dragging anywhere on it with the left button. The press point is
' kept in startpoint, and each move shifts the form by the pointer's offset from it. Opacity drops
' to 0.3 during a press and goes to 0.75 on release.
Imports System.Drawing.Imaging
Imports System.Drawing.Text


Public Class FormInvisibleCrop
    ''' <summary>
    ''' Press position in client coordinates, recorded on mouse-down.
    ''' </summary>
    Dim startpoint As Point
    Dim resolutionx As Integer
    Dim resolutiony As Integer

    Private Sub FormInvisibleCrop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub FormInvisibleCrop_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        startpoint.X = e.X
        startpoint.Y = e.Y
        Me.Opacity = 0.3
    End Sub

    Private Sub FormInvisibleCrop_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' For example, with a press at (10,10) and the pointer reported at (15,12), the form
            ' moves 5 right and 2 down, which puts the pointer back at (10,10) relative to the
            ' form.
            Me.Left = Me.Left + (e.X - startpoint.X)
            Me.Top = Me.Top + (e.Y - startpoint.Y)
        End If
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub FormInvisibleCrop_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Me.Opacity = 0.75
    End Sub
End Class
