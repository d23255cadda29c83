Imports System.IO

''' <summary>
''' Lists the saved versions of the page (1 is the untouched original) and "Current", previews the
''' one picked and returns its number in Tag. The caller fills ListBox1, selects "Current", puts a
''' thumbnail of img in PictureBox1 and disables ButtonOK before ShowDialog.
''' </summary>
Public Class FormUndo

    ''' <summary>
    ''' The caller's thumbnail of the current page, taken at Load, shown again for "Current".
    ''' </summary>
    Dim currentthumb As Image = Nothing
    ''' <summary>
    ''' Thumbnail of the version on show, released when another one replaces it.
    ''' </summary>
    Dim preview As Image = Nothing

    Private Sub FormUndo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The caller assigns its thumbnail after setting SelectedIndex, so it is only known here.
        If Not PictureBox1.Image Is preview Then currentthumb = PictureBox1.Image
        showversion()
    End Sub

    ''' <summary>
    ''' This also runs when the caller sets SelectedIndex, before Load.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        showversion()
    End Sub

    ''' <summary>
    ''' A number previews that version and enables OK; "Current" or no selection shows the
    ''' caller's thumbnail and disables OK.
    ''' </summary>
    Sub showversion()
        Try
            Dim item As Object = ListBox1.SelectedItem
            If item Is Nothing OrElse Not IsNumeric(item) Then
                If Not currentthumb Is Nothing Then PictureBox1.Image = currentthumb
                ButtonOK.Enabled = False
                releasepreview()
                Exit Sub
            End If
            Dim versionfile As String = tempfolderpages & (100000 + currentpage + 1).ToString & "_" & CInt(item).ToString & ".tif"
            ' The file is read into memory and the thumbnail copied out of it, so nothing keeps the
            ' file open and closefile can still delete it.
            Dim thumb As Image
            Using ms As New MemoryStream(File.ReadAllBytes(versionfile))
                Using bmp As Image = Image.FromStream(ms)
                    ' Sized by the page's physical aspect, as the caller sizes the current page.
                    Dim boxsize As Integer = PictureBox1.Width
                    Dim bfactor As Single = (bmp.Height / bmp.VerticalResolution) / (bmp.Width / bmp.HorizontalResolution)
                    ' A version that carries no resolution (libgdiplus writes none) has its pixels' aspect.
                    If Single.IsNaN(bfactor) Then bfactor = CSng(bmp.Height / bmp.Width)
                    Dim showwidth As Integer = boxsize
                    Dim showheight As Integer = boxsize
                    If bfactor > 1 Then
                        showwidth = Math.Max(1, CInt(boxsize / bfactor))
                    ElseIf bfactor < 1 Then
                        showheight = Math.Max(1, CInt(boxsize * bfactor))
                    End If
                    thumb = New Bitmap(bmp, showwidth, showheight)
                End Using
            End Using
            PictureBox1.Image = thumb
            releasepreview()
            preview = thumb
            ButtonOK.Enabled = True
        Catch ex As Exception
            ButtonOK.Enabled = False
            frmMain.reporterror("E159", ex.Message)
        End Try
    End Sub

    Private Sub releasepreview()
        If Not preview Is Nothing AndAlso Not PictureBox1.Image Is preview Then
            preview.Dispose()
            preview = Nothing
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Only a version number is returned, never "Current".
        If ListBox1.SelectedItem Is Nothing OrElse Not IsNumeric(ListBox1.SelectedItem) Then Exit Sub
        Tag = CStr(ListBox1.SelectedItem)
        Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' The title-bar X leaves Tag empty, which the caller also reads as no change.
        Tag = "cancel"
        Close()
    End Sub

End Class
