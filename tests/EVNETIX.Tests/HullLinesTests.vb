Imports System.IO

''' <summary>
''' Hull lines (.mli): import, show, edit, export, new, delete, the table menu and the sketch tool.
''' </summary>
Public Class HullLinesTests

    ''' <summary>File > New, then imports a hand-made set of three sections (3, 4 and 2 points).</summary>
    Private Shared Function NewProjectWithHull(ByVal main As MDIParent) As String
        modProject.IsChanged = False
        Invoke(main, "miFileNew_Click", Nothing, EventArgs.Empty)
        ' Each call gets its own folder under the temp path, so tests sharing the one running
        ' program never read each other's files, while the file keeps the name ship.mli that the
        ' group description is checked against.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "evnetix-hl-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim mli As String = Path.Combine(dir, "ship.mli")
        ' The first line is a title and the second ends in the section count, 3; each section then
        ' has a line of its X and point count, followed by that many lines of Y, Z and a knuckle
        ' flag, so the sections at X = 10, 50 and 90 get 3, 4 and 2 points, and only the last
        ' point of the first section and the third point of the second are knuckles.
        File.WriteAllText(mli, String.Join(vbCrLf, "Hand hull", "100.0" & vbTab & "20.0" & vbTab & "3",
            "10.0 3", "0.0 0.0 0", "5.0 2.0 0", "10.0 8.0 1",
            "50.0 4", "0.0 0.0 0", "6.0 1.0 0", "9.0 4.0 1", "10.0 8.0 0",
            "90.0 2", "0.0 2.0 0", "4.0 8.0 0") & vbCrLf)
        ' Calling the import routine with a path skips the file dialog that the menu would open.
        Invoke(main, "ImportHullLines", mli)
        Return mli
    End Function

    ''' <summary>Left-clicks a set's node under HULL LINES and double-clicks it.</summary>
    Friend Shared Sub ShowData(ByVal main As MDIParent, Optional ByVal i As Integer = 0)
        ' The double-click handler works on the selected node, so the selection has to be set
        ' first.
        main.fgExplorer.SelectedNode = HullNode(main, i)
        Invoke(main, "ExplorerDoubleClick")
    End Sub

    Private Shared Function HullNode(ByVal main As MDIParent, ByVal i As Integer) As TreeNode
        ' First throws if the explorer has no HULL LINES node, and Nodes(i) throws if there is no
        ' i-th set under it.
        Return main.fgExplorer.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "HULL LINES").Nodes(i)
    End Function

    Private Shared Function Section(ByVal i As Integer) As clsPoint
        ' Always reads the first imported set, even in tests that import a second one.
        Return modProject.Project.HullFiles(0).Sections(i).SecPts
    End Function

    <Fact>
    Public Sub ImportListsTheSetWithItsGroupSectionsAndKnuckles()
        Dim main As MDIParent = Program.Main()
        Dim mli As String = NewProjectWithHull(main)
        ' Assert.Single also shows that File > New left no set from earlier tests in the shared
        ' program.
        Dim hull As strHullFile = Assert.Single(modProject.Project.HullFiles.Cast(Of strHullFile)())
        Assert.Equal(mli, hull.Name)
        Assert.Equal({3, 4, 2}, hull.Sections.Cast(Of strSection)().Select(Function(s) s.SecPts.Count).ToArray())
        ' The fourth point of the middle section carries that section's X of 50, although its line
        ' in the file gives only Y, Z and a flag.
        Assert.Equal(50.0, Section(1)(3).X)
        Assert.Equal({0, 0, 1}, Section(0).Cast(Of strPoint)().Select(Function(p) p.IDKN).ToArray())
        Dim grp As clsGroup = Assert.Single(modProject.Project.Groups.Cast(Of clsGroup)())
        ' One group of type HL is made for the set, described by the file name without its folder,
        ' with one entity per section.
        Assert.Equal("HL", grp.Type)
        Assert.Equal("ship.mli", grp.Description)
        Assert.Equal(3, grp.hulEntities.Count)
        Assert.Equal("HL/0", main.fgExplorer.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "HULL LINES").Nodes(0).Tag)
    End Sub

    <Fact>
    Public Sub FailedImportAddsNoSetAndNoGroup()
        Dim main As MDIParent = Program.Main()
        ' Path.ChangeExtension turns ship.mli into ship.bad.mli in the same fresh folder.
        Dim bad As String = Path.ChangeExtension(NewProjectWithHull(main), ".bad.mli")
        File.WriteAllText(bad, "Garbled" & vbCrLf & "abc" & vbCrLf)
        ' The file has a title and then "abc" where numbers are expected; Answered returns the
        ' caption of the message box the failed import shows, and the counts that follow are those
        ' left by the first, good import.
        Assert.Equal("AddHullFile", Answered(Sub() Invoke(main, "ImportHullLines", bad)))
        Assert.Equal(1, modProject.Project.HullFiles.Count)
        Assert.Single(modProject.Project.Groups.Cast(Of clsGroup)())
    End Sub

    <Fact>
    Public Sub ShowDataFillsComboAndTableAndDrawsTheLinesMirrored()
        Dim main As MDIParent = Program.Main()
        NewProjectWithHull(main)
        ShowData(main)
        Assert.Equal(3, main.cmbEntities.Items.Count)
        ' After Show Data the last section, index 2, is selected, so the table lists its two
        ' points, and row 1, column 3 shows that point's Z of 8 with two decimals.
        Assert.Equal("SECTION-2 AT X=90.0", main.cmbEntities.Text)
        Assert.Equal(2, main.dgvTable.Rows.Count)
        Assert.Equal("8.00", main.dgvTable.Rows(1).Cells(3).Value)
        ' 2 + 3 + 1 segments, each with its mirror image; the Mirror button drops the images.
        Dim lines = modDrawings.actOpenGL.openGLControl1.model.HullLines.entities
        Assert.Equal(12, lines.Count)
        ' The button's own click handler is called with the button as sender.
        Invoke(main, "tbbMirModel_Click", main.tbbMirModel, EventArgs.Empty)
        Assert.Equal(6, modDrawings.actOpenGL.openGLControl1.model.HullLines.entities.Count)
    End Sub

    <Fact>
    Public Sub EditedCellMovesThePoint()
        Dim main As MDIParent = Program.Main()
        NewProjectWithHull(main)
        ShowData(main)
        ' Row 1, column 2 is the Y of the second point of the shown section at X = 90, which is 4
        ' before the edit.
        main.dgvTable.CurrentCell = main.dgvTable.Rows(1).Cells(2)
        Assert.True(main.dgvTable.BeginEdit(True))
        main.dgvTable.EditingControl.Text = "6"
        Assert.True(main.dgvTable.EndEdit())
        ' Pump lets queued window messages run before the model is read.
        Program.Pump()
        Assert.Equal(6.0, Section(2)(1).Y)
        Assert.Equal("6.00", main.dgvTable.Rows(1).Cells(2).Value)

        ' Return on a row with a row below ends the edit the same way.
        main.dgvTable.CurrentCell = main.dgvTable.Rows(0).Cells(2)
        Assert.True(main.dgvTable.BeginEdit(True))
        main.dgvTable.EditingControl.Text = "4.4"
        ' ProcessDialogKey is protected, so it is reached through the reflection helper, which
        ' also finds non-public methods.
        Invoke(main.dgvTable, "ProcessDialogKey", Keys.Return)
        Program.Pump()
        ' Row 0 held Y = 0; comparing to five decimals allows for rounding in the stored value.
        Assert.Equal(4.4, Section(2)(0).Y, 5)
        Assert.Equal("4.40", main.dgvTable.Rows(0).Cells(2).Value)
    End Sub

    <Fact>
    Public Sub ExportedSetImportsAgainWithTheSamePointsAndKnuckles()
        Dim main As MDIParent = Program.Main()
        Dim mli As String = NewProjectWithHull(main)
        Dim copy As String = Path.ChangeExtension(mli, ".copy.mli")
        ' ExportHullFile takes only a path, so iHull picks the set it writes, and the test expects
        ' True back.
        modProject.iHull = 0
        Assert.True(modProject.Project.HullFiles.ExportHullFile(copy))
        Invoke(main, "ImportHullLines", copy)
        Assert.Equal(2, modProject.Project.HullFiles.Count)
        Dim a As strHullFile = modProject.Project.HullFiles(0), b As strHullFile = modProject.Project.HullFiles(1)
        Assert.Equal(a.Comment, b.Comment)
        Assert.Equal(a.Sections.Count, b.Sections.Count)
        For i As Integer = 0 To a.Sections.Count - 1
            ' Points are compared section by section and in order, so coordinates and knuckle
            ' flags must all survive the round trip.
            Assert.Equal(a.Sections(i).SecPts.Cast(Of strPoint)(), b.Sections(i).SecPts.Cast(Of strPoint)())
        Next
    End Sub

    <Fact>
    Public Sub TableMenuInsertsAndRemovesSectionsAndPoints()
        Dim main As MDIParent = Program.Main()
        NewProjectWithHull(main)
        ShowData(main)
        Invoke(main, "ctmSecInsert_Click", Nothing, EventArgs.Empty)
        Assert.Equal(4, main.cmbEntities.Items.Count)
        ' The section shown after Show Data is the last, index 2, and the new one is selected at
        ' index 3.
        Assert.Equal(3, main.cmbEntities.SelectedIndex)
        Invoke(main, "ctmSecRemove_Click", Nothing, EventArgs.Empty)
        ' Removing the selected section brings the set back to 3 sections.
        Assert.Equal(3, modProject.Project.HullFiles(0).Sections.Count)

        main.cmbEntities.SelectedIndex = 0
        ' Section 0 has Y values 0, 5 and 10, so row 2 is the point at Y = 10.
        main.dgvTable.CurrentCell = main.dgvTable.Rows(2).Cells(0)
        Invoke(main, "ctmSecImpPoint_Click", Nothing, EventArgs.Empty)
        ' The new point goes in at the current row and pushes that row down, so the section now
        ' has 4 points.
        Assert.Equal(4, main.dgvTable.Rows.Count)
        Assert.Equal(7.5, Section(0)(2).Y)                ' halfway between 5 and 10
        main.dgvTable.CurrentCell = main.dgvTable.Rows(1).Cells(0)
        ' Row 1 is the original point at Y = 5; removing it leaves the inserted point between the
        ' two ends.
        Invoke(main, "ctmSecRemPoint_Click", Nothing, EventArgs.Empty)
        Assert.Equal({0.0, 7.5, 10.0}, Section(0).Cast(Of strPoint)().Select(Function(p) p.Y).ToArray())
    End Sub

    <Fact>
    Public Sub InsertPointOnTheFirstRowCopiesTheFirstPoint()
        Dim main As MDIParent = Program.Main()
        NewProjectWithHull(main)
        ShowData(main)
        ' Row 0 has no point above it to take a midpoint with; the shown section at X = 90 gets a
        ' copy of its first point (Y 0, Z 2) ahead of the other two.
        main.dgvTable.CurrentCell = main.dgvTable.Rows(0).Cells(0)
        Invoke(main, "ctmSecImpPoint_Click", Nothing, EventArgs.Empty)
        Assert.Equal({0.0, 0.0, 4.0}, Section(2).Cast(Of strPoint)().Select(Function(q) q.Y).ToArray())
        Assert.Equal({2.0, 2.0, 8.0}, Section(2).Cast(Of strPoint)().Select(Function(q) q.Z).ToArray())
    End Sub

    <Fact>
    Public Sub SectionInsertedInTheTableIsExported()
        Dim main As MDIParent = Program.Main()
        Dim mli As String = NewProjectWithHull(main)
        ShowData(main)
        Invoke(main, "ctmSecInsert_Click", Nothing, EventArgs.Empty)
        ' A point is added to the new section before the export.
        Invoke(main, "ctmSecImpPoint_Click", Nothing, EventArgs.Empty)
        Dim copy As String = Path.ChangeExtension(mli, ".copy.mli")
        modProject.iHull = 0
        modProject.Project.HullFiles.ExportHullFile(copy)
        Invoke(main, "ImportHullLines", copy)
        ' The re-imported copy is set 1 and holds the three imported sections plus the inserted
        ' one.
        Assert.Equal(4, modProject.Project.HullFiles(1).Sections.Count)
    End Sub

    <Fact>
    Public Sub HullSetNodeGetsTheHullSetMenu()
        Dim main As MDIParent = Program.Main()
        NewProjectWithHull(main)
        main.fgExplorer.SelectedNode = main.fgExplorer.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "HULL LINES").Nodes(0)
        ' Selecting a set node makes the explorer show the hull-set context menu.
        Assert.Same(main.ctmHullLineFiles, main.fgExplorer.ContextMenuStrip)
    End Sub

    <Fact>
    Public Sub NewEmptySetIsListedWithItsGroup()
        Dim main As MDIParent = Program.Main()
        NewProjectWithHull(main)
        Invoke(main, "ctmNewHullLines_Click", Nothing, EventArgs.Empty)
        ' The new set is appended after the imported one and starts with no sections; its group,
        ' at index 1, carries the same name.
        Assert.Equal("HullData-0", modProject.Project.HullFiles(1).Name)
        Assert.Equal(0, modProject.Project.HullFiles(1).Sections.Count)
        Assert.Equal("HullData-0", modProject.Project.Groups.Item(1).Description)
        Assert.Equal(2, main.fgExplorer.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "HULL LINES").Nodes.Count)
    End Sub

    <Fact>
    Public Sub DeletingTheShownSetRemovesItsGroupAndLines()
        Dim main As MDIParent = Program.Main()
        NewProjectWithHull(main)
        ShowData(main)
        ' iHull picks the set Delete acts on, here the one Show Data drew.
        modProject.iHull = 0
        Invoke(main, "miMeshHulLinDelete_Click", Nothing, EventArgs.Empty)
        Assert.Equal(0, modProject.Project.HullFiles.Count)
        Assert.Equal(0, modProject.Project.Groups.Count)
        ' With that set gone, its group and every drawn hull line go with it.
        Assert.Equal(0, modDrawings.actOpenGL.openGLControl1.model.HullLines.entities.Count)
    End Sub

    <Fact>
    Public Sub DeletingAnEarlierSetKeepsTheViewOnItsSetAndSelectsNone()
        Dim main As MDIParent = Program.Main()
        Dim copy As String = Path.ChangeExtension(NewProjectWithHull(main), ".copy.mli")
        ' The second set is read from a copy of the same file, so both sets have the same
        ' sections.
        File.Copy(modProject.Project.HullFiles(0).Name, copy)
        Invoke(main, "ImportHullLines", copy)
        ' Set 1, the copy, is the one shown.
        ShowData(main, 1)
        ' Selecting the first set's node makes it the one Delete acts on.
        main.fgExplorer.SelectedNode = HullNode(main, 0)
        ' Answered returns Nothing, so this Delete opened no modal window; the view's first hull
        ' group entry then reads 0.
        Assert.Null(Answered(Sub() Invoke(main, "miMeshHulLinDelete_Click", Nothing, EventArgs.Empty)))
        Assert.Equal(0, modProject.Project.Views(modDrawings.iView).hulGroups(0))
        Invoke(main, "miMeshHulLinDelete_Click", Nothing, EventArgs.Empty)
        ' After a second Delete only the copy is left, so neither Delete removed the set the view
        ' shows.
        Assert.Equal(copy, Assert.Single(modProject.Project.HullFiles.Cast(Of strHullFile)()).Name)
    End Sub

    <Fact>
    Public Sub SketchShowsModelCoordinatesOfAClick()
        Dim main As MDIParent = Program.Main()
        main.miMeshHulLinNew.PerformClick()
        ' Last takes the newest sketch window when more than one child of that type is open.
        Dim sketch As SketchForm = main.MdiChildren.OfType(Of SketchForm)().Last()
        Try
            sketch.txtmXPt1.Text = "10" : sketch.txtmYPt1.Text = "0"
            sketch.txtmXPt2.Text = "0" : sketch.txtmYPt2.Text = "10"
            ' The two fields give the model coordinates of the two reference marks, (10, 0) and
            ' (0, 10).
            sketch.rbOrigin.Checked = True
            ' Origin, a mark 200 px right (10, 0), a mark 200 px up (0, 10), then a point.
            For Each p As Drawing.Point In {New Drawing.Point(50, 250), New Drawing.Point(250, 250), New Drawing.Point(50, 50), New Drawing.Point(150, 100)}
                Invoke(sketch, "pcbPreview_MouseDown", sketch.pcbPreview, New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
            Next
            ' The marks 200 px from the origin stand for 10 units, so 20 px per unit: the point at
            ' (150, 100) lies (150 - 50) / 20 = 5 right and (250 - 100) / 20 = 7.5 up, with screen
            ' Y growing downward.
            Assert.Equal("MODEL:<5><7.5>", sketch.lblModCoords.Text)
        Finally
            ' Closing in Finally keeps a failed assert from leaving the sketch window open in the
            ' shared program.
            sketch.Close()
        End Try
    End Sub

End Class
