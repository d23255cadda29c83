''' <summary>
''' Fills a list with 48 character codes from 128 to 252, each shown with its number, and closes as
''' soon as the user picks one or presses the close button. The list is built only in the Load
''' handler, so it is filled once for each form instance, and neither close path reads the selection
''' here.
''' </summary>
Public Class FormASCII

    Private Sub FormASCII_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each item is Chr(code), then three spaces, then the code padded to four digits, e.g.
        ' Chr(128) & "   0128". Chr maps codes above 127 through the current ANSI code page, so
        ' the glyph can differ between machines while the number stays the same.
        ListBox1.Items.Add(Chr(128) & "   0128")
        ListBox1.Items.Add(Chr(131) & "   0131")
        ListBox1.Items.Add(Chr(134) & "   0134")
        ListBox1.Items.Add(Chr(135) & "   0135")
        ListBox1.Items.Add(Chr(137) & "   0137")
        ListBox1.Items.Add(Chr(149) & "   0149")
        ListBox1.Items.Add(Chr(153) & "   0153")
        ListBox1.Items.Add(Chr(156) & "   0156")
        ListBox1.Items.Add(Chr(161) & "   0161")
        ListBox1.Items.Add(Chr(167) & "   0167")
        ListBox1.Items.Add(Chr(169) & "   0169")
        ListBox1.Items.Add(Chr(174) & "   0174")
        ListBox1.Items.Add(Chr(176) & "   0176")
        ListBox1.Items.Add(Chr(177) & "   0177")
        ListBox1.Items.Add(Chr(178) & "   0178")
        ListBox1.Items.Add(Chr(179) & "   0179")
        ListBox1.Items.Add(Chr(182) & "   0182")
        ListBox1.Items.Add(Chr(188) & "   0188")
        ListBox1.Items.Add(Chr(189) & "   0189")
        ListBox1.Items.Add(Chr(190) & "   0190")
        ListBox1.Items.Add(Chr(191) & "   0191")
        ' Codes jump from 191 to 223 here, and only the listed codes appear; add a new entry at
        ' its numeric position to keep the list ascending.
        ListBox1.Items.Add(Chr(223) & "   0223")
        ListBox1.Items.Add(Chr(224) & "   0224")
        ListBox1.Items.Add(Chr(225) & "   0225")
        ListBox1.Items.Add(Chr(226) & "   0226")
        ListBox1.Items.Add(Chr(227) & "   0227")
        ListBox1.Items.Add(Chr(228) & "   0228")
        ListBox1.Items.Add(Chr(229) & "   0229")
        ListBox1.Items.Add(Chr(230) & "   0230")
        ListBox1.Items.Add(Chr(231) & "   0231")
        ListBox1.Items.Add(Chr(232) & "   0232")
        ListBox1.Items.Add(Chr(233) & "   0233")
        ListBox1.Items.Add(Chr(234) & "   0234")
        ListBox1.Items.Add(Chr(235) & "   0235")
        ListBox1.Items.Add(Chr(238) & "   0238")
        ListBox1.Items.Add(Chr(239) & "   0239")
        ListBox1.Items.Add(Chr(240) & "   0240")
        ListBox1.Items.Add(Chr(241) & "   0241")
        ListBox1.Items.Add(Chr(242) & "   0242")
        ListBox1.Items.Add(Chr(243) & "   0243")
        ListBox1.Items.Add(Chr(244) & "   0244")
        ListBox1.Items.Add(Chr(245) & "   0245")
        ListBox1.Items.Add(Chr(246) & "   0246")
        ListBox1.Items.Add(Chr(248) & "   0248")
        ListBox1.Items.Add(Chr(249) & "   0249")
        ListBox1.Items.Add(Chr(250) & "   0250")
        ListBox1.Items.Add(Chr(251) & "   0251")
        ListBox1.Items.Add(Chr(252) & "   0252")
    End Sub

    ''' <summary>
    ''' This fires on any change of selection, so a single click or arrow-key move closes the form
    ''' at once, and the chosen item is not used here.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Me.Close()
    End Sub

    ''' <summary>
    ''' This has the same effect as choosing an item, except that ListBox1.SelectedIndex stays -1
    ''' when nothing was chosen.
    ''' </summary>
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class
