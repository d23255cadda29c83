''' <summary>
''' Lets the user edit the viewer's settings: display size mode, scrollbars or panning, line
''' thickness, default JPEG quality, thumbnails, and up to five linked executables. Load fills the
''' controls from shared globals and raises the noaction flag so the list handlers do not act while
''' it sets their selections. Pan, size mode, thickness and thumbnail changes reach frmMain as soon
''' as they are picked. OK writes every setting to setup1.xml in xmlfolder and copies the rest into
''' the globals. A non-modal form is hidden on close rather than destroyed.
''' </summary>
Public Class FormSetup

    Private bdr As Boolean = False
    Dim pn2 As New Drawing.Pen(Color.FromArgb(255, 240, 240, 240), 3)
    Dim pn1 As New Drawing.Pen(Color.FromArgb(255, 51, 153, 255), 3)
    ''' <summary>
    ''' Full path of setup1.xml, set in Load and used by ButtonOK_Click as the file to overwrite.
    ''' </summary>
    Private xml As String
    ''' <summary>
    ''' While True, the pan and size-mode SelectedIndexChanged handlers return at once, so
    ''' selections made in code do not call back into frmMain.
    ''' </summary>
    Private noaction As Boolean = False

    Private Sub FormSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' intercept closing
        ' component-designer attached to button "Close" will set dialogresult and close form
        ' Shown as a dialog (Setup makes a new one each time), it closes: Mono leaves the main
        ' window disabled when a dialog is hidden instead of closed, and the program then cannot end.
        If Modal Then Exit Sub
        Me.Hide() ' and hide
        ' Cancelling keeps this instance and its controls, so the next Show finds the values as
        ' the user last left them.
        e.Cancel = True
    End Sub

    Private Sub FormSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        noaction = True ' prevent event actions during load

        ' set file
        xml = xmlfolder + IO.Path.DirectorySeparatorChar & "setup1.xml"
        LabelXMLLocation.Text = xml

        ' set display combobox
        ListBoxSizeMode.Items.Add("Full size")
        ListBoxSizeMode.Items.Add("Size-to-fit")
        ListBoxSizeMode.Items.Add("Size-to-width")
        ' SizeMode is stored 1-based and the list is 0-based, so SizeMode 2 selects index 1,
        ' "Size-to-fit"; zero or below falls back to index 0. OK saves SelectedIndex + 1, so the
        ' value survives a save and reload unchanged.
        If SizeMode >= 1 Then
            ListBoxSizeMode.SelectedIndex = SizeMode - 1
        Else
            ListBoxSizeMode.SelectedIndex = 0
        End If

        ' set pan/scroll combobox
        ListBoxPan.Items.Add("Scrollbars")
        ListBoxPan.Items.Add("Panning")
        If panning Then
            ListBoxPan.SelectedIndex = 1
        Else : ListBoxPan.SelectedIndex = 0
        End If

        ' The guard is lowered before the thickness list and check box are filled. Their handlers
        ' do not read noaction, so both must see values equal to the current globals.
        noaction = False

        ' Fifteen items, 2 to 16. Selecting LineThickness fires the thickness handler, which
        ' assigns the same value back.
        For i As Int32 = 2 To 16
            ListBoxThickness.Items.Add(i)
        Next
        ListBoxThickness.SelectedItem = LineThickness

        ' Eleven items, 100 down to 50 in steps of 5. The default quality is selected only if it
        ' matches one of them.
        For i = 100 To 50 Step -5
            ComboBoxJPEG.Items.Add(i)
        Next
        ComboBoxJPEG.SelectedItem = defaultJPEGquality

        ' thumbnails
        CheckBoxThumbnails.Checked = thumbsenabled

        ' get setup information about other applications
        TextBox1.Text = AppA ' "" is empty
        TextBox2.Text = AppB
        TextBox3.Text = AppC
        TextBox4.Text = AppD
        TextBox5.Text = AppE
        ' The caret goes to the end of each path so the end of a long path is what shows in the
        ' box.
        TextBox1.SelectionStart = TextBox1.Text.Length
        TextBox2.SelectionStart = TextBox2.Text.Length
        TextBox3.SelectionStart = TextBox3.Text.Length
        TextBox4.SelectionStart = TextBox4.Text.Length
        TextBox5.SelectionStart = TextBox5.Text.Length

        GroupBox1.Visible = False
        ' 324 is the collapsed height with the linked-applications group hidden;
        ' ButtonLinkedApplications_Click switches between it and 480.
        Me.Height = 324

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Try
            ' OK button sets default settings in xml file
            ' activates settings immediatly
            Dim Xtw As System.Xml.XmlTextWriter

            If Not TextBox1.Text = "" Then TextBox1.Text = TextBox1.Text.Trim()
            If Not TextBox2.Text = "" Then TextBox2.Text = TextBox2.Text.Trim()
            If Not TextBox3.Text = "" Then TextBox3.Text = TextBox3.Text.Trim()
            If Not TextBox4.Text = "" Then TextBox4.Text = TextBox4.Text.Trim()
            If Not TextBox5.Text = "" Then TextBox5.Text = TextBox5.Text.Trim()
            ' Pan mode and display size go to frmMain before the file is written. If the write
            ' then fails, these two changes stay in effect while the globals set after the write
            ' keep their old values.
            If ListBoxPan.SelectedIndex = 0 Then
                frmMain.setpanscroll(False)
            Else
                frmMain.setpanscroll(True)
            End If
            Select Case ListBoxSizeMode.SelectedIndex
                Case 0
                    displaysize = "size_actual"
                    frmMain.ToolStripStatusLabelDisplay.Text = "Display: Full"
                Case 1
                    displaysize = "size_fit"
                    frmMain.ToolStripStatusLabelDisplay.Text = "Display: Fit"
                Case 2
                    displaysize = "size_width"
                    frmMain.ToolStripStatusLabelDisplay.Text = "Display: Width"
            End Select

            ' save xml
            Xtw = New System.Xml.XmlTextWriter(xml, System.Text.Encoding.UTF8)
            Xtw.WriteStartDocument()
            Xtw.WriteStartElement("Setup")
            Xtw.WriteStartElement("Panning")
            ' Boolean and numeric values are written through VB's implicit string conversion,
            ' giving "True"/"False" and plain numbers. panning is written as it stands after the
            ' setpanscroll call above.
            Xtw.WriteString(panning)
            Xtw.WriteEndElement()
            Xtw.WriteStartElement("Thumbs")
            Xtw.WriteString(CheckBoxThumbnails.Checked)
            Xtw.WriteEndElement()
            Xtw.WriteStartElement("SizeMode")
            Xtw.WriteString(ListBoxSizeMode.SelectedIndex + 1)
            Xtw.WriteEndElement()
            Xtw.WriteStartElement("Thickness")
            Xtw.WriteString(ListBoxThickness.SelectedItem)
            Xtw.WriteEndElement()
            Xtw.WriteStartElement("JPEGQualityValue")
            Xtw.WriteString(ComboBoxJPEG.SelectedItem)
            Xtw.WriteEndElement()
            Xtw.WriteStartElement("ApplicationA")
            Xtw.WriteString(TextBox1.Text)
            Xtw.WriteEndElement()
            Xtw.WriteStartElement("ApplicationB")
            Xtw.WriteString(TextBox2.Text)
            Xtw.WriteEndElement()
            Xtw.WriteStartElement("ApplicationC")
            Xtw.WriteString(TextBox3.Text)
            Xtw.WriteEndElement()
            Xtw.WriteStartElement("ApplicationD")
            Xtw.WriteString(TextBox4.Text)
            Xtw.WriteEndElement()
            Xtw.WriteStartElement("ApplicationE")
            Xtw.WriteString(TextBox5.Text)
            Xtw.WriteEndElement()
            Xtw.WriteEndElement()
            Xtw.WriteEndDocument()
            Xtw.Flush()
            ' The root Setup element holds one child per setting, in a fixed order: Panning,
            ' Thumbs, SizeMode, Thickness, JPEGQualityValue, then ApplicationA to ApplicationE.
            Xtw.Close()

            ' activate settings immediately as well
            If Not TextBox1.Text = "" Or Not TextBox2.Text = "" Or _
                    Not TextBox3.Text = "" Or Not TextBox4.Text = "" Or Not TextBox5.Text = "" Then
                AppA = TextBox1.Text
                AppB = TextBox2.Text
                AppC = TextBox3.Text
                AppD = TextBox4.Text
                AppE = TextBox5.Text
                frmMain.LinkToOtherApplicationsToolStripMenuItem.Enabled = True
            Else
                AppA = "" : AppB = "" : AppC = "" : AppD = "" : AppE = ""
                frmMain.LinkToOtherApplicationsToolStripMenuItem.Enabled = False
            End If
            SizeMode = ListBoxSizeMode.SelectedIndex + 1
            LineThickness = ListBoxThickness.SelectedItem
            defaultJPEGquality = ComboBoxJPEG.SelectedItem
            thumbsenabled = CheckBoxThumbnails.Checked
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Error updating XML file.", "Error XML File", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' file dialog, link app
        Try
            OpenFileDialog1.Filter = "Executable Files (*.exe)|*.exe"
            OpenFileDialog1.FilterIndex = 1
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBox1.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
            frmMain.reporterror("E110", ex.Message)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' file dialog, link app
        Try
            OpenFileDialog1.Filter = "Executable Files (*.exe)|*.exe"
            OpenFileDialog1.FilterIndex = 1
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBox2.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
            frmMain.reporterror("E113", ex.Message)
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' file dialog, link app
        Try
            OpenFileDialog1.Filter = "Executable Files (*.exe)|*.exe"
            OpenFileDialog1.FilterIndex = 1
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBox3.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
            frmMain.reporterror("E111", ex.Message)
        End Try
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' file dialog, link app
        Try
            OpenFileDialog1.Filter = "Executable Files (*.exe)|*.exe"
            OpenFileDialog1.FilterIndex = 1
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBox4.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
            frmMain.reporterror("E114", ex.Message)
        End Try
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' file dialog, link app
        Try
            OpenFileDialog1.Filter = "Executable Files (*.exe)|*.exe"
            OpenFileDialog1.FilterIndex = 1
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBox5.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
            frmMain.reporterror("E112", ex.Message)
        End Try
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub ButtonThumbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' thumbnails
        frmMain.showthumbnails()
    End Sub

    ''' <summary>
    ''' showthumbnails is called only when the box and thumbsenabled disagree, so ticking a box that
    ''' already matches the flag does nothing.
    ''' </summary>
    Private Sub CheckBoxThumbnails_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxThumbnails.CheckedChanged
        If CheckBoxThumbnails.Checked Then
            If Not thumbsenabled Then
                frmMain.showthumbnails()
            End If
        Else
            If thumbsenabled Then
                frmMain.showthumbnails()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the chosen size through frmMain's size2actual, size2fit or size2width method, then
    ''' closes the form.
    ''' </summary>
    Private Sub ComboBoxSizeMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Select Case ListBoxSizeMode.SelectedIndex
            Case 0
                frmMain.size2actual()
            Case 1
                frmMain.size2fit()
            Case 2
                frmMain.size2width()
        End Select
        Me.Close()
    End Sub

    Private Sub ListBoxPan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxPan.SelectedIndexChanged
        If noaction Then Exit Sub
        ' Returns when the selection already matches panning; for example, with panning True and
        ' index 1 there is nothing to change. So setpanscroll runs only for a real switch.
        If Not panning And ListBoxPan.SelectedIndex = 0 Then Exit Sub
        If panning And ListBoxPan.SelectedIndex = 1 Then Exit Sub
        If ListBoxPan.SelectedIndex = 0 Then
            frmMain.setpanscroll(False)
        Else
            frmMain.setpanscroll(True)
        End If
    End Sub

    ''' <summary>
    ''' Sets displaysize and the status label, then calls resizewindow(0) so the main view updates
    ''' at once. SizeMode itself changes only on OK.
    ''' </summary>
    Private Sub ListBoxSizeMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxSizeMode.SelectedIndexChanged
        If noaction Then Exit Sub
        Select Case ListBoxSizeMode.SelectedIndex
            Case 0
                displaysize = "size_actual"
                frmMain.ToolStripStatusLabelDisplay.Text = "Display: Full"
            Case 1
                displaysize = "size_fit"
                frmMain.ToolStripStatusLabelDisplay.Text = "Display: Fit"
            Case 2
                displaysize = "size_width"
                frmMain.ToolStripStatusLabelDisplay.Text = "Display: Width"
        End Select
        frmMain.resizewindow(0)
    End Sub

    Private Sub ListBoxThickness_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxThickness.SelectedIndexChanged
        ' Applied at once to the shared LineThickness; OK assigns it again and saves it.
        LineThickness = ListBoxThickness.SelectedItem
    End Sub

    Private Sub ButtonLinkedApplications_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLinkedApplications.Click

        ' Shows or hides the linked-applications group and grows or shrinks the form between 324
        ' and 480 to make room.
        If GroupBox1.Visible Then
            GroupBox1.Visible = False
            Me.Height = 324
        Else
            GroupBox1.Visible = True
            Me.Height = 480
        End If

    End Sub

End Class
