' Handles the main window's menu and toolbar commands for 3D views, hull-line and mesh files,
' window layout, options and help, as part of the MDIParent form. Each view in Project.Views is
' paired with a MainForm child window. CreateNewView and ShowOpenGLView build that form, add it to
' OpenGLForms and make it actOpenGL, while iView holds the view's position in the list. Imports
' and deletes first change Project.HullFiles, Project.Groups or Project.SMOutputFiles, then refill
' the explorer and set IsChanged. ResetAppWindows closes every child window and clears this shared
' state.
Option Strict Off
Option Explicit On

Imports openglFramework.OpenGLControl
Imports openglFramework

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

#Region "Form Initalization"
#Region "Form Controls"

#End Region
#End Region

#Region "General Subs And Functions"
#Region "View"
    ''' <summary>
    ''' One handler serves four check-style menu items. It flips the sender's check mark by late
    ''' binding, then uses sender.name to pick the matching display flag on the active view's
    ''' control. Only the control of actOpenGL is changed, so the other open views keep their
    ''' settings. For the legend, the toolbar button tbbLegend is kept in step with the menu item.
    ''' </summary>
    Private Sub miVieOrigin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miVieOrigin.Click, miVieLegend.Click, miVieExtBox.Click, miVieCoordAxis.Click
        If sender.checked = True Then
            sender.checked = False
        Else
            sender.checked = True
        End If
        With actOpenGL.openGLControl1
            If sender.name = "miVieCoordAxis" Then
                If miVieCoordAxis.Checked Then
                    .ShowUCSIcon = True
                Else
                    .ShowUCSIcon = False
                End If
            ElseIf sender.name = "miVieOrigin" Then
                If miVieOrigin.Checked Then
                    .ShowOrigin = True
                Else
                    .ShowOrigin = False
                End If
            ElseIf sender.name = "miVieExtBox" Then
                If miVieExtBox.Checked Then
                    .ShowBoundingBox = True
                Else
                    .ShowBoundingBox = False
                End If
            ElseIf sender.name = "miVieLegend" Then
                If miVieLegend.Checked Then
                    .ShowLegend = True
                    tbbLegend.Checked = True
                Else
                    .ShowLegend = False
                    tbbLegend.Checked = False
                End If
            End If
        End With

        ' Control.Refresh redraws the form and its child controls, so the changed flags show at
        ' once.
        Me.Refresh()
    End Sub

#End Region

