Imports System.IO
Imports System.Xml
Imports EVNETIX.MDIParent
Imports bvbcsgl
Imports System.Drawing.Printing

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the grid as a Description/Value table, one row per template element with a
    ''' non-empty description (attribute 1). Attribute 2 holds the "/"-separated type and value
    ''' data: "rul" rows are read-only, "sel" rows get a combo box, and anything else is a numeric
    ''' row.
    ''' </summary>
    Public Sub FillShiAndMeshTemplate(ByVal xmlShiAndMeshTemplate As XmlDocument)

        ' Setup active data grid view editor
        idgvTable = "Mesh"
        dgvTable.Columns.Clear()       ' Clear dgvTable
        dgvTable.Rows.Clear()
        cmbEntities.Items.Clear()
        cmbEntities.Text = "No data to show..."

        Dim iNodes As Integer
        Dim xmlNode As XmlNode
        Dim xmlNodeList As XmlNodeList
        Dim Node As XmlNode

        Node = xmlShiAndMeshTemplate.DocumentElement
        xmlNodeList = Node.ChildNodes

        ' Insert columns
        dgvTable.Columns.Add("Descritpion", "Description")
        dgvTable.Columns.Add("Value", "Value")

        For Each xmlNode In Node.ChildNodes
            If Not xmlNode.Attributes.Item(1) Is Nothing Then
                If xmlNode.Attributes.Item(1).InnerText <> "" Then

                    Dim strLineValues(1) As String              ' Place for line values
                    Dim strValues(100) As String
                    strLineValues(0) = xmlNode.Attributes.Item(1).InnerText         ' Entity description (col=0)

                    ' A value without "/" is not split. strValues then stays all Nothing, so the
                    ' row falls to the numeric case with an empty value cell.
                    If sbIsComplex(xmlNode.Attributes.Item(2).InnerText, "/") > 0 Then
                        strValues = ParseLine(xmlNode.Attributes.Item(2).InnerText, "/")
                    End If


                    Select Case strValues(0)
                        Case "rul"          'Rull type of variable
                            dgvTable.Rows.Add(strLineValues)                    ' Add a row
                            dgvTable.Rows(dgvTable.Rows.Count - 1).Cells(0).Style.BackColor = _
                                System.Drawing.Color.FromName("Info")
                            dgvTable.Rows(dgvTable.Rows.Count - 1).Cells(1).Style.BackColor = _
                                System.Drawing.Color.FromName("Info")
                            dgvTable.Rows(dgvTable.Rows.Count - 1).Cells(1).ReadOnly = True
                        Case "sel"          'Selectable type od variable
                            Dim strData() As String = Nothing                               ' A place where combobox values are remembered
                            Dim iElement As Integer = -1                                    ' Number of elements in combo array
                            ' The "//" path picks up Selection entries under every element of this
                            ' name anywhere in the template, so element names must be unique
                            ' there.
                            xmlNodeList = xmlShiAndMeshTemplate.SelectNodes("//" & xmlNode.Name & "/Information/Selection")
                            For Each xmlSelNode As XmlNode In xmlNodeList
                                iElement = iElement + 1
                                ReDim Preserve strData(iElement)
                                strData(iElement) = xmlSelNode.InnerText
                            Next
                            dgvTable.Rows.Add(strLineValues)                            ' Add a row
                            If Not strData Is Nothing Then
                                Dim cbcCol As New DataGridViewComboBoxCell
                                cbcCol.DataSource = strData
                                cbcCol.AutoComplete = True                              ' Editing control will auto-complete
                                cbcCol.DropDownWidth = 70
                                dgvTable.Rows(dgvTable.Rows.Count - 1).Cells(1) = cbcCol
                                ' The first listed option is the default.
                                cbcCol.Value = strData(0)                               ' Default (Mono leaves Items empty for a DataSource)
                                dgvTable.Rows(dgvTable.Rows.Count - 1).Cells(1).Tag = strValues(0)
                            End If
                        Case Else           'numeric type od variable
                            ' A single space marks an empty field in the template value.
                            If strValues(1) <> " " Then strLineValues.SetValue(strValues(1), 1) ' Entity data (col=1)
                            dgvTable.Rows.Add(strLineValues)                                    ' Add a row
                            ' The tag carries the type plus the third and fourth fields, joined by
                            ' "/".
                            If strValues(2) <> " " Or strValues(3) <> " " Then
                                'Tagging a particular cell
                                dgvTable.Rows(dgvTable.Rows.Count - 1).Cells(1).Tag = strValues(0) & "/" & strValues(2) & "/" & strValues(3)
                            End If
                    End Select
                End If
            End If

            'Change cell mode NotSortable
            For iNodes = 0 To dgvTable.Columns.Count - 1                                        ' Change cell mode NotSortable
                ' Sorting stays off so row positions keep matching the fixed row numbers used by
                ' WriDataToSMIFile and FillDataFromSMIFile.
                dgvTable.Columns(iNodes).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            ' This sets the tooltip on the last row added, which is the previous element's row
            ' when this element added none. An element without a description sets none.
            If Not xmlNode.Attributes.Item(1) Is Nothing Then dgvTable.Rows(dgvTable.Rows.Count - 1).Cells(0).ToolTipText = xmlNode.Attributes.Item(1).InnerText ' Last description
        Next

        ' Finalize
        dgvTable.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvTable.Columns(0).Width = 120                                                     ' col descriptions 120
        dgvTable.Columns(1).Width = 70                                                      ' col values 70
        dgvTable.Columns(0).ReadOnly = True                                                 ' First column read only
    End Sub

    Public Sub WriDataToSMIFile(ByVal row As Integer, ByVal data As Object)

        Dim project As ClsShipProject = modProject.Project
        If project.SMInputFiles Is Nothing Then Exit Sub
        If modProject.iSMI > project.SMInputFiles.Count - 1 Then Exit Sub
        Dim SMI As strSMInput = project.SMInputFiles.Item(modProject.iSMI)

        ' The row number is the grid row index that FillDataFromSMIFile fills. Rows without a case
        ' (0, 5, 11, 19, 25, 26) change no field but still mark the project changed.
        Select Case row
            Case 1              ' File name
                SMI.Name = data
            Case 2              ' File description
                SMI.Description = data
            Case 3              ' Hull geometry file name
                SMI.HFileName = data
            Case 4              ' Hull geometry data format (0-line wise; 4-column wise)
                ' The text has to match exactly the strings FillDataFromSMIFile writes. Any other
                ' text leaves the stored value unchanged.
                If data = "Line wise format (IDHF=0)" Then
                    SMI.IDHF = 0
                ElseIf data = "Column wise format (IDHF=4)" Then
                    SMI.IDHF = 4
                End If
            Case 6              ' Fore part data format (0-no forepart; 1-bulb; 2-classic)
                If data = "No fore part (ITYPF=0)" Then
                    SMI.ITYPF = 0
                ElseIf data = "Bulb (ITYPF=1)" Then
                    SMI.ITYPF = 1
                ElseIf data = "Classic (ITYPF=2)" Then
                    SMI.ITYPF = 2
                End If
            Case 7              ' Bulb/classic half length
                SMI.XBF = data
            Case 8              ' Bulb/classic half height
                SMI.ZBF = data
            Case 9              ' Bulb half length
                SMI.XBF1 = data
            Case 10             ' Bulb half height
                SMI.ZBF1 = data
            Case 12              ' After part data format (0-no aft part; 1-bulb; 2-classic; 21-combination)
                If data = "No aft part (ITYPF=0)" Then
                    SMI.ITYPA = 0
                ElseIf data = "Bulb (ITYPF=1)" Then
                    SMI.ITYPA = 1
                ElseIf data = "Classic (ITYPF=2)" Then
                    SMI.ITYPA = 2
                ElseIf data = "Combination (ITYPF=21)" Then
                    SMI.ITYPA = 21
                End If
            Case 13              ' Bulb/classic half length
                SMI.XBA = data
            Case 14              ' Bulb/classic half height
                SMI.ZBA = data
            Case 15              ' Bulb half length
                SMI.XBA1 = data
            Case 16              ' Bulb half height
                SMI.ZBA1 = data
            Case 17              ' Transom data
                SMI.XKR = data
            Case 18              ' Transom height from upper edge of bottom contour to wl
                SMI.ZKR = data
            Case 20              ' Draft
                SMI.T = data
            Case 21              ' Inclination angle
                SMI.TANG = data
            Case 22              ' Trim angle
                SMI.HANG = data
            Case 23              ' Symmetric flowfield about y-z plane (0-no, 1-yes)
                ' Any value other than "Yes" stores 0.
                If data = "Yes" Then SMI.IRR = 1 Else SMI.IRR = 0
            Case 24              ' Convergency test (0-no, 1-yes)
                If data = "Yes" Then SMI.IKN = 1 Else SMI.IKN = 0
            Case 27              ' solver type
                SMI.IAB = data
            Case 28              ' Non-cylindrical tail (IFL=0-no, 1-yes)
                If data = "Yes" Then SMI.IFL = 1 Else SMI.IFL = 0
            Case 29              ' Longutudinal shift along x-axis
                SMI.XOFF = data
            Case 30              ' Shift offset
                SMI.YOFF = data
            Case 31              ' Multiplication factor
                SMI.A1 = data
            Case 32              ' Multiplication factor
                SMI.A2 = data
            Case 33              ' Upper limit of longitudinal sections
                SMI.NLONG = data
            Case 34              ' Upper limit of transversal sections
                SMI.NTOCZ = data
        End Select

        ' Storing the item back keeps the list up to date whatever kind of type strSMInput is.
        project.SMInputFiles.Item(modProject.iSMI) = SMI            ' Update project
        modProject.IsChanged = True
        project = Nothing

    End Sub

    Public Sub FillDataFromSMIFile(ByVal iSMI As Integer)

        If modProject.Project.SMInputFiles Is Nothing Then Exit Sub
        If iSMI > modProject.Project.SMInputFiles.Count - 1 Then Exit Sub
        Dim SMI As strSMInput = modProject.Project.SMInputFiles.Item(iSMI)

        Dim strValues(34) As String
        strValues(1) = SMI.Name
        strValues(2) = SMI.Description
        strValues(3) = SMI.HFileName
        If SMI.IDHF = 0 Then
            strValues(4) = "Line wise format (IDHF=0)"
        ElseIf SMI.IDHF = 4 Then
            strValues(4) = "Column wise format (IDHF=4)"
        End If
        If SMI.ITYPF = 0 Then
            strValues(6) = "No fore part (ITYPF=0)"
        ElseIf SMI.ITYPF = 1 Then
            strValues(6) = "Bulb (ITYPF=1)"
            ' "#0.0#" keeps one to two decimals, for example 12 gives "12.0" and 0.5 gives "0.5".
            ' "#0" below gives whole numbers, for example 40 gives "40".
            strValues(7) = Format(SMI.XBF, "#0.0#")
            strValues(8) = Format(SMI.ZBF, "#0.0#")
            strValues(9) = Format(SMI.XBF1, "#0.0#")
            strValues(10) = Format(SMI.ZBF1, "#0.0#")
        ElseIf SMI.ITYPF = 2 Then
            strValues(6) = "Classic (ITYPF=2)"
            strValues(7) = Format(SMI.XBF, "#0.0#")
        End If

        If SMI.ITYPA = 0 Then
            strValues(12) = "No aft part (ITYPF=0)"
        ElseIf SMI.ITYPA = 1 Then
            strValues(12) = "Bulb (ITYPF=1)"
            strValues(13) = Format(SMI.XBA, "#0.0#")
            strValues(14) = Format(SMI.ZBA, "#0.0#")
            strValues(15) = Format(SMI.XBA1, "#0.0#")
            strValues(16) = Format(SMI.ZBA1, "#0.0#")
            strValues(17) = Format(SMI.XKR, "#0.0#")
            strValues(18) = Format(SMI.ZKR, "#0.0#")
        ElseIf SMI.ITYPA = 2 Then
            strValues(12) = "Classic (ITYPF=2)"
        ElseIf SMI.ITYPA = 21 Then
            strValues(12) = "Combination (ITYPF=21)"
            strValues(13) = Format(SMI.XBA, "#0.0#")
        End If

        strValues(20) = Format(SMI.T, "#0.0#")
        strValues(21) = Format(SMI.TANG, "#0.0#")
        strValues(22) = Format(SMI.HANG, "#0.0#")

        strValues(29) = Format(SMI.XOFF, "#0.0#")
        strValues(30) = Format(SMI.YOFF, "#0.0#")
        strValues(31) = Format(SMI.A1, "#0.0#")
        strValues(32) = Format(SMI.A2, "#0.0#")
        strValues(33) = Format(SMI.NLONG, "#0")
        strValues(34) = Format(SMI.NTOCZ, "#0")

        If SMI.IRR = 1 Then strValues(23) = "Yes" Else strValues(23) = "No"
        If SMI.IKN = 1 Then strValues(24) = "Yes" Else strValues(24) = "No"
        strValues(27) = SMI.IAB
        If SMI.IFL = 1 Then strValues(28) = "Yes" Else strValues(28) = "No"

        ' The flag stays True only while the cells below are filled; then it is as before, so an
        ' open input form goes on storing its edits.
        Dim bInterMode As Boolean = modProject.InterMode
        modProject.InterMode = True             ' Avoid Updating Data

        ' Grid row i shows strValues(i), so the grid must have at least 35 rows in template order.
        ' Entries never set above (index 0, 5, 11, 19, 25, 26 and fields not used by the chosen
        ' fore or aft type) clear their cells to Nothing.
        For i As Integer = 0 To 34              'Transfer values from the strValues array to dgvTable cells
            dgvTable.Rows(i).Cells(1).Value = strValues(i)
        Next

        modProject.InterMode = bInterMode       ' Restart updating

    End Sub

    Private Sub ctmSMIImport_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles ctmSMIImport.Click
        Application.DoEvents()
        ImportInputData("")
    End Sub

    Private Sub ImportInputData(ByVal SMIFileName As String)

        ' With an empty name the user is asked to browse. Cancelling (an empty result) ends the
        ' import.
        If SMIFileName = "" Then SMIFileName = BrowseInputFile()            ' See whether a name is defined
        If SMIFileName = "" Then Exit Sub

        Dim SMI As New strSMInput
        LoadSMInputFile(SMIFileName)            ' Load input data
        FillExplorer()                          ' Fill explorer nodes

    End Sub

    Private Sub miMeshInpDatImport_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles miMeshInpDatImport.Click
        Application.DoEvents()
        ImportInputData("")
    End Sub

    Private Sub ctmSMIExport_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles ctmSMIExport.Click, miMeshInpDatExport.Click
        Application.DoEvents()

        ' An empty name means no file was chosen, and nothing is saved.
        Dim strFileName As String = DefineSMInputFile()                 ' Define file name
        If strFileName = "" Then Exit Sub

        Dim SMI As New strSMInput
        SaveSMInputFile(strFileName)                                    ' Save input data
    End Sub

    Private Sub ctmSMICreMesh_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles ctmSMICreMesh.Click
        ' After an error the message is shown and execution carries on with the next statement.
        On Error GoTo ErrHand
        Application.DoEvents()

        Dim project As ClsShipProject = modProject.Project
        If project.SMInputFiles Is Nothing Then Exit Sub
        If modProject.iSMI > project.SMInputFiles.Count - 1 Then Exit Sub
        AppIsBusy(Cursors.WaitCursor)                           ' Give a busy cursor
        tslMDIStatus.Text = "Preparing input data..."           ' Show message
        Dim SMI As strSMInput = project.SMInputFiles.Item(modProject.iSMI)
        If Dir(SMI.Name) = "" Then
            MsgBox("Can not find " & SMI.Name & ".", MsgBoxStyle.Critical, "EVNETIX Input Error")
            AppIsBusy(Cursors.Default)                          ' Give a normal cursor
            Exit Sub
        End If
        ' The grid's current data is written over the existing input file before the solver runs,
        ' so MMG sees the latest edits. The file must already exist (checked above).
        SaveSMInputFile(SMI.Name)                               ' Save current data


        tspMDI.Value = 20
        Application.DoEvents()
        tslMDIStatus.Text = "Mesh generation in progress..."

        ' The folder and the extension-free base name go to the worker through shared fields.
        InputFilePath = sbExtract(SMI.Name, IO.Path.DirectorySeparatorChar, True)
        InputFileName = sbExtract(SMI.Name, IO.Path.DirectorySeparatorChar, False)
        InputFileName = sbExtract(InputFileName, ".", True)
        Application.DoEvents()
        Me.BackgroundWorker1.RunWorkerAsync()
        ' This handler waits here until the worker finishes, pumping messages so the form stays
        ' responsive. The mesh load below therefore runs only after MMG has exited.
        While BackgroundWorker1.IsBusy          ' Variable used for making progress information
            Application.DoEvents()
            modProject.actMDIForm.tslMDIStatus.Text = " Calculation in progress, please wait..."
        End While

        tspMDI.Value = 70
        project = Nothing                       ' Clean system memory
        tslMDIStatus.Text = "Idle..."

        ' The mesh is expected beside the input file, with the same base name and a ".msh"
        ' extension. ReloadOutputData returns quietly if that file is not there.
        ReloadOutputData(sbExtract(modProject.Project.SMInputFiles.Item(modProject.iSMI).Name, ".", True) & ".msh")    ' Load mesh data
        AppIsBusy(Cursors.Default)                              ' Give a normal cursor
        Exit Sub
