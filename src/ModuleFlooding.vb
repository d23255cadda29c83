''' <summary>
''' Changes the shared image img in two ways. RenderTransparent works on a copy of img, rewrites the
''' alpha byte of every pixel to op, then swaps the copy into img and rebuilds the shared Graphics
''' gt on it. Flooding hands a GDI copy of img to a memory device context and flood-fills the area
''' around a point with a solid brush. It then rebuilds img from the filled copy. Both keep the
''' image's DPI and return 0 on success or 2 when an exception is caught.
''' </summary>
Module ModuleFlooding

    Public Declare Function GetDC Lib "user32" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As IntPtr) As IntPtr
    Public Declare Function SelectObject Lib "gdi32" (ByVal hdc As IntPtr, ByVal hObject As IntPtr) As IntPtr
    Public Declare Function DeleteDC Lib "gdi32" (ByVal hdc As IntPtr) As Integer

    Public Declare Function DeleteObject Lib "GDI32.DLL" (ByVal hpal As IntPtr) As Integer
    Public Declare Function ReleaseDC Lib "user32" (ByVal hWnd As IntPtr, ByVal hdc As IntPtr) As Integer

    Public Declare Function CreateSolidBrush Lib "gdi32" (ByVal crColor As Integer) As IntPtr
    Public Declare Function ExtFloodFill Lib "gdi32" (ByVal hDC As IntPtr, ByVal x As Int32, ByVal y As Int32, ByVal crColor As Int32, ByVal wFillType As Int32) As Integer

    'lock bits version
    Function RenderTransparent(ByVal origcolor As System.Drawing.Color, ByVal op As Byte) As Integer

        Dim xc As Integer, yc As Integer, dpiy As Integer, dpix As Integer, ptr As IntPtr, offset As Integer

        Dim bub As Byte, gub As Byte, rub As Byte, abub As Byte

        ' The DPI is put back on the new img at the end.
        dpix = CInt(img.HorizontalResolution)
        dpiy = CInt(img.VerticalResolution)

        ' Pixels are changed on a clone, so if anything throws, img is left as it was and the
        ' function returns 2.
        Dim bmap As Bitmap = CType(img.Clone(), Bitmap)
        Try

            ' Asking for Format32bppArgb makes GDI+ present the pixels as four bytes each, in the
            ' order blue, green, red, alpha, whatever the source format is. The byte offsets below
            ' rely on that.
            Dim bmData As System.Drawing.Imaging.BitmapData = bmap.LockBits(New Rectangle(0, 0, bmap.Width, bmap.Height), System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

            ptr = bmData.Scan0
            offset = 0

            For yc = 0 To bmap.Height - 1

                For xc = 0 To bmap.Width - 1

                    'Blue 

                    bub = System.Runtime.InteropServices.Marshal.ReadByte(ptr, offset)

                    'Green
                    gub = System.Runtime.InteropServices.Marshal.ReadByte(ptr, offset + 1)

                    'Red
                    rub = System.Runtime.InteropServices.Marshal.ReadByte(ptr, offset + 2)

                    'Alpha
                    abub = System.Runtime.InteropServices.Marshal.ReadByte(ptr, offset + 3)
                    'set alpha
                    System.Runtime.InteropServices.Marshal.WriteByte(ptr, offset + 3, op)

                    ' One running offset serves all rows without using Stride. A 32-bit row of
                    ' Width*4 bytes is already a multiple of four, so rows follow each other with
                    ' no padding. For example, a 3x2 image uses offsets 0 to 20, and the alpha
                    ' bytes sit at 3, 7, 11, 15, 19 and 23.
                    offset += 4

                Next

            Next

            ' The bits must be unlocked before the bitmap is cloned, or the written alpha values
            ' are not committed.
            bmap.UnlockBits(bmData)
            ' The old bitmap is kept so it can be disposed after img points to the new one. gt is
            ' disposed too, because it draws on the old bitmap.
            Dim oldimg As Bitmap = img
            img = CType(bmap.Clone(), Bitmap)
            If Not gt Is Nothing Then gt.Dispose()
            oldimg.Dispose()
            img.SetResolution(dpix, dpiy)
            ' A new Graphics is needed because gt is tied to the bitmap it was created from.
            gt = Graphics.FromImage(img)
            bmap.Dispose()
            bmap = Nothing

            RenderTransparent = 0
        Catch exp As Exception
            RenderTransparent = 2
        End Try
    End Function


    Function Flooding(ByVal pt As System.Drawing.Point, ByVal fillcolor As Color) As Integer

        'code with ExtFloodFill

        Try

            Dim i As Integer, dpiy As Integer, dpix As Integer, ptr As IntPtr

            dpix = CInt(img.HorizontalResolution)
            dpiy = CInt(img.VerticalResolution)

            Dim dc As IntPtr, temp_hdc As IntPtr, himg As IntPtr, f As IntPtr

            ' A screen DC is used only as a template for a compatible memory DC. It is released
            ' again after the fill.
            dc = GetDC(0)
            temp_hdc = CreateCompatibleDC(dc)

            ' GetHbitmap returns a new GDI bitmap that the caller owns. It is deleted with
            ' DeleteObject at the end.
            himg = img.GetHbitmap
            ' The colour under pt is read from this GDI copy, the one that is filled: GetHbitmap
            ' lays translucent pixels over a background, so img's own pixel can differ from it.
            Dim gdicopy As Bitmap = Image.FromHbitmap(himg)

            ' Once selected into the memory DC, the bitmap becomes the surface that ExtFloodFill
            ' paints on.
            f = SelectObject(temp_hdc, himg)

            Dim crefill As Integer
            crefill = fillcolor.ToArgb()

            ' CreateSolidBrush takes a COLORREF, and ToWin32 produces one in 0x00BBGGRR form, so
            ' the alpha of fillcolor is dropped.
            ptr = CreateSolidBrush(ColorTranslator.ToWin32(fillcolor))
            Dim hFPBrush As IntPtr

            ' ExtFloodFill paints with whatever brush is currently selected, so the brush must be
            ' selected before the fill.
            hFPBrush = SelectObject(temp_hdc, ptr)

            Dim col As Color

            ' If pt lies outside the image, GetPixel throws and the function returns 2.
            col = gdicopy.GetPixel(pt.X, pt.Y)
            gdicopy.Dispose()

            Dim crergb As Integer

            crergb = ColorTranslator.ToWin32(col)

            Dim res As Integer
            ' Fill type 1 is FLOODFILLSURFACE. Starting at pt, it repaints every connected pixel
            ' whose colour equals crergb exactly. For example, clicking inside a white area turns
            ' crergb into 0x00FFFFFF, and only that touching white region takes the brush colour.
            res = ExtFloodFill(temp_hdc, pt.X, pt.Y, crergb, 1)

            'release resources
            i = ReleaseDC(0, dc)
            DeleteDC(temp_hdc)
            DeleteObject(ptr)
            ' FromHbitmap gives a GDI+ bitmap that depends on the handle. The clone gives img its
            ' own copy, so the temporary bitmap and himg can both be freed.
            Dim hbmp As Bitmap = Image.FromHbitmap(himg)
            img = CType(hbmp.Clone(), Bitmap)
            hbmp.Dispose()
            img.SetResolution(dpix, dpiy)

            i = DeleteObject(himg)

            ' The image now comes from the flattened GDI copy, so the output depth is recorded as
            ' 24 bits.
            outputbits = 24

            Flooding = 0
        Catch exp As Exception
            Flooding = 2
        End Try
    End Function

End Module
