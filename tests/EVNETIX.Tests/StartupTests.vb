''' <summary>
''' Checks that starting the program leaves a visible main window with exactly one view, "View-1",
''' and its window, and that InitControls builds the solver path from AppPath by shortening each
''' folder name with spaces, e.g. "My Apps" to "MyApps~1", restoring AppPath afterwards.
''' </summary>
Public Class StartupTests

    <Fact>
    Public Sub StartShowsTheMainWindowWithAFirstView()
        Dim main As MDIParent = Program.Main()
        Assert.True(main.Visible)
        Assert.Equal("View-1", Assert.Single(Program.StartViews))
        Assert.Equal("View-1 True", Assert.Single(Program.StartWindows))
    End Sub

    <Fact>
    Public Sub SolverPathShortensEachFolderNameWithSpaces()
        Dim main As MDIParent = Program.Main()
        Dim appPath As String = modProject.AppPath
        modProject.AppPath = "C:\My Apps\Program Files\EVNETIX"
        Try
            Invoke(main, "InitControls")
            Assert.Equal("C:\MyApps~1\Progra~1\EVNETIX", modProject.SolverPath)
        Finally
            modProject.AppPath = appPath
        End Try
    End Sub

End Class
