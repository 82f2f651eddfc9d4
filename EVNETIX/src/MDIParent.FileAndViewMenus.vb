' Handles the main MDI window's File and View menu commands: saving, opening and closing the ship
' project, and the shading, projection and zoom/pan/rotate modes of the active OpenGL view. Saving
' goes through SaveProject. It first pulls camera settings and window visibility from the open
' child forms into Project, then writes Project as XML to FileName. The menu handlers only decide
' FileName and switch the wait cursor and status text around that call. View commands act on the
' child form in actOpenGL and the view at index iView, copying each choice into both the OpenGL
' control and Project.Views(iView) and keeping menu items and toolbar buttons checked in step.
' IsChanged ties them together: view changes set it, a successful save clears it, BeforeClose asks
' about it, and a timer shows it on the Save button.
#Region "Imports"

Imports System
Imports System.IO
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Xml.Serialization

Imports System.Runtime.InteropServices

Imports System.Drawing.Printing

Imports openglFramework

#End Region

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    'CONTROLS

    'VARIABLES
    'OBJECTS

#End Region 'Declarations

#Region "Save Project"

    'save ship project
    Private Function SaveProjectDialog()

        ' Shows the save dialog and returns the chosen path, or an empty string when the user
        ' cancels or leaves the name blank; every caller treats an empty string as no file. The
        ' function has no declared type, so its result is an Object that callers compare with
        ' strings.
        With SaveFileDialog
            .Title = "Save As"
            .Filter = "EVNETIX Project (*.evnetix)|*.evnetix|" _
                & "Offshore Project (*.osp)|*.osp|" _
                & "All files (*.*)|*.*"
            .FilterIndex = 1
            .FileName = "EVNETIXProject"
            .DefaultExt = "evnetix"

            ' The dialog result goes into the function's own return variable only to be tested
            ' below; every exit path replaces it with a string.
            SaveProjectDialog = .ShowDialog() 'DialogResult

            Select Case SaveProjectDialog
                Case MsgBoxResult.Cancel
                    ' Reset returns the dialog to its defaults; the title, filter and name are set
                    ' again at the top of every call, so nothing depends on what an earlier call
                    ' left.
                    .Reset()
                    Return ""
                Case Else
            End Select

            If .FileName <> "" Then
                Return .FileName
            Else
                .Reset()
                Return ""
            End If
        End With

    End Function

    ''' <summary>
    ''' Writes Project as XML to the path held in FileName, and FileMode.Create replaces any file
    ''' already there. Any runtime error jumps to SaveProjectErr, and callers such as BeforeClose
    ''' tell a failed save by IsChanged still being True.
    ''' </summary>
    Private Sub SaveProject()
        'save file

        Dim file_stream As FileStream
        Dim xml_serializer As XmlSerializer

        On Error GoTo SaveProjectErr

        file_stream = New FileStream(FileName, FileMode.Create, FileAccess.Write)
        xml_serializer = New XmlSerializer(GetType(clsShipProject))

        ' The saved path becomes the current project file and is added to the recent-files list.
        m_FileName = FileName
        m_MruList.Add(m_FileName)

        ' Both steps copy state from the open windows into Project, so they run before Serialize
        ' for the file to hold the current camera settings and open-window list.
        SaveViewSettings()
        SaveViewVisibility()
        ' Type is set on every save, so a project written here is always marked as a ship project
        ' whatever it held before.
        Project.Type = "Ship"

        xml_serializer.Serialize(file_stream, Project)

        file_stream.Close()

        ' The title is rebuilt from the saved path through sbExtract with the directory separator,
        ' and IsChanged is cleared only on this success path.
        Me.Text = "EVNETIX - " + sbExtract(FileName, IO.Path.DirectorySeparatorChar, False)
        IsChanged = False

        Exit Sub

SaveProjectErr:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "SaveProject")
        ' Nothing was saved: the project stays changed and keeps its title.
        If Not file_stream Is Nothing Then file_stream.Close()

    End Sub

    ''' <summary>
    ''' Children are typed as Object so SaveSettings is late-bound; only child forms named MainForm
    ''' are asked, and DoEvents lets pending messages run before each one saves.
    ''' </summary>
    Private Sub SaveViewSettings()
        'tell to all opengl controls to save the view settings

        Dim frm As Object

        For Each frm In Me.MdiChildren
            If frm.Name = "MainForm" Then
                Application.DoEvents()
                frm.SaveSettings(True)
            End If
        Next

    End Sub

    ''' <summary>
    ''' A view is marked visible when some open MDI child has a window title equal to its
    ''' Description. With views Plan and Profile and only a window titled Plan open, Plan becomes
    ''' visible and Profile hidden. Two views with the same Description are both marked visible by
    ''' one window.
    ''' </summary>
    Private Sub SaveViewVisibility()
        'update visibiitiy

        Dim view As clsView
        Dim frm As Form
        Dim IsVisible As Boolean

        For Each view In Project.Views
            'active status
            IsVisible = False
            For Each frm In Me.MdiChildren
                If view.Description = frm.Text Then IsVisible = True : Exit For
            Next
            view.IsVisible = IsVisible
        Next

    End Sub


#End Region

#Region "File Menu"

    ''' <summary>
    ''' Polls IsChanged on each tick and mirrors it onto the Save toolbar button, which stays
    ''' checked while there are unsaved changes.
    ''' </summary>
    Private Sub timMain_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timMain.Tick
        'update buttons
        If IsChanged Then
            tbbSave.Checked = True
        Else
            tbbSave.Checked = False
        End If

    End Sub

    Private Sub miFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileNew.Click
        'create new project

        Application.DoEvents()
        ' A True result from ResetAppWindows stops the command before the current project is
        ' replaced.
        If ResetAppWindows() Then Exit Sub
        NewProject()

        ' An empty FileName makes the next Save show the save dialog.
        FileName = ""
        Me.Text = "EVNETIX - Ship Mesh Generation and Visualization"
        CreateNewView()
        Application.DoEvents()

    End Sub

    Private Sub miOpenReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileOpen.Click
        'open old project

        tslMDIStatus.Text = "Loading project, please wait..."
        Application.DoEvents()

        ' As in File > New, a True result aborts; the status text goes back to Idle first.
        If ResetAppWindows() Then tslMDIStatus.Text = "Idle" : Exit Sub
        NewProject()

        ' The dialog is shown when the call comes from the menu (sender set) or when no name is
        ' known. A call with sender Nothing and FileName already set opens that file directly.
        If FileName = "" Or sender IsNot Nothing Then FileName = OpenProjectDialog()

        AppIsBusy(System.Windows.Forms.Cursors.WaitCursor)
        Application.DoEvents()

        ' An empty name means the dialog was cancelled; the workspace has already been reset, so
        ' it is left as File > New leaves it: no file name and a first view.
        If FileName = "" Then
            Me.Text = "EVNETIX - Ship Mesh Generation and Visualization"
            CreateNewView()
            AppIsBusy(System.Windows.Forms.Cursors.Default)
            tslMDIStatus.Text = "Idle"
            Exit Sub
        End If

        ' OpenProject reads from the path now held in FileName.
        OpenProject()
        AppIsBusy(System.Windows.Forms.Cursors.Default)
        tslMDIStatus.Text = "Idle"

    End Sub

    ''' <summary>
    ''' Save asks for a path only when the project has none yet; otherwise it overwrites the current
    ''' file.
    ''' </summary>
    Public Sub miSaveReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileSave.Click
        'save project
        tslMDIStatus.Text = "Saving project, please wait..."
        Application.DoEvents()

        AppIsBusy(System.Windows.Forms.Cursors.WaitCursor)
        Application.DoEvents()

        If FileName = "" Then FileName = SaveProjectDialog()

        If FileName = "" Then
            AppIsBusy(System.Windows.Forms.Cursors.Default)
            tslMDIStatus.Text = "Idle"
            Exit Sub
        End If

        Application.DoEvents()
        SaveProject()

        AppIsBusy(System.Windows.Forms.Cursors.Default)
        tslMDIStatus.Text = "Idle"

    End Sub

    Private Sub miFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileSaveAs.Click
        'save project as

        tslMDIStatus.Text = "Saving project in progress, please wait..."
        Application.DoEvents()

        AppIsBusy(System.Windows.Forms.Cursors.WaitCursor)
        Application.DoEvents()

        ' Save As always asks. Cancelling leaves FileName empty and restores the default title, so
        ' the next Save asks for a path again.
        FileName = SaveProjectDialog()

        If FileName = "" Then
            Me.Text = "EVNETIX - Ship Mesh Generation and Visualization"
            AppIsBusy(System.Windows.Forms.Cursors.Default)
            tslMDIStatus.Text = "Idle"
            Exit Sub
        End If

        Application.DoEvents()
        SaveProject()

        AppIsBusy(System.Windows.Forms.Cursors.Default)
        tslMDIStatus.Text = "Idle"

    End Sub

    Private Sub miFileExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileImport.Click, miFileExport.Click
        Application.DoEvents()
        ' One handler serves both menu items, and the sender decides between import and export on
        ' the active view's OpenGL control.
        If sender Is miFileImport Then actOpenGL.openGLControl1.Import() Else actOpenGL.openGLControl1.Export()
    End Sub

    Private Sub miFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileExit.Click
        'close project

        Application.DoEvents()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Opens a file picked from the recent-files list without the open dialog: the workspace is
    ''' reset, the picked path becomes FileName and OpenProject loads it.
    ''' </summary>
    Private Sub m_MruList_OpenFile(ByVal file_name As String) Handles m_MruList.OpenFile
        'handle recently opened files

        tslMDIStatus.Text = "Loading project in progress, please wait..."
        Application.DoEvents()

        AppIsBusy(System.Windows.Forms.Cursors.WaitCursor)
        Application.DoEvents()

        ' When ResetAppWindows returns True, only the cursor is restored before leaving.
        If ResetAppWindows() Then AppIsBusy(System.Windows.Forms.Cursors.Default) : Exit Sub
        NewProject()

        FileName = file_name
        OpenProject()

        AppIsBusy(System.Windows.Forms.Cursors.Default)

    End Sub

    ''' <summary>
    ''' Returns True when closing should stop (Cancel, no file name chosen, or a save that failed)
    ''' and False when it may go on.
    ''' </summary>
    Public Function BeforeClose(ByVal sender As Object)
        'response if the project was changed

        On Error GoTo BeforeCloseErr

        ' With no unsaved changes the function goes straight to Return False.
        If IsChanged Then

            Dim result
            Dim message As String = "Do you want to save the " & FileName & " changes?"

            ' The answer is compared only with Yes, No and Cancel; any other answer falls through
            ' to Return False, the same as No.
            result = MsgBox(message, MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore)

            Select Case result
                Case MsgBoxResult.Yes
                    ' Keeps asking for a path while none is set; an empty answer from the dialog
                    ' ends with True, which stops closing.
                    Do While FileName = ""
                        If FileName = "" Then FileName = SaveProjectDialog()
                        If FileName = "" Then Return True
                    Loop
                    Application.DoEvents()
                    SaveProject()
                    ' A save that failed keeps the changes open rather than dropping them.
                    If IsChanged Then Return True
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    Return True
            End Select

        End If

        Return False

' Resume Next reports the error and continues with the statement after the one that failed, so a
' failure can still reach Return False.
BeforeCloseErr:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "BeforeClose")
        Resume Next

    End Function

    Private Sub splCommand_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splCommand.SplitterMoved
        ' Moving the splitter changes the MDI client area, so the child windows are tiled again to
        ' fill it.
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

#End Region

#Region "View Menu"

#Region "New/Delete/Rename"

    ''' <summary>
    ''' Adds a view through CreateNewView, the same call File &gt; New uses for the first view.
    ''' </summary>
    Private Sub miVieNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miVieNew.Click
        Application.DoEvents()
        CreateNewView()
    End Sub

    Private Sub miVieDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miVieDelete.Click
        ' Both checks keep iView a valid index into Project.Views before anything is deleted; -1
        ' means no view is selected.
        If iView < 0 Then Exit Sub
        If iView > Project.Views.Count - 1 Then Exit Sub

        ' The view form is deleted while iView still indexes the view that is being removed;
        ' closing it can make another view active, so its position is kept first.
        Dim pos As Integer = iView
        DeleteViewForm()
        Project.Views.RemoveAt(pos)
        iView = -1
        ' The view made active when the form closed, if any, is current again.
        If actOpenGL IsNot Nothing Then iView = actOpenGL.ViewPosition()
        ' The explorer is rebuilt from the shortened Views list.
        FillExplorer()

    End Sub

    Private Sub miVieRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miVieRename.Click
        If iView < 0 Then Exit Sub

        Dim view As clsView = Project.Views(iView)
        Dim descr As String

        ' InputBox returns an empty string on Cancel, so cancelling or clearing the box keeps the
        ' old name. SaveViewVisibility matches views to windows by this Description.
        descr = InputBox("Type in view name.", "Rename View", view.Description)
        If descr <> "" Then view.Description = descr

        ' Both refreshes run even when the name is unchanged.
        RefreshControls()
        RefreshViewForms()

    End Sub

