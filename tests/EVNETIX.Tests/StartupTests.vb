Public Class StartupTests

    <Fact>
    Public Sub StartShowsTheMainWindowWithAFirstView()
        Dim main As MDIParent = Program.Main()
        Assert.True(main.Visible)
        Assert.Equal("View-1", Assert.Single(Program.StartViews))
        Assert.Equal("View-1 True", Assert.Single(Program.StartWindows))
    End Sub

End Class
