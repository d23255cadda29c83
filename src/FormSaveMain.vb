''' <summary>
''' A page-selection dialog that reports the user's choice to its caller through Me.Tag once it
''' closes: "current", "all", "specify", or an empty string on cancel. It opens collapsed at height
''' 126. Save range enlarges it to show TextBox1, the page specification field. The buttons check
''' that field before closing: Save needs text, while the current-page and all-pages buttons need it
''' blank. Typing into the field is limited to characters used in page specifications.
''' </summary>
Public Class FormSaveMain
    Private Sub ButtonSavePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSavePage.Click
        ' Trim makes whitespace-only input count as blank, so stray spaces do not block this
        ' choice.
        If TextBox1.Text.Trim <> "" Then
            MessageBox.Show("The page specification field must be blank.", "Page selection", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBox1.Focus()
        Else
            ' The caller reads Tag after the form closes, so Tag must be set before Close.
            Me.Tag = "current"
            Me.Close()
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim sText As String = ""
        sText &= "1,4,5" & vbNewLine
        sText &= "4-8, 10-12" & vbNewLine
        sText &= "4-8, 10,16,20-25" & vbNewLine
        sText &= "10-1" & vbNewLine
        sText &= "1-3,15-E" & vbNewLine & vbNewLine
        sText &= "EEEE-E" & vbNewLine & vbNewLine
        ' Samples only; the actual parsing of these forms happens wherever the caller handles
        ' "specify".
        sText &= "(E stands for last page, EE is second-last page, EEE third-last page, EEEE fourth-last)"

        MessageBox.Show(sText, "Samples of page specifications", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub ButtonSaveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveAll.Click
        If TextBox1.Text.Trim <> "" Then
            MessageBox.Show("The page specification field must be blank.", "Page selection", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBox1.Focus()
        Else
            Me.Tag = "all"
            Me.Close()
        End If
    End Sub

    Private Sub ButtonSaveRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveRange.Click
        ' Growing from the load height of 126 to 284 uncovers the specification field and its
        ' buttons.
        Me.Height = 284
        TextBox1.Focus()
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        If TextBox1.Text.Trim = "" Then
            MessageBox.Show("Please specify the pages.", "Page selection", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBox1.Focus()
        Else
            ' This path is reached only when there is non-blank text, left in TextBox1 for the
            ' caller to read.
            Me.Tag = "specify"
            Me.Close()
        End If
    End Sub

    Private Sub FormSaveMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Height = 126
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' An empty Tag is how the caller tells cancellation apart from the three save choices.
        Me.Tag = ""
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Try
            ' Backspace is let through before filtering so that editing still works.
            If (e.KeyChar = Convert.ToChar(Keys.Back)) Then Return
            Dim c As String = e.KeyChar

            ' Digits and E, e, comma, hyphen and space pass through unchanged. Any other key, such
            ' as "x" or ";", is dropped by setting Handled.
            If (IsNumeric(c)) Then
            Else
                If c = "E" Or c = "e" Or c = "," Or c = "-" Or c = " " Then
                Else
                    e.Handled = True
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Closes without assigning Tag, so Tag keeps whatever value it already held.
        Me.Close()
    End Sub
End Class
