' Handles double-clicks and context-menu commands on the project explorer tree fgExplorer. Each
' node's Tag is a slash-separated string: the first part names the object type (HL, IG, IP, IPP,
' SMI, SMO, VI), and the part sbExtract returns with False is an index or ID. Handlers branch on
' that type and act on Project collections through the shared indices iView, iHull, iSMI and iSMO.
' Group commands edit the hull and element group lists of Project.Views(iView) and then refresh
' the active OpenGL window. SM input commands change Project.SMInputFiles and then rebuild the
' tree with FillExplorer.
Imports System.Xml

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the wait cursor on entry and resets it before every Exit Sub and at the end.
    ''' </summary>
    Private Sub ExplorerDoubleClick()

        AppIsBusy(System.Windows.Forms.Cursors.WaitCursor)

        Dim tagParts(), line() As String
        Dim tagType As String
        Dim inx As Integer
        Dim doc As XmlDocument
        Dim acForm As MainForm
        Dim bAlready As Boolean
        Dim viewDescription As String

        If fgExplorer.SelectedNode Is Nothing Then
            AppIsBusy(Cursors.Default)
            Exit Sub
        End If
        With fgExplorer
            .ContextMenuStrip = Nothing
            If .SelectedNode Is Nothing Then
                AppIsBusy(Cursors.Default)
                Exit Sub
            End If

            'hent information fra explorerens tag
            tagParts = ParseLine(fgExplorer.SelectedNode.Tag, "/")
            tagType = tagParts(0) 'Object typen ligesom HLN for hull i ten type ***
            line = ParseLine(fgExplorer.SelectedNode.FullPath, "\")
            Select Case tagType
                ' HLNode tags are matched here so that a double-click on them does nothing.
                Case "HLNode"
                Case "HL" 'Hull/Element groups
                    'Update Table Datagrid form
                    iHull = Val(sbExtract(fgExplorer.SelectedNode.Tag, "/", False))
                    FillEntComboBox(cmbEntities, iHull)
                    'update viewed groups in the current view
                    ctmGroAddToView_Click(Nothing, Nothing)
                    ' Shows the side table panel and docks the tree to the top; the SMI branch
                    ' below does the same.
                    tbbShoHideTable.Checked = True
                    lblDataTable.Visible = True
                    dgvTable.Visible = True
                    cmbEntities.Visible = True
                    splTable.Visible = True
                    fgExplorer.Dock = DockStyle.Top
                Case "SMI" 'smi  input
                    iSMI = Val(sbExtract(fgExplorer.SelectedNode.Tag, "/", False))
                    doc = New XmlDocument
                    ' A fresh XmlDocument is loaded from the Templates folder under AppPath on
                    ' each double-click, and the template fill runs before the deck's own data
                    ' fill.
                    doc.Load(IO.Path.Combine(AppPath, "Templates", "mgvini.xml"))
                    FillShiAndMeshTemplate(doc)
                    FillDataFromSMIFile(iSMI)
                    tbbShoHideTable.Checked = True
                    lblDataTable.Visible = True
                    dgvTable.Visible = True
                    cmbEntities.Visible = True
                    splTable.Visible = True
                    fgExplorer.Dock = DockStyle.Top
                Case "SMO" 'smo
                    iSMO = Val(sbExtract(fgExplorer.SelectedNode.Tag, "/", False))
                    ' The SMO index picks an output file, and only its Name is passed on for
                    ' reloading.
                    ReloadOutputData(Project.SMOutputFiles(iSMO).Name)
                Case "IP", "IPP" '(Integer Property)
                    ' The property handler reads the IP or IPP type and ID from the selected node
                    ' itself.
                    ctmExpSetVieProperty_Click(Nothing, Nothing)
                Case "IG", "Element Groups" 'Integer Groups (Element groups)
                    'toggle select group to the current view
                    inx = sbExtract(fgExplorer.SelectedNode.Tag, "/", False)
                    If IsGroupVisible("IG", inx) Then
                        ctmGroRemFromActView_Click(Nothing, Nothing)
                    Else
                        ctmGroAddToView_Click(Nothing, Nothing)
                    End If
                Case "VI"

                    bAlready = False
                    ' Convert.ToInt32 raises an error on a non-numeric index, unlike the Val calls
                    ' in the other branches.
                    iView = Convert.ToInt32(sbExtract(fgExplorer.SelectedNode.Tag, "/", False))
                    viewDescription = Project.Views(iView).Description
                    ' An open view window is found by comparing its caption with the view
                    ' description. The first match is activated and the method returns, so two
                    ' views with equal descriptions lead to the same window.
                    For Each acForm In OpenGLForms
                        If viewDescription = acForm.Text Then
                            bAlready = True
                            acForm.Activate()
                            AppIsBusy(Cursors.Default)
                            Exit Sub
                        End If
                    Next acForm

                    'if window is not actived by now thin open view form
                    If Not bAlready Then
                        ' Only reached when no open window's caption matched the description.
                        ShowOpenGLView(iView)
                    End If
            End Select
        End With
        AppIsBusy(Cursors.Default)
    End Sub

    Private Sub ctmExpCreView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmExpCreView.Click
        ' DoEvents processes pending window messages before the work starts; the other handlers
        ' begin the same way.
        Application.DoEvents()
        CreateNewView()
    End Sub
    ''' <summary>
    ''' Deletes a view only for a VI tag whose index is below Views.Count, then refreshes the
    ''' controls and view forms.
    ''' </summary>
    Private Sub ctmVieDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmVieDelete.Click
        Application.DoEvents()
        Dim tagType As String
        Dim inx As Integer
        With fgExplorer
            ' sbExtract with True gives the type part of the tag.
            tagType = sbExtract(.SelectedNode.Tag, "/", True)
            inx = Val(sbExtract(.SelectedNode.Tag, "/", False))

            If tagType = "VI" Then
                If Not Project.Views Is Nothing Then
                    If inx < Project.Views.Count Then
                        iView = inx
                        ' The form is deleted while the view is still at iView. After RemoveAt,
                        ' later views move down one place, so iView is reset to -1 or to the
                        ' position of the active OpenGL window.
                        DeleteViewForm()
                        Project.Views.RemoveAt(inx)
                        iView = -1
                        If actOpenGL IsNot Nothing Then iView = actOpenGL.ViewPosition()
                    End If
                    RefreshControls()
                    RefreshViewForms()
                End If
            End If
        End With
    End Sub
    Private Sub ctmExpRenActView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmVieRename.Click
        Application.DoEvents()
        Dim tagType As String
        Dim inx As Integer
        With fgExplorer
            tagType = sbExtract(.SelectedNode.Tag, "/", True)
            inx = Val(sbExtract(.SelectedNode.Tag, "/", False))

            If tagType = "VI" Then
                If Not Project.Views Is Nothing Then
                    If inx < Project.Views.Count Then
                        ' ExplorerDoubleClick finds a view's open window by matching its caption
                        ' against this description.
                        Project.Views(inx).Description = InputBox("Type in view name.", "Rename View", Project.Views(inx).Description)
                    End If
                    RefreshControls()
                    RefreshViewForms()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Tells whether a group is in the current view. A view lists either hull or element groups.
    ''' Mode is Hull when only hulGroups has items, Element when only elmGroups does, Empty when
    ''' neither does, and stays "" when both do. HL IDs are searched only in Hull or Empty mode and
    ''' IG IDs only in Element or Empty mode. Example: hulGroups {2}, elmGroups Nothing gives Hull,
    ''' so HL 2 is True and IG 2 is False.
    ''' </summary>
    Private Function IsGroupVisible(ByVal actTag As String, ByVal actTagID As Integer) As Boolean
        ' Any error shows a message box, and Resume Next continues with the statement after the
        ' failing one.
        On Error GoTo Err

        ' With no current view the function returns its default, False.
        If iView < 0 Then
            Exit Function
        End If
        Application.DoEvents()
        Dim ent As Integer
        Dim visMode As String
        With fgExplorer
            visMode = ""
            With Project.Views(iView)
                ' Nothing and an empty list count the same when the mode is derived.
                If .elmGroups Is Nothing Then
                    visMode = "Hull" 'Hull groups
                Else
                    If .elmGroups.Count = 0 Then
                        visMode = "Hull" 'Hull groups
                    End If
                End If
                If .hulGroups Is Nothing Then
                    If visMode = "Hull" Then
                        visMode = "Empty"
                    Else
                        visMode = "Element" 'Element groups
                    End If
                Else
                    If .hulGroups.Count = 0 Then
                        If visMode = "Hull" Then
                            visMode = "Empty"
                        Else
                            visMode = "Element" 'Element groups
                        End If
                    End If
                End If
                If actTag = "HL" Then
                    If visMode = "Hull" Or visMode = "Empty" Then
                        If .hulGroups IsNot Nothing Then
                            For ent = 0 To .hulGroups.Count - 1
                                If actTagID = .hulGroups(ent) Then
                                    IsGroupVisible = True
                                    Exit Function
                                End If
                            Next ent
                        End If
                    End If
                ElseIf actTag = "IG" Then 'element groups
                    If visMode = "Element" Or visMode = "Empty" Then
                        If .elmGroups IsNot Nothing Then
                            For ent = 0 To .elmGroups.Count - 1
                                ' Non-matching IDs skip to the next entry; the first match returns
                                ' True.
                                If actTagID <> .elmGroups(ent) Then Continue For
                                IsGroupVisible = True
                                Exit Function
                            Next ent
                        End If
                    End If
                End If
            End With
        End With
        Exit Function
Err:
        MsgBox(Err.Description, vbInformation, "IsGroupVisible")
        Resume Next
    End Function
    ''' <summary>
    ''' Adds the selected group to the current view, deriving the same mode as IsGroupVisible. A
    ''' hull group replaces whatever hull list the view had and switches to the front view. An
    ''' element group is appended if missing. When the view holds both kinds, mode is "" and nothing
    ''' is added, but the refresh still runs.
    ''' </summary>
    Private Sub ctmGroAddToView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmGroAddToView.Click
        On Error GoTo Err
        Application.DoEvents()
        Dim tagParts(), actTag As String
        Dim actTagID As Integer
        Dim bALready As Boolean
        Dim ent As Integer
        Dim visMode As String

        With fgExplorer
            tagParts = ParseLine(.SelectedNode.Tag, "/")
            actTag = tagParts(0)
            ' Convert.ToInt32 raises an error on a non-numeric index, and the On Error handler
            ' then shows it.
            actTagID = Convert.ToInt32(sbExtract(.SelectedNode.Tag, "/", False))
            bALready = False
            visMode = ""
            With Project.Views(iView)
                If .elmGroups Is Nothing Then
                    visMode = "Hull" 'Hull groups
                Else
                    If .elmGroups.Count = 0 Then
                        visMode = "Hull" 'Hull groups
                    End If
                End If
                If .hulGroups Is Nothing Then
                    If visMode = "Hull" Then
                        visMode = "Empty"
                    Else
                        visMode = "Element" 'Element groups
                    End If
                Else
                    If .hulGroups.Count = 0 Then
                        If visMode = "Hull" Then
                            visMode = "Empty"
                        Else
                            visMode = "Element" 'Element groups
                        End If
                    End If
                End If
                If actTag = "HL" Then
                    If visMode = "Hull" Or visMode = "Empty" Then
                        ' Each list is created on first use.
                        If .hulGroups Is Nothing Then

                            .hulGroups = New clsEntities
                        End If
                        For ent = 0 To .hulGroups.Count - 1
                            If actTagID = .hulGroups(ent) Then
                                bALready = True
                            End If
                        Next ent
                        If Not bALready Then
                            ' Clearing first leaves exactly one hull group in the view. Example:
                            ' {4} plus HL 7 gives {7}.
                            .hulGroups.Clear()
                            .hulGroups.Add(actTagID)
                        End If
                        ' Runs whether or not the hull group was already present.
                        SetView(miVieFront)
                    End If
                ElseIf actTag = "IG" Then 'element groups
                    'so Element groups
                    If visMode = "Element" Or visMode = "Empty" Then
                        If .elmGroups Is Nothing Then
                            .elmGroups = New clsEntities
                        End If
                        For ent = 0 To .elmGroups.Count - 1
                            If actTagID = .elmGroups(ent) Then
                                bALready = True
                            End If
                        Next ent
                        If Not bALready Then
                            ' Element groups accumulate, and duplicates are kept out. Example:
                            ' {1,3} plus IG 3 stays {1,3}.
                            .elmGroups.Add(actTagID)
                        End If
                    End If
                End If
            End With
            ' The active view is rebuilt from the group lists, then the model size is recomputed,
            ' then the camera zooms to fit. Group removal below uses the same order.
            Project.Views.RefreshActiveView()
            actOpenGL.openGLControl1.model.UpdateModelSize()
            actOpenGL.openGLControl1.ZoomFit()
            Me.Refresh()
            RefreshControls()
            AppIsBusy(Cursors.Default)
        End With
        Exit Sub
Err:
        MsgBox(Err.Description, vbInformation, "ctmGroAddToView_Click")
        Resume Next
    End Sub
    ''' <summary>
    ''' Removes the first entry equal to the selected ID from the view's hull or element list,
    ''' depending on the tag type. Other tag types change nothing.
    ''' </summary>
    Private Sub ctmGroRemFromActView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmGroRemFromActView.Click

        tslMDIStatus.Text = "Removeing selected group from active view, please wait..."
        Application.DoEvents()

        Dim tagParts(), actTag As String
        Dim actTagID As Integer
        Dim ent As Integer
        With fgExplorer
            tagParts = ParseLine(.SelectedNode.Tag, "/")
            actTag = tagParts(0)
            actTagID = Val(sbExtract(.SelectedNode.Tag, "/", False))
            With Project.Views(iView)
                If actTag = "HL" Then
                    If Not .hulGroups Is Nothing Then
                        For ent = 0 To .hulGroups.Count - 1
                            If actTagID = .hulGroups(ent) Then
                                .hulGroups.RemoveAt(ent)
                                Exit For
                            End If
                        Next ent
                        ' An emptied list is set back to Nothing. The mode checks treat that like
                        ' an empty list, so the view can take the other group kind again. Example:
                        ' hulGroups {3} minus 3 becomes Nothing.
                        If .hulGroups.Count = 0 Then
                            .hulGroups = Nothing
                        End If
                    End If
                ElseIf actTag = "IG" Then
                    If Not .elmGroups Is Nothing Then

                        For ent = 0 To .elmGroups.Count - 1
                            If actTagID = .elmGroups(ent) Then
                                .elmGroups.RemoveAt(ent)
                                Exit For
                            End If
                        Next ent
                        If .elmGroups.Count = 0 Then
                            .elmGroups = Nothing
                        End If
                    End If
                End If
            End With
            RefreshControls()
            Project.Views.RefreshActiveView()
            actOpenGL.openGLControl1.model.UpdateModelSize()
            actOpenGL.openGLControl1.ZoomFit()
            Me.Refresh()
            AppIsBusy(Cursors.Default)
        End With
        ' Restores the status text set at the start.
        tslMDIStatus.Text = "Idle"
    End Sub
    ''' <summary>
    ''' Prompts for a new description for each group whose type equals the tag type and whose ID
    ''' (IG) or running count (other types) equals the tag index.
    ''' </summary>
    Private Sub ctmGroRename_Click(sender As Object, e As EventArgs) Handles ctmGroRename.Click
        AppIsBusy(Cursors.WaitCursor)
        Application.DoEvents()

        Dim actTag As String
        Dim selID, inx, cnt As Integer
        With fgExplorer
            If .SelectedNode Is Nothing Then Exit Sub
            actTag = ParseLine(.SelectedNode.Tag, "/")(0)
            selID = Convert.ToInt32(sbExtract(.SelectedNode.Tag, "/", False))
            cnt = -1
            ' An IG tag ends in the group ID; an HL tag counts only groups of its type, so with
            ' types HL, IG, HL the HL node with index 1 renames item 2.
            For inx = 0 To Project.Groups.Count - 1
                If actTag = Project.Groups.Item(inx).Type Then
                    cnt += 1
                    If If(actTag = "IG", Project.Groups.Item(inx).ID, cnt) = selID Then
                        ' The suggested text uses cnt, the group's position among groups of the
                        ' same type, so an IG group is offered its type position rather than its
                        ' ID.
                        Dim descript As String = InputBox("Type in new group description.", , "Group-" & cnt.ToString)
                        ' An empty reply leaves the description unchanged and ends the method
                        ' before the refresh.
                        If descript = "" Then
                            Exit Sub
                        Else

                            Project.Groups.Item(inx).Description = descript
                        End If
                    End If
                End If
            Next inx
            RefreshControls()
            AppIsBusy(Cursors.Default)
        End With
    End Sub
    ''' <summary>
    ''' Lets the user pick a group colour, then switches the current view to group colouring and
    ''' refreshes it.
    ''' </summary>
    Private Sub ctmGroChaColor_Click(sender As Object, e As EventArgs) Handles ctmGroChaColor.Click

        AppIsBusy(Cursors.WaitCursor)
        Application.DoEvents()

        If Project.Groups Is Nothing Then Exit Sub

        ' The tag index is a position in Project.Groups; an IG tag's is the group ID.
        Dim inx As Integer = Int(sbExtract(fgExplorer.SelectedNode.Tag, "/", False))
        ' For an IG tag, the default indexer is given the ID, and IndexOf turns the returned group
        ' into its list position. If IndexOf gives -1, the range check below skips the update.
        If ParseLine(fgExplorer.SelectedNode.Tag, "/")(0) = "IG" Then inx = CType(Project.Groups, IList).IndexOf(Project.Groups(inx))
        If inx >= 0 And inx < Project.Groups.Count Then
            ' The dialog is preset only when the group already has a colour string; otherwise it
            ' keeps its previous colour.
            If Project.Groups.Item(inx).elmColor <> "" Then
                ColorDialog.Color = bvbColors.RGBStringToColor(Project.Groups.Item(inx).elmColor)
            End If
            ColorDialog.ShowDialog()
            Project.Groups.Item(inx).elmColor = bvbColors.ColorToRGBString(ColorDialog.Color)
            ' The view is switched to Groups colour mode so the group colours are used, and
            ' SelColButton is given the same mode name.
            Project.Views(iView).ColorMode = "Groups"
            SelColButton("Groups")
            Project.Views.RefreshActiveView()
            actOpenGL.openGLControl1.model.UpdateModelSize()
            Me.Refresh()
            AppIsBusy(Cursors.Default)
        End If
    End Sub
    ''' <summary>
    ''' Colours the current view by the selected property. IP sets the element property PropID, and
    ''' IPP sets the point property PoiPropID.
    ''' </summary>
    Private Sub ctmExpSetVieProperty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmExpSetVieProperty.Click
        tslMDIStatus.Text = "Applying view properties, please wait..."
        AppIsBusy(Cursors.WaitCursor)
        Application.DoEvents()
        Dim tagType As String
        Dim iID As Integer
        With fgExplorer

            If Not (Project.Views Is Nothing) Then
                If Project.Views.Count > 0 Then
                    If iView > -1 And iView < Project.Views.Count Then
                        ' Both IDs are reset first, so at most one property drives the colouring.
                        ' Any other tag type leaves both at -1.
                        Project.Views(iView).PoiPropID = -1
                        Project.Views(iView).PropID = -1

                        Dim tmp() As String = ParseLine(.SelectedNode.Tag, "/")
                        tagType = tmp(0)
                        iID = Val(sbExtract(.SelectedNode.Tag, "/", False))


                        If tagType = "IP" Then
                            Project.Views(iView).ColorMode = "Color"
                            SelColButton("Color")
                            Project.Views(iView).PropID = iID
                            Project.Views.RefreshActiveView()

                        ElseIf tagType = "IPP" Then
                            Project.Views(iView).ColorMode = "Color"
                            SelColButton("Color")
                            Project.Views(iView).PoiPropID = iID
                            Project.Views.RefreshActiveView()
                        End If
                    End If
                End If
            End If
        End With

        Project.Views.RefreshActiveView()
        actOpenGL.openGLControl1.model.UpdateModelSize()
        Me.Refresh()
        AppIsBusy(Cursors.Default)
        tslMDIStatus.Text = "Idle"
    End Sub

    Private Sub ctmSMINew_Click(sender As Object, e As EventArgs) Handles ctmSMINew.Click
        NewSMInput()
    End Sub

    Private Sub ctmSMIRename_Click(sender As Object, e As EventArgs) Handles ctmSMIRename.Click
        RenameSelectedItem()
    End Sub
    Private Sub ctmSMIDelete_Click(sender As Object, e As EventArgs) Handles ctmSMIDelete.Click
        DeleteSelectedItem()
    End Sub
    Private Sub NewSMInput()
        With Project
            ' The input list is created on first use before a new deck is added, and the tree is
            ' rebuilt afterwards.
            If .SMInputFiles Is Nothing Then .SMInputFiles = New clsSMInput
            .SMInputFiles.NewSMInput()
        End With
        FillExplorer()
    End Sub
    ''' <summary>
    ''' Renames an SM input deck for an SMI node. The deck is chosen by iSMI, the current deck
    ''' index, not by the node's tag.
    ''' </summary>
    Private Sub RenameSelectedItem()
        With Project

            If fgExplorer.SelectedNode Is Nothing Then Exit Sub
            Select Case sbExtract(fgExplorer.SelectedNode.Tag, "/", True)
                Case "SMI"
                    If .SMInputFiles Is Nothing Then Exit Sub
                    If iSMI > .SMInputFiles.Count - 1 Then Exit Sub
                    ' The item is read into res, renamed and stored back at position iSMI.
                    Dim res As strSMInput = .SMInputFiles(iSMI)
                    Dim newName As String = InputBox("Type in new name.", "Rename Selected Item", res.Name)
                    ' An empty reply keeps the old name.
                    If newName <> "" Then
                        res.Name = newName
                        .SMInputFiles(iSMI) = res
                    End If
            End Select
        End With
        FillExplorer()
    End Sub

    ''' <summary>
    ''' Deletes deck iSMI for an SMI node and keeps the open input form and side table consistent
    ''' with the shorter list.
    ''' </summary>
    Private Sub DeleteSelectedItem()
        With Project
            If fgExplorer.SelectedNode Is Nothing Then Exit Sub
            Select Case sbExtract(fgExplorer.SelectedNode.Tag, "/", True)
                Case "SMI"
                    If .SMInputFiles Is Nothing Then Exit Sub
                    If iSMI > .SMInputFiles.Count - 1 Then Exit Sub
                    ' Removing the deck moves every later deck down one place.
                    .SMInputFiles.RemoveAt(iSMI)
                    ' An open input form keeps its own deck: a later deck moves down one place, and
                    ' the form of the deleted deck is closed.
                    If Not actShiProForm Is Nothing Then
                        If actShiProForm.iSMI = iSMI Then
                            actShiProForm.Close()
                        ElseIf actShiProForm.iSMI > iSMI Then
                            actShiProForm.iSMI -= 1
                        End If
                    End If
                    ' No deck is selected after the delete, so the side table shows none.
                    iSMI = -1
                    ' The table is cleared only when it is showing mesh data.
                    If idgvTable = "Mesh" Then dgvTable.Columns.Clear() : dgvTable.Rows.Clear()
            End Select
        End With
        FillExplorer()

    End Sub

    Private Sub ctmSMIShoInpForm_Click(sender As Object, e As EventArgs) Handles ctmSMIShoInpForm.Click, miMeshInpDatShoInpForm.Click
        ' Shared by the explorer menu and the main menu; both show the deck at iSMI.
        ShowSMInput(iSMI)
    End Sub
    ''' <summary>
    ''' The iSMI parameter hides the field of the same name. One input form, actShiProForm, is
    ''' created when none exists, then filled with the deck and shown as an MDI child.
    ''' </summary>
    Private Sub ShowSMInput(ByVal iSMI As Integer)
        Application.DoEvents()
        If Project.SMInputFiles Is Nothing Then Exit Sub
        If iSMI > Project.SMInputFiles.Count - 1 Then Exit Sub

        ' InterMode is False while the form is filled and shown and True afterwards.
        InterMode = False

        If actShiProForm Is Nothing Then
            actShiProForm = New ShipPojectForm
        End If
        With actShiProForm
            .MdiParent = Me
            .FillData(iSMI)
            .Show()
        End With
        InterMode = True
    End Sub
End Class
