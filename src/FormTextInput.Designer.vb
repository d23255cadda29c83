<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTextInput
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ButtonTextRecall = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBoxHighlighttext = New System.Windows.Forms.CheckBox()
        Me.ButtonFont = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonColor = New System.Windows.Forms.Button()
        Me.AlignmentListBox = New System.Windows.Forms.ListBox()
        Me.LabelEdit = New System.Windows.Forms.Label()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonDeleteLast = New System.Windows.Forms.Button()
        Me.ButtonEdit = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonChars = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsTab = True
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(18, 9)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(393, 149)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TabStop = False
        '
        'ButtonTextRecall
        '
        Me.ButtonTextRecall.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonTextRecall.Location = New System.Drawing.Point(417, 9)
        Me.ButtonTextRecall.Name = "ButtonTextRecall"
        Me.ButtonTextRecall.Size = New System.Drawing.Size(121, 25)
        Me.ButtonTextRecall.TabIndex = 3
        Me.ButtonTextRecall.TabStop = False
        Me.ButtonTextRecall.Text = "Repeat text"
        Me.ToolTip1.SetToolTip(Me.ButtonTextRecall, "Repeat text   (Shortcut: 'Insert' key)")
        Me.ButtonTextRecall.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 200
        '
        'CheckBoxHighlighttext
        '
        Me.CheckBoxHighlighttext.AutoSize = True
        Me.CheckBoxHighlighttext.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxHighlighttext.Location = New System.Drawing.Point(417, 174)
        Me.CheckBoxHighlighttext.Name = "CheckBoxHighlighttext"
        Me.CheckBoxHighlighttext.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxHighlighttext.TabIndex = 25
        Me.CheckBoxHighlighttext.TabStop = False
        Me.CheckBoxHighlighttext.Text = "Yellow highlight    "
        Me.ToolTip1.SetToolTip(Me.CheckBoxHighlighttext, "Yellow background is removed" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "when file is saved" & _
        "saved ")
        Me.CheckBoxHighlighttext.UseVisualStyleBackColor = False
        '
        'ButtonFont
        '
        Me.ButtonFont.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonFont.Location = New System.Drawing.Point(417, 71)
        Me.ButtonFont.Name = "ButtonFont"
        Me.ButtonFont.Size = New System.Drawing.Size(121, 25)
        Me.ButtonFont.TabIndex = 6
        Me.ButtonFont.TabStop = False
        Me.ButtonFont.Text = "Font"
        Me.ButtonFont.UseVisualStyleBackColor = False
        '
        'ButtonOK
        '
        Me.ButtonOK.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonOK.Location = New System.Drawing.Point(332, 211)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(102, 26)
        Me.ButtonOK.TabIndex = 23
        Me.ButtonOK.TabStop = False
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = False
        '
        'ButtonColor
        '
        Me.ButtonColor.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonColor.Location = New System.Drawing.Point(417, 40)
        Me.ButtonColor.Name = "ButtonColor"
        Me.ButtonColor.Size = New System.Drawing.Size(121, 25)
        Me.ButtonColor.TabIndex = 26
        Me.ButtonColor.TabStop = False
        Me.ButtonColor.Text = "Color"
        Me.ButtonColor.UseVisualStyleBackColor = False
        '
        'AlignmentListBox
        '
        Me.AlignmentListBox.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlignmentListBox.FormattingEnabled = True
        Me.AlignmentListBox.ItemHeight = 17
        Me.AlignmentListBox.Items.AddRange(New Object() {"Align: Left", "Align: Right", "Align: Center"})
        Me.AlignmentListBox.Location = New System.Drawing.Point(417, 102)
        Me.AlignmentListBox.Name = "AlignmentListBox"
        Me.AlignmentListBox.Size = New System.Drawing.Size(121, 55)
        Me.AlignmentListBox.TabIndex = 33
        '
        'LabelEdit
        '
        Me.LabelEdit.AutoSize = True
        Me.LabelEdit.Location = New System.Drawing.Point(284, 208)
        Me.LabelEdit.Name = "LabelEdit"
        Me.LabelEdit.Size = New System.Drawing.Size(29, 13)
        Me.LabelEdit.TabIndex = 34
        Me.LabelEdit.Text = "New"
        Me.LabelEdit.Visible = False
        '
        'ButtonClose
        '
        Me.ButtonClose.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonClose.Location = New System.Drawing.Point(440, 211)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(98, 26)
        Me.ButtonClose.TabIndex = 36
        Me.ButtonClose.TabStop = False
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = False
        '
        'ButtonHelp
        '
        Me.ButtonHelp.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ButtonHelp.Location = New System.Drawing.Point(116, 211)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(56, 26)
        Me.ButtonHelp.TabIndex = 37
        Me.ButtonHelp.TabStop = False
        Me.ButtonHelp.Text = "Help"
        Me.ButtonHelp.UseVisualStyleBackColor = False
        Me.ButtonHelp.Visible = False
        '
        'ButtonDeleteLast
        '
        Me.ButtonDeleteLast.Location = New System.Drawing.Point(18, 211)
        Me.ButtonDeleteLast.Name = "ButtonDeleteLast"
        Me.ButtonDeleteLast.Size = New System.Drawing.Size(84, 26)
        Me.ButtonDeleteLast.TabIndex = 39
        Me.ButtonDeleteLast.TabStop = False
        Me.ButtonDeleteLast.Text = "Delete last"
        Me.ButtonDeleteLast.UseVisualStyleBackColor = True
        '
        'ButtonEdit
        '
        Me.ButtonEdit.Location = New System.Drawing.Point(178, 211)
        Me.ButtonEdit.Name = "ButtonEdit"
        Me.ButtonEdit.Size = New System.Drawing.Size(98, 26)
        Me.ButtonEdit.TabIndex = 40
        Me.ButtonEdit.TabStop = False
        Me.ButtonEdit.Text = "Edit"
        Me.ButtonEdit.UseVisualStyleBackColor = True
        Me.ButtonEdit.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(15, 161)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 17)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Label1"
        '
        'ButtonChars
        '
        Me.ButtonChars.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonChars.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ButtonChars.Location = New System.Drawing.Point(332, 128)
        Me.ButtonChars.Name = "ButtonChars"
        Me.ButtonChars.Size = New System.Drawing.Size(73, 23)
        Me.ButtonChars.TabIndex = 43
        Me.ButtonChars.TabStop = False
        Me.ButtonChars.Text = "Special chars"
        Me.ButtonChars.UseVisualStyleBackColor = True
        '
        'FormTextInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(550, 247)
        Me.Controls.Add(Me.ButtonChars)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonEdit)
        Me.Controls.Add(Me.ButtonDeleteLast)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.LabelEdit)
        Me.Controls.Add(Me.AlignmentListBox)
        Me.Controls.Add(Me.ButtonColor)
        Me.Controls.Add(Me.CheckBoxHighlighttext)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonFont)
        Me.Controls.Add(Me.ButtonTextRecall)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormTextInput"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Text annotation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonTextRecall As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonFont As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents CheckBoxHighlighttext As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonColor As System.Windows.Forms.Button
    Friend WithEvents AlignmentListBox As System.Windows.Forms.ListBox
    Friend WithEvents LabelEdit As System.Windows.Forms.Label
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonDeleteLast As System.Windows.Forms.Button
    Friend WithEvents ButtonEdit As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonChars As System.Windows.Forms.Button
End Class
