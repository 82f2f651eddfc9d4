' Connects the MDI parent's toolbar buttons and explorer tree to the active OpenGL view and to the
' project data. Most handlers pass the clicked control along as sender to shared routines, which
' tell the buttons apart by that argument. SetView does the same thing by matching control names.
' FillExplorer rebuilds the tree from Project and stores each node's kind and indices in its Tag
' as slash-separated text. fgExplorer_AfterSelect splits that Tag again to choose a context menu
' and set modProject indices, and redraws go through the overridden Refresh so that the MDI
' children repaint too.
Imports bv.common.Win
Imports bv.common
Imports System.Math

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

#Region "View"
    ''' <summary>
    ''' Picks the camera preset from the sender's Name, so a menu item (miVie...) and a toolbar
    ''' button (tbbVie...) with the same suffix share one branch. A name that matches no branch
    ''' leaves the camera alone but still refreshes. The late-bound sender.name lookup needs Option
    ''' Strict Off.
    ''' </summary>
    Private Sub SetView(ByVal sender As Object)
        Dim act As MainForm = modDrawings.actOpenGL
        If sender.name = "miVieIsoFront" Or sender.name = "tbbVieIsoFront" Then
            act.openGLControl1.IsoForeView()
        ElseIf sender.name = "miVieIsoBack" Or sender.name = "tbbVieIsoBack" Then
            act.openGLControl1.IsoAftView()
        ElseIf sender.name = "miVieFront" Or sender.name = "tbbVieFront" Then
            act.openGLControl1.FrontView()
        ElseIf sender.name = "miVieBack" Or sender.name = "tbbVieBack" Then
            act.openGLControl1.BackView()
        ElseIf sender.name = "miVieLeft" Or sender.name = "tbbVieLeft" Then
            act.openGLControl1.LeftView()
        ElseIf sender.name = "miVieRight" Or sender.name = "tbbVieRight" Then
            act.openGLControl1.RightView()
        ElseIf sender.name = "miVieTop" Or sender.name = "tbbVieTop" Then
            act.openGLControl1.TopView()
        ElseIf sender.name = "miVieBottom" Or sender.name = "tbbVieBottom" Then
            act.openGLControl1.BottomView()
        End If
        act = Nothing
        ' Goes through the Refresh override below, so the child window that holds the OpenGL
        ' control repaints with the new camera.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Mono invalidates only the direct children on Refresh, so the views in the MDI children
    ''' are refreshed here as well.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        ' Each MDI child is refreshed explicitly, because the base call alone does not reach them
        ' under Mono.
        For Each f As Form In MdiChildren
            f.Refresh()
        Next
    End Sub
#End Region
#Region "Shading"
    ''' <summary>
    ''' A single handler serves all six shading buttons, and ShadingOptions gets the clicked button
    ''' to tell them apart.
    ''' </summary>
    Private Sub tbbShading_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbShaded.Click, tbbShaEdges.Click, tbbFilEdges.Click, tbbFilled.Click, tbbWireframe.Click, tbbNormals.Click
        ShadingOptions(sender)
    End Sub
#End Region
#Region "Projection"
    ''' <summary>
    ''' Both projection buttons share this handler, and ProjectionMode receives the clicked button
    ''' as sender.
    ''' </summary>
    Private Sub Projection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbProParallel.Click, tbbProPerspective.Click
        ProjectionMode(sender)
    End Sub
#End Region
#Region "Enable selection"
    Private Sub tbbSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbSelection.Click
        With modDrawings.actOpenGL.openGLControl1
            ' The handler flips Checked itself, so the button's checked state is the only record
            ' of whether selection mode is on.
            If sender.Checked = True Then
                sender.Checked = False
                ' Leaving selection mode turns display lists back on and clears the control's
                ' current action.
                .model.DisplayListMode(True)
                .action = openglFramework.OpenGLControl.actionType.None
            Else
                sender.Checked = True
                .action = openglFramework.OpenGLControl.actionType.SelectionBox
                ' Display lists stay off for as long as selection mode is active, and the branch
                ' above turns them back on.
                .model.DisplayListMode(False)
                .action = openglFramework.OpenGLControl.actionType.FinishSelectionZoomWindow
            End If
        End With
    End Sub
#End Region
#Region "Zoom/Pan/Rotate"
    Private Sub miZoomPanRotate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbZoom.Click, tbbPan.Click, tbbRotate.Click, tbbZoomWindow.Click, tbbZoomFit.Click
        ZoomPanRotate(sender)
    End Sub
#End Region
#Region "Explorer"
    Private Sub tbbShoExplorer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbShoExplorer.Click
        miShowExplorer_Click(sender, e)
    End Sub
#End Region
#Region "Command window"
    Private Sub tbbShowCommand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbShowCommand.Click
        miShoComPrompt_Click(sender, e)
    End Sub
#End Region
#Region "Data Table"
    Private Sub tbbShoHideTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbShoHideTable.Click
        ' Hiding the table also hides its label, entity combo and splitter, and docks the explorer
        ' with Fill so it takes the freed space. Showing the table docks the explorer with Top
        ' again.
        If tbbShoHideTable.Checked = True Then
            tbbShoHideTable.Checked = False

            lblDataTable.Visible = False
            dgvTable.Visible = False
            cmbEntities.Visible = False
            splTable.Visible = False

            fgExplorer.Dock = DockStyle.Fill
        Else
            tbbShoHideTable.Checked = True

            lblDataTable.Visible = True
            dgvTable.Visible = True
            cmbEntities.Visible = True
            splTable.Visible = True

            fgExplorer.Dock = DockStyle.Top
        End If
    End Sub
#End Region
#Region "Arrange windows"
    Private Sub tbbWiindows_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbTileWinHorizontally.Click, tbbTileWinVertically.Click, tbbCasWindows.Click
        ArangeWindows(sender)
    End Sub
#End Region
#Region "Copy model to clipboard"
    Private Sub tbbCopyWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbCopyWindow.Click
        ' Display lists are switched off and the window is redrawn before the image is copied, so
        ' the copy is taken from a frame drawn without them. Afterwards display lists are restored
        ' and the window is redrawn again.
        AppIsBusy(Cursors.WaitCursor)
        modDrawings.actOpenGL.openGLControl1.DisplayListsMode = False
        Me.Refresh()
        modDrawings.actOpenGL.openGLControl1.ImageCopyToClipboard()
        modDrawings.actOpenGL.openGLControl1.DisplayListsMode = True
        Me.Refresh()
        AppIsBusy(Cursors.Default)
    End Sub
#End Region
#Region "Edit Model"
    Private Sub tbbMirModel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbMirModel.Click
        tslMDIStatus.Text = "Mirroring model, please wait..."
        ' A negative iView means there is no active view, so there is nothing to mirror.
        If iView < 0 Then Exit Sub
        AppIsBusy(Cursors.WaitCursor)
        ' Toggles the Mirror flag of the active view and keeps the button's check mark in step
        ' with it.
        If Project.Views(iView).Mirror = True Then
            Project.Views(iView).Mirror = False
            sender.checked = False
        Else
            Project.Views(iView).Mirror = True
            sender.checked = True
        End If
        ' Rebuilds the active view, then recomputes the model size before ZoomFit so the camera
        ' frames the mirrored geometry.
        Project.Views.RefreshActiveView()
        With actOpenGL.openGLControl1
            .model.UpdateModelSize()
            .ZoomFit()
        End With
        Me.Refresh()
        AppIsBusy(Cursors.Default)
        tslMDIStatus.Text = "Idle"
    End Sub
#End Region
#Region "Explorer"
    Private Sub fgExplorer_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles fgExplorer.AfterSelect
        With fgExplorer
            ' The menu is cleared first, so a deselected node, or a tag that the branches below
            ' change nothing for, leaves no stale menu attached.
            .ContextMenuStrip = Nothing
            If .SelectedNode Is Nothing Then Exit Sub
            Dim elements() As String
            ' The first slash-separated part of the Tag is the node kind written by FillExplorer,
            ' for example "HL", "SMI", "IG" or "HLNode". Root nodes and property headers carry Tag
            ' -1, so they fall through to the final Else and get ctmView.
            elements = ParseLine(fgExplorer.SelectedNode.Tag, "/")
            Dim ent As String
            ent = elements(0)
            Dim element() As String
            ' FullPath is split on backslash, the tree's path separator, so element(0) is the root
            ' node's text, element(1) the next level, and so on.
            element = ParseLine(fgExplorer.SelectedNode.FullPath, "\")
            If ent = "HLNode" Then
                .ContextMenuStrip = ctmHullLines
            ElseIf ent = "HL" Then
                modProject.iHull = CInt(Val(sbExtract(fgExplorer.SelectedNode.Tag, "/", False)))
                ' "HL" tags occur both for hull files under HULL LINES and for HL groups under
                ' MESH DATA, so the root text decides which menu applies.
                If element(0) = "HULL LINES" Then
                    .ContextMenuStrip = ctmHullLineFiles
                Else
                    .ContextMenuStrip = ctmGroups
                End If
            ElseIf ent = "SMINode" Then
                .ContextMenuStrip = ctmSMInput
            ElseIf ent = "SMI" Then
                .ContextMenuStrip = ctmSMInput
                modProject.iSMI = CInt(Val(sbExtract(fgExplorer.SelectedNode.Tag, "/", False)))
            ElseIf ent = "MSHNode" Or ent = "SMO" Then
                .ContextMenuStrip = ctmMeshData
            ElseIf ent = "Groups" Then
                .ContextMenuStrip = ctmGroups
            ElseIf ent = "IG" Or ent = "Element Groups" Then
                ' For group nodes, a path whose second part is "Views" gets the group menu only
                ' when its third part equals the active OpenGL window's caption. Any other view
                ' gets the view menu.
                If element(1) = "Views" Then
                    If element(2) = actOpenGL.Text Then
                        .ContextMenuStrip = ctmGroups
                    Else
                        .ContextMenuStrip = ctmView
                    End If
                Else
                    .ContextMenuStrip = ctmGroups
                End If
            Else
                .ContextMenuStrip = ctmView
            End If
        End With
    End Sub
    ''' <summary>
    ''' Clears and rebuilds the whole tree from Project, so the tree should be refilled after any
    ''' change to views, files, groups or properties. On any error a message box names this routine,
    ''' and Resume Next carries on with the statement after the one that failed, which can leave the
    ''' tree partly built.
    ''' </summary>
    Public Sub FillExplorer()
        On Error GoTo Err_
        With fgExplorer
            Dim nodHul As TreeNode
            Dim i, n As Integer
            Dim iOff As Integer

            iOff = -1
            i = -1
            .Nodes.Clear()
            Dim vie As clsView
            Dim nodCol As TreeNode
            'add the VIEWS node
            nodHul = fgExplorer.Nodes.Add("VIEWS")
            nodHul.Tag = -1
            n = -1
            Dim t As Integer
            t = -1
            ' n counts from 0 in the same order as Project.Views, so "VI/n" matches
            ' Project.Views(n). Visible views are shown bold on cyan.
            For Each vie In Project.Views
                n = n + 1
                nodCol = nodHul.Nodes.Add(vie.Description)
                nodCol.Tag = "VI/" & n.ToString
                If Project.Views(n).IsVisible = True Then
                    nodCol.NodeFont = New Font("Tahoma", 10, FontStyle.Bold)
                    nodCol.BackColor = Color.Cyan
                Else
                    nodCol.Checked = False
                    nodCol.NodeFont = New Font("Tahoma", 10, FontStyle.Regular)
                    nodCol.BackColor = .BackColor
                End If
            Next

            nodHul = fgExplorer.Nodes.Add("HULL LINES")
            nodHul.Tag = "HLNode"
            ' Each file root is added even when its collection is Nothing, so the tree always has
            ' the same top-level nodes.
            If Not Project.HullFiles Is Nothing Then
                iOff = 2
                Dim cod As strHullFile = New strHullFile
                For i = 0 To Project.HullFiles.Count - 1
                    cod = Project.HullFiles.HullFile(i)
                    nodCol = nodHul.Nodes.Add(sbExtract(cod.Name, IO.Path.DirectorySeparatorChar, False))
                    nodCol.Tag = "HL/" & i.ToString
                Next
            End If
            nodHul = fgExplorer.Nodes.Add("INPUT DATA")
            nodHul.Tag = "SMINode"
            If Not Project.SMInputFiles Is Nothing Then
                iOff = 2
                Dim cod As strSMInput = New strSMInput
                For i = 0 To Project.SMInputFiles.Count - 1
                    cod = Project.SMInputFiles(i)
                    nodCol = nodHul.Nodes.Add(sbExtract(cod.Name, IO.Path.DirectorySeparatorChar, False))
                    nodCol.Tag = "SMI/" & i.ToString
                Next
            End If
            'add the mesh data
            nodHul = fgExplorer.Nodes.Add("MESH DATA")
            nodHul.Tag = "MSHNode"
            Dim nod As TreeNode = nodHul
            Dim nodOGr As TreeNode
            Dim iGrp, iPP, iP, iGHL As Integer
            ' Only the output file whose index equals iSMO gets child nodes for groups and
            ' properties. Every other output file appears as a single node.
            If Not Project.SMOutputFiles Is Nothing Then
                iOff = 2
                Dim cod As strSMOutput = New strSMOutput
                For i = 0 To Project.SMOutputFiles.Count - 1
                    nodHul = nod
                    cod = Project.SMOutputFiles.Item(i)
                    nodCol = nodHul.Nodes.Add(sbExtract(cod.Name, IO.Path.DirectorySeparatorChar, False))
                    nodCol.Tag = "SMO/" & i.ToString
                    If iSMO = i Then
                        nodOGr = nodCol.Nodes.Add("GROUPS")
                        nodOGr.Tag = "Groups"
                        Dim grp As clsGroup
                        iGrp = -1
                        iPP = -1
                        ' HL groups are numbered by a counter over HL groups only, while IG groups
                        ' are tagged with their own ID. For example, groups [HL, IG with ID 7, HL]
                        ' under file 0 give tags HL/0/0, IG/0/7 and HL/0/1. GroupDesc uses the
                        ' same HL-style counting.
                        For Each grp In Project.Groups
                            nodHul = nodOGr.Nodes.Add(grp.Description)
                            If grp.Type = "HL" Then
                                iGrp = iGrp + 1
                                nodHul.Tag = "HL/" & i.ToString & "/" & iGrp.ToString
                                iGHL = iGrp
                            ElseIf grp.Type = "IG" Then
                                iPP = iPP + 1
                                nodHul.Tag = "IG/" & i.ToString & "/" & grp.ID.ToString
                                iGHL = grp.ID
                                ' IG groups visible in the current display are shown bold on misty
                                ' rose, and the rest in regular type on the tree's background.
                                If IsGroupVisible("IG", iGHL) = True Then
                                    nodHul.NodeFont = New Font("Tahoma", 10, FontStyle.Bold)
                                    nodHul.BackColor = Color.MistyRose
                                Else
                                    nodHul.NodeFont = New Font("Tahoma", 10, FontStyle.Regular)
                                    nodHul.BackColor = .BackColor
                                End If
                            End If
                        Next
                        nodOGr = nodCol.Nodes.Add("POINT PROPERTIES")
                        nodOGr.Tag = -1
                        Dim P As clsProperty
                        iP = -1
                        For Each P In Project.PoiProperties
                            iP = iP + 1
                            nodHul = nodOGr.Nodes.Add(P.Description)
                            nodHul.Tag = "IPP/" & i.ToString & "/" & iP.ToString
                            ' Highlighting is applied only when iView is a valid view index.
                            ' Otherwise the nodes keep the tree's default font and colour.
                            If iView >= 0 And iView < Project.Views.Count Then
                                ' The view's PoiPropID is compared with the node's position iP in
                                ' Project.PoiProperties, so that position is what the view stores.
                                If Project.Views(iView).PoiPropID = iP Then
                                    nodHul.NodeFont = New Font("Tahoma", 10, FontStyle.Bold)
                                    nodHul.BackColor = Color.SkyBlue
                                Else
                                    nodHul.NodeFont = New Font("Tahoma", 10, FontStyle.Regular)
                                    nodHul.BackColor = .BackColor
                                End If
                            End If
                        Next
                        nodOGr = nodCol.Nodes.Add("ELEMENT PROPERTIES")
                        nodOGr.Tag = -1
                        Dim E As clsProperty
                        Dim iE As Integer
                        iE = -1
                        For Each E In Project.Properties
                            iE = iE + 1
                            nodHul = nodOGr.Nodes.Add(E.Description)
                            nodHul.Tag = "IP/" & i.ToString & "/" & iE.ToString
                            If iView >= 0 And iView < Project.Views.Count Then
                                ' Here the view's PropID is matched against the position iE in
                                ' Project.Properties, in the same way as for point properties.
                                If Project.Views(iView).PropID = iE Then
                                    nodHul.NodeFont = New Font("Tahoma", 10, FontStyle.Bold)
                                    nodHul.BackColor = Color.SkyBlue
                                Else
                                    nodHul.NodeFont = New Font("Tahoma", 10, FontStyle.Regular)
                                    nodHul.BackColor = .BackColor
                                End If
                            End If
                        Next
                    End If
                Next
            End If
            ' Expanding every node shows the freshly built tree fully opened after each rebuild.
            .ExpandAll()
        End With
        Exit Sub
Err_:
        MsgBox(Err.Description & " FillExplorer", MsgBoxStyle.Information)
        Resume Next
    End Sub
    ''' <summary>
    ''' Returns the description of the Index-th group (counting from 0) among the groups of the
    ''' given Type. For example, with groups [HL "A", IG "B", HL "C"], Index 1 and Type "HL" give
    ''' "C". An out-of-range Index gives an empty string, and the result is typed Object because no
    ''' return type is declared.
    ''' </summary>
    Private Function GroupDesc(ByVal Index As Integer, ByVal Type As String)
        Dim name As String = ""
        Dim i As Integer
        i = -1
        Dim group As clsGroup
        For Each group In Project.Groups
            If group.Type = Type Then
                i = i + 1
                If i = Index Then Return group.Description
            End If
        Next
        Return name
    End Function

    ''' <summary>
    ''' Double-click handling for the tree is done entirely by ExplorerDoubleClick.
    ''' </summary>
    Private Sub fgExplorer_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgExplorer.DoubleClick
        ExplorerDoubleClick()
    End Sub
#End Region

End Class
