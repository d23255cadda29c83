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
        ''' (palette included) and resolution.
        ''' </summary>
        Friend Shared Function CopyFrame(ByVal picture As Image) As Bitmap
            Dim copy As Bitmap = CType(picture, Bitmap).Clone(New Rectangle(0, 0, picture.Width, picture.Height), picture.PixelFormat)
            copy.SetResolution(picture.HorizontalResolution, picture.VerticalResolution)
            Return copy
        End Function

    End Class

    ''' <summary>
    ''' One page: either page index of a decoder, decoded when it is asked for, or a wrapper made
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
    Public NotInheritable Class BmpBitmapEncoder
        Inherits BitmapEncoder

        Friend Overrides Sub Write(ByVal page As Bitmap, ByVal stream As Stream)
            page.Save(stream, ImageFormat.Bmp)
        End Sub

    End Class

    ''' <summary>
    ''' Writes the frame as TIFF. With Ccitt4 the page is first thresholded to 1 bpp, since CCITT
    ''' Group 4 holds only black and white; otherwise System.Drawing's default TIFF is written.
    ''' </summary>
    Public NotInheritable Class TiffBitmapEncoder
        Inherits BitmapEncoder

        Public Property Compression As TiffCompressOption

        Friend Overrides Sub Write(ByVal page As Bitmap, ByVal stream As Stream)
            If Compression <> TiffCompressOption.Ccitt4 Then
                page.Save(stream, ImageFormat.Tiff)
                Return
            End If

            Dim tiffcodec As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = ImageFormat.Tiff.Guid)
            Dim params As New EncoderParameters(1)
            params.Param(0) = New EncoderParameter(Encoder.Compression, CLng(EncoderValue.CompressionCCITT4))
            Using bw As Bitmap = ToBlackWhite(page)
                bw.Save(stream, tiffcodec, params)
            End Using
        End Sub

        ''' <summary>
        ''' Draws page on white (so transparency turns white) and sets a pixel white where its
        ''' luminance is at least half, black otherwise.
        ''' </summary>
        Private Shared Function ToBlackWhite(ByVal page As Bitmap) As Bitmap
            Dim w As Integer = page.Width
            Dim h As Integer = page.Height
            Dim rect As New Rectangle(0, 0, w, h)
            Dim bw As New Bitmap(w, h, PixelFormat.Format1bppIndexed)
            bw.SetResolution(page.HorizontalResolution, page.VerticalResolution)

            Using argb As New Bitmap(w, h, PixelFormat.Format32bppArgb)
                Using g As Graphics = Graphics.FromImage(argb)
                    g.Clear(Color.White)
                    g.DrawImage(page, rect)
                End Using

                Dim src As BitmapData = argb.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
                Dim dst As BitmapData = bw.LockBits(rect, ImageLockMode.WriteOnly, PixelFormat.Format1bppIndexed)
                Dim line(w * 4 - 1) As Byte
                Dim bits(dst.Stride - 1) As Byte
                For y As Integer = 0 To h - 1
                    Marshal.Copy(IntPtr.Add(src.Scan0, y * src.Stride), line, 0, line.Length)
                    Array.Clear(bits, 0, bits.Length)
                    For x As Integer = 0 To w - 1
                        ' BGRA byte order; weights of ITU-R BT.601, times 1000.
                        If line(x * 4 + 2) * 299 + line(x * 4 + 1) * 587 + line(x * 4) * 114 >= 128000 Then
                            bits(x >> 3) = bits(x >> 3) Or CByte(&H80 >> (x And 7))
                        End If
                    Next
                    Marshal.Copy(bits, 0, IntPtr.Add(dst.Scan0, y * dst.Stride), bits.Length)
                Next
                bw.UnlockBits(dst)
                argb.UnlockBits(src)
            End Using
            Return bw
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
