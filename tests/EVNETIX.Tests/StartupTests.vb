Public Class StartupTests

    <Fact>
    Public Sub StartShowsTheMainWindowWithAFirstView()
        Dim main As MDIParent = Program.Main()
        Assert.True(main.Visible)
        Assert.Equal("View-1", Assert.Single(Program.StartViews))
        Dim view As MainForm = Assert.Single(Program.StartWindows)
        Assert.Equal("View-1", view.Text)
        Assert.True(view.openGLControl1.IsHandleCreated)
    End Sub

End Class
