Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Spreads or squeezes every colour channel around mid-grey: v' = 128 + (v - 128) * factor,
    ''' clamped to 0..255. 1.25 makes the page 25% more contrasty, and 1 changes nothing. A factor
    ''' of 0 or below is ignored. Follows the reformat protocol (backup, Keep dialog, undo).
    ''' </summary>
    Public Sub runcontrast(ByVal factor As Single)
        Try
            If factor > 0 Then
                If startfilemodification() = False Then
                    frmMain.ButtonMenuUndo.Enabled = True
                    Exit Sub
                End If
                Dim op As Integer = outputbits
                Dim bmap As Bitmap = New Bitmap(img)
                contrastbitmap(bmap, factor)
                replaceimg(bmap)
                ' Grey levels appear, so the page is kept at 24 bits as Colorize does. Undo puts
                ' the old value back.
                outputbits = 24
                keepfilter(op)
            End If
        Catch ex As Exception
            frmMain.reporterror("E162", ex.Message)
        End Try
        frmMain.ButtonMenuUndo.Enabled = True
    End Sub

    ''' <summary>
    ''' "SHARPEN" (any case) runs a 3x3 kernel with 5 in the centre and -1 at N, S, E and W;
    ''' "BLUR" a 3x3 Gaussian (1 2 1 / 2 4 2 / 1 2 1) / 16. Any other mode changes nothing.
    ''' Follows the reformat protocol (backup, Keep dialog, undo).
    ''' </summary>
    Public Sub runsharpen(ByVal mode As String)
        Try
            Dim m As String = UCase(Trim(mode))
            If m = "SHARPEN" Or m = "BLUR" Then
                If startfilemodification() = False Then
                    frmMain.ButtonMenuUndo.Enabled = True
                    Exit Sub
                End If
                Dim op As Integer = outputbits
                Dim bmap As Bitmap = New Bitmap(img)
                If m = "SHARPEN" Then
                    sharpenbitmap(bmap, 1)
                Else
                    convolvebitmap(bmap, New Single() {1 / 16, 2 / 16, 1 / 16, 2 / 16, 4 / 16, 2 / 16, 1 / 16, 2 / 16, 1 / 16})
                End If
                replaceimg(bmap)
                outputbits = 24
                keepfilter(op)
            End If
        Catch ex As Exception
            frmMain.reporterror("E161", ex.Message)
        End Try
        frmMain.ButtonMenuUndo.Enabled = True
    End Sub

    ''' <summary>
    ''' bmap becomes the page. The resolution is taken from the old img, since a new Bitmap does
    ''' not keep it, and gt is rebuilt on the new img.
    ''' </summary>
    Private Sub replaceimg(ByVal bmap As Bitmap)
        Dim hr As Single = img.HorizontalResolution
        Dim vr As Single = img.VerticalResolution
        If Not gt Is Nothing Then
            gt.Dispose()
            gt = Nothing
        End If
        img.Dispose()
        img = bmap
        img.SetResolution(hr, vr)
        gt = Graphics.FromImage(img)
    End Sub

    ''' <summary>
    ''' Shows the filtered page and asks for it to be kept. "accept" writes the page version,
    ''' "undo" puts outputbits back to op and returns to the backup.
    ''' </summary>
    Private Sub keepfilter(ByVal op As Integer)
        Application.DoEvents()
        frmMain.displaynew("")
        Application.DoEvents()
        frmKeep = New FormKeep
        frmKeep.Left = Me.Left + 200
        frmKeep.Top = Me.Top + 200
        frmKeep.ShowDialog()
        If frmKeep.Tag = "accept" Then
            frmMain.savetemppage()
        ElseIf frmKeep.Tag = "undo" Then
            outputbits = op
            frmMain.restore(0)
        End If
    End Sub

    ''' <summary>
    ''' Contrast core, shared with FormDarken's "contrast" steps (1.05 to 2.5 are on this scale).
    ''' Changes bmp in place.
    ''' </summary>
    Public Sub contrastbitmap(ByVal bmp As Bitmap, ByVal factor As Single)
        Dim table(255) As Byte
        Dim v As Integer
        For c As Integer = 0 To 255
            v = CInt(128 + (c - 128) * factor)
            If v < 0 Then v = 0
            If v > 255 Then v = 255
            table(c) = CByte(v)
        Next
        applytable(bmp, table)
    End Sub

    ''' <summary>
    ''' Sharpen core, shared with FormDarken's "sharpen" steps: centre 1 + 4 * strength, minus
    ''' strength at N, S, E and W. Strength 1 is the plain sharpen kernel (5 / -1).
    ''' </summary>
    Public Sub sharpenbitmap(ByVal bmp As Bitmap, ByVal strength As Single)
        convolvebitmap(bmp, New Single() {0, -strength, 0, -strength, 1 + 4 * strength, -strength, 0, -strength, 0})
    End Sub

    ''' <summary>
    ''' Replaces R, G and B of every pixel with table(value) and keeps alpha. Changes bmp in place,
    ''' one row at a time.
    ''' </summary>
    Public Sub applytable(ByVal bmp As Bitmap, ByVal table() As Byte)
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Try
            ' 32bpp ARGB: 4 bytes a pixel in B, G, R, A order.
            Dim rowbytes As Integer = bmp.Width * 4
            Dim row(rowbytes - 1) As Byte
            Dim rowptr As IntPtr
            For y As Integer = 0 To bmp.Height - 1
                rowptr = IntPtr.Add(bmData.Scan0, y * bmData.Stride)
                Marshal.Copy(rowptr, row, 0, rowbytes)
                For i As Integer = 0 To rowbytes - 4 Step 4
                    row(i) = table(row(i))
                    row(i + 1) = table(row(i + 1))
                    row(i + 2) = table(row(i + 2))
                Next
                Marshal.Copy(row, 0, rowptr, rowbytes)
            Next
        Finally
            bmp.UnlockBits(bmData)
        End Try
    End Sub

    ''' <summary>
    ''' 3x3 convolution of R, G and B; k holds the nine weights row by row, already divided by
    ''' their sum. Works from a copy of the source, clamps to 0..255, keeps alpha and copies the
    ''' border pixels through. Changes bmp in place.
    ''' </summary>
    Public Sub convolvebitmap(ByVal bmp As Bitmap, ByVal k() As Single)
        Dim w As Integer = bmp.Width
        Dim h As Integer = bmp.Height
        If w < 3 Or h < 3 Then Exit Sub
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Try
            Dim stride As Integer = bmData.Stride
            Dim rowbytes As Integer = w * 4
            Dim src(stride * h - 1) As Byte
            Marshal.Copy(bmData.Scan0, src, 0, src.Length)
            Dim row(rowbytes - 1) As Byte
            Dim p, x, y, c As Integer
            Dim sum As Single
            Dim v As Integer
            For y = 1 To h - 2
                ' The row starts as a copy of the source, so its first and last pixels and all
                ' alpha bytes pass through unchanged.
                Array.Copy(src, y * stride, row, 0, rowbytes)
                For x = 1 To w - 2
                    For c = 0 To 2
                        p = y * stride + x * 4 + c
                        sum = k(0) * src(p - stride - 4) + k(1) * src(p - stride) + k(2) * src(p - stride + 4) _
                            + k(3) * src(p - 4) + k(4) * src(p) + k(5) * src(p + 4) _
                            + k(6) * src(p + stride - 4) + k(7) * src(p + stride) + k(8) * src(p + stride + 4)
                        v = CInt(sum)
                        If v < 0 Then v = 0
                        If v > 255 Then v = 255
                        row(x * 4 + c) = CByte(v)
                    Next
                Next
                Marshal.Copy(row, 0, IntPtr.Add(bmData.Scan0, y * stride), rowbytes)
            Next
        Finally
            bmp.UnlockBits(bmData)
        End Try
    End Sub

End Class
