Imports System.Globalization
Public Class FormSizeModify

    ''' <summary>
    ''' Pre-fills the current page size in inches and its dpi. Written with a point as decimal
    ''' separator, since the caller reads the boxes with Val.
    ''' </summary>
    Private Sub FormSizeModify_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.Items.Add("72")
        ComboBox1.Items.Add("96")
        ComboBox1.Items.Add("100")
        ComboBox1.Items.Add("150")
        ComboBox1.Items.Add("200")
        ComboBox1.Items.Add("300")
        ComboBox1.Items.Add("400")
        ComboBox1.Items.Add("600")
        Try
            TextBox1.Text = (img.Width / img.HorizontalResolution).ToString("0.00", CultureInfo.InvariantCulture)
            TextBox2.Text = (img.Height / img.VerticalResolution).ToString("0.00", CultureInfo.InvariantCulture)
            ComboBox1.Text = CInt(img.HorizontalResolution).ToString
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only digits, the decimal point and backspace reach the size boxes; the dpi box takes
    ''' digits and backspace.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, ComboBox1.KeyPress
        Dim x As String
        Try
            If e.KeyChar = Convert.ToChar(Keys.Back) Then
                Exit Sub
            End If
            x = e.KeyChar
            If IsNumeric(x) Then
            ElseIf x = "." And Not sender Is ComboBox1 Then
            Else
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Tag = "ok"
        Close()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Tag = "close"
        Close()
    End Sub

    Private Sub FormSizeModify_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The caller goes ahead on any Tag but "close", so every exit except OK, the title-bar
        ' X included, sets it.
        If CStr(Tag) <> "ok" Then Tag = "close"
    End Sub
End Class
