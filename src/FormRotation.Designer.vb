<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRotation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRotation))
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ButtonPlus = New System.Windows.Forms.Button()
        Me.ButtonMinus = New System.Windows.Forms.Button()
        Me.Button90 = New System.Windows.Forms.Button()
        Me.Button180 = New System.Windows.Forms.Button()
        Me.Button270 = New System.Windows.Forms.Button()
        Me.Button360 = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonPlus10 = New System.Windows.Forms.Button()
        Me.ButtonMinus10 = New System.Windows.Forms.Button()
        Me.RotationPicture2 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxUtility = New System.Windows.Forms.TextBox()
        CType(Me.RotationPicture2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(12, 13)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(32, 20)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TabStop = False
        '
        'ButtonPlus
        '
        Me.ButtonPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPlus.Image = CType(resources.GetObject("ButtonPlus.Image"), System.Drawing.Image)
        Me.ButtonPlus.Location = New System.Drawing.Point(53, 13)
        Me.ButtonPlus.Name = "ButtonPlus"
        Me.ButtonPlus.Size = New System.Drawing.Size(22, 22)
        Me.ButtonPlus.TabIndex = 43
        Me.ButtonPlus.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonPlus, "Plus 2")
        Me.ButtonPlus.UseVisualStyleBackColor = True
        '
        'ButtonMinus
        '
        Me.ButtonMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMinus.Image = CType(resources.GetObject("ButtonMinus.Image"), System.Drawing.Image)
        Me.ButtonMinus.Location = New System.Drawing.Point(81, 13)
        Me.ButtonMinus.Name = "ButtonMinus"
        Me.ButtonMinus.Size = New System.Drawing.Size(22, 22)
        Me.ButtonMinus.TabIndex = 42
        Me.ButtonMinus.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonMinus, "Minus 1")
        Me.ButtonMinus.UseVisualStyleBackColor = True
        '
        'Button90
        '
        Me.Button90.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button90.Image = CType(resources.GetObject("Button90.Image"), System.Drawing.Image)
        Me.Button90.Location = New System.Drawing.Point(53, 46)
        Me.Button90.Name = "Button90"
        Me.Button90.Size = New System.Drawing.Size(32, 32)
        Me.Button90.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.Button90, "Rotate 90°")
        Me.Button90.UseVisualStyleBackColor = True
        '
        'Button180
        '
        Me.Button180.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button180.Image = CType(resources.GetObject("Button180.Image"), System.Drawing.Image)
        Me.Button180.Location = New System.Drawing.Point(96, 46)
        Me.Button180.Name = "Button180"
        Me.Button180.Size = New System.Drawing.Size(32, 32)
        Me.Button180.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.Button180, "Rotate 180°")
        Me.Button180.UseVisualStyleBackColor = True
        '
        'Button270
        '
        Me.Button270.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button270.Image = CType(resources.GetObject("Button270.Image"), System.Drawing.Image)
        Me.Button270.Location = New System.Drawing.Point(140, 46)
        Me.Button270.Name = "Button270"
        Me.Button270.Size = New System.Drawing.Size(32, 32)
        Me.Button270.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.Button270, "Rotate 270°")
        Me.Button270.UseVisualStyleBackColor = True
        '
        'Button360
        '
        Me.Button360.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button360.Image = CType(resources.GetObject("Button360.Image"), System.Drawing.Image)
        Me.Button360.Location = New System.Drawing.Point(12, 46)
        Me.Button360.Name = "Button360"
        Me.Button360.Size = New System.Drawing.Size(32, 32)
        Me.Button360.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.Button360, "Rotate 0/360° ")
        Me.Button360.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.Location = New System.Drawing.Point(101, 285)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(71, 25)
        Me.ButtonClose.TabIndex = 60
        Me.ButtonClose.TabStop = False
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        Me.ToolTip1.AutoPopDelay = 1000
        Me.ToolTip1.InitialDelay = 10
        Me.ToolTip1.ReshowDelay = 20
        '
        'ButtonPlus10
        '
        Me.ButtonPlus10.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPlus10.Location = New System.Drawing.Point(109, 13)
        Me.ButtonPlus10.Name = "ButtonPlus10"
        Me.ButtonPlus10.Size = New System.Drawing.Size(28, 22)
        Me.ButtonPlus10.TabIndex = 63
        Me.ButtonPlus10.TabStop = False
        Me.ButtonPlus10.Text = "+10"
        Me.ToolTip1.SetToolTip(Me.ButtonPlus10, "Plus 10")
        Me.ButtonPlus10.UseVisualStyleBackColor = True
        '
        'ButtonMinus10
        '
        Me.ButtonMinus10.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMinus10.Location = New System.Drawing.Point(143, 13)
        Me.ButtonMinus10.Name = "ButtonMinus10"
        Me.ButtonMinus10.Size = New System.Drawing.Size(28, 22)
        Me.ButtonMinus10.TabIndex = 64
        Me.ButtonMinus10.TabStop = False
        Me.ButtonMinus10.Text = "-10"
        Me.ToolTip1.SetToolTip(Me.ButtonMinus10, "Minus 10")
        Me.ButtonMinus10.UseVisualStyleBackColor = True
        '
        'RotationPicture2
        '
        Me.RotationPicture2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RotationPicture2.Location = New System.Drawing.Point(12, 110)
        Me.RotationPicture2.Name = "RotationPicture2"
        Me.RotationPicture2.Size = New System.Drawing.Size(160, 160)
        Me.RotationPicture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.RotationPicture2.TabIndex = 61
        Me.RotationPicture2.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 15)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "Angle:"
        '
        'TextBoxUtility
        '
        Me.TextBoxUtility.Location = New System.Drawing.Point(200, 279)
        Me.TextBoxUtility.Name = "TextBoxUtility"
        Me.TextBoxUtility.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxUtility.TabIndex = 0
        '
        'FormRotation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(180, 318)
        Me.Controls.Add(Me.ButtonMinus10)
        Me.Controls.Add(Me.ButtonPlus10)
        Me.Controls.Add(Me.TextBoxUtility)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RotationPicture2)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.Button360)
        Me.Controls.Add(Me.Button270)
        Me.Controls.Add(Me.Button180)
        Me.Controls.Add(Me.Button90)
        Me.Controls.Add(Me.ButtonPlus)
        Me.Controls.Add(Me.ButtonMinus)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormRotation"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Rotation"
        Me.TopMost = True
        CType(Me.RotationPicture2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPlus As System.Windows.Forms.Button
    Friend WithEvents ButtonMinus As System.Windows.Forms.Button
    Friend WithEvents Button90 As System.Windows.Forms.Button
    Friend WithEvents Button180 As System.Windows.Forms.Button
    Friend WithEvents Button270 As System.Windows.Forms.Button
    Friend WithEvents Button360 As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RotationPicture2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxUtility As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPlus10 As System.Windows.Forms.Button
    Friend WithEvents ButtonMinus10 As System.Windows.Forms.Button
End Class
