Public Class TextTests
    <Fact>
    Public Sub ConvertPutsThePageWordsInTheTextWindow()
        Run(Sub(main)
                Converted(main)
                Assert.Equal("rtf Text", main.ActiveMdiChild.Text)
                Assert.Contains("The quick brown fox jumps", main.richTextBox1.Text)
                Assert.True(Item(main, "File", "Save TextFile").Enabled And Item(main, "File", "Print").Enabled And Item(main, "Edit", "Find").Enabled)
            End Sub, "Try", Page("ocr.jpg", 300, "The quick brown fox jumps"))
    End Sub

    <Fact>
    Public Sub ConvertAsksForALanguageAndForOneTextWindow()
        Dim file = Page("ocr.jpg", 300, "The quick brown fox jumps")
        Run(Sub(main)
                Item(main, "File", "Open").PerformClick()
                Item(main, "Tools", "Convert To Text").PerformClick()
                Assert.Single(main.MdiChildren)
                CType(Tool(main, "Select Language"), ToolStripComboBox).SelectedItem = "English"
                Item(main, "Tools", "Convert To Text").PerformClick()
                Item(main, "Tools", "Convert To Text").PerformClick()
                Assert.Equal(2, main.MdiChildren.Length)
            End Sub, "Try", file, "OK", "OK")
        Assert.Contains("Select the language First", Said)
        Assert.Contains("Close the textbox first", Said)
    End Sub
End Class
