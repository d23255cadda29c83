<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormResize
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormResize))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonDelete = New System.Windows.Forms.Button
        Me.ButtonThickness = New System.Windows.Forms.Button
        Me.ButtonTransparency = New System.Windows.Forms.Button
        Me.ButtonBend = New System.Windows.Forms.Button
        Me.ButtonBringtofront = New System.Windows.Forms.Button
        Me.LabelSize = New System.Windows.Forms.Label
        Me.LabelSize2 = New System.Windows.Forms.Label
        Me.ButtonCloseGap = New System.Windows.Forms.Button
        Me.ButtonFill = New System.Windows.Forms.Button
        Me.ButtonArrows = New System.Windows.Forms.Button
        Me.ButtonDash = New System.Windows.Forms.Button
        Me.ButtonRotate = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.ButtonMove = New System.Windows.Forms.Button
        Me.ButtonText = New System.Windows.Forms.Button
        Me.ButtonColor = New System.Windows.Forms.Button
        Me.ButtonUtility = New System.Windows.Forms.Button
        Me.ButtonThicknessMinus = New System.Windows.Forms.Button
        Me.ButtonThicknessPlus = New System.Windows.Forms.Button
        Me.ButtonFlip = New System.Windows.Forms.Button
        Me.ButtonTransparencyMinus = New System.Windows.Forms.Button
        Me.ButtonTransparencyPlus = New System.Windows.Forms.Button
        Me.ButtonBendPlus = New System.Windows.Forms.Button
        Me.ButtonBendMinus = New System.Windows.Forms.Button
        Me.LabelOpacity = New System.Windows.Forms.Label
        Me.LabelThickness = New System.Windows.Forms.Label
        Me.LabelBend = New System.Windows.Forms.Label
        Me.Labelcurrentitem = New System.Windows.Forms.Label
        Me.CheckBoxWhite = New System.Windows.Forms.CheckBox
        Me.ButtonSizePlus = New System.Windows.Forms.Button
        Me.ButtonSizeMinus = New System.Windows.Forms.Button
        Me.ButtonSizePlus2 = New System.Windows.Forms.Button
        Me.ButtonSizeMinus2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 200
        Me.ToolTip1.AutoPopDelay = 3000
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.ReshowDelay = 40
        '
        'ButtonDelete
        '
        Me.ButtonDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonDelete.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonDelete.ForeColor = System.Drawing.Color.Black
        Me.ButtonDelete.Location = New System.Drawing.Point(89, 448)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(80, 26)
        Me.ButtonDelete.TabIndex = 17
        Me.ButtonDelete.TabStop = False
        Me.ButtonDelete.Text = "Delete"
        Me.ToolTip1.SetToolTip(Me.ButtonDelete, "Delete object")
        Me.ButtonDelete.UseVisualStyleBackColor = False
        '
        'ButtonThickness
        '
        Me.ButtonThickness.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonThickness.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonThickness.Image = CType(resources.GetObject("ButtonThickness.Image"), System.Drawing.Image)
        Me.ButtonThickness.Location = New System.Drawing.Point(139, 110)
        Me.ButtonThickness.Name = "ButtonThickness"
        Me.ButtonThickness.Size = New System.Drawing.Size(30, 28)
        Me.ButtonThickness.TabIndex = 13
        Me.ButtonThickness.TabStop = False
        Me.ButtonThickness.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.ButtonThickness, "Reset")
        Me.ButtonThickness.UseVisualStyleBackColor = False
        '
        'ButtonTransparency
        '
        Me.ButtonTransparency.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonTransparency.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonTransparency.Image = CType(resources.GetObject("ButtonTransparency.Image"), System.Drawing.Image)
        Me.ButtonTransparency.Location = New System.Drawing.Point(139, 76)
        Me.ButtonTransparency.Name = "ButtonTransparency"
        Me.ButtonTransparency.Size = New System.Drawing.Size(30, 28)
        Me.ButtonTransparency.TabIndex = 11
        Me.ButtonTransparency.TabStop = False
        Me.ButtonTransparency.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.ButtonTransparency, "Reset")
        Me.ButtonTransparency.UseVisualStyleBackColor = False
        '
        'ButtonBend
        '
        Me.ButtonBend.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonBend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBend.Image = CType(resources.GetObject("ButtonBend.Image"), System.Drawing.Image)
        Me.ButtonBend.Location = New System.Drawing.Point(139, 144)
        Me.ButtonBend.Name = "ButtonBend"
        Me.ButtonBend.Size = New System.Drawing.Size(30, 28)
        Me.ButtonBend.TabIndex = 44
        Me.ButtonBend.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonBend, "Reset")
        Me.ButtonBend.UseVisualStyleBackColor = False
        '
        'ButtonBringtofront
        '
        Me.ButtonBringtofront.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonBringtofront.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonBringtofront.ForeColor = System.Drawing.Color.Black
        Me.ButtonBringtofront.Location = New System.Drawing.Point(4, 448)
        Me.ButtonBringtofront.Name = "ButtonBringtofront"
        Me.ButtonBringtofront.Size = New System.Drawing.Size(80, 26)
        Me.ButtonBringtofront.TabIndex = 53
        Me.ButtonBringtofront.TabStop = False
        Me.ButtonBringtofront.Text = "Foreground"
        Me.ToolTip1.SetToolTip(Me.ButtonBringtofront, "Bring object to foreground")
        Me.ButtonBringtofront.UseVisualStyleBackColor = False
        '
        'LabelSize
        '
        Me.LabelSize.AutoSize = True
        Me.LabelSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSize.Location = New System.Drawing.Point(4, 44)
        Me.LabelSize.Name = "LabelSize"
        Me.LabelSize.Size = New System.Drawing.Size(31, 15)
        Me.LabelSize.TabIndex = 60
        Me.LabelSize.Text = "Size"
        '
        'LabelSize2
        '
        Me.LabelSize2.AutoSize = True
        Me.LabelSize2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSize2.Location = New System.Drawing.Point(4, 14)
        Me.LabelSize2.MinimumSize = New System.Drawing.Size(70, 0)
        Me.LabelSize2.Name = "LabelSize2"
        Me.LabelSize2.Size = New System.Drawing.Size(70, 15)
        Me.LabelSize2.TabIndex = 63
        Me.LabelSize2.Text = "Size2"
        '
        'ButtonCloseGap
        '
        Me.ButtonCloseGap.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCloseGap.Location = New System.Drawing.Point(4, 260)
        Me.ButtonCloseGap.Name = "ButtonCloseGap"
        Me.ButtonCloseGap.Size = New System.Drawing.Size(165, 26)
        Me.ButtonCloseGap.TabIndex = 38
        Me.ButtonCloseGap.TabStop = False
        Me.ButtonCloseGap.Text = "Close gap"
        Me.ButtonCloseGap.UseVisualStyleBackColor = False
        '
        'ButtonFill
        '
        Me.ButtonFill.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonFill.Location = New System.Drawing.Point(4, 365)
        Me.ButtonFill.Name = "ButtonFill"
        Me.ButtonFill.Size = New System.Drawing.Size(165, 26)
        Me.ButtonFill.TabIndex = 14
        Me.ButtonFill.TabStop = False
        Me.ButtonFill.Text = "Fill options..."
        Me.ButtonFill.UseVisualStyleBackColor = False
        '
        'ButtonArrows
        '
        Me.ButtonArrows.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonArrows.Location = New System.Drawing.Point(4, 393)
        Me.ButtonArrows.Name = "ButtonArrows"
        Me.ButtonArrows.Size = New System.Drawing.Size(165, 26)
        Me.ButtonArrows.TabIndex = 19
        Me.ButtonArrows.TabStop = False
        Me.ButtonArrows.Text = "Add arrow heads..."
        Me.ButtonArrows.UseVisualStyleBackColor = False
        '
        'ButtonDash
        '
        Me.ButtonDash.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonDash.Location = New System.Drawing.Point(4, 314)
        Me.ButtonDash.Name = "ButtonDash"
        Me.ButtonDash.Size = New System.Drawing.Size(165, 26)
        Me.ButtonDash.TabIndex = 64
        Me.ButtonDash.TabStop = False
        Me.ButtonDash.Text = "Dash style..."
        Me.ButtonDash.UseVisualStyleBackColor = False
        '
        'ButtonRotate
        '
        Me.ButtonRotate.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonRotate.Location = New System.Drawing.Point(4, 338)
        Me.ButtonRotate.Name = "ButtonRotate"
        Me.ButtonRotate.Size = New System.Drawing.Size(165, 26)
        Me.ButtonRotate.TabIndex = 15
        Me.ButtonRotate.TabStop = False
        Me.ButtonRotate.Text = "Rotate"
        Me.ButtonRotate.UseVisualStyleBackColor = False
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonClose.ForeColor = System.Drawing.Color.Black
        Me.ButtonClose.Location = New System.Drawing.Point(89, 476)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(80, 26)
        Me.ButtonClose.TabIndex = 57
        Me.ButtonClose.TabStop = False
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = False
        '
        'ButtonMove
        '
        Me.ButtonMove.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMove.Location = New System.Drawing.Point(237, 338)
        Me.ButtonMove.Name = "ButtonMove"
        Me.ButtonMove.Size = New System.Drawing.Size(165, 30)
        Me.ButtonMove.TabIndex = 42
        Me.ButtonMove.TabStop = False
        Me.ButtonMove.Text = "Move-by-click"
        Me.ButtonMove.UseVisualStyleBackColor = False
        Me.ButtonMove.Visible = False
        '
        'ButtonText
        '
        Me.ButtonText.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonText.Location = New System.Drawing.Point(4, 287)
        Me.ButtonText.Name = "ButtonText"
        Me.ButtonText.Size = New System.Drawing.Size(165, 26)
        Me.ButtonText.TabIndex = 10
        Me.ButtonText.TabStop = False
        Me.ButtonText.Text = "Edit text, font, color"
        Me.ButtonText.UseVisualStyleBackColor = False
        '
        'ButtonColor
        '
        Me.ButtonColor.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtonColor.Location = New System.Drawing.Point(4, 178)
        Me.ButtonColor.Name = "ButtonColor"
        Me.ButtonColor.Size = New System.Drawing.Size(165, 26)
        Me.ButtonColor.TabIndex = 12
        Me.ButtonColor.TabStop = False
        Me.ButtonColor.Text = "  Color"
        Me.ButtonColor.UseVisualStyleBackColor = False
        '
        'ButtonUtility
        '
        Me.ButtonUtility.Location = New System.Drawing.Point(126, 425)
        Me.ButtonUtility.Name = "ButtonUtility"
        Me.ButtonUtility.Size = New System.Drawing.Size(43, 23)
        Me.ButtonUtility.TabIndex = 14
        Me.ButtonUtility.TabStop = False
        Me.ButtonUtility.Text = "Utility"
        Me.ButtonUtility.UseVisualStyleBackColor = True
        '
        'ButtonThicknessMinus
        '
        Me.ButtonThicknessMinus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonThicknessMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonThicknessMinus.Image = CType(resources.GetObject("ButtonThicknessMinus.Image"), System.Drawing.Image)
        Me.ButtonThicknessMinus.Location = New System.Drawing.Point(107, 110)
        Me.ButtonThicknessMinus.Name = "ButtonThicknessMinus"
        Me.ButtonThicknessMinus.Size = New System.Drawing.Size(30, 28)
        Me.ButtonThicknessMinus.TabIndex = 22
        Me.ButtonThicknessMinus.TabStop = False
        Me.ButtonThicknessMinus.UseVisualStyleBackColor = False
        '
        'ButtonThicknessPlus
        '
        Me.ButtonThicknessPlus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonThicknessPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonThicknessPlus.Image = CType(resources.GetObject("ButtonThicknessPlus.Image"), System.Drawing.Image)
        Me.ButtonThicknessPlus.Location = New System.Drawing.Point(75, 110)
        Me.ButtonThicknessPlus.Name = "ButtonThicknessPlus"
        Me.ButtonThicknessPlus.Size = New System.Drawing.Size(30, 28)
        Me.ButtonThicknessPlus.TabIndex = 23
        Me.ButtonThicknessPlus.TabStop = False
        Me.ButtonThicknessPlus.UseVisualStyleBackColor = False
        '
        'ButtonFlip
        '
        Me.ButtonFlip.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonFlip.Location = New System.Drawing.Point(4, 233)
        Me.ButtonFlip.Name = "ButtonFlip"
        Me.ButtonFlip.Size = New System.Drawing.Size(165, 26)
        Me.ButtonFlip.TabIndex = 39
        Me.ButtonFlip.TabStop = False
        Me.ButtonFlip.Text = "Flip opposite"
        Me.ButtonFlip.UseVisualStyleBackColor = False
        '
        'ButtonTransparencyMinus
        '
        Me.ButtonTransparencyMinus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonTransparencyMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonTransparencyMinus.Image = CType(resources.GetObject("ButtonTransparencyMinus.Image"), System.Drawing.Image)
        Me.ButtonTransparencyMinus.Location = New System.Drawing.Point(107, 76)
        Me.ButtonTransparencyMinus.Name = "ButtonTransparencyMinus"
        Me.ButtonTransparencyMinus.Size = New System.Drawing.Size(30, 28)
        Me.ButtonTransparencyMinus.TabIndex = 40
        Me.ButtonTransparencyMinus.TabStop = False
        Me.ButtonTransparencyMinus.UseVisualStyleBackColor = False
        '
        'ButtonTransparencyPlus
        '
        Me.ButtonTransparencyPlus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonTransparencyPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonTransparencyPlus.Image = CType(resources.GetObject("ButtonTransparencyPlus.Image"), System.Drawing.Image)
        Me.ButtonTransparencyPlus.Location = New System.Drawing.Point(75, 76)
        Me.ButtonTransparencyPlus.Name = "ButtonTransparencyPlus"
        Me.ButtonTransparencyPlus.Size = New System.Drawing.Size(30, 28)
        Me.ButtonTransparencyPlus.TabIndex = 41
        Me.ButtonTransparencyPlus.TabStop = False
        Me.ButtonTransparencyPlus.UseVisualStyleBackColor = False
        '
        'ButtonBendPlus
        '
        Me.ButtonBendPlus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonBendPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBendPlus.Image = CType(resources.GetObject("ButtonBendPlus.Image"), System.Drawing.Image)
        Me.ButtonBendPlus.Location = New System.Drawing.Point(75, 144)
        Me.ButtonBendPlus.Name = "ButtonBendPlus"
        Me.ButtonBendPlus.Size = New System.Drawing.Size(30, 28)
        Me.ButtonBendPlus.TabIndex = 46
        Me.ButtonBendPlus.TabStop = False
        Me.ButtonBendPlus.UseVisualStyleBackColor = False
        '
        'ButtonBendMinus
        '
        Me.ButtonBendMinus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonBendMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBendMinus.Image = CType(resources.GetObject("ButtonBendMinus.Image"), System.Drawing.Image)
        Me.ButtonBendMinus.Location = New System.Drawing.Point(107, 144)
        Me.ButtonBendMinus.Name = "ButtonBendMinus"
        Me.ButtonBendMinus.Size = New System.Drawing.Size(30, 28)
        Me.ButtonBendMinus.TabIndex = 45
        Me.ButtonBendMinus.TabStop = False
        Me.ButtonBendMinus.UseVisualStyleBackColor = False
        '
        'LabelOpacity
        '
        Me.LabelOpacity.AutoSize = True
        Me.LabelOpacity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOpacity.Location = New System.Drawing.Point(2, 78)
        Me.LabelOpacity.Name = "LabelOpacity"
        Me.LabelOpacity.Size = New System.Drawing.Size(73, 15)
        Me.LabelOpacity.TabIndex = 50
        Me.LabelOpacity.Text = "Transparent"
        '
        'LabelThickness
        '
        Me.LabelThickness.AutoSize = True
        Me.LabelThickness.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelThickness.Location = New System.Drawing.Point(4, 110)
        Me.LabelThickness.Name = "LabelThickness"
        Me.LabelThickness.Size = New System.Drawing.Size(63, 15)
        Me.LabelThickness.TabIndex = 51
        Me.LabelThickness.Text = "Line width"
        Me.LabelThickness.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelThickness.UseMnemonic = False
        Me.LabelThickness.UseWaitCursor = True
        '
        'LabelBend
        '
        Me.LabelBend.AutoSize = True
        Me.LabelBend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBend.Location = New System.Drawing.Point(4, 146)
        Me.LabelBend.Name = "LabelBend"
        Me.LabelBend.Size = New System.Drawing.Size(36, 15)
        Me.LabelBend.TabIndex = 52
        Me.LabelBend.Text = "Bend"
        '
        'Labelcurrentitem
        '
        Me.Labelcurrentitem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Labelcurrentitem.AutoSize = True
        Me.Labelcurrentitem.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Labelcurrentitem.Location = New System.Drawing.Point(1, 500)
        Me.Labelcurrentitem.Name = "Labelcurrentitem"
        Me.Labelcurrentitem.Size = New System.Drawing.Size(13, 13)
        Me.Labelcurrentitem.TabIndex = 56
        Me.Labelcurrentitem.Text = "0"
        '
        'CheckBoxWhite
        '
        Me.CheckBoxWhite.AutoSize = True
        Me.CheckBoxWhite.Location = New System.Drawing.Point(6, 210)
        Me.CheckBoxWhite.Name = "CheckBoxWhite"
        Me.CheckBoxWhite.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxWhite.TabIndex = 56
        Me.CheckBoxWhite.Text = "Transparent white"
        Me.CheckBoxWhite.UseVisualStyleBackColor = True
        '
        'ButtonSizePlus
        '
        Me.ButtonSizePlus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonSizePlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSizePlus.Image = CType(resources.GetObject("ButtonSizePlus.Image"), System.Drawing.Image)
        Me.ButtonSizePlus.Location = New System.Drawing.Point(75, 42)
        Me.ButtonSizePlus.Name = "ButtonSizePlus"
        Me.ButtonSizePlus.Size = New System.Drawing.Size(30, 28)
        Me.ButtonSizePlus.TabIndex = 59
        Me.ButtonSizePlus.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonSizePlus, "CTRL for counter-side")
        Me.ButtonSizePlus.UseVisualStyleBackColor = False
        '
        'ButtonSizeMinus
        '
        Me.ButtonSizeMinus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonSizeMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSizeMinus.Image = CType(resources.GetObject("ButtonSizeMinus.Image"), System.Drawing.Image)
        Me.ButtonSizeMinus.Location = New System.Drawing.Point(107, 42)
        Me.ButtonSizeMinus.Name = "ButtonSizeMinus"
        Me.ButtonSizeMinus.Size = New System.Drawing.Size(30, 28)
        Me.ButtonSizeMinus.TabIndex = 58
        Me.ButtonSizeMinus.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonSizeMinus, "CTRL for counter-side")
        Me.ButtonSizeMinus.UseVisualStyleBackColor = False
        '
        'ButtonSizePlus2
        '
        Me.ButtonSizePlus2.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonSizePlus2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSizePlus2.Image = CType(resources.GetObject("ButtonSizePlus2.Image"), System.Drawing.Image)
        Me.ButtonSizePlus2.Location = New System.Drawing.Point(75, 12)
        Me.ButtonSizePlus2.Name = "ButtonSizePlus2"
        Me.ButtonSizePlus2.Size = New System.Drawing.Size(30, 28)
        Me.ButtonSizePlus2.TabIndex = 62
        Me.ButtonSizePlus2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonSizePlus2, "CTRL for counter-side")
        Me.ButtonSizePlus2.UseVisualStyleBackColor = False
        '
        'ButtonSizeMinus2
        '
        Me.ButtonSizeMinus2.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonSizeMinus2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSizeMinus2.Image = CType(resources.GetObject("ButtonSizeMinus2.Image"), System.Drawing.Image)
        Me.ButtonSizeMinus2.Location = New System.Drawing.Point(107, 12)
        Me.ButtonSizeMinus2.Name = "ButtonSizeMinus2"
        Me.ButtonSizeMinus2.Size = New System.Drawing.Size(30, 28)
        Me.ButtonSizeMinus2.TabIndex = 61
        Me.ButtonSizeMinus2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonSizeMinus2, "CTRL for counter-side")
        Me.ButtonSizeMinus2.UseVisualStyleBackColor = False
        '
        'FormResize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ClientSize = New System.Drawing.Size(173, 508)
        Me.Controls.Add(Me.ButtonDash)
        Me.Controls.Add(Me.LabelSize2)
        Me.Controls.Add(Me.ButtonSizePlus2)
        Me.Controls.Add(Me.ButtonSizeMinus2)
        Me.Controls.Add(Me.LabelSize)
        Me.Controls.Add(Me.ButtonSizePlus)
        Me.Controls.Add(Me.ButtonSizeMinus)
        Me.Controls.Add(Me.CheckBoxWhite)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.Labelcurrentitem)
        Me.Controls.Add(Me.ButtonBringtofront)
        Me.Controls.Add(Me.LabelBend)
        Me.Controls.Add(Me.LabelThickness)
        Me.Controls.Add(Me.LabelOpacity)
        Me.Controls.Add(Me.ButtonBendPlus)
        Me.Controls.Add(Me.ButtonMove)
        Me.Controls.Add(Me.ButtonBendMinus)
        Me.Controls.Add(Me.ButtonBend)
        Me.Controls.Add(Me.ButtonTransparencyPlus)
        Me.Controls.Add(Me.ButtonTransparencyMinus)
        Me.Controls.Add(Me.ButtonFlip)
        Me.Controls.Add(Me.ButtonCloseGap)
        Me.Controls.Add(Me.ButtonThicknessPlus)
        Me.Controls.Add(Me.ButtonThicknessMinus)
        Me.Controls.Add(Me.ButtonArrows)
        Me.Controls.Add(Me.ButtonUtility)
        Me.Controls.Add(Me.ButtonDelete)
        Me.Controls.Add(Me.ButtonRotate)
        Me.Controls.Add(Me.ButtonFill)
        Me.Controls.Add(Me.ButtonThickness)
        Me.Controls.Add(Me.ButtonColor)
        Me.Controls.Add(Me.ButtonTransparency)
        Me.Controls.Add(Me.ButtonText)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormResize"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Changes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonText As System.Windows.Forms.Button
    Friend WithEvents ButtonTransparency As System.Windows.Forms.Button
    Friend WithEvents ButtonColor As System.Windows.Forms.Button
    Friend WithEvents ButtonThickness As System.Windows.Forms.Button
    Friend WithEvents ButtonFill As System.Windows.Forms.Button
    Friend WithEvents ButtonRotate As System.Windows.Forms.Button
    Friend WithEvents ButtonDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonUtility As System.Windows.Forms.Button
    Friend WithEvents ButtonArrows As System.Windows.Forms.Button
    Friend WithEvents ButtonThicknessMinus As System.Windows.Forms.Button
    Friend WithEvents ButtonThicknessPlus As System.Windows.Forms.Button
    Friend WithEvents ButtonCloseGap As System.Windows.Forms.Button
    Friend WithEvents ButtonFlip As System.Windows.Forms.Button
    Friend WithEvents ButtonTransparencyMinus As System.Windows.Forms.Button
    Friend WithEvents ButtonTransparencyPlus As System.Windows.Forms.Button
    Friend WithEvents ButtonMove As System.Windows.Forms.Button
    Friend WithEvents ButtonBendPlus As System.Windows.Forms.Button
    Friend WithEvents ButtonBendMinus As System.Windows.Forms.Button
    Friend WithEvents ButtonBend As System.Windows.Forms.Button
    Friend WithEvents LabelOpacity As System.Windows.Forms.Label
    Friend WithEvents LabelThickness As System.Windows.Forms.Label
    Friend WithEvents LabelBend As System.Windows.Forms.Label
    Friend WithEvents ButtonBringtofront As System.Windows.Forms.Button
    Friend WithEvents Labelcurrentitem As System.Windows.Forms.Label
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents CheckBoxWhite As System.Windows.Forms.CheckBox
    Friend WithEvents LabelSize As System.Windows.Forms.Label
    Friend WithEvents ButtonSizePlus As System.Windows.Forms.Button
    Friend WithEvents ButtonSizeMinus As System.Windows.Forms.Button
    Friend WithEvents LabelSize2 As System.Windows.Forms.Label
    Friend WithEvents ButtonSizePlus2 As System.Windows.Forms.Button
    Friend WithEvents ButtonSizeMinus2 As System.Windows.Forms.Button
    Friend WithEvents ButtonDash As System.Windows.Forms.Button
End Class
