Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Public Class FormNumbering

    ''' <summary>
    ''' Number and colour of the last bullet, so the next bullet starts one higher in the same
    ''' colour.
    ''' </summary>
    Private Shared lastnumber As Integer = 0
    Private Shared lastcolor As Color = Color.Red

    Private Sub FormNumbering_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If lastnumber < NumericUpDown1.Maximum Then
            NumericUpDown1.Value = lastnumber + 1
        End If
        PictureBoxColor.BackColor = lastcolor
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        createbullet(CInt(NumericUpDown1.Value), PictureBoxColor.BackColor)
    End Sub

    ''' <summary>
    ''' Draws the number in a filled circle and inserts it as an "image" markup, the way
    ''' FormBubble inserts a balloon. Column 3 of mArray stays 0, so FormResize treats it as a
    ''' plain image (5 and 6 would open the bubble editor).
    ''' </summary>
    Public Sub createbullet(ByVal number As Integer, ByVal clr As Color)
        Dim added As Boolean = False
        Try
            Dim txt As String = CStr(number)

            ' 240 px at 600 dpi: the bullet is 0.4 inch across on the page.
            Dim bm As New Bitmap(240, 240, Imaging.PixelFormat.Format32bppArgb)
            Dim g2 As Graphics = Graphics.FromImage(bm)
            g2.Clear(Color.Transparent)
            g2.SmoothingMode = SmoothingMode.AntiAlias
            g2.TextRenderingHint = TextRenderingHint.AntiAlias

            ' Same rule as the bubble: dark fills (RGB sum under 200) get white digits and an outline
            ' one-third darker than the fill; others get black digits and a black outline.
            Dim textcolor As Color = Color.Black
            Dim textcolor2 As Color = Color.Black
            If CInt(clr.R) + CInt(clr.G) + CInt(clr.B) < 200 Then
                textcolor = Color.FromArgb(255, clr.R / 1.5, clr.G / 1.5, clr.B / 1.5)
                textcolor2 = Color.White
            End If

            g2.FillEllipse(New SolidBrush(clr), 6, 6, 228, 228)
            g2.DrawEllipse(New Pen(textcolor, 8), 6, 6, 228, 228)

            ' Three digits need a smaller font to stay inside the circle.
            Dim fontsize As Single = 130
            If txt.Length > 2 Then fontsize = 90
            Dim font As New Font("Arial", fontsize, FontStyle.Bold, GraphicsUnit.Pixel)
            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            g2.DrawString(txt, font, New SolidBrush(textcolor2), New RectangleF(0, 6, 240, 240), sf)
            g2.Dispose()
            bm.SetResolution(600.0F, 600.0F)

            frmMain.mCount_increase()
            added = True
            mImage(mCount) = New Bitmap(bm)
            mImage(mCount).SetResolution(600.0F, 600.0F)

            ' The bullet's size in inches, converted to the page's dpi.
            Dim toolImageWidth As Integer = mImage(mCount).Width / mImage(mCount).HorizontalResolution * img.HorizontalResolution
            Dim toolImageHeight As Integer = mImage(mCount).Height / mImage(mCount).VerticalResolution * img.VerticalResolution

            Dim rectz As Rectangle = New Rectangle(100, 100, toolImageWidth, toolImageHeight)
            mPaths(mCount) = New Drawing2D.GraphicsPath()
            mPaths(mCount).AddRectangle(rectz)

            mOptions(mCount) = "image"
            mText(mCount) = txt
            mImagebackup(mCount) = Nothing
            mvalidate(mCount) = True
            mColors(mCount) = clr

            ' As for the bubble: on a page whose two dpi values differ by more than 10, the
            ' vertical dpi is scaled by the same ratio so the circle isn't stretched.
            If Math.Abs(img.HorizontalResolution - img.VerticalResolution) > 10 Then
                mImage(mCount).SetResolution(mImage(mCount).HorizontalResolution, mImage(mCount).HorizontalResolution * img.VerticalResolution / img.HorizontalResolution)
            End If

            currentitem = mCount
            lastnumber = number
            lastcolor = clr
            frmMain.PictureBox2.Refresh()
            Me.Close()
        Catch ex As Exception
            frmMain.reporterror("E560", ex.Message)
            If added Then mCount = mCount - 1
            Exit Sub
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub PictureBoxColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxColor.Click
        frmMain.ColorDialog1.FullOpen = False
        If frmMain.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PictureBoxColor.BackColor = frmMain.ColorDialog1.Color
        End If
    End Sub
End Class
