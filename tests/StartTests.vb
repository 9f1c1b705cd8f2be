''' <summary>
''' Checks start-up through the trial dialog and its answers Try, Exit and Order. Also checks the
''' main window's menus and tool strip, Select Directory, and the main window's context menu.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub TryShowsMainWindowWithMenusAndToolStrip()
        Dim menus As String = Nothing, tools As String = Nothing
        Run(Sub(main)
                menus = String.Join(",", main.Controls.OfType(Of MenuStrip).Single().Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                tools = String.Join(",", main.Controls.OfType(Of ToolStrip).First(Function(t) Not TypeOf t Is MenuStrip).Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
            End Sub, "Try")
        Assert.StartsWith("JpgText Trial Version", Said)
        Assert.Equal("&File,&Edit,&View,&Tools,&Window,&Help", menus)
        Assert.Equal("Open,Save text,Fit to screen,Normal view,Select Language", tools)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        Dim ran As Boolean = False
        ' Exit on the trial dialog ends the program before the main window shows, so the steps
        ' never run.
        Dim main = Run(Sub(m) ran = True, "Exit")
        Assert.False(ran)
        Assert.False(main.Visible)
    End Sub

    <Fact>
    Public Sub OrderShowsTheBrowserErrorAndEnds()
        Dim ran As Boolean = False
        ' Order reports that the browser could not start, and also ends the program without
        ' running the steps.
        Dim main = Run(Sub(m) ran = True, "Order")
        Assert.False(ran)
        Assert.Contains("The system could not start the specified report using Internet Explorer.", Said)
    End Sub

    <Fact>
    Public Sub SelectDirectoryGoesOnToOpenInThatFolder()
        Dim name = IO.Path.GetRandomFileName()
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), name)).FullName
        Dim file = IO.Path.Combine(folder, "folder.jpg")
        IO.File.Copy(Page("folder.jpg", 300, "Folder"), file, True)
        ' The folder answers the folder dialog, and the file answers the open dialog that follows
        ' it.
        Run(Sub(main)
                Item(main, "File", "Select Directory").PerformClick()
                Assert.Equal(file, main.openFileName)
            End Sub, "Try", folder, file)
        ' The third dialog, the open dialog, shows the random folder name, which proves it opened
        ' in that folder.
        Assert.Contains(" " & name & " ", Said.Split(CChar(vbLf))(2))
    End Sub

    <Fact>
    Public Sub RightClickOnTheMainWindowOffersWhatsThis()
        Dim items As String = Nothing
        Run(Sub(main)
                main.ContextMenuStrip.Show(main, New Point(100, 100))
                items = String.Join(",", main.ContextMenuStrip.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                main.ContextMenuStrip.Close()
            End Sub, "Try")
        ' With no text window open, the main window's menu has this single item.
        Assert.Equal("What's This", items)
    End Sub
End Class
