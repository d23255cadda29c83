<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxThumbnails As System.Windows.Forms.CheckBox
    Friend WithEvents LabelXMLLocation As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListBoxThickness As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxPan As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxSizeMode As System.Windows.Forms.ListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxJPEG As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonLinkedApplications As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.CheckBoxThumbnails = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ComboBoxJPEG = New System.Windows.Forms.ComboBox
        Me.ButtonLinkedApplications = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.LabelXMLLocation = New System.Windows.Forms.Label
        Me.ListBoxPan = New System.Windows.Forms.ListBox
        Me.ListBoxSizeMode = New System.Windows.Forms.ListBox
        Me.ListBoxThickness = New System.Windows.Forms.ListBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(15, 21)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(370, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(391, 20)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 20)
        Me.Button1.TabIndex = 2
        Me.Button1.TabStop = False
        Me.Button1.Text = "..."
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(391, 46)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(24, 20)
        Me.Button2.TabIndex = 5
        Me.Button2.TabStop = False
        Me.Button2.Text = "..."
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(15, 48)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(370, 20)
        Me.TextBox2.TabIndex = 4
        Me.TextBox2.TabStop = False
        '
        'Button3
        '
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button3.Location = New System.Drawing.Point(391, 73)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(24, 20)
        Me.Button3.TabIndex = 8
        Me.Button3.TabStop = False
        Me.Button3.Text = "..."
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(15, 73)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(370, 20)
        Me.TextBox3.TabIndex = 7
        Me.TextBox3.TabStop = False
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOK.Location = New System.Drawing.Point(157, 410)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(152, 25)
        Me.ButtonOK.TabIndex = 9
        Me.ButtonOK.TabStop = False
        Me.ButtonOK.Text = "Save as default settings"
        Me.ToolTip1.SetToolTip(Me.ButtonOK, "Save settings as defaults;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "program will open with these defaults.")
        Me.ButtonOK.UseVisualStyleBackColor = False
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonClose.Location = New System.Drawing.Point(315, 410)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(112, 25)
        Me.ButtonClose.TabIndex = 0
        Me.ButtonClose.TabStop = False
        Me.ButtonClose.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.ButtonClose, "Keep settings until log-off")
        Me.ButtonClose.UseVisualStyleBackColor = False
        '
        'CheckBoxThumbnails
        '
        Me.CheckBoxThumbnails.Location = New System.Drawing.Point(12, 128)
        Me.CheckBoxThumbnails.MinimumSize = New System.Drawing.Size(140, 20)
        Me.CheckBoxThumbnails.Name = "CheckBoxThumbnails"
        Me.CheckBoxThumbnails.Size = New System.Drawing.Size(140, 20)
        Me.CheckBoxThumbnails.TabIndex = 12
        Me.CheckBoxThumbnails.TabStop = False
        Me.CheckBoxThumbnails.Text = "Show thumbnails"
        Me.ToolTip1.SetToolTip(Me.CheckBoxThumbnails, "Default setting")
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        Me.ToolTip1.AutoPopDelay = 3000
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.ReshowDelay = 20
        '
        'ComboBoxJPEG
        '
        Me.ComboBoxJPEG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxJPEG.FormattingEnabled = True
        Me.ComboBoxJPEG.Location = New System.Drawing.Point(231, 128)
        Me.ComboBoxJPEG.Name = "ComboBoxJPEG"
        Me.ComboBoxJPEG.Size = New System.Drawing.Size(54, 21)
        Me.ComboBoxJPEG.TabIndex = 51
        Me.ComboBoxJPEG.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ComboBoxJPEG, "Default setting")
        '
        'ButtonLinkedApplications
        '
        Me.ButtonLinkedApplications.Location = New System.Drawing.Point(12, 176)
        Me.ButtonLinkedApplications.Name = "ButtonLinkedApplications"
        Me.ButtonLinkedApplications.Size = New System.Drawing.Size(124, 25)
        Me.ButtonLinkedApplications.TabIndex = 52
        Me.ButtonLinkedApplications.TabStop = False
        Me.ButtonLinkedApplications.Text = "Linked applications"
        Me.ToolTip1.SetToolTip(Me.ButtonLinkedApplications, "Open file in other applications " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "via command-line" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(l" & _
                "imited)")
        Me.ButtonLinkedApplications.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button4.Location = New System.Drawing.Point(391, 98)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(24, 20)
        Me.Button4.TabIndex = 25
        Me.Button4.TabStop = False
        Me.Button4.Text = "..."
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(15, 99)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(370, 20)
        Me.TextBox4.TabIndex = 24
        Me.TextBox4.TabStop = False
        '
        'Button5
        '
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button5.Location = New System.Drawing.Point(391, 125)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(24, 20)
        Me.Button5.TabIndex = 28
        Me.Button5.TabStop = False
        Me.Button5.Text = "..."
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(15, 125)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(370, 20)
        Me.TextBox5.TabIndex = 27
        Me.TextBox5.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox5)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 207)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(421, 159)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Linked applications"
        Me.GroupBox1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(306, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Drawing width (pixels)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Display size"
        '
        'LabelXMLLocation
        '
        Me.LabelXMLLocation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelXMLLocation.AutoSize = True
        Me.LabelXMLLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelXMLLocation.Location = New System.Drawing.Point(9, 386)
        Me.LabelXMLLocation.Name = "LabelXMLLocation"
        Me.LabelXMLLocation.Size = New System.Drawing.Size(96, 13)
        Me.LabelXMLLocation.TabIndex = 41
        Me.LabelXMLLocation.Text = "LabelXMLLocation"
        '
        'ListBoxPan
        '
        Me.ListBoxPan.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxPan.FormattingEnabled = True
        Me.ListBoxPan.ItemHeight = 21
        Me.ListBoxPan.Location = New System.Drawing.Point(157, 31)
        Me.ListBoxPan.Name = "ListBoxPan"
        Me.ListBoxPan.Size = New System.Drawing.Size(128, 88)
        Me.ListBoxPan.TabIndex = 43
        Me.ListBoxPan.TabStop = False
        '
        'ListBoxSizeMode
        '
        Me.ListBoxSizeMode.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxSizeMode.FormattingEnabled = True
        Me.ListBoxSizeMode.ItemHeight = 21
        Me.ListBoxSizeMode.Location = New System.Drawing.Point(12, 31)
        Me.ListBoxSizeMode.Name = "ListBoxSizeMode"
        Me.ListBoxSizeMode.Size = New System.Drawing.Size(124, 88)
        Me.ListBoxSizeMode.TabIndex = 44
        Me.ListBoxSizeMode.TabStop = False
        '
        'ListBoxThickness
        '
        Me.ListBoxThickness.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxThickness.FormattingEnabled = True
        Me.ListBoxThickness.ItemHeight = 21
        Me.ListBoxThickness.Location = New System.Drawing.Point(309, 31)
        Me.ListBoxThickness.Name = "ListBoxThickness"
        Me.ListBoxThickness.Size = New System.Drawing.Size(124, 88)
        Me.ListBoxThickness.TabIndex = 45
        Me.ListBoxThickness.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(154, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 13)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Scroll or pan"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(158, 130)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "JPEG quality"
        '
        'FormSetup
        '
        Me.AcceptButton = Me.ButtonClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 445)
        Me.Controls.Add(Me.ButtonLinkedApplications)
        Me.Controls.Add(Me.ComboBoxJPEG)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ListBoxThickness)
        Me.Controls.Add(Me.ListBoxSizeMode)
        Me.Controls.Add(Me.ListBoxPan)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LabelXMLLocation)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.CheckBoxThumbnails)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Settings and setup"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
