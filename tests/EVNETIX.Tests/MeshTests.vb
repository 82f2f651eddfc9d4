Imports System.IO

''' <summary>
''' Mesh generation and meshes: Create Mesh on an input deck (deck written, MMG.EXE run through
''' cmd, mesh loaded and shown), Mesh > Solver on one checked deck and on two, and the colour ramp
''' of a property.
''' </summary>
Public Class MeshTests

    ''' <summary>A hull-lines file of three sections and a deck naming it, in a new folder.</summary>
    Private Shared Function WriteDeck() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "evnetix-mesh-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "ship.mli"), String.Join(vbCrLf, "Test hull", "100.0 20.0 3",
            "0.0 3", "0.0 0.0 0", "4.0 1.0 0", "5.0 8.0 1",
            "50.0 3", "0.0 0.0 0", "10.0 0.5 1", "10.0 8.0 0",
            "100.0 2", "0.0 2.0 0", "2.0 8.0 0") & vbCrLf)
        Dim deck As String = Path.Combine(dir, "ship.mol")
        File.WriteAllText(deck, String.Join(vbCrLf, "ship.mol", "HULF", "0", "ship.mli", "TYPF", "0", "TYPA", "0",
            "DRAUGHT", "6.5", "MPAR", "6 4", "ENDM") & vbCrLf)
        Return deck
    End Function

    <Fact>
    Public Sub CreateMeshWritesTheDeckRunsTheGeneratorAndShowsTheMesh()
        Dim main As MDIParent = Program.Main()
        Dim deck As String = WriteDeck()
        modMOLOH.LoadSMInputFile(deck)
        modProject.iSMI = modProject.Project.SMInputFiles.Count - 1
        modProject.SolverPath = Path.GetDirectoryName(GetType(MDIParent).Assembly.Location)

        ' The generator's output reaches the command window from the thread that owns it.
        Control.CheckForIllegalCrossThreadCalls = True
        Try
            Invoke(main, "ctmSMICreMesh_Click", Nothing, EventArgs.Empty)
        Finally
            Control.CheckForIllegalCrossThreadCalls = False
        End Try

        Assert.Equal(deck, File.ReadAllLines(deck)(0))
        Assert.Contains("24 panels", main.txtCommand.Text)
        Assert.Equal(35, modProject.Project.Points.Count)
        Assert.Equal(24, modProject.Project.Elements.Count)
        ' The new mesh is listed and all its groups (IDs 1 to 3) are shown, mirrored.
        Dim msh As String = Path.ChangeExtension(deck, ".msh")
        Assert.Equal(msh, modProject.Project.SMOutputFiles(modProject.iSMO).Name)
        Assert.Equal(New Object() {1, 2, 3}, modProject.Project.Views(modDrawings.iView).elmGroups.Cast(Of Object)().ToArray())
        Assert.Equal(48, modDrawings.actOpenGL.openGLControl1.model.panels.entities.Count)
    End Sub

    <Fact>
    Public Sub CreateMeshWithoutAShellToRunItSaysSo()
        Dim main As MDIParent = Program.Main()
        modMOLOH.LoadSMInputFile(WriteDeck())
        modProject.iSMI = modProject.Project.SMInputFiles.Count - 1
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", "")
        Try
            Assert.NotNull(Answered(Sub() Invoke(main, "ctmSMICreMesh_Click", Nothing, EventArgs.Empty)))
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

    <Fact>
    Public Sub MeshFileThatCannotBeOpenedKeepsTheLoadedMesh()
        Dim main As MDIParent = Program.Main()
        main.ReloadOutputData(WriteMesh("1 1 2 3 4 1"))
        Dim points As clsPoint = modProject.Project.Points
        Answered(Sub() modMOLOH.LoadMeshData(Path.Combine(Path.GetTempPath(), "evnetix-missing.msh")))
        Assert.Same(points, modProject.Project.Points)
    End Sub

    <Fact>
    Public Sub SavePicturesIntoAFolderThatCannotBeWrittenSaySo()
        Dim main As MDIParent = Program.Main()
        main.ReloadOutputData(Path.Combine(ProjectFileTests.WriteSamples(), "ship.msh"))
        Dim dir As String = CurDir()
        ChDir("/proc")
        Try
            Assert.Equal("Save pictures", Answered(Sub() Invoke(main, "miViewSavePictures_Click", Nothing, EventArgs.Empty)))
            Assert.Equal("Save pictures", Answered(Sub() Invoke(main, "miViewSavePicturesPoiProperty_Click", Nothing, EventArgs.Empty)))
        Finally
            ChDir(dir)
        End Try
    End Sub

    <Fact>
    Public Sub SolverReloadsTheMeshOfTheCheckedDeck()
        Dim main As MDIParent = Program.Main()
        modMOLOH.LoadSMInputFile(WriteDeck())
        Dim deck As String = WriteDeck()
        File.WriteAllText(deck, File.ReadAllText(deck).Replace("6 4", "3 2"))
        modMOLOH.LoadSMInputFile(deck)
        modProject.iSMI = modProject.Project.SMInputFiles.Count - 2      ' the checked deck is another one
        modProject.SolverPath = Path.GetDirectoryName(GetType(MDIParent).Assembly.Location)

        RunSolver(1)

        Assert.Equal(6, modProject.Project.Elements.Count)
    End Sub

    <Fact>
    Public Sub SolverMeshesEveryCheckedDeckAndLoadsTheFirst()
        Dim main As MDIParent = Program.Main()
        Dim deck As String = WriteDeck()
        Dim coarse As String = Path.Combine(Path.GetDirectoryName(deck), "coarse.mol")
        File.WriteAllText(coarse, File.ReadAllText(deck).Replace("6 4", "3 2"))
        modMOLOH.LoadSMInputFile(coarse)
        modMOLOH.LoadSMInputFile(deck)
        modProject.SolverPath = Path.GetDirectoryName(GetType(MDIParent).Assembly.Location)

        RunSolver(2, 1)

        Assert.Contains("24 panels", main.txtCommand.Text)
        Assert.Equal(Path.ChangeExtension(coarse, ".msh"), modProject.Project.SMOutputFiles(modProject.iSMO).Name)
    End Sub

    ''' <summary>Mesh > Solver with the decks checked that are that many from the end of the list.</summary>
    Private Shared Sub RunSolver(ParamArray fromEnd() As Integer)
        Using form As New RunSolForm
            For Each SMI As strSMInput In modProject.Project.SMInputFiles
                form.clbInpFiles.Items.Add(SMI.Name)
            Next
            For Each i As Integer In fromEnd
                form.clbInpFiles.SetItemChecked(form.clbInpFiles.Items.Count - i, True)
            Next
            Invoke(form, "butRunSolver_Click", Nothing, EventArgs.Empty)
        End Using
    End Sub

    ''' <summary>A mesh file of four points and the given panel lines.</summary>
    Private Shared Function WriteMesh(ByVal ParamArray panels() As String) As String
        Dim msh As String = Path.Combine(Path.GetTempPath(), "evnetix-mesh-" & Guid.NewGuid().ToString("N") & ".msh")
        File.WriteAllText(msh, String.Join(vbCrLf, "COORDINATES", "1 0 0 0", "2 1 0 0", "3 1 1 0", "4 0 1 0", "ENDCOORDINATES",
            "PANELS", String.Join(vbCrLf, panels), "ENDPANELS") & vbCrLf)
        Return msh
    End Function

    ''' <summary>Loads the mesh and colours the view by its first element property with the given legend range.</summary>
    Private Shared Function PropertyColours(ByVal main As MDIParent, ByVal msh As String, ByVal legend As String) As Integer()
        main.ReloadOutputData(msh)
        modProject.Project.Views(modDrawings.iView).legMinMax = legend
        main.fgExplorer.SelectedNode = main.fgExplorer.Nodes(3).Nodes(modProject.iSMO).Nodes(2).Nodes(0)    ' MESH DATA > mesh > ELEMENT PROPERTIES > first
        Invoke(main, "ctmExpSetVieProperty_Click", Nothing, EventArgs.Empty)
        Return modDrawings.actOpenGL.openGLControl1.model.panels.entities.Cast(Of openglFramework.Standard.Entity)().Select(Function(q) q.Color.ToArgb()).ToArray()
    End Function

    <Fact>
    Public Sub ElementPropertyColoursRunBlueToRedOverItsRange()
        Dim main As MDIParent = Program.Main()
        Dim msh As String = WriteMesh("1 1 2 3 4 0 0", "2 1 2 3 4 0 1", "3 1 2 3 4 0 2")    ' values 0, 1, 2: 0 starts the range
        Assert.Equal(New Integer() {&HFF0000FF, &HFF0000FF, &HFF00FF00, &HFF00FF00, &HFFFF0000, &HFFFF0000}, PropertyColours(main, msh, ""))
    End Sub

    <Fact>
    Public Sub LegendRangeOfThreeFieldsSetsTheRampAndEndsBeyondIt()
        Dim main As MDIParent = Program.Main()
        Dim msh As String = WriteMesh("1 1 2 3 4 0 1", "2 1 2 3 4 0 2.25", "3 1 2 3 4 0 4")
        ' 1 lies below 2..3 and 4 above it; 2.25 is a quarter up the ramp.
        Assert.Equal(New Integer() {&HFF0000FF, &HFF0000FF, &HFF00FFFF, &HFF00FFFF, &HFFFF0000, &HFFFF0000}, PropertyColours(main, msh, "Press 2 3"))
        ' A two-word entry is no range: the property's own range 1..4 applies.
        Assert.Equal(New Integer() {&HFF0000FF, &HFF0000FF, &HFF00FF55, &HFF00FF55, &HFFFF0000, &HFFFF0000}, PropertyColours(main, msh, "Press 2.0"))
    End Sub

    <Fact>
    Public Sub GroupColoursComeFromMeshGroupsNotFromAHullLinesGroupOfTheSameID()
        Dim main As MDIParent = Program.Main()
        main.ReloadOutputData(WriteMesh("1 1 2 3 4 0"))
        Invoke(main, "ImportHullLines", Path.Combine(Path.GetDirectoryName(WriteDeck()), "ship.mli"))     ' its HL group has ID 0 too
        modProject.Project.Views(modDrawings.iView).ColorMode = "Groups"
        modProject.Project.Views.RefreshActiveView()
        Dim colours = modDrawings.actOpenGL.openGLControl1.model.panels.entities.Cast(Of openglFramework.Standard.Entity)().Select(Function(q) q.Color.ToArgb())
        Assert.Equal(New Integer() {&HFFFFFF00, &HFFFFFF00}, colours.ToArray())                           ' group 0's yellow
    End Sub

End Class
