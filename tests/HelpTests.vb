''' <summary>
''' Checks the Help menu: the text of the About dialog, and the help file passed to an outside
''' viewer.
''' </summary>
Public Class HelpTests
    <Fact>
    Public Sub AboutShowsNameAndVersionAndClosesWithOK()
        Run(Sub(main) Item(main, "Help", "About jpgText").PerformClick(), "Try")
        Assert.EndsWith("About jpgText jpgText Version 1.0.0.0 OK", Said)
    End Sub

    <Fact>
    Public Sub HelpHandsTheHelpFileToTheViewer()
        Dim viewer = IO.Path.Combine(IO.Path.GetTempPath(), "viewer")
        Dim viewed = viewer & ".txt"
        IO.File.Delete(viewed)
        ' A shell script acts as the viewer and writes its arguments to viewer.txt. That file is
        ' deleted first so that output from an earlier run cannot pass.
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$@"" > " & viewed & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Run(Sub(main) Item(main, "Help", "Help F1").PerformClick(), "Try")
        ' The viewer runs apart from the program, so the test waits a second for its file.
        Threading.Thread.Sleep(1000)
        Dim file = IO.File.ReadAllText(viewed).Trim()
        Assert.Equal(IO.Path.Combine(Environment.CurrentDirectory, "Help", "Help.chm"), file)
        Assert.True(IO.File.Exists(file))
    End Sub
End Class
