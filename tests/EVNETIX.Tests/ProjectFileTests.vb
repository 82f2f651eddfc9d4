Imports System.IO

''' <summary>
''' Project files: File > New, Save and Open of an .evnetix project through the program's own
''' handlers; a recent-file entry and File > New replace the open windows.
''' </summary>
Public Class ProjectFileTests

    ''' <summary>The sample hull lines, input deck and mesh, written to a new folder.</summary>
    Friend Shared Function WriteSamples() As String
        ' The GUID in "N" form adds 32 hex digits with no hyphens, so each call writes into a
        ' fresh folder and no two tests share sample files.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "evnetix-project-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' Tab-separated hull lines with CRLF endings; the 8.0 in the row "10.0 8.0 1" is what the
        ' open test reads back as the Z of the first section's third point.
        File.WriteAllText(Path.Combine(dir, "ship.mli"), String.Join(vbCrLf, "Test hull lines", "100.0" & vbTab & "20.0" & vbTab & "2",
            "10.0" & vbTab & "3", "0.0" & vbTab & "0.0" & vbTab & "0", "5.0" & vbTab & "2.0" & vbTab & "0", "10.0" & vbTab & "8.0" & vbTab & "1",
            "50.00000" & vbTab & "2", "0.00000" & vbTab & "0.00000" & vbTab & "0", "10.00000" & vbTab & "8.00000" & vbTab & "0") & vbCrLf)
        ' The input deck is keyword lines, each followed by its values, up to ENDM; it names
        ' ship.mli after HULF, and the 6.5 under DRAUGHT is read back as T.
        File.WriteAllText(Path.Combine(dir, "ship.mol"), String.Join(vbCrLf, "ship.mol", "HULF", "0", "ship.mli", "TYPF", "1",
            "2.000 1.500", "4.000 0.250", "TYPA", "1", "95.000 3.000", "97.000 4.000", "99.000 5.000", "DRAUGHT", "6.5",
            "IRREG", "1", "KNUCK", "1", "TRIM", "0.5", "HEEL", "1.0", "STKN", "12.250 2.125", "ABOV", "0", "FLAT", "1",
            "XOFF", "0.0", "YOFF", "0.0", "ALFA", "90.0 15.0", "MPAR", "70 12", "ENDM") & vbCrLf)
        ' The mesh uses LF endings, unlike the other two samples. Points(3) is the fourth
        ' COORDINATES row, whose second property value, 50, is checked after opening. The two
        ' PANELS rows and the groups Bottom and Side come back as two elements and two groups.
        File.WriteAllText(Path.Combine(dir, "ship.msh"), String.Join(vbLf, "COORDINATES", "1 0.0 0.0 0.0 1.5 20",
            "2 10.0 0.0 0.0 2.5 30", "3 10.0 5.0 -1.0 3.5 40", "4 0.0 5.0 -1.0 4.5 50", "ENDCOORDINATES", "PANELS",
            "0 1 2 3 4 0 12.5 0.75", "1 4 3 2 1 3 2.5 0.25", "ENDPANELS", "GROUPS", "0 Bottom", "3 Side", "ENDGROUPS",
            "POIPROPS", "Pressure", "Velocity", "ENDPOIPROPS", "PANPROPS", "Area", "Angle", "ENDPANPROPS") & vbLf)
        Return dir
    End Function

    ''' <summary>File > New, then the three Mesh > Import jobs with the mesh shown, a second view
    ''' renamed, and File > Save under the given name.</summary>
    Private Shared Function SaveSampleProject(ByVal main As MDIParent, ByVal name As String) As String
        Dim dir As String = WriteSamples()
        modProject.IsChanged = False
        Invoke(main, "miFileNew_Click", Nothing, EventArgs.Empty)
        Invoke(main, "ImportHullLines", Path.Combine(dir, "ship.mli"))
        Invoke(main, "ImportInputData", Path.Combine(dir, "ship.mol"))
        Invoke(main, "ImportMeshData", Path.Combine(dir, "ship.msh"))
        ' The groups are added to the view so that the mesh is shown when the project is saved.
        Invoke(main, "AddGroupsToView")
        ' The second view sits at index 1. Renaming it and refreshing the view forms retitles its
        ' window, so the saved file carries two distinct view names.
        Invoke(main, "CreateNewView")
        modProject.Project.Views(1).Description = "Side view"
        main.RefreshViewForms()
        ' FileName is set before Save is clicked, so the handler writes to this path; the returned
        ' name is whatever FileName holds after the save.
        modProject.FileName = Path.Combine(dir, name)
        main.miSaveReport_Click(Nothing, EventArgs.Empty)
        Return modProject.FileName
    End Function

    Private Shared Function WindowTitles(ByVal main As MDIParent) As String()
        ' The titles are sorted so the asserts do not depend on the order of the MDI children;
        ' "Side view" therefore comes before "View-1".
        Return main.MdiChildren.Select(Function(f) f.Text).OrderBy(Function(s) s).ToArray()
    End Function

    <Fact>
    Public Sub SavedProjectOpensWithItsViewsHullLinesDeckAndMesh()
        Dim main As MDIParent = Program.Main()
        ' The extension is matched whatever its case.
        Dim file As String = SaveSampleProject(main, "ship.EVNETIX")
        Assert.False(modProject.IsChanged)
        ' The title is "EVNETIX - " followed by the file name as saved, with its upper-case
        ' extension kept.
        Assert.Equal("EVNETIX - ship.EVNETIX", main.Text)

        Invoke(main, "miFileNew_Click", Nothing, EventArgs.Empty)
        modProject.IsChanged = False
        modProject.FileName = file
        ' With a Nothing sender, the open handler reads the path already in FileName. The
        ' cancelled-open test passes miFileOpen as the sender instead, where the file dialog is
        ' used.
        Invoke(main, "miOpenReport_Click", Nothing, EventArgs.Empty)

        Dim p As clsShipProject = modProject.Project
        Assert.Equal("Ship", p.Type)
        ' Views keep their saved order here, while the window titles in the next assert are
        ' sorted.
        Assert.Equal(New String() {"View-1", "Side view"}, p.Views.Cast(Of clsView).Select(Function(v) v.Description).ToArray())
        Assert.Equal(New String() {"Side view", "View-1"}, WindowTitles(main))
        Assert.Equal(8.0F, p.HullFiles(0).Sections(0).SecPts(2).Z)
        Assert.Equal(6.5F, p.SMInputFiles(0).T)
        Assert.Equal(New String() {"Bottom", "Side"}, p.Groups.Cast(Of clsGroup).Select(Function(g) g.Description).ToArray())
        Assert.Equal(50.0, p.Points(3).Properties(1))
        Assert.Equal(2, p.Elements.Count)
        ' The first view shows the mesh again: two panels and their mirror images.
        Dim first As MainForm = main.MdiChildren.Cast(Of MainForm).Single(Function(f) f.Text = "View-1")
        Assert.Equal(4, first.openGLControl1.model.panels.entities.Count)
        Assert.Equal("EVNETIX - ship.EVNETIX", main.Text)
        Assert.False(modProject.IsChanged)
    End Sub

    <Fact>
    Public Sub RecentFileReplacesTheOpenViewWindows()
        Dim main As MDIParent = Program.Main()
        Dim file As String = SaveSampleProject(main, "ship.evnetix")
        Assert.False(modProject.IsChanged)

        ' The project is opened again from the recent list while its own windows are still open;
        ' afterwards only two view windows may remain.
        Invoke(main, "m_MruList_OpenFile", file)

        Assert.Equal(New String() {"Side view", "View-1"}, WindowTitles(main))
    End Sub

    <Fact>
    Public Sub NewClosesASketchWindowToo()
        Dim main As MDIParent = Program.Main()
        ' This opens a hull-lines sketch window beside View-1, which File > New must also close.
        Invoke(main, "miMeshHulLinNew_Click", Nothing, EventArgs.Empty)
        modProject.IsChanged = False

        Invoke(main, "miFileNew_Click", Nothing, EventArgs.Empty)

        Assert.Equal(New String() {"View-1"}, WindowTitles(main))
    End Sub

    <Fact>
    Public Sub CancelledOpenLeavesAnEmptyProjectWithAFirstView()
        Dim main As MDIParent = Program.Main()
        SaveSampleProject(main, "ship.evnetix")

        ' The file dialog is closed as its Cancel button would.
        Answered(Sub() Invoke(main, "miOpenReport_Click", main.miFileOpen, EventArgs.Empty))

        Assert.Equal("", modProject.FileName)
        Assert.Equal("EVNETIX - Ship Mesh Generation and Visualization", main.Text)
        ' After the open is cancelled, the earlier project is gone: it has no mesh output and only
        ' a first view.
        Assert.Null(modProject.Project.SMOutputFiles)
        Assert.Equal("View-1", Assert.Single(modProject.Project.Views.Cast(Of clsView)()).Description)
        Assert.Equal(New String() {"View-1"}, WindowTitles(main))
        ' The explorer lists that view alone and no mesh.
        Assert.Equal("View-1", Assert.Single(main.fgExplorer.Nodes(0).Nodes.Cast(Of TreeNode)()).Text)
        Assert.Empty(main.fgExplorer.Nodes(3).Nodes)
    End Sub

    <Fact>
    Public Sub FailedOpenLeavesTheProjectUnnamed()
        Dim main As MDIParent = Program.Main()
        Dim file As String = SaveSampleProject(main, "ship.evnetix")
        ' Overwriting the saved project with plain text makes reading it fail, while FileName
        ' still points at it.
        IO.File.WriteAllText(file, "not a project")

        Answered(Sub() Invoke(main, "miOpenReport_Click", Nothing, EventArgs.Empty))

        Assert.Equal("", modProject.FileName)
        Assert.Equal("EVNETIX - Ship Mesh Generation and Visualization", main.Text)
    End Sub

    <Fact>
    Public Sub SaveThatFailsKeepsTheProjectChangedAndItsTitle()
        Dim main As MDIParent = Program.Main()
        Dim title As String = main.Text
        modProject.IsChanged = True
        ' The folder in this path is never created, so the file cannot be written there.
        modProject.FileName = Path.Combine(Path.GetTempPath(), "evnetix-missing-" & Guid.NewGuid().ToString("N"), "ship.evnetix")

        ' The wrapped save must report SaveProject, and the project must stay changed with the
        ' title untouched.
        Assert.Equal("SaveProject", Answered(Sub() main.miSaveReport_Click(Nothing, EventArgs.Empty)))

        Assert.True(modProject.IsChanged)
        Assert.Equal(title, main.Text)
        ' The module state is shared with the other tests, so it is reset here.
        modProject.FileName = "" : modProject.IsChanged = False
    End Sub

    <Fact>
    Public Sub NewLeavesTheSideTableEmpty()
        Dim main As MDIParent = Program.Main()
        SaveSampleProject(main, "ship.evnetix")
        ' The side table is filled first, so emptying it is a visible effect of File > New.
        HullLinesTests.ShowData(main)
        Assert.NotEmpty(main.dgvTable.Rows)
        modProject.IsChanged = False

        Invoke(main, "miFileNew_Click", Nothing, EventArgs.Empty)

        Assert.Empty(main.dgvTable.Rows)
        Assert.Empty(main.cmbEntities.Items)
    End Sub

    <Fact>
    Public Sub OpenedMeshHasItsShownGroupsMarkedInTheExplorer()
        Dim main As MDIParent = Program.Main()
        modProject.IsChanged = False
        ' A bare .msh file, not a project, is opened through the same Open handler.
        modProject.FileName = Path.Combine(WriteSamples(), "ship.msh")

        Invoke(main, "miOpenReport_Click", Nothing, EventArgs.Empty)

        ' iSMO picks the mesh just opened under the mesh branch; its first child holds the groups.
        Dim groups = main.fgExplorer.Nodes(3).Nodes(modProject.iSMO).Nodes(0).Nodes.Cast(Of TreeNode)()    ' MESH DATA > mesh > GROUPS
        Assert.Equal(New String() {"Bottom", "Side"}, groups.Select(Function(n) n.Text).ToArray())
        ' A bold node marks a group shown in a view, so every group of the opened mesh is shown.
        Assert.All(groups, Sub(n) Assert.True(n.NodeFont.Bold))
    End Sub

End Class
