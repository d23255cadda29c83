''' <summary>
''' Offers JPEG qualities from 100 down to 50 in steps of five, preselects defaultJPEGquality, and
''' returns the choice through the form's Tag: the combo text on OK, or "0" on Close. A "don't show
''' again" checkbox is enabled only for qualities of 60 and above. It writes the chosen quality into
''' the shared JPEGnoshowagain, which is reset to 0 when the box is unchecked or a lower quality is
''' picked.
''' </summary>
Public Class FormJPEG

    Private Sub FormJPEG_Load(sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ComboBoxJPEG.Items.Add(100)
        ComboBoxJPEG.Items.Add(95)
        ComboBoxJPEG.Items.Add(90)
        ComboBoxJPEG.Items.Add(85)
        ComboBoxJPEG.Items.Add(80)
        ComboBoxJPEG.Items.Add(75)
        ComboBoxJPEG.Items.Add(70)
        ComboBoxJPEG.Items.Add(65)
        ComboBoxJPEG.Items.Add(60)
        ComboBoxJPEG.Items.Add(55)
        ComboBoxJPEG.Items.Add(50)

        ' This only selects an entry when defaultJPEGquality equals one of the Integer items
        ' above. A match also raises SelectedIndexChanged, which sets the checkbox state.
        ComboBoxJPEG.SelectedItem = defaultJPEGquality

        TextBox1.Text = "You can specify the JPEG quality factor, For standard quality, use the default 80. Otherwise enter a value between 10 and 100. The lower the value, the smaller the file size. 50-60 is generally still acceptable."
    End Sub

    Private Sub ButtonClose_Click(sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        ' "0" marks cancellation, since no listed quality is 0.
        Tag = "0"
        Close()
    End Sub

    Private Sub ButtonOK_Click(sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Tag gets text such as "85", not an Integer.
        Tag = ComboBoxJPEG.Text
        Close()
    End Sub

    Private Sub CheckBoxNoShowAgain_CheckedChanged(sender As Object, ByVal e As System.EventArgs) Handles CheckBoxNoShowAgain.CheckedChanged
        If CheckBoxNoShowAgain.Checked Then
            JPEGnoshowagain = CInt(ComboBoxJPEG.SelectedItem)
        Else
            JPEGnoshowagain = 0
        End If
    End Sub

    Private Sub ComboBoxJPEG_SelectedIndexChanged(sender As Object, ByVal e As System.EventArgs) Handles ComboBoxJPEG.SelectedIndexChanged
        ' Not asking again is offered only for 60 and above, and such a pick replaces the
        ' remembered value while the box is checked; a lower pick also clears any remembered value.
        If ComboBoxJPEG.SelectedItem >= 60 Then
            CheckBoxNoShowAgain.Enabled = True
            If CheckBoxNoShowAgain.Checked Then JPEGnoshowagain = CInt(ComboBoxJPEG.SelectedItem)
        Else
            CheckBoxNoShowAgain.Enabled = False
            JPEGnoshowagain = 0
        End If
    End Sub

End Class
