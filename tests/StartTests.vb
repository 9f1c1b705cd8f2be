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
        Dim main = Run(Sub(m) ran = True, "Exit")
        Assert.False(ran)
        Assert.False(main.Visible)
    End Sub

    <Fact>
    Public Sub OrderShowsTheBrowserErrorAndEnds()
        Dim ran As Boolean = False
        Dim main = Run(Sub(m) ran = True, "Order")
        Assert.False(ran)
        Assert.Contains("The system could not start the specified report using Internet Explorer.", Said)
    End Sub
End Class
