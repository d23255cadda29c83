<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConfirmation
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
        Me.ButtonConfirmCancel = New System.Windows.Forms.Button()
        Me.ButtonConfirmOK = New System.Windows.Forms.Button()
        Me.ButtonConfirmClose = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Buttonundo = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonConfirmCancel
        '
        Me.ButtonConfirmCancel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonConfirmCancel.Location = New System.Drawing.Point(110, 162)
        Me.ButtonConfirmCancel.Name = "ButtonConfirmCancel"
        Me.ButtonConfirmCancel.Size = New System.Drawing.Size(93, 27)
        Me.ButtonConfirmCancel.TabIndex = 44
        Me.ButtonConfirmCancel.TabStop = False
        Me.ButtonConfirmCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.ButtonConfirmCancel, "Cancel the path drawing.")
        Me.ButtonConfirmCancel.UseVisualStyleBackColor = False
        '
        'ButtonConfirmOK
        '
        Me.ButtonConfirmOK.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonConfirmOK.Location = New System.Drawing.Point(11, 162)
        Me.ButtonConfirmOK.Name = "ButtonConfirmOK"
        Me.ButtonConfirmOK.Size = New System.Drawing.Size(93, 27)
        Me.ButtonConfirmOK.TabIndex = 43
        Me.ButtonConfirmOK.TabStop = False
        Me.ButtonConfirmOK.Text = "Finish"
        Me.ToolTip1.SetToolTip(Me.ButtonConfirmOK, "The path is complete. Confirm.")
        Me.ButtonConfirmOK.UseVisualStyleBackColor = False
        '
        'ButtonConfirmClose
        '
        Me.ButtonConfirmClose.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonConfirmClose.Location = New System.Drawing.Point(11, 129)
        Me.ButtonConfirmClose.Name = "ButtonConfirmClose"
        Me.ButtonConfirmClose.Size = New System.Drawing.Size(93, 27)
        Me.ButtonConfirmClose.TabIndex = 45
        Me.ButtonConfirmClose.TabStop = False
        Me.ButtonConfirmClose.Text = "Close the gap"
        Me.ToolTip1.SetToolTip(Me.ButtonConfirmClose, "Add gap leg and close." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Cannot be un" & _
        "done.")
        Me.ButtonConfirmClose.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.ReshowDelay = 100
        '
        'Buttonundo
        '
        Me.Buttonundo.BackColor = System.Drawing.SystemColors.Control
        Me.Buttonundo.Location = New System.Drawing.Point(110, 129)
        Me.Buttonundo.Name = "Buttonundo"
        Me.Buttonundo.Size = New System.Drawing.Size(93, 27)
        Me.Buttonundo.TabIndex = 48
        Me.Buttonundo.TabStop = False
        Me.Buttonundo.Text = "Undo"
        Me.ToolTip1.SetToolTip(Me.Buttonundo, "Cancel the last line.")
        Me.Buttonundo.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.MaximumSize = New System.Drawing.Size(186, 76)
        Me.Label1.MinimumSize = New System.Drawing.Size(186, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(186, 76)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "Label2"
        '
        'FormConfirmation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(211, 196)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Buttonundo)
        Me.Controls.Add(Me.ButtonConfirmClose)
        Me.Controls.Add(Me.ButtonConfirmCancel)
        Me.Controls.Add(Me.ButtonConfirmOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormConfirmation"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Draw a path"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonConfirmCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonConfirmOK As System.Windows.Forms.Button
    Friend WithEvents ButtonConfirmClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Buttonundo As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
