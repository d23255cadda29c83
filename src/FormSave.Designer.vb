<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSave
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonAppend = New System.Windows.Forms.Button()
        Me.ButtonOverwrite = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RadioButtonAppendfront = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAppendBack = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'ButtonAppend
        '
        Me.ButtonAppend.Location = New System.Drawing.Point(282, 84)
        Me.ButtonAppend.Name = "ButtonAppend"
        Me.ButtonAppend.Size = New System.Drawing.Size(80, 25)
        Me.ButtonAppend.TabIndex = 0
        Me.ButtonAppend.TabStop = False
        Me.ButtonAppend.Text = "Append"
        Me.ButtonAppend.UseVisualStyleBackColor = True
        '
        'ButtonOverwrite
        '
        Me.ButtonOverwrite.Location = New System.Drawing.Point(186, 84)
        Me.ButtonOverwrite.Name = "ButtonOverwrite"
        Me.ButtonOverwrite.Size = New System.Drawing.Size(80, 25)
        Me.ButtonOverwrite.TabIndex = 1
        Me.ButtonOverwrite.TabStop = False
        Me.ButtonOverwrite.Text = "Overwrite"
        Me.ButtonOverwrite.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(12, 84)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(80, 25)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.TabStop = False
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Label1"
        '
        'RadioButtonAppendfront
        '
        Me.RadioButtonAppendfront.AutoSize = True
        Me.RadioButtonAppendfront.Location = New System.Drawing.Point(282, 38)
        Me.RadioButtonAppendfront.Name = "RadioButtonAppendfront"
        Me.RadioButtonAppendfront.Size = New System.Drawing.Size(86, 17)
        Me.RadioButtonAppendfront.TabIndex = 6
        Me.RadioButtonAppendfront.Text = "Append front"
        Me.RadioButtonAppendfront.UseVisualStyleBackColor = True
        '
        'RadioButtonAppendBack
        '
        Me.RadioButtonAppendBack.AutoSize = True
        Me.RadioButtonAppendBack.Location = New System.Drawing.Point(282, 61)
        Me.RadioButtonAppendBack.Name = "RadioButtonAppendBack"
        Me.RadioButtonAppendBack.Size = New System.Drawing.Size(89, 17)
        Me.RadioButtonAppendBack.TabIndex = 7
        Me.RadioButtonAppendBack.Text = "Append back"
        Me.RadioButtonAppendBack.UseVisualStyleBackColor = True
        '
        'FormSave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 117)
        Me.Controls.Add(Me.RadioButtonAppendBack)
        Me.Controls.Add(Me.RadioButtonAppendfront)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOverwrite)
        Me.Controls.Add(Me.ButtonAppend)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormSave"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Save"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonAppend As System.Windows.Forms.Button
    Friend WithEvents ButtonOverwrite As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonAppendfront As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAppendBack As System.Windows.Forms.RadioButton
End Class
