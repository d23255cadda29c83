<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCurvedText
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
        Me.ButtonColor = New System.Windows.Forms.Button()
        Me.ButtonFont = New System.Windows.Forms.Button()
        Me.ButtonTextOK = New System.Windows.Forms.Button()
        Me.Textbox1 = New System.Windows.Forms.TextBox()
        Me.TextBoxDiameter = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonSpecChars = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonColor
        '
        Me.ButtonColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonColor.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonColor.Location = New System.Drawing.Point(90, 104)
        Me.ButtonColor.Name = "ButtonColor"
        Me.ButtonColor.Size = New System.Drawing.Size(73, 25)
        Me.ButtonColor.TabIndex = 20
        Me.ButtonColor.TabStop = False
        Me.ButtonColor.Text = "Color"
        Me.ButtonColor.UseVisualStyleBackColor = False
        '
        'ButtonFont
        '
        Me.ButtonFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonFont.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonFont.Location = New System.Drawing.Point(10, 104)
        Me.ButtonFont.Name = "ButtonFont"
        Me.ButtonFont.Size = New System.Drawing.Size(74, 25)
        Me.ButtonFont.TabIndex = 19
        Me.ButtonFont.TabStop = False
        Me.ButtonFont.Text = "Font"
        Me.ButtonFont.UseVisualStyleBackColor = False
        '
        'ButtonTextOK
        '
        Me.ButtonTextOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonTextOK.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonTextOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonTextOK.Location = New System.Drawing.Point(357, 104)
        Me.ButtonTextOK.Name = "ButtonTextOK"
        Me.ButtonTextOK.Size = New System.Drawing.Size(73, 25)
        Me.ButtonTextOK.TabIndex = 15
        Me.ButtonTextOK.TabStop = False
        Me.ButtonTextOK.Text = "OK"
        Me.ButtonTextOK.UseVisualStyleBackColor = False
        '
        'Textbox1
        '
        Me.Textbox1.AcceptsTab = True
        Me.Textbox1.BackColor = System.Drawing.Color.White
        Me.Textbox1.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textbox1.Location = New System.Drawing.Point(10, 12)
        Me.Textbox1.Name = "Textbox1"
        Me.Textbox1.Size = New System.Drawing.Size(499, 26)
        Me.Textbox1.TabIndex = 0
        Me.Textbox1.WordWrap = False
        '
        'TextBoxDiameter
        '
        Me.TextBoxDiameter.Location = New System.Drawing.Point(386, 286)
        Me.TextBoxDiameter.Name = "TextBoxDiameter"
        Me.TextBoxDiameter.Size = New System.Drawing.Size(79, 21)
        Me.TextBoxDiameter.TabIndex = 28
        Me.TextBoxDiameter.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(170, 17)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Enter the text, then click OK."
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCancel.Location = New System.Drawing.Point(436, 104)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(73, 25)
        Me.ButtonCancel.TabIndex = 43
        Me.ButtonCancel.TabStop = False
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'ButtonSpecChars
        '
        Me.ButtonSpecChars.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSpecChars.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ButtonSpecChars.Location = New System.Drawing.Point(436, 41)
        Me.ButtonSpecChars.Name = "ButtonSpecChars"
        Me.ButtonSpecChars.Size = New System.Drawing.Size(73, 23)
        Me.ButtonSpecChars.TabIndex = 44
        Me.ButtonSpecChars.Text = "Special chars"
        Me.ButtonSpecChars.UseVisualStyleBackColor = True
        '
        'FormCurvedText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(518, 136)
        Me.Controls.Add(Me.ButtonSpecChars)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxDiameter)
        Me.Controls.Add(Me.ButtonColor)
        Me.Controls.Add(Me.ButtonFont)
        Me.Controls.Add(Me.ButtonTextOK)
        Me.Controls.Add(Me.Textbox1)
        Me.Font = New System.Drawing.Font("Corbel", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormCurvedText"
        Me.ShowInTaskbar = False
        Me.Text = "Curved Text"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonColor As System.Windows.Forms.Button
    Friend WithEvents ButtonFont As System.Windows.Forms.Button
    Friend WithEvents ButtonTextOK As System.Windows.Forms.Button
    Friend WithEvents Textbox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxDiameter As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonSpecChars As System.Windows.Forms.Button
End Class
