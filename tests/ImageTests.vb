Public Class ImageTests
    <Fact>
    Public Sub OpenShowsThePageAndRefusesASecond()
        Dim file = Page("open300.jpg", 300, "The quick brown fox")
        Run(Sub(main)
                Item(main, "File", "Open").PerformClick()
                Dim picture = main.ActiveMdiChild.Controls.OfType(Of PictureBox).Single()
                Assert.Equal(New Size(1600, 300), picture.Size)
                Assert.Equal({300, 300, 1600, 300}, {main.xpixel, main.ypixel, main.ximage, main.yimage})
                Assert.Equal(file, Item(main, "Window", file).Text)
                Assert.True(Item(main, "Tools", "Convert To Text").Enabled And Item(main, "File", "Propertise").Enabled And Item(main, "View", "Rotate +90°").Enabled)
                Tool(main, "Open").PerformClick()
                Assert.Single(main.MdiChildren)
            End Sub, "Try", file)
        Assert.DoesNotContain("For Better results", Said)
        Assert.EndsWith("Image is Already open", Said)
    End Sub

    <Fact>
    Public Sub OpenWarnsAtOrUnder200PpiAndRejectsANonImage()
        Dim low = Page("open200.jpg", 200, "The quick brown fox")
        Dim text = IO.Path.Combine(IO.Path.GetTempPath(), "notimage.jpg")
        IO.File.WriteAllText(text, "no image")
        Run(Sub(main)
                Item(main, "File", "Open").PerformClick()
                Item(main, "File", "Close Image").PerformClick()
                Item(main, "File", "Open").PerformClick()
                Assert.False(Item(main, "File", "Close Image").Enabled)
            End Sub, "Try", low, "OK", text)
        Assert.Contains("For Better results the image should be scanned more than 200X200 ppi", Said)
        Assert.Contains("An error occurred while attempting to load the file.", Said)
    End Sub
End Class