#Region "Windows"
    ''' <summary>
    ''' Builds a view with the lowest free name of the form View-n, with n counted from 1, and the
    ''' lowest free ID, counted from 0. It then opens a MainForm for it in front view with
    ''' hidden-line shading and makes that form the active one. Example: with views View-1 and
    ''' View-3 holding IDs 0 and 2, the new view becomes View-2 with ID 1.
    ''' </summary>
    Private Sub CreateNewView()
        Dim ViewCount As Int32
        Dim bFlag As Boolean
        tslMDIStatus.Text = "Creating new view, please wait..."
        AppIsBusy(Cursors.WaitCursor)
        Dim newView As New clsView

        ViewCount = 0
        bFlag = True
        ' Each pass tries the next number and rescans every view. The loop ends at the first name
        ' no view has, which a finite list always leaves.
        Do While bFlag = True
            ViewCount += 1
            newView.Description = "View-" & ViewCount.ToString
            bFlag = False
            Dim itmView As New clsView
            For Each itmView In Project.Views
                If itmView.Description = newView.Description Then
                    bFlag = True
                End If
            Next itmView
        Loop

        bFlag = True
        ViewCount = -1
        ' Same search for the ID, starting at 0, so no two views share an ID. The form stores that
        ' ID in IDView.
        Do While bFlag = True
            ViewCount += 1
            newView.ID = ViewCount
            bFlag = False
            Dim itmView As New clsView
            For Each itmView In Project.Views
                If itmView.ID = newView.ID Then
                    bFlag = True
                End If
            Next itmView
        Loop
        newView.IsVisible = True
        newView.ColorMode = "Groups"
        newView.Mirror = True
        ' actOpenGL is replaced here, so later handlers, such as the view toggles, act on this new
        ' window.
        actOpenGL = New MainForm
        actOpenGL.IDView = newView.ID
        actOpenGL.IDActView = newView.ID
        actOpenGL.MdiParent = Me
        actOpenGL.Text = newView.Description
        actOpenGL.openGLControl1.FrontView()
        actOpenGL.openGLControl1.ShadingMode = openGLControl.shadingType.shadeHidden
        ' The view is added before iView is set, so Count - 1 is the position of this new, last
        ' item.
        Project.Views.Add(newView)
        OpenGLForms.Add(actOpenGL)
        actOpenGL.Show()
        iView = Project.Views.Count - 1
        FillExplorer()
        IsChanged = True
        AppIsBusy(Cursors.Default)
        tslMDIStatus.Text = "Idle"
    End Sub
    ''' <summary>
    ''' ViewID is the position in Project.Views; the form keeps the view's ID in IDView.
    ''' </summary>
    Private Sub ShowOpenGLView(ByVal ViewID As Int32)
        ' Opens a MainForm for an existing view and copies the view's shading, projection and
        ' rotation values onto its control. These are the angle, the axis, heel, yaw and pitch.
        ' UpdateCameraQuat(False) is called only after all of them are set.
        Dim GLForm As MainForm
        tslMDIStatus.Text = "Showing view, please wait..."
        AppIsBusy(Cursors.WaitCursor)
        ' A negative position means there is no view, and no form is opened.
        If ViewID < 0 Then Return
        Dim View As clsView = Project.Views.Item(ViewID)

        GLForm = New MainForm
        With GLForm
            .MdiParent = Me
            .Text = View.Description
            .openGLControl1.ShadingMode = Project.Views(ViewID).ShadingMode
            .openGLControl1.ProjectionMode = Project.Views(ViewID).ProjectionMode
            .openGLControl1.rotAngle = View.vieAngle
            .openGLControl1.rotAxis.x = View.vieVector.x
            .openGLControl1.rotAxis.y = View.vieVector.y
            .openGLControl1.rotAxis.z = View.vieVector.z
            .openGLControl1.rotHeel = View.rotHeel
            .openGLControl1.rotYaw = View.rotYaw
            .openGLControl1.rotPitch = View.rotPitch
            .IDView = View.ID
            .IDActView = View.ID
            ' iView takes the list position, not the view's ID, because Project.Views.Item is
            ' indexed by position.
            iView = ViewID
            .openGLControl1.UpdateCameraQuat(False)
        End With
        OpenGLForms.Add(GLForm)
        GLForm.Show()
        Application.DoEvents()
        ' On a hidden parent (start-up) Focus is skipped: Mono then unmaps the new window.
        If Visible Then GLForm.Focus()
        ' Focus raises no Enter on a hidden parent (or under Mono), so the view is made active here.
        actOpenGL = GLForm
        ' DoEvents between the steps lets pending window messages for the new form be handled
        ' before the active view is initialised and redrawn.
        Application.DoEvents()
        Project.Views.InitilizeActiveView()
        Application.DoEvents()
        Project.Views.RefreshActiveView()
        AppIsBusy(Cursors.Default)
        tslMDIStatus.Text = "Idle"
    End Sub

    ''' <summary>
    ''' With an empty view list, a default view is created. Otherwise each view flagged IsVisible is
    ''' opened in list order, and views not flagged get no window. All windows are tiled
    ''' horizontally at the end. When any view is visible, iView ends on the last visible view's
    ''' position.
    ''' </summary>
    Public Sub LoadVisibleViews()
        If Project.Views.Count = 0 Then
            'If there are no views, create a defualt one to start working
            CreateNewView()
        Else
            Dim view As clsView
            For Each view In Project.Views
                If view.IsVisible Then
                    ' IndexOf gives the list position that ShowOpenGLView expects, which need not
                    ' equal view.ID.
                    iView = CType(Project.Views, IList).IndexOf(view)
                    ShowOpenGLView(iView)
                End If
                Application.DoEvents()
            Next view
            Me.LayoutMdi(MdiLayout.TileHorizontal)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the user cancelled at the save prompt, and False once the reset has run.
    ''' After closing the windows, actOpenGL is cleared and iView is set to -1, so no view is
    ''' current. The caption falls back to the program title alone when FileName is empty.
    ''' </summary>
    Public Function ResetAppWindows() As Boolean
        Dim ActualForm As Form
        ' True when the save prompt was cancelled: nothing is reset then.
        If BeforeClose(Nothing) Then Return True
        ' MdiChildren returns an array, so closing forms inside the loop does not change the
        ' collection being walked.
        For Each ActualForm In MdiChildren
            ActualForm.Close()
        Next ActualForm
        OpenGLForms.Clear()


        actOpenGL = Nothing
        iView = -1
        ' The section list and the side table are cleared with the project they showed.
        cmbEntities.Items.Clear()
        cmbEntities.Text = "No data to show..."
        dgvTable.Columns.Clear() : dgvTable.Rows.Clear()
        If FileName = "" Then
            Me.Text = "EVNETIX - Ship Mesh Generation and Visualization"
        Else
            Me.Text = "EVNETIX - " + sbExtract(FileName, IO.Path.DirectorySeparatorChar, False)
        End If
        Return False
    End Function
