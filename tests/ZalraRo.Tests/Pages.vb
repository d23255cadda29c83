Imports System.Drawing.Imaging

''' <summary>Test pages made for the purpose: a white page with black marks, saved as the user's file.</summary>
Public Module Pages

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "zalraro-tests")

    ''' <summary>A white 24-bit page of w x h pixels at 100 dpi with a black bar in its top-left quarter.</summary>
    Public Function Page(ByVal w As Integer, ByVal h As Integer) As Bitmap
        Dim b As New Bitmap(w, h, PixelFormat.Format24bppRgb)
        b.SetResolution(100, 100)
        Using g = Graphics.FromImage(b)
            g.Clear(Color.White)
            g.FillRectangle(Brushes.Black, w \ 8, h \ 8, w \ 4, h \ 8)
        End Using
        Return b
    End Function

    ''' <summary>Saves pages as one file (a multi-page TIFF when more than one) and returns its path.</summary>
    Public Function Save(ByVal name As String, ByVal ParamArray pagesToSave() As Bitmap) As String
        Directory.CreateDirectory(Folder)
        Dim file As String = Path.Combine(Folder, name)
        If pagesToSave.Length = 1 Then
            Dim fmt As ImageFormat = ImageFormat.Png
            Select Case Path.GetExtension(name).ToLower
                Case ".tif" : fmt = ImageFormat.Tiff
                Case ".jpg" : fmt = ImageFormat.Jpeg
                Case ".bmp" : fmt = ImageFormat.Bmp
                Case ".gif" : fmt = ImageFormat.Gif
            End Select
            pagesToSave(0).Save(file, fmt)
            Return file
        End If
        ' libgdiplus has no SaveAdd, so a multi-page file is written here: uncompressed 24-bit RGB
        ' pages, each with its own directory.
        Using w As New BinaryWriter(System.IO.File.Create(file))
            w.Write(New Byte() {73, 73, 42, 0})
            w.Write(8)
            For i As Integer = 0 To pagesToSave.Length - 1
                Dim b As Bitmap = pagesToSave(i)
                Dim ifd As Long = w.BaseStream.Position
                Dim res As Long = ifd + 2 + 13 * 12 + 4
                Dim data As Long = res + 16
                Dim entries(,) As Integer = {{256, 4, b.Width}, {257, 4, b.Height}, {258, 3, 8}, {259, 3, 1}, {262, 3, 2},
                    {273, 4, CInt(data)}, {277, 3, 3}, {278, 4, b.Height}, {279, 4, b.Width * b.Height * 3},
                    {282, 5, CInt(res)}, {283, 5, CInt(res + 8)}, {284, 3, 1}, {296, 3, 2}}
                w.Write(CShort(13))
                For k As Integer = 0 To 12
                    w.Write(CShort(entries(k, 0)))
                    w.Write(CShort(entries(k, 1)))
                    w.Write(1)
                    w.Write(entries(k, 2))
                Next
                Dim nextIfd As Long = data + b.Width * b.Height * 3
                w.Write(If(i = pagesToSave.Length - 1, 0, CInt(nextIfd)))
                For k As Integer = 1 To 2
                    w.Write(CInt(b.HorizontalResolution))
                    w.Write(1)
                Next
                For y As Integer = 0 To b.Height - 1
                    For x As Integer = 0 To b.Width - 1
                        Dim c As Color = b.GetPixel(x, y)
                        w.Write(New Byte() {c.R, c.G, c.B})
                    Next
                Next
            Next
        End Using
        Return file
    End Function

    ''' <summary>Opens a file through the program's own open path, as the command line and Recent files do.</summary>
    Public Sub Open(ByVal file As String)
        frmMain.closefile()
        sourcefile = file
        frmMain.openfile2()
        Application.DoEvents()
    End Sub

    ''' <summary>Opens a menu as its button does (its Opening handler sets the items up), closes it
    ''' and clicks the item.</summary>
    Public Sub Pick(ByVal button As Button, ByVal menu As ContextMenuStrip, ByVal item As ToolStripItem)
        button.PerformClick()
        Application.DoEvents()
        menu.Close()
        item.PerformClick()
        Application.DoEvents()
    End Sub

    Public Sub Reformat(ByVal item As ToolStripItem)
        Pick(frmMain.ButtonMenuProcess, frmMain.ContextMenuStripModify, item)
    End Sub

    Public Sub Markup(ByVal item As ToolStripItem)
        Pick(frmMain.ButtonmenuMarkup, frmMain.ContextMenuStripMarkup, item)
    End Sub
End Module
