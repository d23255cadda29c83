Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the volume name, serial number, name length limit, flags and file system name of the
    ''' volume whose root is lpRootPathName. Returns 0 on failure.
    ''' </summary>
    Private Declare Ansi Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As System.Text.StringBuilder, ByVal nVolumeNameSize As Int32, ByRef lpVolumeSerialNumber As Int32, ByRef lpMaximumComponentLength As Int32, ByRef lpFileSystemFlags As Int32, ByVal lpFileSystemNameBuffer As System.Text.StringBuilder, ByVal nFileSystemNameSize As Int32) As Int32

    ''' <summary>
    ''' Inverts the whole page: R, G and B become 255 minus their value, alpha is kept. The caller
    ''' has run startfilemodification, so the page is at least 24-bit and backed up. Runs the
    ''' display and Keep steps itself: "accept" saves the page, "undo" restores the backup.
    ''' outputbits is left as it is, so an inverted 1-bit page is still saved as 1-bit. Errors are
    ''' reported as E154 and restore the backup.
    ''' </summary>
    Public Sub invert()
        Try
            Me.PictureBox2.Cursor = Cursors.WaitCursor
            Dim table(255) As Byte
            For c As Integer = 0 To 255
                table(c) = CByte(255 - c)
            Next
            Dim bmap As Bitmap = CType(img.Clone(), Bitmap)
            applytable(bmap, table)
            replaceimg(bmap)
            keepfilter(outputbits)
            Me.PictureBox2.Cursor = Cursors.Default
        Catch ex As Exception
            Me.PictureBox2.Cursor = Cursors.Default
            frmMain.reporterror("E154", ex.Message)
            frmMain.restore(0)
        End Try
    End Sub

    ''' <summary>
    ''' Tints the whole page with a colour chosen in ColorDialog1. Each pixel is mapped by its
    ''' luminance L: channel = C + (255 - C) * L / 255, so black becomes the chosen colour, white
    ''' stays white and greys blend between them. Alpha is kept. Cancelling the dialog leaves img
    ''' unchanged. The caller does the display, Keep, outputbits and undo steps. Errors are
    ''' reported as E155 and leave img unchanged.
    ''' </summary>
    Public Sub colorize()
        Try
            frmMain.ColorDialog1.FullOpen = False
            If frmMain.ColorDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            Dim clr As Color = frmMain.ColorDialog1.Color

            Me.PictureBox2.Cursor = Cursors.WaitCursor
            ' One table per channel, indexed by luminance 0 to 255.
            Dim lutr(255), lutg(255), lutb(255) As Byte
            For l = 0 To 255
                lutr(l) = CByte(clr.R + (255 - clr.R) * l \ 255)
                lutg(l) = CByte(clr.G + (255 - clr.G) * l \ 255)
                lutb(l) = CByte(clr.B + (255 - clr.B) * l \ 255)
            Next

            Dim bmap As Bitmap = CType(img.Clone(), Bitmap)
            Dim bmData As BitmapData = bmap.LockBits(New Rectangle(0, 0, bmap.Width, bmap.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
            Dim rowlen As Integer = bmap.Width * 4
            Dim row(rowlen - 1) As Byte
            Dim lum As Integer
            For y = 0 To bmap.Height - 1
                Dim rowptr As New IntPtr(bmData.Scan0.ToInt64() + CLng(y) * bmData.Stride)
                Marshal.Copy(rowptr, row, 0, rowlen)
                For i = 0 To rowlen - 1 Step 4
                    ' Bytes are B, G, R, A. Luminance uses the 299/587/114 weights.
                    lum = (CInt(row(i + 2)) * 299 + CInt(row(i + 1)) * 587 + CInt(row(i)) * 114) \ 1000
                    row(i) = lutb(lum)
                    row(i + 1) = lutg(lum)
                    row(i + 2) = lutr(lum)
                Next
                Marshal.Copy(row, 0, rowptr, rowlen)
            Next
            bmap.UnlockBits(bmData)
            replaceimg(bmap)
            Me.PictureBox2.Cursor = Cursors.Default
        Catch ex As Exception
            Me.PictureBox2.Cursor = Cursors.Default
            frmMain.reporterror("E155", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the numeric columns and the path backup of markup slot it, the parts that
    ''' deletecurrentitem does not clear itself. mCount, currentitem and newinsert are left alone,
    ''' and nothing is refreshed, because this can run inside PictureBox2_Paint. Never throws.
    ''' </summary>
    Public Sub cleararrays(ByVal it As Integer)
        Try
            If it < 0 Or it > mArray.GetUpperBound(0) Then Exit Sub
            For x = 0 To mArray.GetUpperBound(1)
                mArray(it, x) = 0
            Next
            mPaths_backup(it) = Nothing
            mvalidate(it) = False
            mRegions(it) = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the serial number of the volume that holds the application, as an unsigned 32-bit
    ''' value, or 0 when it cannot be read (for example where kernel32 does not exist). No UI, and
    ''' never throws.
    ''' </summary>
    Public Function getDiskInfo() As Long
        Try
            Dim root As String = System.IO.Path.GetPathRoot(Application.StartupPath)
            If root = "" Then root = Nothing
            Dim volname As New System.Text.StringBuilder(261)
            Dim fsname As New System.Text.StringBuilder(261)
            Dim serial As Int32 = 0
            Dim maxlen As Int32 = 0
            Dim flags As Int32 = 0
            If GetVolumeInformation(root, volname, volname.Capacity, serial, maxlen, flags, fsname, fsname.Capacity) = 0 Then
                Return 0
            End If
            Return CLng(serial) And &HFFFFFFFFL
        Catch ex As Exception
            Return 0
        End Try
    End Function

End Class
