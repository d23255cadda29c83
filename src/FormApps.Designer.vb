<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormApps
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ButtonAppA = New System.Windows.Forms.Button()
        Me.ButtonAppB = New System.Windows.Forms.Button()
        Me.ButtonAppC = New System.Windows.Forms.Button()
        Me.ButtonAppD = New System.Windows.Forms.Button()
        Me.ButtonAppE = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBoxSwitch = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(170, 267)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(68, 22)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'ButtonAppA
        '
        Me.ButtonAppA.Enabled = False
        Me.ButtonAppA.Location = New System.Drawing.Point(21, 17)
        Me.ButtonAppA.Name = "ButtonAppA"
        Me.ButtonAppA.Size = New System.Drawing.Size(229, 24)
        Me.ButtonAppA.TabIndex = 1
        Me.ButtonAppA.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonAppA, "Right-click forapplication information")
        Me.ButtonAppA.UseVisualStyleBackColor = True
        '
        'ButtonAppB
        '
        Me.ButtonAppB.Enabled = False
        Me.ButtonAppB.Location = New System.Drawing.Point(21, 47)
        Me.ButtonAppB.Name = "ButtonAppB"
        Me.ButtonAppB.Size = New System.Drawing.Size(229, 24)
        Me.ButtonAppB.TabIndex = 2
        Me.ButtonAppB.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonAppB, "Right-click forapplication information")
        Me.ButtonAppB.UseVisualStyleBackColor = True
        '
        'ButtonAppC
        '
        Me.ButtonAppC.Enabled = False
        Me.ButtonAppC.Location = New System.Drawing.Point(21, 77)
        Me.ButtonAppC.Name = "ButtonAppC"
        Me.ButtonAppC.Size = New System.Drawing.Size(229, 24)
        Me.ButtonAppC.TabIndex = 3
        Me.ButtonAppC.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonAppC, "Right-click forapplication information")
        Me.ButtonAppC.UseVisualStyleBackColor = True
        '
        'ButtonAppD
        '
        Me.ButtonAppD.Enabled = False
        Me.ButtonAppD.Location = New System.Drawing.Point(21, 107)
        Me.ButtonAppD.Name = "ButtonAppD"
        Me.ButtonAppD.Size = New System.Drawing.Size(229, 24)
        Me.ButtonAppD.TabIndex = 4
        Me.ButtonAppD.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonAppD, "Right-click forapplication information")
        Me.ButtonAppD.UseVisualStyleBackColor = True
        '
        'ButtonAppE
        '
        Me.ButtonAppE.Enabled = False
        Me.ButtonAppE.Location = New System.Drawing.Point(21, 137)
        Me.ButtonAppE.Name = "ButtonAppE"
        Me.ButtonAppE.Size = New System.Drawing.Size(229, 24)
        Me.ButtonAppE.TabIndex = 5
        Me.ButtonAppE.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonAppE, "Right-click forapplication information")
        Me.ButtonAppE.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 200
        '
        'CheckBoxSwitch
        '
        Me.CheckBoxSwitch.AutoSize = True
        Me.CheckBoxSwitch.Location = New System.Drawing.Point(21, 178)
        Me.CheckBoxSwitch.Name = "CheckBoxSwitch"
        Me.CheckBoxSwitch.Size = New System.Drawing.Size(154, 17)
        Me.CheckBoxSwitch.TabIndex = 8
        Me.CheckBoxSwitch.TabStop = False
        Me.CheckBoxSwitch.Text = "Prompt for argument switch"
        Me.ToolTip1.SetToolTip(Me.CheckBoxSwitch, "Optional: Use only if the application " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "requires an argument switch, e.g.  /a")
        Me.CheckBoxSwitch.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 218)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Tag = ""
        Me.Label1.Text = "Linked applications are set up in Setup window."
        '
        'FormApps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(271, 240)
        Me.Controls.Add(Me.CheckBoxSwitch)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonAppE)
        Me.Controls.Add(Me.ButtonAppD)
        Me.Controls.Add(Me.ButtonAppC)
        Me.Controls.Add(Me.ButtonAppB)
        Me.Controls.Add(Me.ButtonAppA)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(8, 8)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormApps"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Linked applications"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ButtonAppA As System.Windows.Forms.Button
    Friend WithEvents ButtonAppB As System.Windows.Forms.Button
    Friend WithEvents ButtonAppC As System.Windows.Forms.Button
    Friend WithEvents ButtonAppD As System.Windows.Forms.Button
    Friend WithEvents ButtonAppE As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSwitch As System.Windows.Forms.CheckBox
End Class
