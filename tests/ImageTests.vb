''' <summary>
''' Checks opening a page: the picture window and the resolution fields, the refusal of a second
''' image, the low-resolution warning and the error for a file that is not an image. Each page is
''' drawn by Page at a chosen ppi.
''' </summary>
Public Class ImageTests
    <Fact>
    Public Sub OpenShowsThePageAndRefusesASecond()
        Dim file = Page("open300.jpg", 300, "The quick brown fox")
        Run(Sub(main)
                Item(main, "File", "Open").PerformClick()
                Dim picture = main.ActiveMdiChild.Controls.OfType(Of PictureBox).Single()
                Assert.Equal(New Size(1600, 300), picture.Size)
                ' The resolution fields come from the page's 300 ppi density, and the size fields
                ' from its 1600 by 300 pixels.
                Assert.Equal({300, 300, 1600, 300}, {main.xResolution, main.yResolution, main.ximage, main.yimage})
                ' The Window menu lists the image window under its full path.
                Assert.Equal(file, Item(main, "Window", file).Text)
                Assert.True(Item(main, "Tools", "Convert To Text").Enabled And Item(main, "File", "Propertise").Enabled And Item(main, "View", "Rotate +90°").Enabled)
                Tool(main, "Open").PerformClick()
                Assert.Single(main.MdiChildren)
            End Sub, "Try", file)
        ' At 300 ppi no resolution warning appears, and the last dialog is the refusal of the
        ' second open.
        Assert.DoesNotContain("For Better results", Said)
        Assert.EndsWith("Image is Already open", Said)
    End Sub

    <Fact>
    Public Sub OpenWarnsAtOrUnder200PpiAndRejectsANonImage()
        Dim low = Page("open200.jpg", 200, "The quick brown fox")
        Dim text = IO.Path.Combine(IO.Path.GetTempPath(), "notimage.jpg")
        IO.File.WriteAllText(text, "no image")
        ' Replies in turn: "Try" for the trial dialog, the text file for the first open, "OK" for
        ' its load error, and the 200 ppi page for the second open.
        Run(Sub(main)
                Item(main, "File", "Open").PerformClick()
                Assert.False(Item(main, "File", "Close Image").Enabled)
                Item(main, "File", "Open").PerformClick()
                Assert.Equal(low, Item(main, "Window", low).Text)
            End Sub, "Try", text, "OK", low)
        ' A page of exactly 200 ppi already draws the warning. The (?s) flag lets .* cross the
        ' line breaks between dialogs.
        Assert.Matches("(?s)An error occurred while attempting to load the file\..*For Better results the image should be scanned more than 200X200 ppi", Said)
    End Sub
End Class

''' <summary>
''' Checks closing the image window, the Properties dialog, the view modes and the Window menu.
''' </summary>
Public Class ImageWindowTests
    <Fact>
    Public Sub CloseImageResetsTheCommandsButNotUnderTheTextWindow()
        ' "OK" answers the refusal to close the image while the text window is open. "No" declines
        ' to save the text when that window closes.
        Run(Sub(main)
                Converted(main)
                Item(main, "File", "Close Image").PerformClick()
                Assert.Equal(2, main.MdiChildren.Length)
                main.textForm.Close()
                Item(main, "File", "Close Image").PerformClick()
                Assert.Empty(main.MdiChildren)
                ' Once the image closes, the language box shows its prompt again and the image and
                ' text commands are turned off.
                Assert.Equal("Select Language", Tool(main, "Select Language").Text)
                Assert.False(Item(main, "File", "Close Image").Enabled Or Item(main, "Tools", "Convert To Text").Enabled Or Item(main, "View", "Normal View").Enabled)
            End Sub, "Try", Page("close.jpg", 300, "Close"), "OK", "No")
        Assert.Contains("Close the Text window first", Said)
    End Sub

    <Fact>
    Public Sub ClosingTheImageWindowResetsTheCommands()
        Run(Sub(main)
                Item(main, "File", "Open").PerformClick()
                main.ActiveMdiChild.Close()
                Assert.False(Item(main, "File", "Close Image").Enabled Or Item(main, "File", "Propertise").Enabled)
            End Sub, "Try", Page("close.jpg", 300, "Close"))
    End Sub

    <Fact>
    Public Sub PropertiesShowNameLocationFormatSizeAndResolution()
        Dim file = Page("props.jpg", 300, "Properties")
        Run(Sub(main)
                Item(main, "File", "Open").PerformClick()
                Item(main, "File", "Propertise").PerformClick()
            End Sub, "Try", file)
        ' The text is matched word for word, spacing included, so any change to the wording of the
        ' properties text fails this test.
        Assert.Contains("File Name: props.jpg File Location:  " & file & " File Formate: . jpg Image Size: 1600 x 300 Pixels Image resolution: 300 x 300 ppi", Said)
    End Sub

    <Fact>
    Public Sub ViewsSetThePictureModeAndRotationsSwapItsSides()
        Dim seen As New List(Of String), window As Size
        Run(Sub(main)
                Item(main, "File", "Open").PerformClick()
                Dim picture = main.ActiveMdiChild.Controls.OfType(Of PictureBox).Single()
                window = main.ActiveMdiChild.Size
                For Each view In {"Normal View", "Strech to fit", "Actual Size", "Rotate +90°", "Rotate +90°", "Rotate -90°"}
                    Item(main, "View", view).PerformClick()
                    seen.Add(picture.SizeMode.ToString & " " & picture.Width & "x" & picture.Height & " " & picture.Image.Width)
                Next
            End Sub, "Try", Page("view.jpg", 300, "View"))
        Dim stretched = "StretchImage " & window.Width & "x" & window.Height & " 1600"
        ' Rotating swaps the box's sides and the image width. The first +90 gives 300x1600, a
        ' second +90 makes 180 degrees and 1600 wide, and -90 then gives 300 again. Stretch fills
        ' the child window, which is why its size is taken before the views are tried.
        Assert.Equal({"Normal 1600x300 1600", stretched, "CenterImage 1600x300 1600", "CenterImage 300x1600 300", "CenterImage 1600x300 1600", "CenterImage 300x1600 300"}, seen)
    End Sub

    <Fact>
    Public Sub WindowMenuBringsTheImageWindowToTheFront()
        Dim file = Page("window.jpg", 300, "Window")
        Run(Sub(main)
                Converted(main)
                Item(main, "Window", file).PerformClick()
                Assert.IsType(Of PictureBox)(main.ActiveMdiChild.Controls(0))
                ' The text window is listed in the Window menu as the file name plus " - Rtf
                ' Text", but its caption is "rtf Text".
                Item(main, "Window", "window.jpg - Rtf Text").PerformClick()
                Assert.Equal("rtf Text", main.ActiveMdiChild.Text)
            End Sub, "Try", file)
    End Sub
End Class
