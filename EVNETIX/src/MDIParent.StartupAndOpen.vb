Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Windows.Forms.Cursor
Imports System.IO
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports EVNETIX.modProject
Imports EVNETIX.modDrawings
Imports EVNETIX.modCalculation
Imports EVNETIX.modStrings
Imports EVNETIX.modMath
Imports EVNETIX.clsView
Imports EVNETIX.clsTime
Imports EVNETIX.clsStation
Imports EVNETIX.clsP_Line
Imports System.Xml.Serialization
Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Public WithEvents tslMDI As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents m_MruList As MruList

    ' ---------------------------------------------------------------------------
    Private Sub MDIParent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Numbers are written and read in the invariant culture from the start, not only once a
        ' view window has loaded (MainForm_Load sets the same), so files never get decimal commas.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        tslMDIStatus.Text = "Loading in progress, please wait..."
        AppIsBusy(Cursors.WaitCursor)
        ' The form stays hidden until projects, views and the explorer are set up. The DoEvents
        ' calls let the status text and cursor repaint in between.
        Me.Visible = False
        Application.DoEvents()

        ' Hook up the MRU functionality to the MDI form
        m_MruList = New MruList(APP_NAME, miFile, 4)

        Call InitControls()
        Application.DoEvents()

        Call NewProject()
        Application.DoEvents()
        Call RefreshControls()
        Application.DoEvents()
        ' Only the first command-line argument is used, as the file to open.
        If My.Application.CommandLineArgs.Count > 0 Then
            FileName = My.Application.CommandLineArgs(0)
        End If
        ' The busy cursor is cleared before opening, because miOpenReport_Click runs its own
        ' dialogs and messages.
        AppIsBusy(Cursors.Default)
        If Not FileName = "" Then
            ' The application is called via a double click on a file
            miOpenReport_Click(Nothing, Nothing)
        Else
            ' Without a file, an empty view is created so the window is never blank.
            Call CreateNewView()
        End If
        Application.DoEvents()
        tslMDIStatus.Text = " Idle"
        Me.Visible = True
        Me.ShowInTaskbar = True
        miShoComPrompt_Click(sender, e)

        If Not ShoHideCmd Then
            miShowExplorer_Click(Nothing, Nothing)
        End If
        ' A project whose views are all closed opens no view window.
        If actOpenGL IsNot Nothing Then actOpenGL.openGLControl1.ZoomFit()
        ' The window is maximized before tiling, so the tiled views fill the full client area.
        Me.WindowState = FormWindowState.Maximized
        Me.LayoutMdi(MdiLayout.TileHorizontal)
        modProject.actMDIForm = Me

        'Control visibility
        Me.tbbShoHideTable.Checked = False
        ' The data table starts hidden, so the explorer is docked to fill its panel.
        Me.lblDataTable.Visible = False
        Me.dgvTable.Visible = False
        Me.cmbEntities.Visible = False
        Me.splTable.Visible = False
        Me.fgExplorer.Dock = DockStyle.Fill

        Call FillExplorer()
        ' Opening the file and arranging the windows at start-up leave nothing to save.
        IsChanged = False

    End Sub
    Private Sub InitControls()

        On Error GoTo Err_Handler
        Dim strLine As String
        Dim arsLine() As String
        Dim strShort As String
        Dim arsShort() As String
        '
        With actControls
            .Add(Me)
            .Add(Me.panExplorer)
            .Add(Me.dgvTable)
            .Add(Me.cmbEntities)
        End With

        ' SolverPath is rebuilt from AppPath one backslash-separated segment at a time, so it
        ' never contains spaces.
        SolverPath = ""
        arsLine = ParseLine(AppPath, "\")
        For Each strLine In arsLine
            strShort = strLine
            arsShort = ParseLine(strShort, " ")
            ' A segment containing a space is shortened to the first six characters of its name
            ' without spaces plus "~1", in the 8.3 short-name style, e.g. "Program Files" becomes
            ' "Progra~1" and "My Apps" "MyApps~1".
            If UBound(arsShort) > 0 Then strShort = Mid(Replace(strLine, " ", ""), 1, 6) & "~1"
            If SolverPath = "" Then
                SolverPath = strShort
            Else
                SolverPath = SolverPath & "\" & strShort
            End If
        Next

        Exit Sub
Err_Handler:
        MsgBox(Err.Description + ". InitCOntrols", MsgBoxStyle.Exclamation)

    End Sub
    Private Sub RefreshControls()
        FillExplorer()
    End Sub
    Private Sub MDIParent_FormClosing(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' BeforeClose returns True to keep the window open.
        e.Cancel = BeforeClose("MDIParent")
    End Sub

    Private Sub MDIParent_ResizeEnd(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    '===============================================================================
    ' Events
    '===============================================================================
    Private Sub splExplorer_SplitterMoved(ByVal sender As System.Object, _
                                          ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splExplorer.SplitterMoved
        ' Moving the explorer splitter changes the MDI client area, so the views are tiled again.
        ArangeWindows(tbbTileWinHorizontally)
    End Sub

    Private Function OpenProjectDialog() As _
              String

        Dim ans As Object

        With OpenFileDialog
            .Title = "Open"
            .Filter = "EVNETIX Project (*.evnetix)|*.evnetix" & _
                      "|Offshore Project (*.osp)|*.osp" & _
                      "|All files (*.*)|*.*"
            .FilterIndex = 1
            .FileName = "NewEVNETIXProject"
            .DefaultExt = "evnetix"
            ans = .ShowDialog()
            ' Cancel or an empty file name returns "" and resets the dialog, so the next open
            ' starts with the default filter and name.
            If ans = MsgBoxResult.Cancel Then
                .Reset()
                OpenProjectDialog = ""
                Exit Function
            End If
            If Not .FileName = "" Then
                OpenProjectDialog = .FileName
                Exit Function
            Else
                .Reset()
                OpenProjectDialog = ""
                Exit Function
            End If
        End With

    End Function

    Private Sub OpenProject()

        On Error GoTo ErrHandler

        Dim strExtension As String
        Dim fstProject As FileStream
        Dim serProject As XmlSerializer

        strExtension = LCase(sbExtract(FileName, ".", False))

        If strExtension = "evnetix" Then
            On Error GoTo ReadErr
            fstProject = New FileStream(FileName, FileMode.Open, FileAccess.Read)
            serProject = New XmlSerializer(GetType(clsShipProject))
            Project = CType(serProject.Deserialize(fstProject), clsShipProject)
            ' The project's last mesh gets its groups in the explorer, as after a mesh import.
            If Not Project.SMOutputFiles Is Nothing Then iSMO = Project.SMOutputFiles.Count - 1
            ' If the read fails, ReadErr resumes here, so the stream is still closed. The
            ' Nothing check covers a failed FileStream constructor.
ReadDone:
            If Not fstProject Is Nothing Then
                fstProject.Close()
            End If
            On Error GoTo ErrHandler
        ElseIf strExtension = "osp" Then

        ElseIf strExtension = "msh" Then
            ' Import Mesh data from mesh file
            ImportMeshData(FileName)
        ElseIf strExtension = "mli" Then
            ImportHullLines(FileName)
        ElseIf strExtension = "mol" Then
            ' Import Input data (v5.x and higher)
            ImportInputData(FileName)
        End If
        ' Only evnetix and osp files that were read become the project file name and an MRU entry.
        ' Imported mesh, hull line and input files clear FileName instead.
        If Not (strExtension = "evnetix") And Not (strExtension = "osp") Then
            FileName = ""
            ShoHideCmd = False
            Me.Text = "EVNETIX - Ship Mesh Generation and Visualization"
        ElseIf FileName <> "" Then
            m_MruList.Add(FileName)
            Me.Text = "EVNETIX - " + sbExtract(FileName, IO.Path.DirectorySeparatorChar, False)
        End If
        Application.DoEvents()
        Call LoadVisibleViews()

        ' Only a mesh import puts every group into the active view, so the imported mesh shows
        ' without assigning groups by hand.
        If strExtension = "msh" Then
            Call AddGroupsToView()
            Project.Views.RefreshActiveView()
        End If
        ' The explorer is filled once the views are open and hold their groups, so it marks the
        ' groups they show.
        Call RefreshControls()

        Exit Sub
ErrHandler:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "OpenProject")
        ' Resume Next continues with the statement after the failing one, so the controls and
        ' views are still refreshed after an error.
        Resume Next
ReadErr:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "OpenProject")
        ' A project file that cannot be read leaves the new, empty project unnamed.
        FileName = ""
        Me.Text = "EVNETIX - Ship Mesh Generation and Visualization"
        Resume ReadDone
    End Sub
    Private Sub AddGroupsToView()

        Dim iGro As Integer
        Dim actView As clsView

        If Project.Groups Is Nothing Then Return

        actView = Project.Views.Item(iView)
        ' The view shows the groups of the mesh just loaded, and only those.
        actView.elmGroups = New clsEntities

        ' The group IDs are stored, as elsewhere in elmGroups.
        For iGro = 0 To Project.Groups.Count - 1
            actView.elmGroups.Add(Project.Groups.Item(iGro).ID)
        Next
        actView = Nothing

    End Sub


End Class
