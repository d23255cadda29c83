<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSaveMain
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
        Me.ButtonSaveAll = New System.Windows.Forms.Button()
        Me.ButtonSavePage = New System.Windows.Forms.Button()
        Me.ButtonSaveRange = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonSaveAll
        '
        Me.ButtonSaveAll.Location = New System.Drawing.Point(78, 50)
        Me.ButtonSaveAll.Name = "ButtonSaveAll"
        Me.ButtonSaveAll.Size = New System.Drawing.Size(119, 30)
        Me.ButtonSaveAll.TabIndex = 0
        Me.ButtonSaveAll.TabStop = False
        Me.ButtonSaveAll.Text = "Save all pages"
        Me.ButtonSaveAll.UseVisualStyleBackColor = True
        '
        'ButtonSavePage
        '
        Me.ButtonSavePage.Location = New System.Drawing.Point(203, 50)
        Me.ButtonSavePage.Name = "ButtonSavePage"
        Me.ButtonSavePage.Size = New System.Drawing.Size(119, 30)
        Me.ButtonSavePage.TabIndex = 1
        Me.ButtonSavePage.TabStop = False
        Me.ButtonSavePage.Text = "Save current page"
        Me.ButtonSavePage.UseVisualStyleBackColor = True
        '
        'ButtonSaveRange
        '
        Me.ButtonSaveRange.Location = New System.Drawing.Point(328, 50)
        Me.ButtonSaveRange.Name = "ButtonSaveRange"
        Me.ButtonSaveRange.Size = New System.Drawing.Size(119, 30)
        Me.ButtonSaveRange.TabIndex = 2
        Me.ButtonSaveRange.TabStop = False
        Me.ButtonSaveRange.Text = "Specify page ranges"
        Me.ButtonSaveRange.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 163)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(435, 20)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 146)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Specify pages or page ranges"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.LinkColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.LinkLabel1.Location = New System.Drawing.Point(394, 140)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(58, 17)
        Me.LinkLabel1.TabIndex = 5
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Samples"
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(283, 207)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(76, 30)
        Me.ButtonSave.TabIndex = 6
        Me.ButtonSave.TabStop = False
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(335, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Please select from one of the options (only Tiff files can be multipage):"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(371, 207)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(76, 30)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.TabStop = False
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 50)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(60, 30)
        Me.Button1.TabIndex = 9
        Me.Button1.TabStop = False
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FormSaveMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(459, 249)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.ButtonSaveRange)
        Me.Controls.Add(Me.ButtonSavePage)
        Me.Controls.Add(Me.ButtonSaveAll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSaveMain"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Save"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonSaveAll As System.Windows.Forms.Button
    Friend WithEvents ButtonSavePage As System.Windows.Forms.Button
    Friend WithEvents ButtonSaveRange As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
