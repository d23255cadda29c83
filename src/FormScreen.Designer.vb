<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormScreen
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
    Me.ButtonOK = New System.Windows.Forms.Button
    Me.CheckBoxDelay = New System.Windows.Forms.CheckBox
    Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
    Me.ButtonRestore = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'ButtonOK
    '
    Me.ButtonOK.Location = New System.Drawing.Point(143, 76)
    Me.ButtonOK.Name = "ButtonOK"
    Me.ButtonOK.Size = New System.Drawing.Size(118, 25)
    Me.ButtonOK.TabIndex = 0
    Me.ButtonOK.TabStop = False
    Me.ButtonOK.Text = "OK"
    Me.ButtonOK.UseVisualStyleBackColor = True
    '
    'CheckBoxDelay
    '
    Me.CheckBoxDelay.AutoSize = True
    Me.CheckBoxDelay.Location = New System.Drawing.Point(143, 53)
    Me.CheckBoxDelay.Name = "CheckBoxDelay"
    Me.CheckBoxDelay.Size = New System.Drawing.Size(98, 17)
    Me.CheckBoxDelay.TabIndex = 1
    Me.CheckBoxDelay.TabStop = False
    Me.CheckBoxDelay.Text = "8 second delay"
    Me.CheckBoxDelay.UseVisualStyleBackColor = True
    '
    'LinkLabel1
    '
    Me.LinkLabel1.AutoSize = True
    Me.LinkLabel1.LinkColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
    Me.LinkLabel1.Location = New System.Drawing.Point(12, 9)
    Me.LinkLabel1.Name = "LinkLabel1"
    Me.LinkLabel1.Size = New System.Drawing.Size(131, 13)
    Me.LinkLabel1.TabIndex = 2
    Me.LinkLabel1.TabStop = True
    Me.LinkLabel1.Text = "Other screenshot methods"
    '
    'ButtonRestore
    '
    Me.ButtonRestore.Location = New System.Drawing.Point(12, 53)
    Me.ButtonRestore.Name = "ButtonRestore"
    Me.ButtonRestore.Size = New System.Drawing.Size(92, 48)
    Me.ButtonRestore.TabIndex = 3
    Me.ButtonRestore.TabStop = False
    Me.ButtonRestore.Text = "Restore last screenshot"
    Me.ButtonRestore.UseVisualStyleBackColor = True
    '
    'FormScreen
    '
    Me.AcceptButton = Me.ButtonOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(280, 111)
    Me.Controls.Add(Me.ButtonRestore)
    Me.Controls.Add(Me.LinkLabel1)
    Me.Controls.Add(Me.CheckBoxDelay)
    Me.Controls.Add(Me.ButtonOK)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormScreen"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Screenshot"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents ButtonOK As System.Windows.Forms.Button
  Friend WithEvents CheckBoxDelay As System.Windows.Forms.CheckBox
  Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
  Friend WithEvents ButtonRestore As System.Windows.Forms.Button
End Class