#End Region


#Region "Mesh"
    ''' <summary>
    ''' Opens a SketchForm as an MDI child. Nothing is added to the project here.
    ''' </summary>
    Private Sub miMeshHulLinNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miMeshHulLinNew.Click
        Dim newSketchForm As New SketchForm
        With newSketchForm
            .MdiParent = Me
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' With an empty name, the user picks a file through BrowseHullFile, and an empty result again
    ''' means cancel. A path already in Project.HullFiles is skipped, so the same file is never
    ''' added twice. A readable file is appended, and its standard groups are formed at position
    ''' Count - 1, the item just added.
    ''' </summary>
    Private Sub ImportHullLines(ByVal HullFileName As String)
        Dim itmHullFile As New strHullFile
        tslMDIStatus.Text = "Importing hull lines, please wait..."
        If HullFileName = "" Then
            HullFileName = BrowseHullFile()
        End If
        Application.DoEvents()
        If HullFileName = "" Then
            tslMDIStatus.Text = "Idle"
            Exit Sub
        End If
        ' HullFiles is created on the first import. Only an existing list needs the duplicate
        ' check.
        If Project.HullFiles Is Nothing Then
            Project.HullFiles = New clsHullFile
        Else
            For Each itmHullFile In Project.HullFiles
                If itmHullFile.Name = HullFileName Then Exit Sub
            Next itmHullFile
        End If
        ' A file that cannot be read adds no set, and so no group.
        If Not Project.HullFiles.AddHullFile(HullFileName) Then tslMDIStatus.Text = "Idle" : Exit Sub
        FormStdHullGroups(Project.HullFiles.Count - 1)
        FillExplorer()
        IsChanged = True
        tslMDIStatus.Text = "Idle"
    End Sub

    Private Sub miMeshHulLinImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miMeshHulLinImport.Click
        Application.DoEvents()
        ImportHullLines("")
    End Sub

   
    ''' <summary>
    ''' ExportHullFile supplies the target name. An empty name counts as a cancel and only restores
    ''' the cursor. Otherwise the writing is left to Project.HullFiles.ExportHullFile.
    ''' </summary>
    Private Sub miMeshHulLinExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miMeshHulLinExport.Click
        Application.DoEvents()
        AppIsBusy(Cursors.WaitCursor)
        Application.DoEvents()
        Dim HullFileName As String = ExportHullFile()
        If HullFileName = "" Then
            AppIsBusy(Cursors.Default)
            Exit Sub
        End If
        Application.DoEvents()
        Project.HullFiles.ExportHullFile(HullFileName)
        AppIsBusy(Cursors.Default)
    End Sub

    ''' <summary>
    ''' Adds a new hull data set, creating HullFiles if needed. Its groups are then formed at
    ''' position Count - 1, in the same way ImportHullLines does.
    ''' </summary>
    Private Sub ctmNewHullLines_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmNewHullLines.Click
        'Create New

        Application.DoEvents()
        If Project.HullFiles Is Nothing Then
            Project.HullFiles = New clsHullFile
        End If
        Project.HullFiles.CreateNewHullData()
        FormStdHullGroups(Project.HullFiles.Count - 1)
        FillExplorer()
        IsChanged = True
    End Sub

    Private Sub ctmImpHullLines_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmImpHullLines.Click
        ' The forwarding context-menu handlers pass Nothing for sender and arguments. The handlers
        ' they call do not read either one.
        miMeshHulLinImport_Click(Nothing, Nothing)
        Exit Sub
    End Sub

    Private Sub miMeshHulLinShoData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miMeshHulLinShoData.Click
        ' The menu entry and the context-menu entry both reuse the explorer's double-click action
        ' to show data.
        ExplorerDoubleClick()
    End Sub

    Private Sub ctmHullLineFileShoData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmHullLineFileShoData.Click
        ExplorerDoubleClick()
    End Sub

    Private Sub ctmHullLineFileDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmHullLineFileDelete.Click
        miMeshHulLinDelete_Click(Nothing, Nothing)
        Exit Sub
    End Sub

    Private Sub ctmHullLineFileExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmHullLineFileExport.Click
        miMeshHulLinExport_Click(Nothing, Nothing)
        Exit Sub
    End Sub


    ''' <summary>
    ''' Uses the same browse-and-cancel pattern as ImportHullLines. The file is loaded by
    ''' LoadMeshData and recorded in SMOutputFiles, which is created on first use. Its element
    ''' groups and element properties are formed before the explorer and the active view are
    ''' refreshed.
    ''' </summary>
    Private Sub ImportMeshData(ByVal SMOFileName As String)

        If SMOFileName = "" Then
            SMOFileName = BrowseMeshFile()
        End If
        Application.DoEvents()
        If SMOFileName = "" Then
            Exit Sub
        End If
        LoadMeshData(SMOFileName)
        If Project.SMOutputFiles Is Nothing Then Project.SMOutputFiles = New clsSMOutput
        Project.SMOutputFiles.AddSMOutputFile(SMOFileName)
        ' iSMO and FormStdEleGroups both use Count - 1, the position of the file just added, so
        ' the new file becomes the current one.
        iSMO = Project.SMOutputFiles.Count - 1
        FormStdEleGroups(Project.SMOutputFiles.Count - 1)
        EvalEleProperties()
        ' As for a new mesh in ReloadOutputData; OpenProject shows it once its views are open.
        If actOpenGL IsNot Nothing Then AddGroupsToView()
        FillExplorer()
        IsChanged = True
        Project.Views.RefreshActiveView()
    End Sub

    Private Sub miFilImpMeshData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miMeshOutDatImport.Click
        Application.DoEvents()
        ImportMeshData("")
    End Sub
    Private Sub ctmMeshDataImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmMeshDataImport.Click
        miFilImpMeshData_Click(Nothing, Nothing)
    End Sub

#End Region
#Region "MESH, Delete Hull Lines File"
    ''' <summary>
    ''' Deletes the hull file at position iHull, after checks that iHull lies between 0 and Count -
    ''' 1. Views whose hull-group list has exactly one entry are adjusted: an entry equal to iHull
    ''' is removed, and a larger one is lowered by one. This way it still names the same file after
    ''' RemoveAt. Lists with more than one entry are not changed.
    ''' </summary>
    Private Sub miMeshHulLinDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miMeshHulLinDelete.Click
        Dim itmGroup As clsGroup
        Dim itmView As clsView
        Dim bFlag As Boolean
        Dim iGroup As Int32
        Dim HullName As String
        Dim HullFile As strHullFile

        If iHull < 0 Then
            Exit Sub
        End If
        If Project.HullFiles Is Nothing Then
            Exit Sub
        End If
        If Project.HullFiles.Count = 0 Then
            Exit Sub
        End If
        If iHull > Project.HullFiles.Count - 1 Then Exit Sub
        'Remove this hull group from the views that show only it
        If Not Project.Views Is Nothing Then
            If Project.Views.Count > 0 Then
                For Each itmView In Project.Views
                    If Not itmView.hulGroups Is Nothing Then
                        If itmView.hulGroups.Count = 1 Then
                            If itmView.hulGroups.Item(0) = iHull Then
                                itmView.hulGroups.RemoveAt(0)
                            ElseIf itmView.hulGroups.Item(0) > iHull Then
                                ' A later hull file moves down one position, as in HullFiles.
                                itmView.hulGroups.Item(0) -= 1
                            End If
                        End If
                    End If
                Next itmView
            End If

        End If

        ' The record is read before RemoveAt so that its file name can be matched against group
        ' descriptions.
        HullFile = Project.HullFiles.Item(iHull)
        HullName = sbExtract(HullFile.Name, IO.Path.DirectorySeparatorChar, False)
        'Update groups
        If Not Project.Groups Is Nothing Then
            bFlag = False
            ' Each pass restarts the scan and removes the first group whose Description equals
            ' HullName. The loop stops when the list is empty, or when iGroup has reached Count -
            ' 1 after any removal. With no match, iGroup ends on the last index and the loop stops
            ' after one pass.
            Do
                If Project.Groups.Count > 0 Then
                    iGroup = -1
                    bFlag = False
                    For Each itmGroup In Project.Groups
                        iGroup += 1
                        If itmGroup.Description = HullName Then
                            bFlag = True
                            Exit For
                        End If
                    Next itmGroup
                    If bFlag Then
                        Project.Groups.RemoveAt(iGroup)
                    End If
                    If iGroup >= Project.Groups.Count - 1 Then
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Loop
        End If
        ' The file is removed last, after views and groups have been adjusted using its position
        ' and name.
        Project.HullFiles.RemoveAt(iHull)
        ' No hull file is selected after the delete, so the entity combo box and the table show none.
        iHull = -1
        FillEntComboBox(cmbEntities, -1)
        RefreshControls()
        Project.Views.RefreshActiveView()
        IsChanged = True


    End Sub

#End Region
#Region "MESH, New input Data"
    ''' <summary>
    ''' The form is opened as a separate top-level window, not an MDI child, because MdiParent is
    ''' not set.
    ''' </summary>
    Private Sub miMesInpDataNew_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Application.DoEvents()
        Dim inputForm As New ShipPojectForm
        inputForm.Show()
    End Sub

#End Region


#Region "Options"
    Private Sub miOptBackground_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miOptColAndLines.Click, tbbBackgroung.Click
        Application.DoEvents()
        ' InterMode is false while the dialog is constructed and filled, so opening it writes
        ' nothing into the view. It is set back to true before ShowDialog.
        InterMode = False
        Dim sform As New ColorsWeightsForm()
        With sform
            .FillData()
            InterMode = True
            .ShowDialog()
        End With

        ' Runs after the modal dialog closes: the active view is initialised again and redrawn, so
        ' settings made in the dialog appear.
        Project.Views.InitilizeActiveView()
        Project.Views.RefreshActiveView()
    End Sub
#End Region

#Region "Windows"
    Private Sub miWinCopyToClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miWinCopyToClipboard.Click
        tbbCopyWindow_Click(Nothing, Nothing)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Shows or hides the explorer panel together with its splitter, and keeps the menu check and
    ''' toolbar button in step. It then re-tiles the windows horizontally because the MDI area has
    ''' changed size. Through ArangeWindows, this also sets IsChanged.
    ''' </summary>
    Private Sub miShowExplorer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miShowExplorer.Click
        Application.DoEvents()
        If panExplorer.Visible = False Then
            panExplorer.Visible = True
            splExplorer.Visible = True
            miShowExplorer.Checked = True
            tbbShoExplorer.Checked = True
        Else
            panExplorer.Visible = False
            splExplorer.Visible = False
            miShowExplorer.Checked = False
            tbbShoExplorer.Checked = False
        End If
        ArangeWindows(tbbTileWinHorizontally) : Exit Sub
    End Sub
    ''' <summary>
    ''' Same toggle for the command prompt and its splitter. Passing the menu item still selects
    ''' horizontal tiling, because the menu item and its toolbar twin map to the same layout.
    ''' </summary>
    Private Sub miShoComPrompt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miShoComPrompt.Click
        Application.DoEvents()
        If txtCommand.Visible = False Then
            txtCommand.Visible = True
            splCommand.Visible = True
            miShoComPrompt.Checked = True
            tbbShowCommand.Checked = True
        Else
            txtCommand.Visible = False
            splCommand.Visible = False
            miShoComPrompt.Checked = False
            tbbShowCommand.Checked = False
        End If
        ArangeWindows(miWTileHorizontally) : Exit Sub
    End Sub
    Private Sub ArangeWindows_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miWTileHorizontally.Click, miWTileVertically.Click, miWCascade.Click
        ArangeWindows(sender)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Clears the check on all six layout menu and toolbar items, then checks the sender alone. The
    ''' layout is chosen from the sender's name, and a menu item and its toolbar twin give the same
    ''' layout. A sender with any other name is checked but no layout is applied. IsChanged is set
    ''' on every call.
    ''' </summary>
    Private Sub ArangeWindows(ByVal sender As Object)

        Dim bFlag As Boolean

        IsChanged = True

        miWTileHorizontally.Checked = False
        miWTileVertically.Checked = False
        miWCascade.Checked = False
        tbbTileWinHorizontally.Checked = False
        tbbTileWinVertically.Checked = False
        tbbCasWindows.Checked = False

        ' Checked and Name are resolved at run time under Option Strict Off, so any sender passed
        ' in needs both members.
        sender.checked = True

        bFlag = (sender.name = "miWTileHorizontally" Or sender.name = "tbbTileWinHorizontally")
        If bFlag Then
            Me.LayoutMdi(MdiLayout.TileHorizontal)
            Exit Sub

        End If


        bFlag = (sender.name = "miWTileVertically" Or sender.name = "tbbTileWinVertically")
        If bFlag Then
            Me.LayoutMdi(MdiLayout.TileVertical)
            Exit Sub

        End If

        bFlag = (sender.name = "miWCascade" Or sender.name = "tbbCasWindows")
        If bFlag Then
            Me.LayoutMdi(MdiLayout.Cascade)
            Exit Sub

        End If

    End Sub
