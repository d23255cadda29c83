Public Class FormResolution

    ''' <summary>
    ''' Offers the common resolutions and starts from the page's own, as "300" or, when the two
    ''' axes differ, as "300x200"; setnewresolution reads both forms and percentages.
    ''' </summary>
    Private Sub FormResolution_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ComboBox1.Items.Add("72")
        ComboBox1.Items.Add("96")
        ComboBox1.Items.Add("100")
        ComboBox1.Items.Add("150")
        ComboBox1.Items.Add("200")
        ComboBox1.Items.Add("300")
        ComboBox1.Items.Add("400")
        ComboBox1.Items.Add("600")
        ComboBox1.Items.Add("50%")
        ComboBox1.Items.Add("200%")
        Try
            If CInt(img.HorizontalResolution) = CInt(img.VerticalResolution) Then
                ComboBox1.Text = CInt(img.HorizontalResolution).ToString
            Else
                ComboBox1.Text = CInt(img.HorizontalResolution).ToString & "x" & CInt(img.VerticalResolution).ToString
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The caller acts only on "ok" and reads the combo text itself.
        Tag = "ok"
        Close()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Tag = "close"
        Close()
    End Sub

End Class
