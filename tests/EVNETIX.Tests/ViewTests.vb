Imports System.Reflection

''' <summary>
''' Views: View > New, rename, delete from the explorer, and the camera a closed view keeps and
''' shows again when its node is double-clicked.
''' </summary>
Public Class ViewTests

    Private Shared Sub Invoke(ByVal main As MDIParent, ByVal name As String, ParamArray args() As Object)
        GetType(MDIParent).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main, args)
        Program.Pump()
    End Sub

    ''' <summary>View > New; returns the new view's position.</summary>
    Private Shared Function NewView(ByVal main As MDIParent) As Integer
        Invoke(main, "miVieNew_Click", Nothing, EventArgs.Empty)
        Return modProject.Project.Views.Count - 1
    End Function

    ''' <summary>Selects the node of the view at position pos in the explorer's VIEWS branch.</summary>
    Private Shared Sub SelectView(ByVal main As MDIParent, ByVal pos As Integer)
        main.FillExplorer()
        main.fgExplorer.SelectedNode = main.fgExplorer.Nodes(0).Nodes(pos)
    End Sub

    Private Shared Function FormOf(ByVal v As clsView) As MainForm
        For Each f As MainForm In modDrawings.OpenGLForms
            If f.IDView = v.ID Then Return f
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub NewRenameAndDeleteKeepTheActiveViewInStep()
        Dim main As MDIParent = Program.Main()
        Dim a As clsView = modProject.Project.Views(NewView(main))
        Dim b As clsView = modProject.Project.Views(NewView(main))
        Assert.NotEqual(a.Description, b.Description)
        Assert.Same(FormOf(b), modDrawings.actOpenGL)
        Assert.Same(b, modProject.Project.Views(modDrawings.iView))

        ' Renaming retitles that view's window and leaves the active view as it was.
        b.Description = "Stern " & b.ID
        main.RefreshViewForms()
        Assert.Equal(b.Description, FormOf(b).Text)
        Assert.Same(FormOf(b), modDrawings.actOpenGL)

        ' Deleting an earlier view closes its window; the active view and iView still agree.
        SelectView(main, CType(modProject.Project.Views, IList).IndexOf(a))
        Invoke(main, "ctmVieDelete_Click", Nothing, EventArgs.Empty)
        Assert.DoesNotContain(a, modProject.Project.Views.Cast(Of clsView)())
        Assert.Null(FormOf(a))
        Assert.Same(b, modProject.Project.Views(modDrawings.iView))

        ' Deleting the active view makes the view painted active the active one.
        Invoke(main, "miVieDelete_Click", Nothing, EventArgs.Empty)
        Invoke(main, "timFocus_Tick", Nothing, EventArgs.Empty)
        Assert.Null(FormOf(b))
        Assert.Same(main.ActiveMdiChild, modDrawings.actOpenGL)
        Assert.Same(modProject.Project.Views.Value(modDrawings.actOpenGL.IDView), modProject.Project.Views(modDrawings.iView))
    End Sub

    <Fact>
    Public Sub ViewPaintedActiveIsTheActiveViewThoughNoEventSaysSo()
        Dim main As MDIParent = Program.Main()
        Dim a As MainForm = FormOf(modProject.Project.Views(NewView(main)))
        NewView(main)
        ' Mono brings a clicked view window to the front without always raising Enter or Activated.
        a.BringToFront()
        Assert.Same(a, main.ActiveMdiChild)
        Invoke(main, "timFocus_Tick", Nothing, EventArgs.Empty)
        Assert.Same(a, modDrawings.actOpenGL)
        Assert.Same(modProject.Project.Views.Value(a.IDView), modProject.Project.Views(modDrawings.iView))
        Assert.Equal("Active view is: " & a.Text, main.tslMDI.Text)
    End Sub

    <Fact>
    Public Sub ClosedViewReopensWithItsCameraAfterAnEarlierViewIsDeleted()
        Dim main As MDIParent = Program.Main()
        Dim a As clsView = modProject.Project.Views(NewView(main))
        Dim b As clsView = modProject.Project.Views(NewView(main))
        SelectView(main, CType(modProject.Project.Views, IList).IndexOf(a))
        Invoke(main, "ctmVieDelete_Click", Nothing, EventArgs.Empty)

        ' The camera, shading and projection of b, then its window closed.
        Dim form As MainForm = FormOf(b)
        form.openGLControl1.LeftView()
        b.ShadingMode = clsView.ShadingType.Wireframe
        b.ProjectionMode = clsView.ProjectionType.Perspective
        form.Close()
        Program.Pump()
        Assert.False(b.IsVisible)
        Assert.Equal(CDbl(form.openGLControl1.rotAngle), b.vieAngle)

        ' Double-click on its node opens it again as it was.
        SelectView(main, CType(modProject.Project.Views, IList).IndexOf(b))
        Invoke(main, "ExplorerDoubleClick")
        Dim again As MainForm = FormOf(b)
        Assert.NotSame(form, again)
        Assert.Same(again, modDrawings.actOpenGL)
        Assert.Equal(form.openGLControl1.rotAngle, again.openGLControl1.rotAngle, 4)
        Assert.Equal(form.openGLControl1.rotAxis.y, again.openGLControl1.rotAxis.y, 4)
        Assert.Equal(openglFramework.OpenGLControl.shadingType.Wireframe, again.openGLControl1.ShadingMode)
        Assert.Equal(openglFramework.OpenGLControl.projectionType.Perspective, again.openGLControl1.ProjectionMode)

        ' Its camera goes back into b when it closes again.
        again.openGLControl1.TopView()
        again.Close()
        Program.Pump()
        Assert.Equal(CDbl(again.openGLControl1.rotAxis.x), b.vieVector.x)
    End Sub

    <Fact>
    Public Sub PanClickedAgainGoesBackToTheActionBefore()
        Dim main As MDIParent = Program.Main()
        NewView(main)
        Dim control As openglFramework.OpenGLControl = modDrawings.actOpenGL.openGLControl1
        control.action = openglFramework.OpenGLControl.actionType.None
        main.miViePan.PerformClick()
        Assert.Equal(openglFramework.OpenGLControl.actionType.Pan, control.action)
        main.miViePan.PerformClick()
        Assert.Equal(openglFramework.OpenGLControl.actionType.None, control.action)
    End Sub

    <Fact>
    Public Sub ShadingAndProjectionWithEveryViewDeletedChangeNothing()
        Dim main As MDIParent = Program.Main()
        Do While modProject.Project.Views.Count > 0
            SelectView(main, 0)
            Invoke(main, "ctmVieDelete_Click", Nothing, EventArgs.Empty)
        Loop
        Assert.Equal(-1, modDrawings.iView)
        Dim checks As Boolean() = {main.miVieShaShaded.Checked, main.miVieProPerspective.Checked}
        main.miVieShaShaded.PerformClick()
        main.miVieProPerspective.PerformClick()
        Assert.Equal(checks, {main.miVieShaShaded.Checked, main.miVieProPerspective.Checked})
        NewView(main)
    End Sub

End Class
