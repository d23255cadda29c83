''' <summary>
''' Clicking the form hides frmMag, and each paint fills it with an enlarged piece of MagImg.
''' </summary>
Public Class FormMagnif
    Private Sub FormMagnif_Click(sender As Object, e As System.EventArgs) Handles Me.Click
        frmMag.Visible = False
    End Sub
    Private Sub FormMagnif_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub FormMagnif_Paint(sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try

            Dim rectDest As New Rectangle(0, 0, frmMag.Width, frmMag.Height)

            ' Stretches MagImg's top-left MagRect-sized area over the whole window, so a
            ' 100-pixel-wide area in a 300-pixel-wide window appears three times larger.
            e.Graphics.DrawImage(MagImg, rectDest, 0, 0, _
                  MagRect.Width, MagRect.Height, GraphicsUnit.Pixel)

        Catch ex As Exception

        End Try
    End Sub


End Class
