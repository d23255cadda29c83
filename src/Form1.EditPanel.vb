' Builds the floating edit panel frmresize for the drawing item whose index is in currentitem,
' using that item's entries in the shared arrays mOptions, mArray, mImage and mPaths. The routine
' runs in a fixed order. It resets every optional control, lays out one stack of controls chosen
' by the item's type string, sets enable states from the item's mArray columns, then positions the
' panel beside the item on screen. Positioning depends on the heights set by the layout step, so
' that step must come first. Image-to-screen scaling comes from img and PictureBox2.Image, and
' both must be loaded before the call.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Net.Mail
Imports System
Imports System.Net.NetworkInformation
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the shared edit panel for the item at currentitem. Every optional control is first
    ''' hidden and reset, then only the ones for that item type are shown, and the panel is placed
    ''' beside the item. Any exception is caught and reported as E164, so a failure part way leaves
    ''' the panel as far as it got, not shown.
    ''' </summary>
    Public Sub openResizeForm()
        ' The whole rebuild is one protected block, so an index out of range in any of the arrays
        ' lands in the handler below rather than escaping to the caller.
        Try
            ' op is cleared before any control is touched, and cleared again just before Show, so
            ' it is empty whenever the panel appears.
            frmresize.op = ""
            ' newinsert is zeroed on every panel rebuild, whatever the item type.
            newinsert = 0
            ' The tall default height stays in force only when mOptions holds a type string that
            ' matches none of the cases below. Every matched case sets its own height.
            frmresize.Height = 532
            ' The step scales with the working image's horizontal DPI. At 96 dpi it is 6 * 96 /
            ' 100 = 5.76, and at 300 dpi it is 18. The "/" operator yields a Double, so no
            ' truncation happens here.
            frmresize.stp = 6 * img.HorizontalResolution / 100


            ' Every optional control is hidden before the type-specific layout runs. Without this,
            ' controls shown for the previously edited item would stay visible on the panel for
            ' the new one.
            frmresize.ButtonSizePlus.Visible = False
            frmresize.ButtonSizeMinus.Visible = False
            frmresize.LabelSize.Visible = False
            frmresize.ButtonTransparency.Visible = False
            frmresize.ButtonTransparencyPlus.Visible = False
            frmresize.ButtonTransparencyMinus.Visible = False
            frmresize.LabelOpacity.Visible = False
            ' Enabled flags are restored to True here because later branches turn some of them
            ' off. Otherwise one disabled state would carry over to the next item.
            frmresize.ButtonTransparency.Enabled = True
            frmresize.ButtonTransparencyPlus.Enabled = True
            frmresize.ButtonTransparencyMinus.Enabled = True

            frmresize.ButtonThicknessPlus.Visible = False
            frmresize.ButtonThicknessMinus.Visible = False
            frmresize.ButtonThickness.Visible = False
            frmresize.LabelThickness.Visible = False
            frmresize.ButtonThicknessPlus.Enabled = True
            frmresize.ButtonThicknessMinus.Enabled = True

            frmresize.ButtonBend.Visible = False
            frmresize.ButtonBendPlus.Visible = False
            frmresize.ButtonBendMinus.Visible = False
            frmresize.LabelBend.Visible = False
            frmresize.ButtonBendPlus.Enabled = True
            frmresize.ButtonBendMinus.Enabled = True

            frmresize.ButtonSizePlus2.Visible = False
            frmresize.ButtonSizeMinus2.Visible = False
            frmresize.LabelSize2.Visible = False

            frmresize.ButtonColor.Visible = False
            frmresize.ButtonText.Visible = False
            frmresize.ButtonFill.Visible = False
            frmresize.CheckBoxWhite.Visible = False
            frmresize.ButtonArrows.Visible = False
            frmresize.ButtonCloseGap.Visible = False
            frmresize.ButtonRotate.Visible = False
            frmresize.ButtonFlip.Visible = False
            frmresize.ButtonDash.Visible = False
            frmresize.ButtonFill.Enabled = True
            frmresize.ButtonArrows.Enabled = True
            ' The caption is reset to the ellipsis form because the text and curved-text cases
            ' change it to plain "Rotate".
            frmresize.ButtonRotate.Text = "Rotate..."
            ' Default left positions for the plus/minus pairs. Several cases move them right to
            ' 106/139, and resetting them here stops that shift from persisting into the next
            ' layout.
            frmresize.ButtonSizePlus2.Left = 75
            frmresize.ButtonSizeMinus2.Left = 107
            frmresize.ButtonSizePlus.Left = 75
            frmresize.ButtonSizeMinus.Left = 107
            frmresize.ButtonTransparencyPlus.Left = 75
            frmresize.ButtonTransparencyMinus.Left = 107


            ' The match is an exact string comparison against the item's type name. Within each
            ' case, controls are stacked top to bottom at roughly 30-pixel steps, and the panel
            ' height is set to just cover the lowest one.
            Select Case mOptions(currentitem)
                Case "outline"

                    ' Column 1 of mArray picks between two outline layouts. A value of 1 gives a
                    ' colour-only panel, which grows to add width and height pairs when column 17
                    ' is 0. Any other value gives the full layout in the Else branch.
                    If mArray(currentitem, 1) = 1 Then
                        frmresize.ButtonColor.Visible = True
                        frmresize.ButtonColor.Top = 20
                        PanelResize.Visible = False
                        frmresize.Height = 160

                        ' In the column-1-equals-1 layout, column 17 being 0 adds the width/height
                        ' pairs, pushes the colour button down from 20 to 80, and raises the
                        ' height from 160 to 220.
                        If mArray(currentitem, 17) = 0 Then

                            frmresize.ButtonSizePlus.Visible = True
                            frmresize.ButtonSizeMinus.Visible = True
                            ' These pairs sit further right at 106/139 than the 75/107 defaults,
                            ' which the Else branch below keeps.
                            frmresize.ButtonSizePlus.Left = 106
                            frmresize.ButtonSizeMinus.Left = 139
                            frmresize.LabelSize.Top = 20
                            frmresize.LabelSize.Visible = True
                            frmresize.LabelSize.Text = "Width"
                            frmresize.ButtonSizePlus.Top = 12
                            frmresize.ButtonSizeMinus.Top = 12

                            frmresize.ButtonSizePlus2.Visible = True
                            frmresize.ButtonSizeMinus2.Visible = True
                            frmresize.LabelSize2.Visible = True
                            frmresize.LabelSize2.Top = 52
                            frmresize.LabelSize2.Text = "Height"
                            frmresize.ButtonSizePlus2.Left = 106
                            frmresize.ButtonSizeMinus2.Left = 139
                            frmresize.ButtonSizePlus2.Top = 44
                            frmresize.ButtonSizeMinus2.Top = 44

                            frmresize.ButtonColor.Top = 80
                            frmresize.Height = 220
                        End If
                    Else
                        ' This is the full outline layout. Width and height pairs sit at 12 and
                        ' 44, thickness at 76, opacity at 108, then colour 150, dash 180, fill 210
                        ' and the hatch checkbox at 240, inside a 360-pixel panel.
                        frmresize.ButtonSizePlus.Visible = True
                        frmresize.ButtonSizeMinus.Visible = True
                        frmresize.LabelSize.Top = 20
                        frmresize.LabelSize.Visible = True
                        frmresize.LabelSize.Text = "Width"
                        frmresize.ButtonSizePlus.Top = 12
                        frmresize.ButtonSizeMinus.Top = 12

                        frmresize.ButtonSizePlus2.Visible = True
                        frmresize.ButtonSizeMinus2.Visible = True
                        frmresize.LabelSize2.Visible = True
                        frmresize.LabelSize2.Top = 52
                        frmresize.LabelSize2.Text = "Height"

                        frmresize.ButtonSizePlus2.Top = 44
                        frmresize.ButtonSizeMinus2.Top = 44

                        frmresize.ButtonThicknessPlus.Visible = True
                        frmresize.ButtonThicknessMinus.Visible = True
                        frmresize.ButtonThicknessPlus.Top = 76
                        frmresize.ButtonThicknessMinus.Top = 76
                        frmresize.LabelThickness.Visible = True
                        frmresize.LabelThickness.Top = 84

                        frmresize.ButtonTransparency.Visible = True
                        frmresize.ButtonTransparencyPlus.Visible = True
                        frmresize.ButtonTransparencyMinus.Visible = True
                        frmresize.ButtonTransparency.Top = 108
                        frmresize.ButtonTransparencyPlus.Top = 108
                        frmresize.ButtonTransparencyMinus.Top = 108
                        frmresize.LabelOpacity.Visible = True
                        frmresize.LabelOpacity.Top = 116

                        frmresize.CheckBoxWhite.Visible = True
                        frmresize.CheckBoxWhite.Top = 240
                        frmresize.CheckBoxWhite.Text = "Transparent hatch fill"

                        frmresize.ButtonColor.Visible = True
                        frmresize.ButtonColor.Top = 150

                        frmresize.ButtonFill.Visible = True
                        frmresize.ButtonFill.Top = 210
                        frmresize.ButtonDash.Top = 180
                        frmresize.ButtonDash.Visible = True

                        ' The checkbox mirrors column 8, where 1 means checked and any other value
                        ' means unchecked. The same mapping is used in the path, image and
                        ' freehand cases.
                        If mArray(currentitem, 8) = 1 Then
                            frmresize.CheckBoxWhite.Checked = True
                        Else
                            frmresize.CheckBoxWhite.Checked = False
                        End If


                        frmresize.Height = 360


                    End If

                ' Text items get only the text-editing and rotate buttons. PanelResize on the main
                ' form is hidden, unlike in the path and line cases, which leave it as it was.
                Case "text"

                    frmresize.ButtonText.Visible = True
                    frmresize.ButtonText.Top = 14
                    frmresize.ButtonText.Text = "Edit text, font, color"
                    frmresize.ButtonRotate.Visible = True
                    frmresize.ButtonRotate.Text = "Rotate"
                    frmresize.ButtonRotate.Top = 44

                    frmresize.Height = 194
                    PanelResize.Visible = False

                ' Path layout from top to bottom is thickness 14, opacity 48, colour 82, dash 112,
                ' arrows 142, close gap 172, fill 202 and hatch checkbox 232, in a 378-pixel
                ' panel.
                Case "path"

                    frmresize.ButtonThicknessPlus.Visible = True
                    frmresize.ButtonThicknessMinus.Visible = True
                    frmresize.ButtonThicknessPlus.Top = 14
                    frmresize.ButtonThicknessMinus.Top = 14
                    frmresize.LabelThickness.Visible = True
                    frmresize.LabelThickness.Top = 22

                    frmresize.ButtonTransparency.Visible = True
                    frmresize.ButtonTransparencyPlus.Visible = True
                    frmresize.ButtonTransparencyMinus.Visible = True
                    frmresize.ButtonTransparency.Top = 48
                    frmresize.ButtonTransparencyPlus.Top = 48
                    frmresize.ButtonTransparencyMinus.Top = 48
                    frmresize.LabelOpacity.Visible = True
                    frmresize.LabelOpacity.Top = 56


                    frmresize.CheckBoxWhite.Visible = True
                    frmresize.CheckBoxWhite.Top = 232
                    frmresize.CheckBoxWhite.Text = "Transparent hatch fill"

                    frmresize.ButtonColor.Visible = True
                    frmresize.ButtonColor.Top = 82

                    frmresize.ButtonFill.Visible = True
                    frmresize.ButtonFill.Top = 202

                    frmresize.ButtonCloseGap.Visible = True
                    frmresize.ButtonCloseGap.Top = 172

                    frmresize.ButtonArrows.Visible = True
                    frmresize.ButtonArrows.Top = 142
                    frmresize.ButtonDash.Top = 112
                    frmresize.ButtonDash.Visible = True
                    ' Column 15 switches between two mutually exclusive sets. A value of 1 enables
                    ' fill and disables close gap and arrows, and any other value does the
                    ' reverse.
                    If mArray(currentitem, 15) = 1 Then
                        frmresize.ButtonCloseGap.Enabled = False
                        frmresize.ButtonArrows.Enabled = False
                        frmresize.ButtonFill.Enabled = True
                    Else
                        frmresize.ButtonCloseGap.Enabled = True
                        frmresize.ButtonArrows.Enabled = True
                        frmresize.ButtonFill.Enabled = False
                    End If

                    ' The dash button is enabled only when column 6 is exactly 0. Column 6 is
                    ' tested again after the Select, where a value above 2 also disables the
                    ' opacity controls.
                    If mArray(currentitem, 6) = 0 Then
                        frmresize.ButtonDash.Enabled = True
                    Else
                        frmresize.ButtonDash.Enabled = False
                    End If

                    If mArray(currentitem, 8) = 1 Then
                        frmresize.CheckBoxWhite.Checked = True
                    Else
                        frmresize.CheckBoxWhite.Checked = False
                    End If

                    frmresize.Height = 378

                ' Both line variants show thickness, opacity, bend and colour. Only the branch
                ' chosen by column 1 decides whether arrows and dash are added.
                Case "line"
                    frmresize.ButtonThicknessPlus.Visible = True
                    frmresize.ButtonThicknessMinus.Visible = True
                    frmresize.ButtonThicknessPlus.Top = 14
                    frmresize.ButtonThicknessMinus.Top = 14
                    frmresize.LabelThickness.Visible = True
                    frmresize.LabelThickness.Top = 22

                    frmresize.ButtonTransparency.Visible = True
                    frmresize.ButtonTransparencyPlus.Visible = True
                    frmresize.ButtonTransparencyMinus.Visible = True
                    frmresize.ButtonTransparency.Top = 48
                    frmresize.ButtonTransparencyPlus.Top = 48
                    frmresize.ButtonTransparencyMinus.Top = 48
                    frmresize.LabelOpacity.Visible = True
                    frmresize.LabelOpacity.Top = 56


                    ' A column 1 value of 2 stops after the colour button at 114 with a 250-pixel
                    ' panel. Any other value continues in the Else branch with arrows at 146 and
                    ' dash at 176, giving a 326-pixel panel.
                    If mArray(currentitem, 1) = 2 Then

                        frmresize.ButtonBend.Visible = True
                        frmresize.ButtonBendPlus.Visible = True
                        frmresize.ButtonBendMinus.Visible = True
                        frmresize.ButtonBendPlus.Enabled = True
                        frmresize.ButtonBendMinus.Enabled = True
                        frmresize.ButtonBend.Top = 82
                        frmresize.ButtonBendPlus.Top = 82
                        frmresize.ButtonBendMinus.Top = 82
                        frmresize.LabelBend.Visible = True
                        frmresize.LabelBend.Text = "Bend"
                        frmresize.LabelBend.Top = 90

                        frmresize.ButtonColor.Visible = True
                        frmresize.ButtonColor.Top = 114

                        frmresize.Height = 250

                    Else
                        frmresize.ButtonBend.Visible = True
                        frmresize.ButtonBendPlus.Visible = True
                        frmresize.ButtonBendMinus.Visible = True
                        frmresize.ButtonBendPlus.Enabled = True
                        frmresize.ButtonBendMinus.Enabled = True
                        frmresize.ButtonBend.Top = 82
                        frmresize.ButtonBendPlus.Top = 82
                        frmresize.ButtonBendMinus.Top = 82
                        frmresize.LabelBend.Visible = True
                        frmresize.LabelBend.Text = "Bend"
                        frmresize.LabelBend.Top = 90

                        frmresize.ButtonColor.Visible = True
                        frmresize.ButtonColor.Top = 116

                        frmresize.ButtonArrows.Visible = True
                        frmresize.ButtonArrows.Top = 146
                        frmresize.ButtonDash.Top = 176
                        frmresize.ButtonDash.Visible = True

                        frmresize.Height = 326


                    End If

                ' The image's current pixel size is handed to the panel before any layout work.
                ' The barcode case does the same in both of its branches.
                Case "image"
                    frmresize.imagesize = mImage(currentitem).Size
                    frmresize.ButtonSizePlus.Visible = True
                    frmresize.ButtonSizeMinus.Visible = True
                    frmresize.ButtonSizePlus.Top = 14
                    frmresize.ButtonSizeMinus.Top = 14

                    frmresize.LabelSize.Top = 20
                    frmresize.LabelSize.Visible = True
                    frmresize.LabelSize.Text = "Size"


                    ' Image codes 5, 6 and 7 in column 3 get a reduced panel with size only, no
                    ' opacity, no checkbox and no rotate, and the size pair is shifted right.
                    ' Every other code gets the opacity, checkbox and rotate stack in the Else
                    ' branch.
                    If mArray(currentitem, 3) = 5 Or mArray(currentitem, 3) = 6 Or mArray(currentitem, 3) = 7 Then

                        frmresize.ButtonSizePlus.Left = 106
                        frmresize.ButtonSizeMinus.Left = 139

                        frmresize.ButtonTransparency.Visible = False
                        frmresize.ButtonTransparencyPlus.Visible = False
                        frmresize.ButtonTransparencyMinus.Visible = False
                        frmresize.LabelOpacity.Visible = False

                        frmresize.CheckBoxWhite.Visible = False
                        frmresize.ButtonRotate.Visible = False

                        ' Codes 5 and 6 add the text button at 44 and flip at 74 for a 228-pixel
                        ' panel. Code 7 keeps just the size row and a 168-pixel panel.
                        If mArray(currentitem, 3) = 5 Or mArray(currentitem, 3) = 6 Then
                            frmresize.ButtonText.Visible = True
                            frmresize.ButtonText.Top = 44
                            frmresize.ButtonText.Text = "Edit text, color "


                            frmresize.ButtonFlip.Visible = True
                            frmresize.ButtonFlip.Top = 74
                            frmresize.Height = 228
                        Else
                            frmresize.Height = 168
                        End If

                    Else
                        ' For other image codes the checkbox is labelled for white transparency
                        ' rather than hatch fill. The controls stack as opacity 44, checkbox 78
                        ' and rotate 108 within 258 pixels.
                        frmresize.ButtonTransparency.Visible = True
                        frmresize.ButtonTransparencyPlus.Visible = True
                        frmresize.ButtonTransparencyMinus.Visible = True
                        frmresize.ButtonTransparency.Top = 44
                        frmresize.ButtonTransparencyPlus.Top = 44
                        frmresize.ButtonTransparencyMinus.Top = 44
                        frmresize.LabelOpacity.Visible = True
                        frmresize.LabelOpacity.Top = 52


                        frmresize.CheckBoxWhite.Visible = True
                        frmresize.CheckBoxWhite.Top = 78
                        frmresize.CheckBoxWhite.Text = "Transparent white"

                        frmresize.ButtonRotate.Visible = True
                        frmresize.ButtonRotate.Text = "Rotate..."
                        frmresize.ButtonRotate.Top = 108

                        If mArray(currentitem, 8) = 1 Then
                            frmresize.CheckBoxWhite.Checked = True
                        Else
                            frmresize.CheckBoxWhite.Checked = False
                        End If

                        ' Setting this here does not settle the state, because the enable block
                        ' after the Select reassigns CheckBoxWhite.Enabled. For images that block
                        ' also yields True on both of its paths.
                        frmresize.CheckBoxWhite.Enabled = True
                        frmresize.Height = 258
                    End If

                ' Barcode items always get the size pair at 106/139 and a rotate button. Column 3
                ' decides whether opacity is offered as well.
                Case "barcode"

                    frmresize.ButtonSizePlus.Visible = True
                    frmresize.ButtonSizeMinus.Visible = True
                    frmresize.ButtonSizePlus.Top = 10
                    frmresize.ButtonSizeMinus.Top = 10
                    frmresize.ButtonSizePlus.Left = 106
                    frmresize.ButtonSizeMinus.Left = 139
                    frmresize.LabelSize.Top = 16
                    frmresize.LabelSize.Visible = True
                    frmresize.LabelSize.Text = "Size"

                    ' Code 101 in column 3 shows the opacity plus/minus pair and its label, and
                    ' moves rotate down from 45 to 75. The panel grows from 182 to 212 pixels.
                    If mArray(currentitem, 3) = 101 Then
                        frmresize.ButtonTransparencyPlus.Visible = True
                        frmresize.ButtonTransparencyMinus.Visible = True
                        frmresize.ButtonTransparency.Top = 40
                        frmresize.ButtonTransparencyPlus.Top = 40
                        frmresize.ButtonTransparencyMinus.Top = 40
                        frmresize.ButtonTransparencyPlus.Left = 106
                        frmresize.ButtonTransparencyMinus.Left = 139
                        frmresize.LabelOpacity.Visible = True
                        frmresize.LabelOpacity.Top = 48
                        frmresize.imagesize = mImage(currentitem).Size
                        frmresize.ButtonRotate.Visible = True
                        frmresize.ButtonRotate.Text = "Rotate..."
                        frmresize.ButtonRotate.Top = 75
                        frmresize.Height = 212
                    Else
                        ' Without code 101 there are no opacity controls. Rotate sits directly
                        ' under the size row.
                        frmresize.imagesize = mImage(currentitem).Size
                        frmresize.ButtonRotate.Visible = True
                        frmresize.ButtonRotate.Text = "Rotate..."
                        frmresize.ButtonRotate.Top = 45
                        frmresize.Height = 182
                    End If

                    PanelResize.Visible = False

                ' Curved text reuses the bend controls with the label changed to "Diameter". The
                ' reset block does not restore that label, so each case that shows the bend
                ' controls sets its own text.
                Case "curved text"
                    frmresize.ButtonBend.Visible = True
                    frmresize.ButtonBendPlus.Visible = True
                    frmresize.ButtonBendMinus.Visible = True

                    frmresize.ButtonBendPlus.Enabled = True
                    frmresize.ButtonBendMinus.Enabled = True
                    frmresize.LabelBend.Text = "Diameter"
                    frmresize.ButtonBend.Top = 14
                    frmresize.ButtonBendPlus.Top = 14
                    frmresize.ButtonBendMinus.Top = 14
                    frmresize.LabelBend.Visible = True
                    frmresize.LabelBend.Top = 22

                    frmresize.ButtonTransparency.Visible = True
                    frmresize.ButtonTransparencyPlus.Visible = True
                    frmresize.ButtonTransparencyMinus.Visible = True
                    frmresize.ButtonTransparency.Top = 48
                    frmresize.ButtonTransparencyPlus.Top = 48
                    frmresize.ButtonTransparencyMinus.Top = 48
                    frmresize.LabelOpacity.Visible = True
                    frmresize.LabelOpacity.Top = 56

                    frmresize.ButtonFlip.Visible = True
                    frmresize.ButtonFlip.Top = 82

                    frmresize.ButtonText.Visible = True
                    frmresize.ButtonText.Top = 112
                    frmresize.ButtonText.Text = "Edit text, font, color"
                    frmresize.ButtonRotate.Visible = True
                    frmresize.ButtonRotate.Text = "Rotate"
                    frmresize.ButtonRotate.Top = 142
                    frmresize.Height = 296
                    PanelResize.Visible = False


                ' Freehand stacks thickness 14, opacity 48, colour 82, arrows 112, fill 142 and
                ' the hatch checkbox 172, in a 322-pixel panel.
                Case "freehand"
                    frmresize.ButtonThicknessPlus.Visible = True
                    frmresize.ButtonThicknessMinus.Visible = True
                    frmresize.ButtonThicknessPlus.Top = 14
                    frmresize.ButtonThicknessMinus.Top = 14
                    frmresize.LabelThickness.Visible = True
                    frmresize.LabelThickness.Top = 22

                    frmresize.ButtonTransparency.Visible = True
                    frmresize.ButtonTransparencyPlus.Visible = True
                    frmresize.ButtonTransparencyMinus.Visible = True
                    frmresize.ButtonTransparency.Top = 48
                    frmresize.ButtonTransparencyPlus.Top = 48
                    frmresize.ButtonTransparencyMinus.Top = 48
                    frmresize.LabelOpacity.Visible = True
                    frmresize.LabelOpacity.Top = 56

                    frmresize.ButtonColor.Visible = True
                    frmresize.ButtonColor.Top = 82


                    frmresize.ButtonArrows.Visible = True
                    frmresize.ButtonArrows.Top = 112

                    frmresize.ButtonFill.Visible = True
                    frmresize.ButtonFill.Top = 142

                    ' Unlike the path case, fill stays enabled for both values of column 15. Only
                    ' arrows are turned off when column 15 is 1.
                    If mArray(currentitem, 15) = 1 Then
                        frmresize.ButtonArrows.Enabled = False
                        frmresize.ButtonFill.Enabled = True
                    Else
                        frmresize.ButtonArrows.Enabled = True
                        frmresize.ButtonFill.Enabled = True
                    End If

                    frmresize.CheckBoxWhite.Visible = True
                    frmresize.CheckBoxWhite.Top = 172
                    frmresize.CheckBoxWhite.Text = "Transparent hatch fill"

                    If mArray(currentitem, 8) = 1 Then
                        frmresize.CheckBoxWhite.Checked = True
                    Else
                        frmresize.CheckBoxWhite.Checked = False
                    End If

                    frmresize.Height = 322

                    PanelResize.Visible = False

                ' Highlight items show a width/height pair at the shifted 106/139 positions plus a
                ' colour button, with no opacity or thickness controls.
                Case "highlight"

                    frmresize.ButtonSizePlus.Visible = True
                    frmresize.ButtonSizeMinus.Visible = True
                    frmresize.LabelSize.Top = 18
                    frmresize.LabelSize.Visible = True
                    frmresize.LabelSize.Text = "Width"
                    frmresize.ButtonSizePlus.Top = 12
                    frmresize.ButtonSizeMinus.Top = 12
                    frmresize.ButtonSizePlus.Left = 106
                    frmresize.ButtonSizeMinus.Left = 139

                    frmresize.ButtonSizePlus2.Visible = True
                    frmresize.ButtonSizeMinus2.Visible = True
                    frmresize.LabelSize2.Visible = True
                    frmresize.LabelSize2.Top = 52
                    frmresize.LabelSize2.Text = "Height"

                    frmresize.ButtonSizePlus2.Top = 44
                    frmresize.ButtonSizeMinus2.Top = 44

                    frmresize.ButtonSizePlus2.Left = 106
                    frmresize.ButtonSizeMinus2.Left = 139

                    frmresize.ButtonColor.Visible = True
                    frmresize.ButtonColor.Top = 76

                    frmresize.Height = 220

                    PanelResize.Visible = False

                ' Redact shows only the colour button. When column 17 is 0 the button is placed
                ' low at 174 in a 324-pixel panel, and otherwise it sits at the top in a 240-pixel
                ' panel.
                Case "redact"

                    If mArray(currentitem, 17) = 0 Then
                        frmresize.ButtonColor.Visible = True
                        frmresize.ButtonColor.Top = 174
                        frmresize.Height = 324
                    Else
                        frmresize.ButtonColor.Visible = True
                        frmresize.ButtonColor.Top = 20
                        frmresize.Height = 240
                    End If

                    PanelResize.Visible = False

            End Select

            ' This block runs after the type layout, so it overrides enable states chosen inside
            ' the cases. A column 6 value above 2 greys out all opacity controls and enables the
            ' checkbox, whatever the type.
            If mArray(currentitem, 6) > 2 Then
                frmresize.ButtonTransparency.Enabled = False
                frmresize.ButtonTransparencyPlus.Enabled = False
                frmresize.ButtonTransparencyMinus.Enabled = False
                frmresize.LabelOpacity.Enabled = False
                frmresize.CheckBoxWhite.Enabled = True
            Else
                ' With column 6 at 2 or below, only image items keep the checkbox enabled. For
                ' path, freehand and outline it stays visible but greyed out.
                If mOptions(currentitem) = "image" Then
                    frmresize.CheckBoxWhite.Enabled = True
                Else
                    frmresize.CheckBoxWhite.Enabled = False
                End If


                ' Column 4 drives the opacity buttons. A value of 255 or 0 allows only Plus, a
                ' value from 1 to 39 (for example 30) allows only Minus, and any other value
                ' enables both. The first two paths leave ButtonTransparency at the True set by
                ' the reset block.
                If mArray(currentitem, 4) = 255 Or mArray(currentitem, 4) = 0 Then
                    frmresize.ButtonTransparencyPlus.Enabled = True
                    frmresize.ButtonTransparencyMinus.Enabled = False
                    frmresize.LabelOpacity.Enabled = True
                Else
                    If mArray(currentitem, 4) < 40 Then
                        frmresize.ButtonTransparencyPlus.Enabled = False
                        frmresize.ButtonTransparencyMinus.Enabled = True
                        frmresize.LabelOpacity.Enabled = True
                    Else
                        frmresize.ButtonTransparency.Enabled = True
                        frmresize.ButtonTransparencyPlus.Enabled = True
                        frmresize.ButtonTransparencyMinus.Enabled = True
                        frmresize.LabelOpacity.Enabled = True
                    End If
                End If
            End If


            ' Bring-to-front is available only when column 17 of the item is 0.
            If mArray(currentitem, 17) = 0 Then
                frmresize.ButtonBringtofront.Enabled = True
            Else
                frmresize.ButtonBringtofront.Enabled = False
            End If
            Dim pfirst As Point
            ' This is the screen position of the picture box's top-left corner. Item bounds are
            ' measured in image coordinates, so they must be scaled and offset by this point.
            pfirst = PictureBox2.PointToScreen(New System.Drawing.Point(0, 0))

            ' These ratios map working-image pixels to displayed pixels. They are stored in
            ' form-level fields, so other code reading ratiox or ratioy sees the values from the
            ' last panel opened. With a 2000-pixel img shown as a 1000-pixel image, ratiox is 2.
            ratiox = img.Width / PictureBox2.Image.Width
            ratioy = img.Height / PictureBox2.Image.Height

            ' The panel is anchored to the item's path bounds, so the item must have an entry in
            ' mPaths even when it is an image or barcode.
            Dim rec As RectangleF = mPaths(currentitem).GetBounds

            ' The panel is placed 50 pixels right of the item's right edge. With a bounds right
            ' edge of 800, ratiox 2 and a picture box at screen X 100, Left becomes 100 + 400 + 50
            ' = 550.
            frmresize.Left = (pfirst.X + (rec.X + rec.Width) / ratiox) + 50
            ' The panel is clamped so its right edge does not pass the main form's right edge. The
            ' clamp uses frmresize.Width, which this routine never changes.
            If frmresize.Left > Me.Left + Me.Width - frmresize.Width Then frmresize.Left = Me.Left + Me.Width - frmresize.Width

            ' The panel starts 100 pixels above the item's top edge. The Double result is rounded
            ' when stored in the Integer.
            Dim topPosition As Integer = rec.Y / ratioy - 100
            ' This bottom clamp relies on the height set in the Select. With screenheight 800, a
            ' 378-pixel panel and a start of 600, the top moves to 422.
            If topPosition + frmresize.Height > screenheight Then topPosition = screenheight - frmresize.Height

            ' The floor of 200 is applied last, so it wins over the bottom clamp. A panel taller
            ' than screenheight - 200 can therefore still extend past screenheight.
            If topPosition < 200 Then topPosition = 200

            frmresize.Top = topPosition
            ' The panel displays the numeric index of the item it is editing.
            frmresize.Labelcurrentitem.Text = currentitem
            frmresize.Text = "Edit"
            frmresize.op = ""
            ' Show is called only after layout and position are complete, so the panel first
            ' appears already sized and placed.
            frmresize.Show()
            ' Focus goes to the utility button rather than to any of the type-specific controls.
            frmresize.ButtonUtility.Focus()
            ' DoEvents processes pending window messages so the newly shown panel paints before
            ' the picture box is refreshed.
            Application.DoEvents()
            ' Refresh repaints the picture box immediately, which updates the drawing shown behind
            ' the panel.
            PictureBox2.Refresh()
        Catch ex As Exception
            ' The error is passed to frmMain's reporter with a fixed code and the exception
            ' message only. No stack trace or item index is included.
            frmMain.reporterror("E164", ex.Message)
        End Try

    End Sub

End Class
