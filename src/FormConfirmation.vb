''' <summary>
''' Collects and commits a line or polyline that the user draws on frmMain.PictureBox2 and that
''' builds up in the shared linepath in screen coordinates. Finish (confirmpath) scales those points
''' to image coordinates and stores them in the next slot of the shared arrays mPaths, mOptions,
''' mColors and mArray. Close adds a leg back to the start and sets frmConfirmation.Tag to
''' "closegap". Undo rebuilds linepath without its last point and clears that Tag. Cancel and form
''' closing throw away whatever is still in linepath, and confirmpath reads the Tag to decide
''' whether the stored item is a closed figure.
''' </summary>
Public Class FormConfirmation
    Private Sub ButtonConfirmOK_Click(sender As Object, e As EventArgs) Handles ButtonConfirmOK.Click
        confirmpath(False)
    End Sub

    Private Sub ButtonConfirmClose_Click(sender As Object, e As EventArgs) Handles ButtonConfirmClose.Click
        Application.DoEvents()
        Dim p1, p2 As Point
        p1 = Nothing
        p2 = Nothing

        ' With nothing drawn yet there is nothing to close.
        If linepath.PointCount = 0 Then Exit Sub
        ' j indexes the last point, so p1 is where the drawing currently ends and p2 is where it
        ' started.
        Dim j As Int32 = linepath.PointCount - 1
        p1.X = linepath.PathPoints(j).X
        p1.Y = linepath.PathPoints(j).Y

        p2.X = linepath.PathPoints(0).X
        p2.Y = linepath.PathPoints(0).Y

        ' If the end is more than 10 pixels from the start on either axis, a new leg bridges the
        ' gap; otherwise the last leg is dropped and the new end is joined to the start, so a near
        ' miss snaps onto the starting point. A single leg has no earlier end to join, so it stays.
        If Math.Abs(p1.X - p2.X) > 10 Or Math.Abs(p1.Y - p2.Y) > 10 Then
            linepath.AddLine(p1, p2)
            frmMain.PictureBox2.Refresh()
            ' The Tag makes confirmpath store a closed figure, and disabling the button stops a
            ' second closing leg from being added; undo turns the button back on.
            frmConfirmation.Tag = "closegap"
            frmConfirmation.ButtonConfirmClose.Enabled = False
            Try
                gpb.DrawPath(pathpen, linepath)
                gpb.DrawLine(drawingpen, p1, p2)
            Catch ex As Exception

            End Try
        ElseIf linepath.PointCount > 2 Then

            undo()
            Application.DoEvents()
            ' undo replaced linepath, so the end and start points must be read again from the new
            ' path.
            j = linepath.PointCount - 1
            p1.X = linepath.PathPoints(j).X
            p1.Y = linepath.PathPoints(j).Y
            p2.X = linepath.PathPoints(0).X
            p2.Y = linepath.PathPoints(0).Y

            linepath.AddLine(p1, p2)
            frmMain.PictureBox2.Refresh()
            frmConfirmation.Tag = "closegap"
            frmConfirmation.ButtonConfirmClose.Enabled = False
            Try
                gpb.DrawPath(pathpen, linepath)
                gpb.DrawLine(drawingpen, p1, p2)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub ButtonConfirmCancel_Click(sender As Object, e As EventArgs) Handles ButtonConfirmCancel.Click
        ' Clearing operationtype makes confirmpath's check fail, which leaves drawing mode.
        operationtype = ""
        frmMain.PictureBox2.Cursor = Cursors.Default
        If linepath IsNot Nothing Then
            linepath.Dispose()
            linepath = New System.Drawing.Drawing2D.GraphicsPath
            frmMain.PictureBox2.Refresh()
        End If
        Me.Close()
    End Sub

    Sub confirmpath(ByVal close As Boolean)
        Try
            ' Nothing is stored unless a path operation is active and this dialog is showing, and
            ' the form is closed either way.
            If operationtype = "path" And frmConfirmation.Visible = True Then
                'sets the scaling ratios of image to screen
                ratiox = img.Width / frmMain.PictureBox2.Image.Width
                ratioy = img.Height / frmMain.PictureBox2.Image.Height
                ' This call comes before mPaths(mCount) is filled, so the new item goes into
                ' whatever slot mCount names after it returns.
                frmMain.mCount_increase()
                Dim i As Int32 = 0
                mPaths(mCount) = New System.Drawing.Drawing2D.GraphicsPath
                'straight lines
                If linepath.PointCount = 2 Then
                    Dim x1, y1, x2, y2 As Int32
                    ' Assigning the scaled values to Int32 rounds them to whole pixels.
                    x1 = linepath.PathPoints(0).X * ratiox
                    y1 = linepath.PathPoints(0).Y * ratioy
                    x2 = linepath.PathPoints(1).X * ratiox
                    y2 = linepath.PathPoints(1).Y * ratioy
                    mPaths(mCount).AddLine(x1, y1, x2, y2)
                    mOptions(mCount) = "line"
                    'paths
                Else
                    If frmConfirmation.Tag = "closegap" Then
                        Dim p1, p2 As Point
                        ' gp copies every leg, including the closing one, into mPaths_backup.
                        ' mPaths drops that last leg, and CloseFigure joins the shape back to the
                        ' start. Example: with five points where point 4 equals point 0, the
                        ' backup holds legs 0-1 through 3-4, while mPaths holds 0-1, 1-2 and 2-3
                        ' plus the closure from 3 back to 0.
                        i = linepath.PointCount - 2
                        Dim p As Int32
                        Dim gp As New System.Drawing.Drawing2D.GraphicsPath
                        For p = 0 To i
                            p1.X = linepath.PathPoints(p).X * ratiox
                            p1.Y = linepath.PathPoints(p).Y * ratioy
                            p2.X = linepath.PathPoints(p + 1).X * ratiox
                            p2.Y = linepath.PathPoints(p + 1).Y * ratioy
                            gp.AddLine(p1.X, p1.Y, p2.X, p2.Y)
                        Next
                        mPaths_backup(mCount) = gp.Clone
                        i = linepath.PointCount - 3
                        For p = 0 To i
                            p1.X = linepath.PathPoints(p).X * ratiox
                            p1.Y = linepath.PathPoints(p).Y * ratioy
                            p2.X = linepath.PathPoints(p + 1).X * ratiox
                            p2.Y = linepath.PathPoints(p + 1).Y * ratioy
                            mPaths(mCount).AddLine(p1.X, p1.Y, p2.X, p2.Y)
                        Next
                        mPaths(mCount).CloseFigure()
                        ' Column 15 of mArray flags the item as closed (1) or open (0); column 5
                        ' holds its line width.
                        mArray(mCount, 15) = 1
                    Else
                        Dim p1, p2 As Point
                        i = linepath.PointCount - 2
                        Dim p As Int32
                        For p = 0 To i
                            p1.X = linepath.PathPoints(p).X * ratiox
                            p1.Y = linepath.PathPoints(p).Y * ratioy
                            p2.X = linepath.PathPoints(p + 1).X * ratiox
                            p2.Y = linepath.PathPoints(p + 1).Y * ratioy
                            mPaths(mCount).AddLine(p1.X, p1.Y, p2.X, p2.Y)
                        Next
                        mArray(mCount, 15) = 0
                    End If
                    mOptions(mCount) = "path"
                End If
                mColors(mCount) = Colorlines
                mArray(mCount, 5) = LineThickness
                ' Both currentitem and newinsert point at the new item, and mvalidate marks it as
                ' live.
                currentitem = mCount
                mvalidate(mCount) = True
                newinsert = mCount
                frmMain.ButtonMenuUndo.Enabled = True
                ' A fresh empty linepath lets the next drawing start from nothing.
                linepath.Dispose()
                linepath = New System.Drawing.Drawing2D.GraphicsPath
                frmMain.PictureBox2.Cursor = Cursors.Default
                frmMain.PictureBox2.Refresh()
                operationtype = ""
                Me.Hide()
                frmMain.PictureBox2.Cursor = Cursors.Default
            End If
            frmConfirmation.Close()
        Catch ex As Exception
            ' If any step fails, the cursor is reset and the dialog is hidden rather than closed.
            frmMain.PictureBox2.Cursor = Cursors.Default
            Me.Hide()
        End Try
    End Sub

    Private Sub FormConfirmation_FormClosing(sender As Object, e As Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmMain.PictureBox2.Cursor = Cursors.Default
        ' Any unfinished drawing is thrown away. After a successful Finish, linepath is already
        ' empty at this point.
        If linepath IsNot Nothing Then
            linepath.Dispose()
            linepath = New System.Drawing.Drawing2D.GraphicsPath
            frmMain.PictureBox2.Refresh()
        End If
    End Sub

    Private Sub FormConfirmation_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim t As String
        ' The instructions describe the click-by-click way a path is built.
        t = "Draw the line of the first section, then click end points of the next sections." & ControlChars.CrLf _
            & "When done, click Finish.  "
        Label1.Text = t
        t = "Color and line width can be"
        t &= ControlChars.CrLf & "edited when drawing is completed."
        Label2.Text = t
    End Sub

    Private Sub Buttonundo_Click(sender As Object, e As EventArgs) Handles Buttonundo.Click
        undo()
    End Sub

    Sub undo()
        Dim p1, p2 As Point
        Dim i As Int32
        Try
            ' Removing a leg may remove the closing leg, so the closed state is cleared.
            frmConfirmation.Tag = ""
            Dim gp As New System.Drawing.Drawing2D.GraphicsPath
            ' The loop copies the legs up to the second-to-last point, so the last point is
            ' dropped. With two points i is -1, the loop never runs, and linepath ends up empty.
            ' Any exception only beeps.
            i = linepath.PointCount - 3
            For p As Int32 = 0 To i
                p1.X = linepath.PathPoints(p).X
                p1.Y = linepath.PathPoints(p).Y
                p2.X = linepath.PathPoints(p + 1).X
                p2.Y = linepath.PathPoints(p + 1).Y
                gp.AddLine(p1.X, p1.Y, p2.X, p2.Y)
            Next
            linepath.Dispose()
            linepath = gp.Clone
            gp.Dispose()
            frmMain.PictureBox2.Refresh()
            ' After the refresh, the shortened path is drawn in dark red on gpb.
            gpb.DrawPath(New Pen(Color.DarkRed, 3), linepath)
            frmConfirmation.ButtonConfirmClose.Enabled = True
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub
End Class