#End Region

#Region "Shading Mode"

    ''' <summary>
    ''' Six menu items share one handler; ShadingOptions tells them apart by name and also accepts
    ''' the matching toolbar button names.
    ''' </summary>
    Private Sub miVieShaWireframe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles miVieShaWireframe.Click, miVieShaFillEdges.Click, miVieShaShaded.Click, miVieShaFilled.Click, miVieShaShaEdges.Click, _
            miVieShaNormals.Click
        ShadingOptions(sender)
    End Sub

    ''' <summary>
    ''' Makes the shading options act like a radio group that can be switched off. Clicking the
    ''' checked option clears every menu and toolbar check and leaves the control's shading
    ''' unchanged. Clicking another option clears all checks, checks the matching menu item and
    ''' toolbar button, turns shadows off, and sets the mode on both actOpenGL's control and
    ''' Project.Views(iView). The sender is late-bound, so any control with Checked and Name
    ''' properties works.
    ''' </summary>
    Private Sub ShadingOptions(ByVal sender As Object)

        Dim fra As OpenGLControlProfessional
        ' With no view selected (the last one deleted) there is nothing to shade.
        If iView < 0 Then Exit Sub

        ' Any click, including one that only clears the checks, marks the project changed.
        IsChanged = True

        fra = actOpenGL.openGLControl1

        If sender.checked = True Then
            miVieShaWireframe.Checked = False
            miVieShaFilled.Checked = False
            miVieShaFillEdges.Checked = False
            miVieShaShaded.Checked = False
            miVieShaShaEdges.Checked = False
            miVieShaNormals.Checked = False
            tbbWireframe.Checked = False
            tbbFilled.Checked = False
            tbbFilEdges.Checked = False
            tbbShaded.Checked = False
            tbbShaEdges.Checked = False
            tbbNormals.Checked = False
            sender.checked = False
        Else
            miVieShaWireframe.Checked = False
            miVieShaFilled.Checked = False
            miVieShaFillEdges.Checked = False
            miVieShaShaded.Checked = False
            miVieShaShaEdges.Checked = False
            miVieShaNormals.Checked = False
            tbbWireframe.Checked = False
            tbbFilled.Checked = False
            tbbFilEdges.Checked = False
            tbbShaded.Checked = False
            tbbShaEdges.Checked = False
            tbbNormals.Checked = False
            sender.checked = True
            ' Shadows are switched off on every mode change, before the new mode is set.
            fra.ShadowMode = openglFramework.OpenGLControl.shadowType.None
            If sender.name = "miVieShaWireframe" Or sender.name = "tbbWireframe" Then

                fra.ShadingMode = openglFramework.OpenGLControl.shadingType.Wireframe
                miVieShaWireframe.Checked = True
                tbbWireframe.Checked = True
                Project.Views(iView).ShadingMode = clsView.ShadingType.Wireframe

            ElseIf sender.name = "miVieShaFilled" Or sender.name = "tbbFilled" Then

                fra.ShadingMode = openglFramework.OpenGLControl.shadingType.Filled
                miVieShaFilled.Checked = True
                tbbFilled.Checked = True
                Project.Views(iView).ShadingMode = clsView.ShadingType.Filled

            ElseIf sender.name = "miVieShaFillEdges" Or sender.name = "tbbFilEdges" Then

                fra.ShadingMode = openglFramework.OpenGLControl.shadingType.FilledAndEdges
                miVieShaFillEdges.Checked = True
                tbbFilEdges.Checked = True
                Project.Views(iView).ShadingMode = clsView.ShadingType.FilledAndEdges

            ElseIf sender.name = "miVieShaShaded" Or sender.name = "tbbShaded" Then

                fra.ShadingMode = openglFramework.OpenGLControl.shadingType.Shaded
                miVieShaShaded.Checked = True
                tbbShaded.Checked = True
                Project.Views(iView).ShadingMode = clsView.ShadingType.Shaded

            ElseIf sender.name = "miVieShaShaEdges" Or sender.name = "tbbShaEdges" Then

                fra.ShadingMode = openglFramework.OpenGLControl.shadingType.ShadedAndEdges
                miVieShaShaEdges.Checked = True
                tbbShaEdges.Checked = True
                Project.Views(iView).ShadingMode = clsView.ShadingType.ShadedAndEdges

            ElseIf sender.name = "miVieShaNormals" Or sender.name = "tbbNormals" Then

                fra.ShadingMode = openglFramework.OpenGLControl.shadingType.Orientation
                tbbNormals.Checked = True
                miVieShaNormals.Checked = True
                Project.Views(iView).ShadingMode = clsView.ShadingType.Orientation

            End If

            fra = Nothing

            ' Refresh repaints the parent and its children so the new mode shows.
            Me.Refresh()
        End If

    End Sub