ErrHand:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Run MMG")
        Resume Next
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, _
                            ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        ' Errors in the launch and read steps are raised, so RunWorkerCompleted reports them.
        Dim writer As StreamWriter
        Dim reader As StreamReader
        Dim p1 As New Process
        Dim ps1 As New ProcessStartInfo

        ' The solver is started by its base name alone, so the working folder has to be the input
        ' file's folder.
        ChDir(InputFilePath)
        ps1.FileName = "cmd"
        ps1.WindowStyle = ProcessWindowStyle.Minimized
        ps1.RedirectStandardInput = True
        ps1.RedirectStandardOutput = True
        ps1.UseShellExecute = False

        p1.StartInfo = ps1
        p1.Start()
        Application.DoEvents()

        reader = p1.StandardOutput
        writer = p1.StandardInput

        ' The command goes through cmd's standard input. MMG.EXE receives the input name without
        ' its extension.
        writer.WriteLine(SolverPath & IO.Path.DirectorySeparatorChar & "MMG.EXE " & InputFileName)
        Application.DoEvents()
        writer.WriteLine("exit")

        ' ReadToEnd returns only once cmd closes its output, which happens after the "exit" line
        ' above has been run; without that line this call would block the worker forever.
        ' The output is shown by RunWorkerCompleted, on the thread that owns txtCommand.
        e.Result = reader.ReadToEnd

        writer.Close()
        reader.Close()
    End Sub

    Private Sub backgroundWorker1_RunWorkerCompleted(ByVal sender As Object, _
                            ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If e.Error IsNot Nothing Then MsgBox("Error running MMG.EXE. backgroundWorker1", MsgBoxStyle.Critical) Else txtCommand.Text = e.Result
    End Sub

    Private Sub miMeshSolRun_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs)

        Dim FM As New RunSolForm
        With FM
            If Not modProject.Project.SMInputFiles Is Nothing Then
                Dim SMI As New strSMInput
                For Each SMI In modProject.Project.SMInputFiles
                    If Not SMI.Name Is Nothing Then
                        .clbInpFiles.Items.Add(sbExtract(SMI.Name, IO.Path.DirectorySeparatorChar, True))
                    End If
                Next
            End If
            .ShowDialog()
        End With

    End Sub

    Private Sub miMeshSolver_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles miMeshSolver.Click

        Dim FM As New RunSolForm
        With FM
            If Not modProject.Project.SMInputFiles Is Nothing Then
                Dim SMI As New strSMInput
                For Each SMI In modProject.Project.SMInputFiles
                    If Not SMI.Name Is Nothing Then
                        ' This list shows the part sbExtract returns with False, while
                        ' miMeshSolRun_Click uses True. Unnamed entries are skipped in both.
                        .clbInpFiles.Items.Add(sbExtract(SMI.Name, IO.Path.DirectorySeparatorChar, False))
                    End If
                Next
            End If
            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Closes and removes the first view form whose IDActView is the ID of the view at iView.
    ''' </summary>
    Public Function DeleteViewForm() As Integer

        Dim i As Integer = -1
        For Each frm As MainForm In OpenGLForms
            i = i + 1
            If frm.IDActView = modProject.Project.Views(iView).ID Then
                ' The index runs from 0 in step with the enumeration. Exit For is needed because
                ' removing an item while a For Each is still running over the collection would
                ' fail.
                OpenGLForms(i).Close()
                OpenGLForms.Remove(i)
                Exit For
            End If
        Next

    End Function

    Public Sub RefreshViewForms()

        For Each frm As MainForm In OpenGLForms
            frm.Text = modProject.Project.Views.Value(frm.IDView).Description    ' Show description entry in main windows title
        Next

    End Sub


    Public Sub ReloadOutputData(ByVal MeshDataFileName As String)

        On Error GoTo ErrHand
        Dim project As ClsShipProject = modProject.Project
        Application.DoEvents()
        tslMDIStatus.Text = "Preparing mesh data..."
        ' A missing mesh file ends here silently, and the status text stays on "Preparing mesh
        ' data...".
        If Dir(MeshDataFileName) = Nothing Then Exit Sub
        ' Each step uses the results of the one before it: loaded mesh, then groups, then element
        ' properties, then explorer and view.
        LoadMeshData(MeshDataFileName)                          ' Load mesh input data
        ' A mesh not listed yet (Create Mesh, Solver) is listed and its groups shown.
        Dim bNew As Boolean = True
        If project.SMOutputFiles Is Nothing Then project.SMOutputFiles = New clsSMOutput
        For i As Integer = 0 To project.SMOutputFiles.Count - 1
            If project.SMOutputFiles(i).Name = MeshDataFileName Then bNew = False : modProject.iSMO = i
        Next
        If bNew Then
            project.SMOutputFiles.AddSMOutputFile(MeshDataFileName)
            modProject.iSMO = project.SMOutputFiles.Count - 1
        End If
        tspMDI.Value = 80                                       ' Incrementing...
        tslMDIStatus.Text = "Forming standard element groups..."
        FormStdEleGroups(modProject.iSMO)
        tspMDI.Value = 90                                       ' Incrementing...
        tslMDIStatus.Text = "Evaluating properties..."
        EvalEleProperties()
        If bNew Then AddGroupsToView()
        FillExplorer()                                          ' Fill explorer nodes
        IsChanged = True                                        ' We changed mesh form program
        tslMDIStatus.Text = "Refreshing active view..."
        project.Views.RefreshActiveView()
        tspMDI.Value = 100
        project = Nothing
        Exit Sub
ErrHand:
        MsgBox(Err.Description & "-ReloadOutputData", MsgBoxStyle.Information)
        Resume Next
    End Sub

    Private Sub cmbEntities_SelectedIndexChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles cmbEntities.SelectedIndexChanged
        dgvTable.EndEdit()                                                                          ' Commit an open edit into the section it was opened on
        iEntity = cmbEntities.SelectedIndex                                                         ' Redefine an active hull lines entity
        If Not Project.Views.Item(iView).hulGroups Is Nothing Then
            If Project.Views.Item(iView).hulGroups.Count > 0 Then
                actOpenGL.openGLControl1.entities.Clear()                                               ' Do not use any entity list
                actOpenGL.openGLControl1.Invalidate()
                ' Only the first hull group is drawn, and only the selected entity within it.
                DrawHullLines(Project.Views.Item(iView).hulGroups.Item(0), True, iEntity)               ' Draw only current one
                ' Display lists must be rebuilt after drawing so they match the new entity list.
                actOpenGL.openGLControl1.model.FormAllDisplayLists()                                    ' Create the display lists based on the current entity list
                actOpenGL.openGLControl1.DrawScene(1.0F, True)                                          ' Redraw it
                actOpenGL.openGLControl1.Refresh()                                                      ' Instruct the view to redraw itself
                ' The model size is updated before ZoomFit so the fit uses the new extents.
                actOpenGL.openGLControl1.model.UpdateModelSize()                                        ' Update model size data
                actOpenGL.openGLControl1.ZoomFit()                                                      ' Zoom on the model
            End If
        End If
        ' This runs even when there are no hull groups to draw.
        FillDataTable(dgvTable)                                                                     ' Fill DataTable object with active entity data

    End Sub


End Class
