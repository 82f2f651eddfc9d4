Imports System.IO
Imports System.Reflection

''' <summary>
''' Mesh generation and meshes: Create Mesh on an input deck (deck written, MMG.EXE run through
''' cmd, mesh loaded and shown), Mesh > Solver on a checked deck, and the colour ramp of a property.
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

        Invoke(main, "ctmSMICreMesh_Click", Nothing, EventArgs.Empty)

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
    Public Sub SolverReloadsTheMeshOfTheCheckedDeck()
        Dim main As MDIParent = Program.Main()
        modMOLOH.LoadSMInputFile(WriteDeck())
        Dim deck As String = WriteDeck()
        File.WriteAllText(deck, File.ReadAllText(deck).Replace("6 4", "3 2"))
        modMOLOH.LoadSMInputFile(deck)
        modProject.iSMI = modProject.Project.SMInputFiles.Count - 2      ' the checked deck is another one
        modProject.SolverPath = Path.GetDirectoryName(GetType(MDIParent).Assembly.Location)

        Using form As New RunSolForm
            For Each SMI As strSMInput In modProject.Project.SMInputFiles
                form.clbInpFiles.Items.Add(SMI.Name)
            Next
            form.clbInpFiles.SetItemChecked(modProject.Project.SMInputFiles.Count - 1, True)
            GetType(RunSolForm).GetMethod("butRunSolver_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, New Object() {Nothing, EventArgs.Empty})
        End Using

        Assert.Equal(6, modProject.Project.Elements.Count)
    End Sub

    <Fact>
    Public Sub ElementPropertyColoursRunBlueToRedOverItsRange()
        Dim main As MDIParent = Program.Main()
        Dim msh As String = Path.Combine(Path.GetTempPath(), "evnetix-ramp-" & Guid.NewGuid().ToString("N") & ".msh")
        File.WriteAllText(msh, String.Join(vbCrLf, "COORDINATES", "1 0 0 0", "2 1 0 0", "3 1 1 0", "4 0 1 0", "ENDCOORDINATES",
            "PANELS", "1 1 2 3 4 0 0", "2 1 2 3 4 0 1", "3 1 2 3 4 0 2", "ENDPANELS") & vbCrLf)
        main.ReloadOutputData(msh)                                          ' values 0, 1, 2: 0 starts the range
        modProject.Project.Views(modDrawings.iView).legMinMax = ""
        main.fgExplorer.SelectedNode = main.fgExplorer.Nodes(3).Nodes(modProject.iSMO).Nodes(2).Nodes(0)    ' MESH DATA > mesh > ELEMENT PROPERTIES > first

        Invoke(main, "ctmExpSetVieProperty_Click", Nothing, EventArgs.Empty)

        Dim colours = modDrawings.actOpenGL.openGLControl1.model.panels.entities.Cast(Of openglFramework.Standard.Entity)().Select(Function(q) q.Color.ToArgb()).ToArray()
        Assert.Equal(New Integer() {&HFF0000FF, &HFF0000FF, &HFF00FF00, &HFF00FF00, &HFFFF0000, &HFFFF0000}, colours)
    End Sub

End Class
