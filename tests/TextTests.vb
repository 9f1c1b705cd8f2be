''' <summary>
''' Checks converting a page to text and what the text window offers: saving, printing, editing, its
''' context menu, and the save question when the window or the program closes. Converted opens the
''' page, picks English and converts it.
''' </summary>
Public Class TextTests
    <Fact>
    Public Sub ConvertPutsThePageWordsInTheTextWindow()
        Run(Sub(main)
                Converted(main)
                ' "rtf Text" is the caption of the text window that conversion opens.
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
                ' Converting before a language is chosen shows "Select the language First" and
                ' opens no window. Converting again while a text window exists shows "Close the
                ' textbox first".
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

    <Fact>
    Public Sub SaveWritesTheTextAsRtf()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "saved.rtf")
        IO.File.Delete(file)
        ' Replies: the page, then saved.rtf for the first save dialog, then Cancel for the second.
        Run(Sub(main)
                Converted(main)
                Tool(main, "Save text").PerformClick()
                Assert.True(main.saveFlag)
                Assert.StartsWith("{\rtf", IO.File.ReadAllText(file))
                Dim saved As New RichTextBox
                saved.LoadFile(file)
                Assert.Contains("Saved words", saved.Text)
                IO.File.Delete(file)
                ' After the text changes, the next save asks for a file again. Cancelling it
                ' leaves the flag false and writes nothing.
                main.richTextBox1.AppendText(" more")
                Tool(main, "Save text").PerformClick()
                Assert.False(main.saveFlag Or IO.File.Exists(file))
            End Sub, "Try", Page("save.jpg", 300, "Saved words"), file, "Cancel")
    End Sub

    <Fact>
    Public Sub PrintPutsTheTextOnAPage()
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")).FullName
        ' The printout is looked for as a PDF in ~/PDF that is newer than this moment.
        Dim started = Date.Now
        Run(Sub(main)
                Converted(main)
                Item(main, "File", "Print").PerformClick()
            End Sub, "Try", Page("print.jpg", 300, "Printed words"))
        Dim printed = ""
        ' Polls up to 60 times, half a second apart (about 30 seconds), and reads each new PDF's
        ' text with pdftotext.
        For wait = 1 To 60
            For Each pdf In IO.Directory.GetFiles(folder).Where(Function(f) IO.File.GetLastWriteTime(f) > started)
                Dim text = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("pdftotext", pdf & " -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                printed = text.StandardOutput.ReadToEnd()
            Next
            If printed <> "" Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.Contains("Printed words", printed)
    End Sub

    <Fact>
    Public Sub EditCommandsActOnTheText()
        Dim texts As New List(Of String)
        ' The clipboard holds "two " beforehand, so the copy step proves that Copy replaced it.
        Clipboard.SetText("two ")
        Run(Sub(main)
                Converted(main)
                Dim box = main.richTextBox1
                box.Text = "one two three"
                box.Select(0, 4)
                Item(main, "Edit", "Cut").PerformClick()
                texts.Add(box.Text.TrimEnd())
                Item(main, "Edit", "Undo").PerformClick()
                texts.Add(box.Text.TrimEnd())
                box.Select(0, 3)
                Item(main, "Edit", "Copy").PerformClick()
                texts.Add(Clipboard.GetText())
                box.Select(8, 0)
                ' Pasting "one" at 8, before "three", gives "one two onethree". Deleting the first
                ' four characters then leaves "two onethree".
                Item(main, "Edit", "Paste").PerformClick()
                texts.Add(box.Text.TrimEnd())
                box.Select(0, 4)
                Item(main, "Edit", "Delete").PerformClick()
                texts.Add(box.Text.TrimEnd())
            End Sub, "Try", Page("edit.jpg", 300, "Edit"))
        Assert.Equal({"two three", "one two three", "one", "one two onethree", "two onethree"}, texts)
    End Sub

    <Fact>
    Public Sub RightClickInTheTextOffersTheEditCommands()
        Dim items As String = Nothing
        Run(Sub(main)
                Converted(main)
                Dim box = main.richTextBox1
                box.Text = "one two"
                ' OnMouseUp is protected, so reflection raises a right-button release at (5, 5) in
                ' the text box. This puts the edit commands into the main window's context menu.
                GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
                items = String.Join(",", main.ContextMenuStrip.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                ' Item 4 is Select All and item 3 is Delete, so the whole text is selected and
                ' then removed.
                main.ContextMenuStrip.Items(4).PerformClick()
                Assert.Equal("one two", box.SelectedText)
                main.ContextMenuStrip.Items(3).PerformClick()
                Assert.Equal("", box.Text)
            End Sub, "Try", Page("menu.jpg", 300, "Menu"))
        Assert.Equal("Cut,Copy,Paste,Delete,Select All", items)
    End Sub

    <Fact>
    Public Sub ClosingTheTextWindowAsksToSave()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "closed.rtf")
        IO.File.Delete(file)
        Run(Sub(main)
                Converted(main)
                ' First close: the save question is answered Cancel and the window stays. Second
                ' close: Yes, then closed.rtf in the save dialog, and two windows still remain.
                ' The third close leaves only the image window.
                main.textForm.Close()
                Assert.Equal(2, main.MdiChildren.Length)
                main.textForm.Close()
                Assert.Equal(2, main.MdiChildren.Length)
                main.textForm.Close()
                Assert.Single(main.MdiChildren)
                Assert.False(Item(main, "File", "Save TextFile").Enabled)
            End Sub, "Try", Page("closing.jpg", 300, "Closing"), "Cancel", "Yes", file)
        Assert.True(IO.File.Exists(file))
        Assert.Contains("Do you want to save the Text File?", Said)
    End Sub

    <Fact>
    Public Sub ExitWithUnsavedTextAsksAndNoDiscards()
        Run(Sub(main)
                Converted(main)
                ' Answering "No" to the save question discards the text and the main window is
                ' disposed. The question is the last dialog seen.
                Item(main, "File", "Exit").PerformClick()
                Assert.True(main.IsDisposed)
            End Sub, "Try", Page("exit.jpg", 300, "Exit"), "No")
        Assert.EndsWith("Do you want to save the Text File?", Said)
    End Sub
End Class
