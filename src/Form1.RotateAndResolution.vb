' Rotates, flips, resamples and crops the page bitmap held in img, and the separate insertimage
' that is placed onto it. Changes to img go through one sequence: replace img and, where needed,
' the Graphics gt bound to it, then refresh through frmMain.displaynew and show FormKeep. The
' dialog's Tag then chooses between frmMain.savetemppage and frmMain.restore(0). RotateDisplay
' first flattens any markups with savemarkup, and pre_savemarkup picks the bit depth that
' flattening needs in outputbits. Errors go to frmMain.reporterror with a code per method.
Imports System.Drawing.Imaging
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only when outputbits is 1 or less does this pick a new depth: 1 if every valid markup is
    ''' pure black or white, 24 for the first coloured one, 0 for the first with mArray(f, 4) &gt;
    ''' 0. For example, red (255,0,0) gives d = 255, which is between 0 and 765 (white, 3×255), so
    ''' the result is 24. Because the colour test comes first in each pass, a coloured markup found
    ''' before any flagged one wins. On any error outputbits falls back to 24.
    ''' </summary>
    Public Function pre_savemarkup() As Integer
        Dim newoutputbits As Integer, f As Integer, d As Integer
        Try
            If outputbits <= 1 Then
                newoutputbits = 1
                For f = 1 To mCount
                    If mvalidate(f) Then
                        d = 0

                        ' A markup whose colour cannot be read keeps d = 0 and is treated like
                        ' black.
                        Try
                            d = mColors(f).R + mColors(f).G + mColors(f).B
                        Catch ex As Exception
                        End Try

                        If d > 0 And d < 765 Then
                            newoutputbits = 24
                            Exit For
                        End If

                        If mArray(f, 4) > 0 Then
                            newoutputbits = 0
                            Exit For
                        End If
                    End If
                Next
                outputbits = newoutputbits
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            outputbits = 24
        End Try
    End Function
    ' rotates the active image clockwise. Valid values is 90, 180 and 270
    Private Function RotateDisplay(ByVal angle As Integer) As Boolean
        Dim retbmp As Bitmap, msg As String, prev_hresolution As Integer, prev_vresolution As Integer
        ' The markups are burned into img before turning it, so they rotate with the page.
        ' Answering No returns the default False and leaves img untouched.
        If mCount > 0 Then
            savemarkup()
            msg = "The markups have been inserted and are final." & vbNewLine & vbNewLine & "Please review the document and click Yes to continue." & vbNewLine & "To change the markups, Click No And use the Undo options."
            If MessageBox.Show(msg, "Markups", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Function
            End If
        End If
        Try

            ' For 90 and 270 the width and height swap, so the two resolutions swap too: a 200×300
            ' dpi page becomes 300×200 dpi. For 180 they stay as they are.
            If angle = 90 Then
                prev_hresolution = img.HorizontalResolution
                prev_vresolution = img.VerticalResolution

                'new resolution will be vert_resolution
                'new vresolution will be hresolution
                If Image.GetPixelFormatSize(img.PixelFormat) > 1 Then
                    retbmp = New Bitmap(img)
                    img.Dispose()
                    retbmp.RotateFlip(RotateFlipType.Rotate90FlipNone)

                    img = New Bitmap(retbmp)
                    img.SetResolution(prev_vresolution, prev_hresolution) 'vertical and horizontal change places
                    retbmp.Dispose()
                Else
                    retbmp = img.Clone
                    img.Dispose()
                    retbmp.RotateFlip(RotateFlipType.Rotate90FlipNone)

                    img = retbmp.Clone
                    img.SetResolution(prev_vresolution, prev_hresolution) 'vertical and horizontal change places
                    retbmp.Dispose()

                End If

            ElseIf angle = 180 Then
                If Image.GetPixelFormatSize(img.PixelFormat) > 1 Then
                    retbmp = New Bitmap(img)
                    img.Dispose()
                    retbmp.RotateFlip(RotateFlipType.Rotate180FlipNone)

                    img = New Bitmap(retbmp)
                    retbmp.Dispose()
                Else
                    retbmp = img.Clone
                    img.Dispose()
                    retbmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    img = retbmp.Clone
                    retbmp.Dispose()

                End If


            ElseIf angle = 270 Then

                prev_hresolution = img.HorizontalResolution
                prev_vresolution = img.VerticalResolution
                'new resolution will be verical resolution
                ' new vresolution will be hresolution
                If Image.GetPixelFormatSize(img.PixelFormat) > 1 Then
                    retbmp = New Bitmap(img)
                    img.Dispose()
                    retbmp.RotateFlip(RotateFlipType.Rotate270FlipNone)

                    img = New Bitmap(retbmp)
                    img.SetResolution(prev_vresolution, prev_hresolution) 'vertical and horizontal change place
                    retbmp.Dispose()
                Else
                    retbmp = img.Clone
                    img.Dispose()
                    retbmp.RotateFlip(RotateFlipType.Rotate270FlipNone)

                    img = retbmp.Clone
                    img.SetResolution(prev_vresolution, prev_hresolution) 'vertical and horizontal change place
                    retbmp.Dispose()

                End If
            End If
            ' Runs for any angle, including one that matched no branch, so the view is refitted to
            ' the new page shape. The function reports True even after an error.
            result = Me.size_it_zoom()
        Catch ex As Exception
            frmMain.reporterror("E131", ex.Message)
        End Try
        RotateDisplay = True
    End Function
    ''' <summary>
    ''' Sets insertimage from angle. 90, 180 and 270 are fast turns, 0 and 360 restore the original,
    ''' and 1180 and 2180 mirror the image across the X and Y axes. Any other value is a free
    ''' rotation onto a white background. The square resolution is always taken from
    ''' orig_insertimage's horizontal value.
    ''' </summary>
    Public Sub rotation(ByVal angle As Single)
        Dim tempimage As Bitmap, hresolution As Integer, farg As Single
        Try
            hresolution = orig_insertimage.HorizontalResolution
            ' After a right-angle turn the work continues from the current insertimage, so turns
            ' add up (90 then 90 gives 180). After a free angle it restarts from the original, so
            ' interpolation losses do not build up. Flips do not update lastrotationangle, so a
            ' later fast turn acts on the flipped image.
            If lastrotationangle = 90 Or lastrotationangle = 180 Or lastrotationangle = 270 Or lastrotationangle = 0 Or lastrotationangle = 360 Then
                tempimage = insertimage.Clone
            Else
                tempimage = orig_insertimage.Clone
            End If
            'fast rotations
            If angle = 90 Or angle = 180 Or angle = 270 Or angle = 0 Or angle = 360 Or angle = 1180 Or angle = 2180 Then

                If angle = 90 Then
                    tempimage.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    insertimage = tempimage.Clone
                    insertimage.SetResolution(hresolution, hresolution)
                    lastrotationangle = angle

                ElseIf angle = 180 Then
                    tempimage.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    insertimage = tempimage.Clone
                    insertimage.SetResolution(hresolution, hresolution)
                    lastrotationangle = angle
                ElseIf angle = 270 Then
                    tempimage.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    insertimage = tempimage.Clone
                    insertimage.SetResolution(hresolution, hresolution)
                    lastrotationangle = angle
                ElseIf angle = 0 Or angle = 360 Then
                    insertimage = orig_insertimage.Clone
                    lastrotationangle = angle

                ElseIf angle = 1180 Then
                    tempimage.RotateFlip(RotateFlipType.RotateNoneFlipX)
                    insertimage = tempimage.Clone

                ElseIf angle = 2180 Then
                    tempimage.RotateFlip(RotateFlipType.RotateNoneFlipY)
                    insertimage = tempimage.Clone

                End If
                tempimage.Dispose()
            Else
                farg = angle
                ' The angle is folded to its distance from the next quarter. For example, 30
                ' becomes 60, 120 becomes 60 and 300 becomes 60.
                If angle > 0 And angle < 90 Then

                    angle = 90 - angle
                ElseIf angle > 90 And angle < 180 Then
                    angle = 180 - angle
                ElseIf angle > 180 And angle < 270 Then
                    angle = 270 - angle
                ElseIf angle > 270 And angle < 360 Then
                    angle = 360 - angle
                End If
                ' The three points place the upper-left, upper-right and lower-left corners, and
                ' DrawImage maps the image onto that parallelogram. This rotates it
                ' counter-clockwise by Theta inside its bounding box. For a 100×50 image at Theta
                ' = 60°, the box is 50+43.3 ≈ 93 wide and 86.6+25 ≈ 112 high.
                Dim Theta As Single = angle / 180 * Math.PI
                Dim upperleft As New PointF(0, Math.Sin(Theta) * tempimage.Width)
                Dim upperright As New PointF(Math.Cos(Theta) * tempimage.Width, 0)
                Dim lowerleft As New PointF(Math.Sin(Theta) * tempimage.Height, Math.Sin(Theta) * tempimage.Width + Math.Cos(Theta) * tempimage.Height)
                Dim new_width As Int32 = Math.Cos(Theta) * tempimage.Width + Math.Sin(Theta) * tempimage.Height
                Dim new_height As Int32 = Math.Sin(Theta) * tempimage.Width + Math.Cos(Theta) * tempimage.Height

                Dim tempbmp As New Bitmap(new_width, new_height)

                Dim g As Graphics = Graphics.FromImage(tempbmp)
                g.Clear(Color.White)
                g.DrawImage(tempimage, New PointF() {upperleft, upperright, lowerleft})
                ' The quarter turn undoes the folding. For 30: 60° counter-clockwise, then 90°
                ' clockwise, gives 30° clockwise. For 120: 60° counter-clockwise, then 180°, gives
                ' 120°. For 300: the 60° counter-clockwise turn alone already matches, so no turn
                ' follows.
                If farg > 0 And farg < 90 Then
                    tempbmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                ElseIf farg > 90 And farg < 180 Then
                    tempbmp.RotateFlip(RotateFlipType.Rotate180FlipNone)

                ElseIf farg > 180 And farg < 270 Then
                    tempbmp.RotateFlip(RotateFlipType.Rotate270FlipNone)

                End If
                insertimage = tempbmp.Clone
                insertimage.SetResolution(hresolution, hresolution)
                tempbmp.Dispose()
                g.Dispose()
                tempimage.Dispose()

            End If


            ' Lets the form repaint with the new insertimage before control returns.
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            frmMain.reporterror("E132", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' resstring takes three forms: "150%" scales the current dpi (200 becomes 300), "200x300" sets
    ''' horizontal and vertical, and "300" sets both. "x" must have at least two characters before
    ''' it, so "9x9" falls through and is rejected as incorrect.
    ''' </summary>
    Public Sub setnewresolution(ByVal resstring As String, ByVal resample As Boolean)
        Dim vresolution As Integer, resolution As Integer, newresolution As Integer, newvresolution As Integer
        Dim height As Integer
        Dim width As Integer, pos As Integer, n1 As String
        Dim n2 As String

        Try
            If resstring.EndsWith("%") Then
                resstring = resstring.Substring(0, resstring.Length - 1)
                newresolution = img.HorizontalResolution * Val(resstring) / 100
                newvresolution = img.VerticalResolution * Val(resstring) / 100
            ElseIf resstring.IndexOf("x") > 1 Then
                pos = resstring.IndexOf("x")
                n1 = resstring.Substring(0, pos)
                n2 = resstring.Substring(pos + 1)
                newresolution = Val(n1.Trim)
                newvresolution = Val(n2.Trim)
            ElseIf IsNumeric(resstring) Then
                newresolution = Val(resstring)
                newvresolution = Val(resstring)
            Else
                MessageBox.Show("Incorrect value", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Each axis must stay within 20..1000 dpi. A value that Val cannot read becomes 0 and
            ' fails here.
            If newresolution < 20 Or newvresolution < 20 Then
                MessageBox.Show("Incompatible value", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            End If
            If newresolution > 1000 Or newvresolution > 1000 Then
                MessageBox.Show("Incompatible value", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            End If

            resolution = img.HorizontalResolution
            vresolution = img.VerticalResolution
            ' An unchanged resolution exits before the display refresh and the keep dialog.
            If newresolution = resolution And newvresolution = vresolution Then
                Exit Sub
            End If

            ' Without resampling only the dpi tag changes and the pixel count stays the same. With
            ' resampling the pixel size is scaled so the physical size is kept: 1000 px at 200 dpi
            ' going to 300 dpi becomes 1500 px.
            If resample = False Then
                img.SetResolution(newresolution, newvresolution)
            Else
                If resample = True Then
                    width = img.Width
                    height = img.Height
                    Dim i As Integer = width / resolution * newresolution
                    Dim j As Integer = height / vresolution * newvresolution
                    newbmp = New Bitmap(i, j, Imaging.PixelFormat.Format24bppRgb)
                    gn = Graphics.FromImage(newbmp)
                    gn.Clear(Color.White)
                    gn.DrawImage(img, New Rectangle(0, 0, i, j), 0, 0, width, height, GraphicsUnit.Pixel)
                    ' gt is tied to the old img, so it is disposed here and rebuilt on the copy.
                    ' Copying newbmp lets it be freed straight away.
                    If Not img Is Nothing Then
                        img.Dispose()
                    End If
                    If Not gt Is Nothing Then
                        gt.Dispose()
                    End If
                    img = New Bitmap(newbmp)
                    gt = Graphics.FromImage(img)
                    img.SetResolution(newresolution, newvresolution)
                    newbmp.Dispose()


                End If
            End If

            frmMain.displaynew("")
            Application.DoEvents()
            frmKeep = New FormKeep
            frmKeep.Left = Me.Left + 200
            frmKeep.Top = Me.Top + 200
            frmKeep.ShowDialog()
            ' Any Tag other than "accept" or "undo" leaves the change on screen without saving or
            ' restoring.
            If frmKeep.Tag = "accept" Then
                frmMain.savetemppage()
            ElseIf frmKeep.Tag = "undo" Then
                frmMain.restore(0)

            End If

        Catch ex As Exception

            If Not newbmp Is Nothing Then
                newbmp.Dispose()
            End If
            frmMain.reporterror("E133", ex.Message)


        End Try
    End Sub
    ''' <summary>
    ''' Keeps only the srcrect part of the page. With meth 2 the page keeps its size and everything
    ''' outside srcrect is painted white. Any other meth crops the page to srcrect.
    ''' </summary>
    Public Sub clearborders(ByVal srcrect As Rectangle, ByVal meth As Integer)
        Dim showimage As Bitmap, resolution As Integer, vresolution As Integer
        Try
            resolution = img.HorizontalResolution
            vresolution = img.VerticalResolution
            ' The copy starts white, so any part of srcrect outside the image stays white.
            showimage = New Bitmap(srcrect.Width, srcrect.Height, Imaging.PixelFormat.Format24bppRgb)
            showimage.SetResolution(resolution, vresolution)
            Dim ge As Graphics = Graphics.FromImage(showimage)
            ge.Clear(Color.White)

            ge.DrawImage(img, 0, 0, srcrect, GraphicsUnit.Pixel)

            If meth = 2 Then
                gt.Clear(Color.White)
                ' The saved region goes back at its own place after the whole page is cleared.
                gt.DrawImage(showimage, srcrect, New Rectangle(0, 0, showimage.Width, showimage.Height), GraphicsUnit.Pixel)
            Else
                ' With any other meth, the page is cropped to srcrect, and gt is rebuilt on it.
                gt.Dispose()
                img.Dispose()
                img = showimage.Clone
                gt = Graphics.FromImage(img)
            End If
            Application.DoEvents()
            ' Sets the original resolution again on img, which after a crop is a clone of
            ' showimage.
            img.SetResolution(resolution, vresolution)
            showimage.Dispose()
            ge.Dispose()
            frmMain.displaynew("")
            Application.DoEvents()
            frmKeep = New FormKeep
            frmKeep.Left = Me.Left + 200
            frmKeep.Top = Me.Top + 200
            frmKeep.ShowDialog()
            If frmKeep.Tag = "accept" Then
                frmMain.savetemppage()
            ElseIf frmKeep.Tag = "undo" Then
                frmMain.restore(0)

            End If

            ' Any pending crop preview bitmap and its Graphics gc are released once the user has
            ' decided.
            If Not IsNothing(bmp_crop) = True Then
                bmp_crop.Dispose()
                gc.Dispose()

            End If

        Catch ex As Exception
            frmMain.reporterror("E134", ex.Message)
        End Try
    End Sub
End Class
