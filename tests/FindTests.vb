''' <summary>
''' Checks searching from the find dialog on the fixed text "one Two one two oneself", after a
''' converted page has opened the text window. Each match is read back from the selection's start
''' and length.
''' </summary>
Public Class FindTests
    <Fact>
    Public Sub FindNextAndPreviousSelectTheMatches()
        Dim found As New List(Of Integer)
        Run(Sub(main)
                Converted(main)
                main.richTextBox1.Text = "one Two one two oneself"
                Item(main, "Edit", "Find").PerformClick()
                main.textBox1.Text = "one"
                For Each button In {main.findButton, main.nextButton, main.nextButton, main.previousButton}
                    button.PerformClick()
                    ' Multiplying the start by ten and adding the length packs both into one
                    ' number: a start of 8 with length 3 gives 83.
                    found.Add(main.richTextBox1.SelectionStart * 10 + main.richTextBox1.SelectionLength)
                Next
            End Sub, "Try", Page("find.jpg", 300, "Find"))
        ' Find hits "one" at 0, and Next moves to 8. The second Next lands at 16, inside
        ' "oneself", because whole word is off. Previous goes back to 8.
        Assert.Equal({3, 83, 163, 83}, found)
    End Sub

    <Fact>
    Public Sub MatchCaseWholeWordAndMissingWords()
        Dim found As New List(Of Integer)
        Run(Sub(main)
                Converted(main)
                main.richTextBox1.Text = "one Two one two oneself"
                Item(main, "Edit", "Find").PerformClick()
                main.textBox1.Text = "two"
                main.findButton.PerformClick()
                found.Add(main.richTextBox1.SelectionStart)
                main.matchCaseBox.Checked = True
                main.findButton.PerformClick()
                found.Add(main.richTextBox1.SelectionStart)
                main.matchCaseBox.Checked = False
                main.wholeWordBox.Checked = True
                main.textBox1.Text = "one"
                ' Selecting the second "one" (8 to 11) makes Next search after it. With whole word
                ' on, "oneself" does not count, so "one not found" is shown.
                main.richTextBox1.Select(8, 3)
                main.nextButton.PerformClick()
                main.textBox1.Text = "zebra"
                main.findButton.PerformClick()
                main.matchCaseBox.Checked = True
                main.textBox1.Text = "two"
                main.findButton.PerformClick()
                found.Add(main.richTextBox1.SelectionStart)
                main.matchCaseBox.Checked = False
                main.textBox1.Text = "one"
                main.richTextBox1.Select(23, 0)
                main.previousButton.PerformClick()
                found.Add(main.richTextBox1.SelectionStart)
                ' Closing clears the open flag so that Find can show a fresh dialog; the last
                ' value counts the find windows.
                Application.OpenForms.OfType(Of jpgText.FindForm).Single().Close()
                Item(main, "Edit", "Find").PerformClick()
                found.Add(Application.OpenForms.OfType(Of jpgText.FindForm).Count())
            End Sub, "Try", Page("find.jpg", 300, "Find"))
        Assert.Equal({4, 12, 12, 8, 1}, found)
        Assert.Contains("one not found" & vbLf & "zebra not found", Said)
    End Sub
End Class
