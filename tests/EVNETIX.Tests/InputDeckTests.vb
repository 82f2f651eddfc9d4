Imports System.IO

''' <summary>
''' Mesh-generator input decks (.mol): import, export and import again, the side table built from
''' Templates/mgvini.xml, the input form, and the busy cursor of Create Mesh.
''' </summary>
Public Class InputDeckTests

    ''' <summary>Imports a deck with a bulb fore and aft part as File > Open does; returns its index.</summary>
    Private Shared Function ImportDeck(ByVal main As MDIParent) As Integer
        ' A fresh file name per call, so several imports in one test each get their own deck file.
        Dim deck As String = Path.Combine(Path.GetTempPath(), "evnetix-deck-" & Guid.NewGuid().ToString("N") & ".mol")
        ' Each keyword line is followed by its values: HULF 4 is read as IDHF, the 5.125 on the
        ' last TYPA line as ZKR, the first STKN value 12.25 as XKN1, DRAUGHT 6.5 as T and the
        ' second MPAR value 12 as NTOCZ, as the tests below check.
        File.WriteAllText(deck, String.Join(vbCrLf, "ship.mol", "HULF", "4", "ship.mli", "TYPF", "1", "2.000 1.500",
            "4.000 0.250", "TYPA", "1", "95.000 3.000", "97.000 4.000", "99.000 5.125", "DRAUGHT", "6.5", "IRREG", "1",
            "KNUCK", "1", "TRIM", "0.5", "HEEL", "1.25", "STKN", "12.250 2.125", "ABOV", "1", "FLAT", "1", "XOFF", "-3.5",
            "YOFF", "0.0", "ALFA", "90.0 15.0", "MPAR", "70 12", "ENDM") & vbCrLf)
        Invoke(main, "ImportInputData", deck)
        ' The import appends, so the new deck is the last in the list.
        Return modProject.Project.SMInputFiles.Count - 1
    End Function

    ''' <summary>Selects deck i in the explorer.</summary>
    Private Shared Sub SelectDeck(ByVal main As MDIParent, ByVal i As Integer)
        ' Searches the children of every top-level node for the tag SMI/i; First throws if no deck
        ' has that index.
        main.fgExplorer.SelectedNode = main.fgExplorer.Nodes.Cast(Of TreeNode)() _
            .SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Tag = "SMI/" & i)
    End Sub

    ''' <summary>Selects deck i in the explorer and double-clicks it, which fills the side table.</summary>
    Private Shared Sub DoubleClickDeck(ByVal main As MDIParent, ByVal i As Integer)
        ' The program reads the template beside its executable.
        modProject.AppPath = Path.GetDirectoryName(GetType(MDIParent).Assembly.Location)
        SelectDeck(main, i)
        ' The double-click fills the side table for whichever deck is selected.
        Invoke(main, "ExplorerDoubleClick")
    End Sub

    <Fact>
    Public Sub ExportedDeckImportsAgainWithTheSameValues()
        Dim main As MDIParent = Program.Main()
        Dim i As Integer = ImportDeck(main)
        Dim first As strSMInput = modProject.Project.SMInputFiles(i)
        Assert.Equal(4, first.IDHF)
        Assert.Equal(5.125F, first.ZKR)
        Assert.Equal(12.25F, first.XKN1)

        ' The copy lands beside the imported deck, named like it but ending in .copy.mol.
        Dim copy As String = Path.ChangeExtension(first.Name, ".copy.mol")
        ' SaveSMInputFile takes only a path, so iSMI picks the deck it writes.
        modProject.iSMI = i
        modMOLOH.SaveSMInputFile(copy)
        Invoke(main, "ImportInputData", copy)

        Dim again As strSMInput = modProject.Project.SMInputFiles(i + 1)
        Assert.Equal(copy, again.Name)
        ' The name is the only value expected to differ, so it is set back before the whole deck
        ' is compared.
        again.Name = first.Name
        Assert.Equal(first, again)
    End Sub

    <Fact>
    Public Sub SideTableRefusesOutOfRangeEditsAndStoresOthers()
        Dim main As MDIParent = Program.Main()
        Dim i As Integer = ImportDeck(main)
        DoubleClickDeck(main, i)
        ' Row 20 holds the draught, and row 4 the IDHF value of 4 with its meaning.
        Assert.Equal("6.5", main.dgvTable.Rows(20).Cells(1).Value)
        Assert.Equal("Column wise format (IDHF=4)", main.dgvTable.Rows(4).Cells(1).Value)

        ' Sets column 1 of a row as a user would; EndEdit returns True even for a refused value,
        ' so a refusal shows up in the cell's ErrorText and in the stored value instead.
        Dim edit = Sub(row As Integer, text As String)
                       main.dgvTable.CurrentCell = main.dgvTable.Rows(row).Cells(1)
                       Assert.True(main.dgvTable.BeginEdit(True))
                       main.dgvTable.EditingControl.Text = text
                       Assert.True(main.dgvTable.EndEdit())
                   End Sub
        edit(20, "-1")                                   ' draught: x >= 0
        Assert.Equal("x >= 0", main.dgvTable.Rows(20).Cells(1).ErrorText)
        ' The refused value leaves the deck's draught at 6.5.
        Assert.Equal(6.5F, modProject.Project.SMInputFiles(i).T)
        edit(20, "7.25")
        ' An accepted value clears the error text and is stored.
        Assert.True(String.IsNullOrEmpty(main.dgvTable.Rows(20).Cells(1).ErrorText))
        Assert.Equal(7.25F, modProject.Project.SMInputFiles(i).T)
        edit(34, "0")                                    ' elements along each section: x >= 1
        ' 0 is refused, so the count stays at the 12 from the deck's MPAR line.
        Assert.Equal(12, modProject.Project.SMInputFiles(i).NTOCZ)
    End Sub

    <Fact>
    Public Sub ShowInputFormFromTheMeshMenuFillsTheDecksFields()
        Dim main As MDIParent = Program.Main()
        modProject.iSMI = ImportDeck(main)
        main.miMeshInpDatShoInpForm.PerformClick()
        Dim form As ShipPojectForm = modProject.actShiProForm
        ' The form shows the draught as written in the deck, and the first MPAR value, 70, in its
        ' own field.
        Assert.Equal("6.5", form.txtDraught.Text)
        Assert.Equal(1, form.cmbSAType.SelectedIndex)
        Assert.Equal("70", form.txtMNLDirect.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub InputFormWritesAndSavesOnlyItsOwnDeck()
        Dim main As MDIParent = Program.Main()
        ' Both decks come from the same text, so only the fields changed below can tell them
        ' apart.
        Dim own As Integer = ImportDeck(main), other As Integer = ImportDeck(main)
        ' iSMI points at the own deck when the form opens.
        modProject.iSMI = own
        main.miMeshInpDatShoInpForm.PerformClick()
        Dim form As ShipPojectForm = modProject.actShiProForm
        DoubleClickDeck(main, other)                     ' its side table filled while the form stays open
        form.txtDraught.Text = "8.25"
        ' Answered closes any modal window the save opens.
        Answered(Sub() form.butSaveInpData.PerformClick())
        form.Close()
        ' The other deck's draught in memory, and its file, stay as imported, while the own deck's
        ' file gets 8.25.
        Assert.Equal(6.5F, modProject.Project.SMInputFiles(other).T)
        Assert.Contains("8.25", File.ReadAllText(modProject.Project.SMInputFiles(own).Name))
        Assert.DoesNotContain("8.25", File.ReadAllText(modProject.Project.SMInputFiles(other).Name))
    End Sub

    <Fact>
    Public Sub InputFormKeepsItsDeckWhenAnEarlierDeckIsDeleted()
        Dim main As MDIParent = Program.Main()
        Dim earlier As Integer = ImportDeck(main), own As Integer = ImportDeck(main), later As Integer = ImportDeck(main)
        ' Name and file text are read now, since deleting the earlier deck moves the others down
        ' one index.
        Dim ownName As String = modProject.Project.SMInputFiles(own).Name, laterText As String = File.ReadAllText(modProject.Project.SMInputFiles(later).Name)
        modProject.iSMI = own
        main.miMeshInpDatShoInpForm.PerformClick()
        Dim form As ShipPojectForm = modProject.actShiProForm
        SelectDeck(main, earlier)
        ' iSMI and the explorer selection both point at the earlier deck before it is deleted.
        modProject.iSMI = earlier
        Invoke(main, "DeleteSelectedItem")

        form.txtHeel.Text = "2.5"
        Answered(Sub() form.butSaveInpData.PerformClick())
        form.Close()
        Dim lines As String() = File.ReadAllLines(ownName)
        ' Val reads the number on the line after HEEL, which the save has changed from 1.25 to
        ' 2.5.
        Assert.Equal(2.5, Val(lines(Array.IndexOf(lines, "HEEL") + 1)))
        ' The later deck, now at index later - 1, keeps its file text, so the save went only to
        ' the form's own deck.
        Assert.Equal(laterText, File.ReadAllText(modProject.Project.SMInputFiles(later - 1).Name))
    End Sub

    <Fact>
    Public Sub InputFormSaveKeepsTheKnucklePointOfADeckWithoutKnuckles()
        Dim main As MDIParent = Program.Main()
        modProject.iSMI = ImportDeck(main)
        Dim first As String = modProject.Project.SMInputFiles(modProject.iSMI).Name
        Dim deck As String = Path.ChangeExtension(first, ".flat.mol")
        ' The copy differs only in KNUCK 0 and a different STKN point, 10.5 and 1.25.
        File.WriteAllText(deck, File.ReadAllText(first).Replace("KNUCK" & vbCrLf & "1", "KNUCK" & vbCrLf & "0") _
            .Replace("12.250 2.125", "10.500 1.250"))
        Invoke(main, "ImportInputData", deck)
        main.miMeshInpDatShoInpForm.PerformClick()           ' the form first shows the deck with knuckles
        modProject.iSMI = modProject.Project.SMInputFiles.Count - 1
        ' The form is shown again with iSMI on the flat deck; its knuckle choice then reads index
        ' 0.
        main.miMeshInpDatShoInpForm.PerformClick()
        Dim form As ShipPojectForm = modProject.actShiProForm
        Assert.Equal(0, form.cmbMKnuckle.SelectedIndex)

        form.txtDraught.Text = "7.5"
        Answered(Sub() form.butSaveInpData.PerformClick())
        form.Close()
        Assert.Equal(0, modProject.Project.SMInputFiles(modProject.iSMI).IKN)
        ' Saving with knuckles off still writes the deck's own STKN point rather than dropping or
        ' replacing it.
        Assert.Contains("10.500 1.250", File.ReadAllText(deck))
    End Sub

    <Fact>
    Public Sub InputFormStoresATypedKnucklePointAndNoNegativeDraught()
        Dim main As MDIParent = Program.Main()
        modProject.iSMI = ImportDeck(main)
        main.miMeshInpDatShoInpForm.PerformClick()
        Dim form As ShipPojectForm = modProject.actShiProForm
        form.txtMLP1KPt.Text = "14.5"
        ' Typing a negative draught opens a modal window, closed by Answered; the deck's T then
        ' reads 0, neither the deck's 6.5 nor -2.
        Answered(Sub() form.txtDraught.Text = "-2")
        form.Close()
        Dim deck As strSMInput = modProject.Project.SMInputFiles(modProject.iSMI)
        ' The knuckle X typed in the form reaches XKN1 without the save button being pressed.
        Assert.Equal(14.5F, deck.XKN1)
        Assert.Equal(0F, deck.T)
    End Sub

    <Fact>
    Public Sub TemplateRowsWithoutSelectionsOrDescriptionStillFillTheGrid()
        Dim main As MDIParent = Program.Main()
        Dim template As New Xml.XmlDocument
        ' R2 has neither a description nor data, and R3's selection data has blank choices.
        template.LoadXml("<Template><R1 id=""name"" desc=""File name"" data=""str/ / / "" /><R2 id=""note"" />" &
                         "<R3 id=""kind"" desc=""Kind"" data=""sel/ / / "" /></Template>")
        main.FillShiAndMeshTemplate(template)
        ' Only the rows with a description appear, in template order; R2 gives no row.
        Assert.Equal(New String() {"File name", "Kind"}, main.dgvTable.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)).ToArray())
    End Sub

    <Fact>
    Public Sub CreateMeshWithoutADeckLeavesNoBusyCursor()
        Dim main As MDIParent = Program.Main()
        ' iSMI is set one past the last deck, or to 0 when the list does not exist, so no deck
        ' sits at that index.
        modProject.iSMI = If(modProject.Project.SMInputFiles Is Nothing, 0, modProject.Project.SMInputFiles.Count)
        Invoke(main, "ctmSMICreMesh_Click", Nothing, EventArgs.Empty)
        ' The table's cursor is back to the default after the failed Create Mesh.
        Assert.Equal(Cursors.Default, main.dgvTable.Cursor)
    End Sub

End Class
