''' <summary>
''' Lets the user set the rotation angle of the current item by typing a value, stepping it with
''' buttons, choosing a right-angle preset or dragging on a circular dial. Every path writes the
''' angle into column 2 of mArray for currentitem. When the item's mOptions entry is "curved text",
''' most paths also store a formatted copy in column 11 and call completecurvedtext with the item's
''' path bounds to rebuild it. frmMain.PictureBox2 is then refreshed so the main canvas redraws. The
''' dial bitmap, pens and Graphics objects are created in Load, so the mouse handlers depend on Load
''' having run first.
''' </summary>
Public Class FormRotation

    ''' <summary>
    ''' Filters keystrokes: backspace returns early so deleting still works, digits and the minus
    ''' sign pass through, and any other key is marked handled so it never reaches the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim x As String
        Try
            If e.KeyChar = Convert.ToChar(Keys.Back) Then
                Exit Sub
            End If
            x = e.KeyChar
            If IsNumeric(x) Then
            ElseIf x = "-" Then
            Else
                e.Handled = True
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Commits the typed angle and closes the form. An empty box is treated as "0", and Val reads
    ''' only the leading numeric part of the text.
    ''' </summary>
    Sub setangle()
        If frmrotation.TextBox1.Text = "" Then frmrotation.TextBox1.Text = "0"
        Dim textvalue As Single
        textvalue = Val(frmrotation.TextBox1.Text)
        If mOptions(currentitem) = "curved text" Then
            ' Curved text wraps negatives once, so -30 is stored as 330 in both column 11 (as
            ' "330.00") and column 2.
            If textvalue < 0 Then
                textvalue = 360 + textvalue
            End If
            mArray(currentitem, 11) = Format(textvalue, "0.00")
            mArray(currentitem, 2) = textvalue
            ' Passes the path's current top-left corner and column 4 to completecurvedtext.
            completecurvedtext(mPaths(currentitem).GetBounds.X, mPaths(currentitem).GetBounds.Y, mArray(currentitem, 4), Nothing)
        Else
            ' Other items are normalised into 0 up to 360: exactly 360 becomes 0, -90 becomes 270,
            ' and anything below -180 or above 360 falls through to 0.
            If textvalue = 0 Or textvalue = 360 Then
                mArray(currentitem, 2) = 0
            ElseIf textvalue > 0 And textvalue < 360 Then
                mArray(currentitem, 2) = textvalue
            ElseIf textvalue < 0 And textvalue >= -180 Then
                mArray(currentitem, 2) = 360 + textvalue
            Else
                mArray(currentitem, 2) = 0
            End If
        End If
        frmMain.PictureBox2.Refresh()
        ' Lets the pending repaint run before the form closes.
        Application.DoEvents()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Applies the same normalisation as setangle but keeps the form open and formats column 11
    ''' with one decimal. For curved text it leaves column 2 unchanged.
    ''' </summary>
    Sub rotate()
        If frmrotation.TextBox1.Text = "" Then frmrotation.TextBox1.Text = "0"
        Dim textvalue As Single
        textvalue = Val(frmrotation.TextBox1.Text)
        If mOptions(currentitem) = "curved text" Then
            If textvalue < 0 Then
                textvalue = 360 + textvalue
            End If
            mArray(currentitem, 11) = Format(textvalue, "0.0")
            completecurvedtext(mPaths(currentitem).GetBounds.X, mPaths(currentitem).GetBounds.Y, mArray(currentitem, 4), Nothing)
        Else
            If textvalue = 0 Or textvalue = 360 Then
                mArray(currentitem, 2) = 0
            ElseIf textvalue > 0 And textvalue < 360 Then
                mArray(currentitem, 2) = Val(textvalue)
            ElseIf textvalue < 0 And textvalue >= -180 Then
                mArray(currentitem, 2) = 360 + textvalue
            Else
                mArray(currentitem, 2) = 0
            End If
        End If
        frmMain.PictureBox2.Refresh()
    End Sub
    ''' <summary>
    ''' Adds d degrees to the text box value and wraps the result once: 355 + 10 = 365 becomes 5,
    ''' and 5 - 10 = -5 becomes 355. Exactly 360 is kept as 360 because only values above 360 are
    ''' reduced. Text that cannot convert to Single throws, the exception is caught and nothing
    ''' changes.
    ''' </summary>
    Sub rotationPlusMinus(ByVal d As Integer)
        Try
            Dim rotation As Single = 0
            If mOptions(currentitem) = "curved text" Then

                rotation = TextBox1.Text

                rotation = rotation + d

                If rotation > 360 Then
                    rotation = rotation - 360
                End If

                If rotation < 0 Then
                    rotation = 360 + rotation
                End If

                ' Writing the result back raises TextChanged, which validates it and strips a
                ' leading zero.
                TextBox1.Text = rotation
                ' Curved text keeps a two-decimal string in column 11 and the number in column 2
                ' before rebuilding.
                mArray(currentitem, 11) = Format(rotation, "0.00")

                mArray(currentitem, 2) = rotation


                completecurvedtext(mPaths(currentitem).GetBounds.X, mPaths(currentitem).GetBounds.Y, mArray(currentitem, 4), Nothing)
            Else

                rotation = TextBox1.Text

                rotation = rotation + d

                If rotation > 360 Then
                    rotation = rotation - 360
                End If

                If rotation < 0 Then
                    rotation = 360 + rotation
                End If

                TextBox1.Text = rotation

                mArray(currentitem, 2) = rotation

            End If
            frmMain.PictureBox2.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPlus.Click
        ' One click adds 2 degrees.
        rotationPlusMinus(2)
    End Sub

    Private Sub ButtonMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMinus.Click
        ' One click subtracts 1 degree.
        rotationPlusMinus(-1)
    End Sub

    Private Sub FormRotation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' An empty box leaves lastangle at its previous value.
        If Not TextBox1.Text = "" Then lastangle = TextBox1.Text
    End Sub
    ''' <summary>
    ''' Draws into the off-screen dial bitmap, so anything drawn through it survives repaints.
    ''' </summary>
    Private g_rotation As Graphics
    ''' <summary>
    ''' Paints straight onto RotationPicture2's surface, so its lines vanish on the next Refresh.
    ''' </summary>
    Private g_rotation2 As Graphics
    ''' <summary>
    ''' Centre of the 160 by 160 dial; every angle is measured around it.
    ''' </summary>
    Private fixpt As New Point(80, 80)
    Private pt As Point
    Private pn As Pen
    Private pnx As Pen
    ''' <summary>
    ''' Last dial angle in whole degrees, set by getangle and committed by MouseUp.
    ''' </summary>
    Private ang As Integer
    ''' <summary>
    ''' A 40-pixel circle at the dial centre where mouse movement is ignored.
    ''' </summary>
    Dim regionpath As Drawing2D.GraphicsPath
    Private bmprotation2 As Bitmap

    ''' <summary>
    ''' Builds the dial image: a translucent blue disc, a grey inner disc and a dashed outline, plus
    ''' a dashed grey arrow of length 70 showing the stored angle.
    ''' </summary>
    Private Sub FormRotation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sz As Integer = 30
        Dim x As Integer = 4
        Dim y As Integer = 4
        Me.BackColor = wincolor

        Me.pn = New Pen(Color.Red, 5)
        Me.pn.EndCap = Drawing2D.LineCap.ArrowAnchor

        pnx = New Pen(Color.Gray, 4)
        pnx.DashStyle = Drawing2D.DashStyle.Dash
        pnx.EndCap = Drawing2D.LineCap.ArrowAnchor

        ' CreateGraphics paints on the control's screen surface rather than into its image.
        g_rotation2 = RotationPicture2.CreateGraphics
        g_rotation2.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        regionpath = New Drawing2D.GraphicsPath()
        regionpath.AddEllipse(New Rectangle(60, 60, 40, 40))

        'rotation2
        bmprotation2 = New Bitmap(160, 160, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        g_rotation = Graphics.FromImage(bmprotation2)
        g_rotation.Clear(Color.White)
        g_rotation.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g_rotation.FillEllipse(New SolidBrush(Color.FromArgb(128, 12, 95, 161)), New Rectangle(0, 0, 160, 160))
        g_rotation.FillEllipse(New SolidBrush(Color.FromArgb(255, 212, 212, 212)), New Rectangle(10, 10, 140, 140))
        Dim pn As Pen
        pn = New Pen(Color.Black, 2)
        pn.DashStyle = Drawing2D.DashStyle.Dash
        g_rotation.DrawEllipse(pn, New Rectangle(0, 0, 158, 158))

        Dim hyp, opp, angle, adj As Single
        Dim fix1 As Point
        Dim radians As Single
        hyp = 70
        angle = mArray(currentitem, 2)
        ' Because screen y grows downward, angles run clockwise from the positive x axis: 90 gives
        ' sin 1 and cos 0, so the arrow ends at (80,150), straight down.
        radians = angle / 180 * Math.PI
        opp = Math.Sin(radians) * hyp
        adj = Math.Cos(radians) * hyp
        fix1 = New Point(80 + adj, 80 + opp)

        g_rotation.DrawLine(pnx, fixpt, fix1)

        ' Only pure white pixels, the Clear background, become transparent; anti-aliased edges
        ' keep their colour.
        bmprotation2.MakeTransparent(Color.White)
        RotationPicture2.Image = bmprotation2
        ' Shows the stored angle, which also runs the TextChanged checks.
        TextBox1.Text = angle

        RotationPicture2.Cursor = System.Windows.Forms.Cursors.Hand

    End Sub

    ''' <summary>
    ''' Warns when the value is not numeric or exceeds 360 in magnitude but leaves the text in
    ''' place.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If Not TextBox1.Text = "" Then
            If Math.Abs(Val(TextBox1.Text)) > 360 Or Not IsNumeric(TextBox1.Text) Then
                MessageBox.Show("Invalid entry", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                TextBox1.Focus()
            End If
        End If
        ' Strips one leading zero: "045" becomes "45". Setting Text re-enters this handler, which
        ' repeats until no leading zero remains or one character is left, so "0" stays.
        If TextBox1.Text.Length > 1 And TextBox1.Text.StartsWith("0") Then TextBox1.Text = TextBox1.Text.Substring(1)
    End Sub


    ''' <summary>
    ''' Presets put 90 in the box and, for curved text, store "90.0" in column 11, reset column 12
    ''' to 0 and set column 2 before rebuilding. The form then closes.
    ''' </summary>
    Private Sub ButtonRotate90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button90.Click
        Try
            If mOptions(currentitem) = "curved text" Then
                TextBox1.Text = 90

                Dim textvalue As Single
                textvalue = TextBox1.Text
                If textvalue < 0 Then
                    textvalue = 360 + textvalue
                End If
                mArray(currentitem, 11) = Format(textvalue, "0.0")
                mArray(currentitem, 12) = 0
                mArray(currentitem, 2) = TextBox1.Text
                completecurvedtext(mPaths(currentitem).GetBounds.X, mPaths(currentitem).GetBounds.Y, mArray(currentitem, 4), Nothing)
            Else
                TextBox1.Text = 90
                mArray(currentitem, 2) = TextBox1.Text
            End If
            frmMain.PictureBox2.Refresh()
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The same preset pattern with 180.
    ''' </summary>
    Private Sub Button180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button180.Click
        Try
            If mOptions(currentitem) = "curved text" Then
                TextBox1.Text = 180
                Dim textvalue As Single
                textvalue = TextBox1.Text
                If textvalue < 0 Then
                    textvalue = 360 + textvalue
                End If
                mArray(currentitem, 11) = Format(textvalue, "0.0")
                mArray(currentitem, 12) = 0
                mArray(currentitem, 2) = TextBox1.Text
                completecurvedtext(mPaths(currentitem).GetBounds.X, mPaths(currentitem).GetBounds.Y, mArray(currentitem, 4), Nothing)
            Else
                TextBox1.Text = 180
                mArray(currentitem, 2) = TextBox1.Text
            End If
            frmMain.PictureBox2.Refresh()
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The same preset pattern with 270.
    ''' </summary>
    Private Sub Button270_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button270.Click
        Try
            If mOptions(currentitem) = "curved text" Then
                TextBox1.Text = 270
                Dim textvalue As Single
                textvalue = TextBox1.Text
                If textvalue < 0 Then
                    textvalue = 360 + textvalue
                End If
                mArray(currentitem, 11) = Format(textvalue, "0.0")
                mArray(currentitem, 12) = 0
                mArray(currentitem, 2) = TextBox1.Text
                completecurvedtext(mPaths(currentitem).GetBounds.X, mPaths(currentitem).GetBounds.Y, mArray(currentitem, 4), Nothing)
            Else
                TextBox1.Text = 270
                mArray(currentitem, 2) = TextBox1.Text
            End If
            frmMain.PictureBox2.Refresh()
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The 360 button stores 0 rather than 360.
    ''' </summary>
    Private Sub Button360_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button360.Click
        Try
            If mOptions(currentitem) = "curved text" Then
                TextBox1.Text = 0
                Dim textvalue As Single
                textvalue = TextBox1.Text
                If textvalue < 0 Then
                    textvalue = 360 + textvalue
                End If
                mArray(currentitem, 11) = Format(textvalue, "0.0")
                mArray(currentitem, 12) = 0
                mArray(currentitem, 2) = TextBox1.Text
                completecurvedtext(mPaths(currentitem).GetBounds.X, mPaths(currentitem).GetBounds.Y, mArray(currentitem, 4), Nothing)
            Else
                TextBox1.Text = 0
                mArray(currentitem, 2) = TextBox1.Text

            End If
            frmMain.PictureBox2.Refresh()
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        frmrotation.Close()
    End Sub


    'rotation2
    Private Sub RotationPicture2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RotationPicture2.MouseDown
        ' Pressing anywhere on the dial previews an angle at once, including inside the centre
        ' circle that MouseMove skips.
        getangle(e.X, e.Y)
    End Sub
    ''' <summary>
    ''' Turns a pointer position into a whole-degree angle around fixpt and previews it with a red
    ''' arrow.
    ''' </summary>
    Sub getangle(ByVal x As Integer, ByVal y As Integer)
        pt.X = x
        pt.Y = y
        ' Repainting the control wipes the previous red arrow before the new one is drawn.
        RotationPicture2.Refresh()

        Dim b As New SolidBrush(Color.Red)
        Dim f As New Font("Arial", 10)
        Dim format As New StringFormat
        format.Alignment = StringAlignment.Center
        b.Dispose()
        f.Dispose()
        format.Dispose()

        Dim hyp, ZZ As Single
        Dim X1, Y1 As Single
        Dim fix1 As Point
        Dim radians As Single

        X1 = pt.X - fixpt.X
        Y1 = pt.Y - fixpt.Y

        hyp = Math.Sqrt((X1 * X1) + (Y1 * Y1))
        ' Acos of the x offset over the distance gives 0 to 180 degrees. For a click at (80,20),
        ' X1 = 0, Y1 = -60 and hyp = 60, so acos(0) gives 90.
        ZZ = Math.Acos(X1 / hyp)
        ' Assigning to the Integer field rounds to whole degrees.
        ang = ZZ * 180 / Math.PI

        ' Snaps near misses onto 180 and 90 so those exact values are easy to hit.
        If ang = 179 Or ang = 181 Then
            ang = 180
        End If
        If ang = 89 Or ang = 91 Then
            ang = 90
        End If
        ' Points above the centre mirror the angle, so the click at (80,20) becomes 360 - 90 =
        ' 270, pointing up.
        If pt.Y - fixpt.Y < 0 Then ang = 360 - ang

        ' The preview arrow always has length 70, however far the pointer is from the centre.
        hyp = 70
        radians = ang / 180 * Math.PI
        Y1 = Math.Sin(radians) * hyp
        X1 = Math.Cos(radians) * hyp
        fix1 = New Point(80 + X1, 80 + Y1)

        g_rotation2.DrawLine(pn, fixpt, fix1)

        ' Label1 reports the previewed angle.
        Label1.Text = (ang & "° click to select")
    End Sub
    Private Sub RotationPicture2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RotationPicture2.MouseMove

        ' Inside the inner circle, ang and the arrow keep their last values.
        If regionpath.IsVisible(e.X, e.Y) Then
            Exit Sub
        Else
            getangle(e.X, e.Y)
        End If

    End Sub
    Private Sub RotationPicture2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RotationPicture2.MouseUp
        ' Releasing the button commits ang through the text box, and setangle then stores it and
        ' closes the form.
        TextBox1.Text = ang
        setangle()
    End Sub
    Private Sub RotationPicture2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RotationPicture2.MouseEnter
        ' Tag acts as a one-time flag: only the first entry draws the dashed arrow straight up to
        ' (80,10), which is 270 on this dial.
        If Me.Tag = "" Then
            Me.Tag = "new"
            RotationPicture2.Image = bmprotation2
            g_rotation2.DrawLine(pnx, fixpt, New Point(80, 10))

        End If

    End Sub
    Private Sub RotationPicture2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RotationPicture2.MouseLeave
        ' Clears the angle readout once the pointer leaves the dial.
        Label1.Text = ""
    End Sub
    Private Sub RotationPicture2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotationPicture2.Click

    End Sub

    Private Sub ButtonPlus10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPlus10.Click
        ' One click adds 10 degrees.
        rotationPlusMinus(10)
    End Sub

    Private Sub ButtonMinus10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMinus10.Click
        ' One click subtracts 10 degrees.
        rotationPlusMinus(-10)
    End Sub
End Class