#End Region

#Region "Projection"

    Private Sub miVieProParallel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miVieProParallel.Click, miVieProPerspective.Click
        ProjectionMode(sender)
    End Sub

    ''' <summary>
    ''' Unlike shading, projection has no off state. All four checks are cleared, then the item and
    ''' button matching the sender's name are checked and the mode is stored in the control and in
    ''' Project.Views(iView). A sender with any other name leaves all four unchecked.
    ''' </summary>
    Private Sub ProjectionMode(ByVal sender As Object)

        Dim fram As MainForm
        If iView < 0 Then Exit Sub

        fram = actOpenGL

        miVieProParallel.Checked = False
        miVieProPerspective.Checked = False
        tbbProParallel.Checked = False
        tbbProPerspective.Checked = False

        If sender.name = "miVieProParallel" Or sender.name = "tbbProParallel" Then
            fram.openGLControl1.ProjectionMode = OpenGLControl.projectionType.Parallel
            miVieProParallel.Checked = True
            tbbProParallel.Checked = True
            Project.Views(iView).ProjectionMode = clsView.ProjectionType.Parallel
        ElseIf sender.name = "miVieProPerspective" Or sender.name = "tbbProPerspective" Then
            fram.openGLControl1.ProjectionMode = OpenGLControl.projectionType.Perspective
            miVieProPerspective.Checked = True
            tbbProPerspective.Checked = True
            Project.Views(iView).ProjectionMode = clsView.ProjectionType.Perspective
        End If

        ' The view is refitted after every call so the model is framed under the current
        ' projection.
        fram.openGLControl1.ZoomFit()

        fram = Nothing

        Me.Refresh()

    End Sub

#End Region

#Region "Zoom/Pan/Rotate"

    Private Sub tbbZoomPanRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miVieZoom.Click, miVieZooFit.Click, miVieZooWindow.Click, miViePan.Click, miVieRotate.Click, tbbZoomFit.Click
        ZoomPanRotate(sender)
    End Sub

    ''' <summary>
    ''' Switches the mouse action of the active view's control. preaction keeps the action in force
    ''' before the last switch, so a second click can restore it: with Rotate active, clicking Pan
    ''' stores Rotate in preaction and sets Pan, and clicking Pan again unchecks it and puts Rotate
    ''' back. Only the toolbar buttons are cleared here, not the menu items.
    ''' </summary>
    Private Sub ZoomPanRotate(ByVal sender As Object)

        Dim fram As MainForm

        fram = actOpenGL

        If sender.Checked = True Then
            sender.Checked = False
            fram.openGLControl1.action = fram.openGLControl1.preaction
        Else
            fram.openGLControl1.preaction = fram.openGLControl1.action
            tbbRotate.Checked = False
            tbbZoom.Checked = False
            tbbZoomFit.Checked = False
            tbbPan.Checked = False
            ' Zoom, Zoom Fit and Zoom Window are unchecked again straight after, so only Pan and
            ' Rotate stay shown as checked.
            sender.Checked = True
            If sender.name = "miVieZoom" Or sender.name = "tbbZoom" Then
                fram.openGLControl1.action = OpenGLControl.actionType.Zoom
                sender.Checked = False
            ElseIf sender.name = "miViePan" Or sender.name = "tbbPan" Then
                fram.openGLControl1.action = OpenGLControl.actionType.Pan
            ElseIf sender.name = "miVieRotate" Or sender.name = "tbbRotate" Then
                fram.openGLControl1.action = OpenGLControl.actionType.Rotate
            ElseIf sender.name = "miVieZooFit" Or sender.name = "tbbZoomFit" Then
                ' Zoom Fit acts once and does not change action, so preaction now equals the
                ' current action.
                fram.openGLControl1.ZoomFit()
                sender.Checked = False
            ElseIf sender.name = "miVieZooWindow" Or sender.name = "tbbZoomWindow" Then
                fram.openGLControl1.action = OpenGLControl.actionType.Zoomwindow
                sender.Checked = False
            Else
                ' An unrecognised name restores the action saved a few lines above, leaving it
                ' unchanged.
                fram.openGLControl1.action = fram.openGLControl1.preaction
            End If
        End If

        fram = Nothing

        Me.Refresh()

    End Sub

#End Region

#End Region

End Class
