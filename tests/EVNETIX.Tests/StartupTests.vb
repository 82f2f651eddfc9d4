Public Class StartupTests

    <Fact>
    Public Sub StartShowsTheMainWindowWithAFirstView()
        Dim main As MDIParent = Program.Main()
        Assert.True(main.Visible)
        Assert.Equal(1, modProject.Project.Views.Count)
        Assert.Equal("View-1", modProject.Project.Views(0).Description)
        Dim view As MainForm = Assert.IsType(Of MainForm)(Assert.Single(main.MdiChildren))
        Assert.True(view.openGLControl1.IsHandleCreated)
        Assert.Same(view, modDrawings.actOpenGL)
    End Sub

End Class