#End Region

#Region "Help"
    ''' <summary>
    ''' The About form opens as an MDI child, not as a modal dialog.
    ''' </summary>
    Private Sub miHelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miHelpAbout.Click
        Dim newAboutForm As New frmAbout
        With newAboutForm
            .MdiParent = Me
            .Show()
        End With
        Exit Sub

    End Sub
    Private Sub miHelpShowManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miHelpShowManual.Click, tbbHelp.Click
        ' Any failure while starting the process jumps to errHandler, which shows the error text
        ' in a message box. The path is wrapped in quotes because the manual's file name contains
        ' spaces.
        On Error GoTo errHandler
        Application.DoEvents()
        ' Mono's shell execute does not pass a document on to the desktop's opener, so the opener
        ' (xdg-open) is started with the manual.
        Process.Start("xdg-open", """" & IO.Path.Combine(AppPath, "User's Manual.pdf") & """")
        Exit Sub
errHandler:
        MsgBox(Err.Description)

    End Sub
#End Region

#End Region

#Region "Toolbar Buttons"
    ''' <summary>
    ''' Toolbar buttons forward to their menu handlers. tbbOpen passes its own sender and arguments
    ''' on, while the others pass Nothing.
    ''' </summary>
    Private Sub tbbOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbOpen.Click
        miOpenReport_Click(sender, e)
        Exit Sub
    End Sub


    Private Sub tbbSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbSave.Click
        miSaveReport_Click(Nothing, Nothing)
        Exit Sub
    End Sub
    Private Sub tbbVieNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbVieNew.Click
        miVieNew_Click(Nothing, Nothing)
        Exit Sub
    End Sub

    Private Sub tbbVieDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbVieDelete.Click
        miVieDelete_Click(Nothing, Nothing)
        Exit Sub
    End Sub

    Private Sub miVieIsometric_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miVieIsoFront.Click, tbbVieIsoFront.Click, miVieFront.Click, tbbVieFront.Click, miVieBack.Click, tbbVieIsoBack.Click, miVieIsoBack.Click, tbbVieBack.Click, miVieLeft.Click, tbbVieLeft.Click, miVieRight.Click, tbbVieRight.Click, miVieTop.Click, tbbVieTop.Click, miVieBottom.Click, tbbVieBottom.Click
        ' One handler serves every fixed view direction from both menu and toolbar. SetView
        ' chooses the direction from the sender.
        SetView(sender)

        Exit Sub
    End Sub

#End Region

End Class
