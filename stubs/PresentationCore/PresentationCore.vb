' PresentationCore stand-in: WPF's imaging types, as far as ZalraRo calls them, so that the program
' runs under Mono, which has no WPF. ZalraRo.exe is compiled against the real PresentationCore
' reference assembly; Mono loads this assembly (same name, version 4.0.0.0) from beside the exe
' instead. Namespaces, declaring types and member signatures are those of WPF, so that the exe's
' member references bind; the work itself is handed to System.Drawing (libgdiplus under Mono).

Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace System.Windows.Media

    ''' <summary>
    ''' Base of BitmapSource, as in WPF. Nothing is called on it.
    ''' </summary>
    Public MustInherit Class ImageSource
    End Class

End Namespace

Namespace System.Windows.Media.Imaging

    ''' <summary>
    ''' Only the value that the callers pass; the value is WPF's. Everything is decoded into memory
    ''' at once here, so the options change nothing.
    ''' </summary>
    <Flags>
    Public Enum BitmapCreateOptions
        None = 0
    End Enum

    ''' <summary>
    ''' Only the value that the callers pass; the value is WPF's.
    ''' </summary>
    Public Enum BitmapCacheOption
        None = 2
    End Enum

    ''' <summary>
    ''' The default and the one compression that the callers set; the values are WPF's.
    ''' </summary>
    Public Enum TiffCompressOption
        [Default] = 0
        Ccitt4 = 3
    End Enum

    ''' <summary>
    ''' Base of every image here. A subclass hands out its pixels as a new System.Drawing bitmap,
    ''' which the caller disposes.
    ''' </summary>
    Public MustInherit Class BitmapSource
        Inherits ImageSource

        Friend MustOverride Function GetBitmap() As Bitmap

        Friend MustOverride Function GetPixelSize() As Size

        Public ReadOnly Property PixelWidth As Integer
            Get
                Return GetPixelSize().Width
            End Get
        End Property

        Public ReadOnly Property PixelHeight As Integer
            Get
                Return GetPixelSize().Height
            End Get
        End Property

        ''' <summary>
        ''' Copies the active frame of picture into a single-frame bitmap with the same pixel format
        ''' (palette included) and resolution, which Clone keeps.
        ''' </summary>
        Friend Shared Function CopyFrame(ByVal picture As Image) As Bitmap
            Return CType(picture, Bitmap).Clone(New Rectangle(0, 0, picture.Width, picture.Height), picture.PixelFormat)
        End Function

    End Class

    ''' <summary>
    ''' One page: either a page of a decoder, decoded when it is asked for, or a wrapper made
    ''' by Create around another image.
    ''' </summary>
    Public Class BitmapFrame
        Inherits BitmapSource

        Private ReadOnly decoder As BitmapDecoder
        Private ReadOnly index As Integer
        Private ReadOnly pixelsize As Size
        Private ReadOnly source As BitmapSource

        Friend Sub New(ByVal decoder As BitmapDecoder, ByVal index As Integer, ByVal pixelsize As Size)
            Me.decoder = decoder
            Me.index = index
            Me.pixelsize = pixelsize
        End Sub

        Friend Sub New(ByVal source As BitmapSource)
            Me.source = source
        End Sub

        Public Shared Function Create(ByVal source As BitmapSource) As BitmapFrame
            Return New BitmapFrame(source)
        End Function

        Friend Overrides Function GetBitmap() As Bitmap
            If source IsNot Nothing Then Return source.GetBitmap()
            Return decoder.GetFrame(index)
        End Function

        Friend Overrides Function GetPixelSize() As Size
            If source IsNot Nothing Then Return source.GetPixelSize()
            Return pixelsize
        End Function

    End Class

    ''' <summary>
    ''' Reads the whole stream into memory and opens it with System.Drawing, so the caller's stream
    ''' is no longer needed afterwards. Pages are copied out one at a time through
    ''' SelectActiveFrame.
    ''' </summary>
    Public MustInherit Class BitmapDecoder

        Private ReadOnly data As MemoryStream
        Private ReadOnly pages As Image
        Private ReadOnly frameList As ReadOnlyCollection(Of BitmapFrame)

        ''' <summary>
        ''' Throws NotSupportedException when the stream holds another format than format, as WPF's
        ''' decoders refuse a foreign format.
        ''' </summary>
        Friend Sub New(ByVal bitmapStream As Stream, ByVal format As ImageFormat)
            data = New MemoryStream
            bitmapStream.CopyTo(data)
            data.Position = 0
            pages = Image.FromStream(data)
            If Not pages.RawFormat.Equals(format) Then
                pages.Dispose()
                Throw New NotSupportedException("The image is not in the decoder's format.")
            End If

            Dim frames As New List(Of BitmapFrame)
            For i As Integer = 0 To pages.GetFrameCount(FrameDimension.Page) - 1
                pages.SelectActiveFrame(FrameDimension.Page, i)
                frames.Add(New BitmapFrame(Me, i, pages.Size))
            Next
            frameList = frames.AsReadOnly()
        End Sub

        Public Overridable ReadOnly Property Frames As ReadOnlyCollection(Of BitmapFrame)
            Get
                Return frameList
            End Get
        End Property

        Friend Function GetFrame(ByVal index As Integer) As Bitmap
            SyncLock pages
                pages.SelectActiveFrame(FrameDimension.Page, index)
                Return BitmapSource.CopyFrame(pages)
            End SyncLock
        End Function

    End Class

    Public NotInheritable Class TiffBitmapDecoder
        Inherits BitmapDecoder

        Public Sub New(ByVal bitmapStream As Stream, ByVal createOptions As BitmapCreateOptions, ByVal cacheOption As BitmapCacheOption)
            MyBase.New(bitmapStream, ImageFormat.Tiff)
        End Sub

    End Class

    ''' <summary>
    ''' Collects frames and writes them with System.Drawing. Every caller adds one frame, and only
    ''' one is written: more throw NotSupportedException.
    ''' </summary>
    Public MustInherit Class BitmapEncoder

        Private ReadOnly frameList As New List(Of BitmapFrame)

        Public Overridable ReadOnly Property Frames As IList(Of BitmapFrame)
            Get
                Return frameList
            End Get
        End Property

        Public Overridable Sub Save(ByVal stream As Stream)
            If frameList.Count <> 1 Then Throw New NotSupportedException("Only one frame can be encoded.")
            Using page As Bitmap = frameList(0).GetBitmap()
                Write(page, stream)
            End Using
        End Sub

        Friend MustOverride Sub Write(ByVal page As Bitmap, ByVal stream As Stream)

    End Class

    ''' <summary>
    ''' Writes the frame as BMP in its own pixel format, so that a bilevel page stays 1 bpp.
    ''' </summary>
    ''' <summary>
    ''' The callers read the stream back with New Bitmap(stream) and rely on it keeping the frame's
    ''' resolution, as WPF's BMP does under GDI+. libgdiplus reads no resolution from a BMP, so the
    ''' frame is written losslessly as PNG. libgdiplus writes no pHYs chunk into a PNG but reads
    ''' one, so the resolution is added after the IHDR chunk (the first 33 bytes).
    ''' </summary>
    Public NotInheritable Class BmpBitmapEncoder
        Inherits BitmapEncoder

        Friend Overrides Sub Write(ByVal page As Bitmap, ByVal stream As Stream)
            Dim png As New MemoryStream
            page.Save(png, ImageFormat.Png)
            Dim b As Byte() = png.ToArray()
            stream.Write(b, 0, 33)
            If page.HorizontalResolution > 0 AndAlso page.VerticalResolution > 0 Then
                ' pHYs: pixels per metre across and down, unit 1 (metre), big-endian, then its CRC.
                Dim chunk As New List(Of Byte)(Text.Encoding.ASCII.GetBytes("pHYs"))
                For Each dpi As Single In {page.HorizontalResolution, page.VerticalResolution}
                    chunk.AddRange(BigEndian(CUInt(Math.Round(dpi / 0.0254))))
                Next
                chunk.Add(1)
                Dim crc As UInteger = &HFFFFFFFFUI
                For Each x As Byte In chunk
                    crc = crc Xor x
                    For k As Integer = 1 To 8
                        crc = If((crc And 1UI) = 1UI, (crc >> 1) Xor &HEDB88320UI, crc >> 1)
                    Next
                Next
                chunk.InsertRange(0, BigEndian(9UI))
                chunk.AddRange(BigEndian(Not crc))
                stream.Write(chunk.ToArray(), 0, chunk.Count)
            End If
            stream.Write(b, 33, b.Length - 33)
        End Sub

        Private Shared Function BigEndian(ByVal v As UInteger) As Byte()
            Return {CByte(v >> 24), CByte((v >> 16) And 255UI), CByte((v >> 8) And 255UI), CByte(v And 255UI)}
        End Function

    End Class

    ''' <summary>
    ''' Writes the frame as TIFF. With Ccitt4 the page is thresholded to black and white and
    ''' written here as a 1-bit CCITT Group 4 TIFF, because libgdiplus writes no indexed TIFF and
    ''' ignores the compression parameter; otherwise System.Drawing's default TIFF is written.
    ''' </summary>
    Public NotInheritable Class TiffBitmapEncoder
        Inherits BitmapEncoder

        ''' <summary>
        ''' The make-up codes for 1792 to 2560, which both colours share.
        ''' </summary>
        Private Const SharedMakeup As String = "00000001000 00000001100 00000001101 000000010010 000000010011 000000010100 " &
            "000000010101 000000010110 000000010111 000000011100 000000011101 000000011110 000000011111"

        ''' <summary>
        ''' T.4 run-length codes, indexed by the run length for 0 to 63 and by 63 + length / 64 for
        ''' the make-up codes 64 to 2560.
        ''' </summary>
        Private Shared ReadOnly WhiteCodes As String() = ("00110101 000111 0111 1000 1011 1100 1110 1111 10011 10100 00111 01000 " &
            "001000 000011 110100 110101 101010 101011 0100111 0001100 0001000 0010111 0000011 0000100 0101000 0101011 " &
            "0010011 0100100 0011000 00000010 00000011 00011010 00011011 00010010 00010011 00010100 00010101 00010110 " &
            "00010111 00101000 00101001 00101010 00101011 00101100 00101101 00000100 00000101 00001010 00001011 01010010 " &
            "01010011 01010100 01010101 00100100 00100101 01011000 01011001 01011010 01011011 01001010 01001011 00110010 " &
            "00110011 00110100 " &
            "11011 10010 010111 0110111 00110110 00110111 01100100 01100101 01101000 01100111 011001100 011001101 " &
            "011010010 011010011 011010100 011010101 011010110 011010111 011011000 011011001 011011010 011011011 " &
            "010011000 010011001 010011010 011000 010011011 " & SharedMakeup).Split(" "c)

        Private Shared ReadOnly BlackCodes As String() = ("0000110111 010 11 10 011 0011 0010 00011 000101 000100 0000100 " &
            "0000101 0000111 00000100 00000111 000011000 0000010111 0000011000 0000001000 00001100111 00001101000 " &
            "00001101100 00000110111 00000101000 00000010111 00000011000 000011001010 000011001011 000011001100 " &
            "000011001101 000001101000 000001101001 000001101010 000001101011 000011010010 000011010011 000011010100 " &
            "000011010101 000011010110 000011010111 000001101100 000001101101 000011011010 000011011011 000001010100 " &
            "000001010101 000001010110 000001010111 000001100100 000001100101 000001010010 000001010011 000000100100 " &
            "000000110111 000000111000 000000100111 000000101000 000001011000 000001011001 000000101011 000000101100 " &
            "000001011010 000001100110 000001100111 " &
            "0000001111 000011001000 000011001001 000001011011 000000110011 000000110100 000000110101 0000001101100 " &
            "0000001101101 0000001001010 0000001001011 0000001001100 0000001001101 0000001110010 0000001110011 " &
            "0000001110100 0000001110101 0000001110110 0000001110111 0000001010010 0000001010011 0000001010100 " &
            "0000001010101 0000001011010 0000001011011 0000001100100 0000001100101 " & SharedMakeup).Split(" "c)

        ''' <summary>
        ''' Vertical mode codes for b1 - a1 = -3 to 3 (VR3 to VL3).
        ''' </summary>
        Private Shared ReadOnly VerticalCodes As String() = {"0000011", "000011", "011", "1", "010", "000010", "0000010"}

        Public Property Compression As TiffCompressOption

        Friend Overrides Sub Write(ByVal page As Bitmap, ByVal stream As Stream)
            If Compression <> TiffCompressOption.Ccitt4 Then
                page.Save(stream, ImageFormat.Tiff)
                Return
            End If

            Dim data As Byte() = EncodeG4(BlackRows(page), page.Width)
            Dim withdpi As Boolean = page.HorizontalResolution > 0 AndAlso page.VerticalResolution > 0
            Dim entries As Integer = If(withdpi, 12, 9)
            Dim ifdoffset As Integer = 8 + data.Length + (data.Length And 1)
            Dim rationaloffset As Integer = ifdoffset + 2 + entries * 12 + 4

            ' Little-endian header, the strip at offset 8, then the IFD and the resolution values.
            ' Photometric 0 (WhiteIsZero) is the fax convention: coded black pixels are 1 bits.
            Dim bw As New BinaryWriter(stream)
            bw.Write(New Byte() {&H49, &H49, 42, 0})
            bw.Write(CUInt(ifdoffset))
            bw.Write(data)
            If (data.Length And 1) = 1 Then bw.Write(CByte(0))
            bw.Write(CUShort(entries))
            WriteEntry(bw, 256, 4, page.Width)
            WriteEntry(bw, 257, 4, page.Height)
            WriteEntry(bw, 258, 3, 1)
            WriteEntry(bw, 259, 3, 4)
            WriteEntry(bw, 262, 3, 0)
            WriteEntry(bw, 273, 4, 8)
            WriteEntry(bw, 277, 3, 1)
            WriteEntry(bw, 278, 4, page.Height)
            WriteEntry(bw, 279, 4, data.Length)
            If withdpi Then
                WriteEntry(bw, 282, 5, rationaloffset)
                WriteEntry(bw, 283, 5, rationaloffset + 8)
                WriteEntry(bw, 296, 3, 2)
            End If
            bw.Write(0UI)
            If withdpi Then
                bw.Write(CUInt(Math.Round(page.HorizontalResolution * 100)))
                bw.Write(100UI)
                bw.Write(CUInt(Math.Round(page.VerticalResolution * 100)))
                bw.Write(100UI)
            End If
            bw.Flush()
        End Sub

        ''' <summary>
        ''' One IFD entry with a single value: type 3 is SHORT, 4 LONG, 5 the offset of a RATIONAL.
        ''' </summary>
        Private Shared Sub WriteEntry(ByVal bw As BinaryWriter, ByVal tag As Integer, ByVal type As Integer, ByVal value As Integer)
            bw.Write(CUShort(tag))
            bw.Write(CUShort(type))
            bw.Write(1UI)
            If type = 3 Then
                bw.Write(CUShort(value))
                bw.Write(CUShort(0))
            Else
                bw.Write(CUInt(value))
            End If
        End Sub

        ''' <summary>
        ''' Draws page on white (so transparency turns white) and returns one byte per pixel per row:
        ''' 1 where the luminance is below half (black), 0 otherwise.
        ''' </summary>
        Private Shared Function BlackRows(ByVal page As Bitmap) As Byte()()
            Dim w As Integer = page.Width
            Dim h As Integer = page.Height
            Dim rect As New Rectangle(0, 0, w, h)
            Dim rows(h - 1)() As Byte

            Using argb As New Bitmap(w, h, PixelFormat.Format32bppArgb)
                Using g As Graphics = Graphics.FromImage(argb)
                    g.Clear(Color.White)
                    g.DrawImage(page, rect)
                End Using

                Dim src As BitmapData = argb.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
                Dim line(w * 4 - 1) As Byte
                For y As Integer = 0 To h - 1
                    Marshal.Copy(IntPtr.Add(src.Scan0, y * src.Stride), line, 0, line.Length)
                    rows(y) = New Byte(w - 1) {}
                    For x As Integer = 0 To w - 1
                        ' BGRA byte order; weights of ITU-R BT.601, times 1000.
                        If line(x * 4 + 2) * 299 + line(x * 4 + 1) * 587 + line(x * 4) * 114 < 128000 Then rows(y)(x) = 1
                    Next
                Next
                argb.UnlockBits(src)
            End Using
            Return rows
        End Function

        ''' <summary>
        ''' CCITT T.6 (Group 4) coding of each row against the row above, the first against an
        ''' all-white row, ended by EOFB and padded to a whole byte.
        ''' </summary>
        Private Shared Function EncodeG4(ByVal rows As Byte()(), ByVal w As Integer) As Byte()
            Dim output As New List(Of Byte)
            Dim current As Integer = 0
            Dim used As Integer = 0
            Dim put As Action(Of String) =
                Sub(code As String)
                    For Each c As Char In code
                        current = (current << 1) Or If(c = "1"c, 1, 0)
                        used += 1
                        If used = 8 Then
                            output.Add(CByte(current))
                            current = 0
                            used = 0
                        End If
                    Next
                End Sub
            ' A run from 2624 on takes 2560 make-up codes first; then at most one more make-up code
            ' and the terminating code.
            Dim putrun As Action(Of Integer, String()) =
                Sub(run As Integer, codes As String())
                    Do While run >= 2624
                        put(codes(63 + 40))
                        run -= 2560
                    Loop
                    If run >= 64 Then
                        put(codes(63 + (run >> 6)))
                        run = run And 63
                    End If
                    put(codes(run))
                End Sub

            Dim reference(w - 1) As Byte
            For Each row As Byte() In rows
                ' a0 starts on an imaginary white pixel before the row; a1 and b1 start on the
                ' first black pixel of the coding row and of the reference row.
                Dim a0 As Integer = 0
                Dim a1 As Integer = If(w > 0 AndAlso row(0) = 1, 0, NextChange(row, 0, 0, w))
                Dim b1 As Integer = If(w > 0 AndAlso reference(0) = 1, 0, NextChange(reference, 0, 0, w))
                Do
                    Dim b2 As Integer = If(b1 < w, NextChange(reference, b1, reference(b1), w), w)
                    If b2 < a1 Then
                        put("0001")
                        a0 = b2
                    ElseIf Math.Abs(b1 - a1) <= 3 Then
                        put(VerticalCodes(b1 - a1 + 3))
                        a0 = a1
                    Else
                        Dim a2 As Integer = If(a1 < w, NextChange(row, a1, row(a1), w), w)
                        put("001")
                        If a0 + a1 = 0 OrElse row(a0) = 0 Then
                            putrun(a1 - a0, WhiteCodes)
                            putrun(a2 - a1, BlackCodes)
                        Else
                            putrun(a1 - a0, BlackCodes)
                            putrun(a2 - a1, WhiteCodes)
                        End If
                        a0 = a2
                    End If
                    If a0 >= w Then Exit Do
                    Dim colour As Byte = row(a0)
                    a1 = NextChange(row, a0, colour, w)
                    b1 = NextChange(reference, a0, CByte(1 - colour), w)
                    b1 = NextChange(reference, b1, colour, w)
                Loop
                reference = row
            Next

            put("000000000001000000000001")
            If used > 0 Then output.Add(CByte((current << (8 - used)) And &HFF))
            Return output.ToArray()
        End Function

        ''' <summary>
        ''' The first position from start on whose pixel differs from colour, or w.
        ''' </summary>
        Private Shared Function NextChange(ByVal row As Byte(), ByVal start As Integer, ByVal colour As Byte, ByVal w As Integer) As Integer
            Dim i As Integer = start
            Do While i < w AndAlso row(i) = colour
                i += 1
            Loop
            Return i
        End Function

    End Class

    ''' <summary>
    ''' Decodes StreamSource at EndInit. DecodePixelWidth and DecodePixelHeight are only kept: the
    ''' callers set them after EndInit, where WPF ignores property changes too.
    ''' </summary>
    Public NotInheritable Class BitmapImage
        Inherits BitmapSource

        Private picture As Bitmap

        Public Property StreamSource As Stream

        Public Property DecodePixelWidth As Integer

        Public Property DecodePixelHeight As Integer

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
            Using decoded As Image = Image.FromStream(StreamSource)
                picture = CopyFrame(decoded)
            End Using
        End Sub

        Friend Overrides Function GetBitmap() As Bitmap
            Return CopyFrame(picture)
        End Function

        Friend Overrides Function GetPixelSize() As Size
            Return picture.Size
        End Function

    End Class

End Namespace
