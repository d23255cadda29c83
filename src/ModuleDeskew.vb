Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Measures the skew of the text lines on the page for Deskew › Automatic.
''' </summary>
Module ModuleDeskew

    ''' <summary>
    ''' Returns the slope of the text lines in img in degrees, positive when the lines descend to
    ''' the right (y grows downward). The caller turns the page by minus this value. Only img is
    ''' read. Dark pixels (luminance below 140) with a light pixel below them are projected onto
    ''' d = y*cos(t) - x*sin(t) for t in -15 to 15 degrees, in 0.5 degree steps and then 0.05 degree
    ''' steps around the best one; the angle with the sharpest histogram (largest sum of squared
    ''' bins) wins. Pages wider or taller than 1500 pixels are reduced first, a reduced pixel being
    ''' dark when any pixel of its block is. A blank page or an angle below 0.05 gives 0. Errors are
    ''' reported as E157 and give 999, which the caller treats as out of range.
    ''' </summary>
    Public Function deskew_auto() As Single
        Try
            frmMain.PictureBox2.Cursor = Cursors.WaitCursor
            Dim w As Integer = img.Width
            Dim h As Integer = img.Height
            ' Block size of the reduction. Example: a 2550 x 3300 page gives 3, so 850 x 1100.
            Dim s As Integer = CInt(Math.Ceiling(Math.Max(w, h) / 1500.0))
            If s < 1 Then s = 1
            Dim dw As Integer = (w + s - 1) \ s
            Dim dh As Integer = (h + s - 1) \ s
            Dim dark(dw * dh - 1) As Boolean

            ' Locked as 32bpp ARGB (B, G, R, A) on a copy, so img itself is never locked.
            Dim bmap As Bitmap = CType(img.Clone(), Bitmap)
            Dim bmData As BitmapData = bmap.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Dim rowlen As Integer = w * 4
            Dim row(rowlen - 1) As Byte
            Dim lum As Integer
            For y = 0 To h - 1
                Marshal.Copy(New IntPtr(bmData.Scan0.ToInt64() + CLng(y) * bmData.Stride), row, 0, rowlen)
                Dim rowbase As Integer = (y \ s) * dw
                For x = 0 To w - 1
                    Dim i As Integer = x * 4
                    lum = (CInt(row(i + 2)) * 299 + CInt(row(i + 1)) * 587 + CInt(row(i)) * 114) \ 1000
                    ' Transparent pixels count as light.
                    If lum < 140 And row(i + 3) > 127 Then dark(rowbase + x \ s) = True
                Next
            Next
            bmap.UnlockBits(bmData)
            bmap.Dispose()

            ' Only the lower edges of dark runs are kept: they line up along the text baselines.
            Dim px As New List(Of Integer)
            Dim py As New List(Of Integer)
            For y = 0 To dh - 2
                For x = 0 To dw - 1
                    If dark(y * dw + x) And Not dark((y + 1) * dw + x) Then
                        px.Add(x)
                        py.Add(y)
                    End If
                Next
            Next
            ' Too few marks to measure anything: the page is treated as blank.
            If px.Count < 50 Then
                frmMain.PictureBox2.Cursor = Cursors.Default
                Return 0
            End If

            Dim ax() As Integer = px.ToArray()
            Dim ay() As Integer = py.ToArray()
            ' d runs from -dw to dh + dw at most, so the bins are offset by dw.
            Dim bins(dh + 2 * dw + 2) As Integer

            Dim best As Double = 0
            Dim bestscore As Double = projectionscore(ax, ay, 0, dw, bins)
            For t As Double = -15 To 15.001 Step 0.5
                If Math.Abs(t) < 0.001 Then Continue For
                Dim sc As Double = projectionscore(ax, ay, t, dw, bins)
                If sc > bestscore Then
                    bestscore = sc
                    best = t
                End If
            Next
            Dim coarse As Double = best
            For t As Double = coarse - 0.5 To coarse + 0.5001 Step 0.05
                Dim sc As Double = projectionscore(ax, ay, t, dw, bins)
                If sc > bestscore Then
                    bestscore = sc
                    best = t
                End If
            Next

            frmMain.PictureBox2.Cursor = Cursors.Default
            If Math.Abs(best) < 0.05 Then Return 0
            Return CSng(Math.Round(best, 2))
        Catch ex As Exception
            frmMain.PictureBox2.Cursor = Cursors.Default
            frmMain.reporterror("E157", ex.Message)
            Return 999
        End Try
    End Function

    ''' <summary>
    ''' Sum of squared bin counts of d = y*cos(t) - x*sin(t) over the points, t in degrees. Lines
    ''' with slope t put all their points in one bin, which gives the largest sum.
    ''' </summary>
    Private Function projectionscore(ByVal ax() As Integer, ByVal ay() As Integer, ByVal t As Double, ByVal offset As Integer, ByVal bins() As Integer) As Double
        Array.Clear(bins, 0, bins.Length)
        Dim c As Double = Math.Cos(t * Math.PI / 180)
        Dim sn As Double = Math.Sin(t * Math.PI / 180)
        For k = 0 To ax.Length - 1
            Dim d As Integer = CInt(ay(k) * c - ax(k) * sn) + offset
            bins(d) += 1
        Next
        Dim score As Double = 0
        For k = 0 To bins.Length - 1
            If bins(k) > 0 Then score += CDbl(bins(k)) * bins(k)
        Next
        Return score
    End Function

End Module
