''' <summary>
''' Steps one whole-page operation through nine levels and previews each on the page. The caller
''' sets Text, Tag ("d", "b", "contrast", "sharpen" or "transparency") and levels(0..8), and has
''' already made the backup and the working copy temp_darken. Accept keeps the page; Go back and
''' the title-bar X return to the backup.
''' </summary>
Public Class FormDarken

    ''' <summary>
    ''' The value of each step. Step 0 is 0 in every caller and means no change.
    ''' </summary>
    Public levels(8) As Single
    ''' <summary>
    ''' Step shown now, 0 to 8.
    ''' </summary>
    Dim stepnow As Integer = 0
    ''' <summary>
    ''' "accept" once Accept is pressed; any other close undoes.
    ''' </summary>
    Dim result As String = ""
    ''' <summary>
    ''' outputbits on entry, put back on undo (transparency sets 24).
    ''' </summary>
    Dim op As Integer
    ''' <summary>
    ''' Page resolution on entry. A Bitmap made from temp_darken does not keep it.
    ''' </summary>
    Dim hres, vres As Single

    Private Sub FormDarken_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' img is still the untouched page here, with the same pixels as temp_darken.
        hres = img.HorizontalResolution
        vres = img.VerticalResolution
        op = outputbits
        TextBox1.Text = "0"
        If CStr(Me.Tag) = "transparency" Then
            outputbits = 24
            ' The tile pattern shows through the transparent pixels while previewing.
            Dim b As Bitmap = CType(frmMain.PictureBoxTile.Image, Bitmap)
            frmMain.PictureBox2.BackgroundImage = b
            frmMain.PictureBox2.BackgroundImageLayout = ImageLayout.Tile
        End If
    End Sub

    Private Sub ButtonPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPlus.Click
        If stepnow < 8 Then showstep(stepnow + 1)
    End Sub

    Private Sub ButtonMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMinus.Click
        If stepnow > 0 Then showstep(stepnow - 1)
    End Sub

    ''' <summary>
    ''' Rebuilds img from temp_darken, so the steps never stack, applies step i and shows it.
    ''' </summary>
    Sub showstep(ByVal i As Integer)
        Try
            stepnow = i
            TextBox1.Text = CStr(i)
            ButtonPlus.Enabled = False
            ButtonMinus.Enabled = False
            frmMain.PictureBox2.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If Not gt Is Nothing Then
                gt.Dispose()
                gt = Nothing
            End If
            img.Dispose()
            img = New Bitmap(temp_darken)
            img.SetResolution(hres, vres)
            gt = Graphics.FromImage(img)
            Dim level As Single = levels(i)
            If i > 0 Then
                Select Case CStr(Me.Tag)
                    Case "d", "b"
                        ' Darken subtracts the level, brightness subtracts its negative steps.
                        Dim table(255) As Byte
                        Dim v As Integer
                        For c As Integer = 0 To 255
                            v = CInt(c - level)
                            If v < 0 Then v = 0
                            If v > 255 Then v = 255
                            table(c) = CByte(v)
                        Next
                        frmMain.applytable(img, table)
                    Case "contrast"
                        frmMain.contrastbitmap(img, level)
                    Case "sharpen"
                        ' Level 100 is the plain sharpen kernel of runsharpen.
                        frmMain.sharpenbitmap(img, level / 100)
                    Case "transparency"
                        ' maketransparent sets the alpha of the fresh copy and shows it itself.
                        frmMain.maketransparent(CInt(level))
                        Exit Try
                End Select
            End If
            frmMain.displaynew("")
        Catch ex As Exception
            frmMain.reporterror("E160", ex.Message)
        Finally
            frmMain.PictureBox2.Cursor = Cursors.Default
            ButtonPlus.Enabled = True
            ButtonMinus.Enabled = True
        End Try
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        result = "accept"
        Close()
    End Sub

    Private Sub ButtonUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUndo.Click
        result = "undo"
        Close()
    End Sub

    ''' <summary>
    ''' Accept writes the page version; Go back and the title-bar X return to the backup taken
    ''' by startfilemodification, as FormKeep's callers do.
    ''' </summary>
    Private Sub FormDarken_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If result = "accept" Then
                frmMain.savetemppage()
            Else
                outputbits = op
                frmMain.restore(0)
            End If
            If CStr(Me.Tag) = "transparency" Then
                frmMain.PictureBox2.BackColor = Color.FromKnownColor(KnownColor.Control)
                frmMain.PictureBox2.BackgroundImage = Nothing
            End If
        Catch ex As Exception
            frmMain.reporterror("E160", ex.Message)
        End Try
        If panning = True Then
            frmMain.PictureBox2.Cursor = Cursors.Hand
        Else
            frmMain.PictureBox2.Cursor = Cursors.Default
        End If
    End Sub

End Class
