''' <summary>The program starts as ModuleStart.main starts it, and opens a page.</summary>
<Collection("App")>
Public Class StartTests

    <Fact>
    Public Sub Starts_and_opens_a_multipage_tiff()
        AppHost.Run(AddressOf Starts_and_opens_a_multipage_tiff_steps)
    End Sub
    Shared Sub Starts_and_opens_a_multipage_tiff_steps()
        Assert.True(frmMain.Visible)
        Assert.True(demoversion)
        ' All three pages are 400x300, so the size check below holds whichever page is shown.
        Dim file = Pages.Save("three.tif", Pages.Page(400, 300), Pages.Page(400, 300), Pages.Page(400, 300))
        Pages.Open(file)
        ' The file's three frames are counted in nrpages.
        Assert.Equal(3, nrpages)
        Assert.Equal(New Size(400, 300), img.Size)
        ' The opened page must also reach the picture box, not only img.
        Assert.NotNull(frmMain.PictureBox2.Image)
    End Sub
End Class
