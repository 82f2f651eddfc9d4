Option Explicit On


''' <summary>
''' Shared state for the open project; Public module members are visible to every form in the
''' program.
''' </summary>
Module modProject

#Region "Make module variables"
    ''' <summary>
    ''' NewProject replaces this with a fresh instance.
    ''' </summary>
    Public Project As clsShipProject             'real project
    Public FileName As String                    'fully qualified filename
    Public OpenFileDialog As New OpenFileDialog  'To ask for file to open
    Public SaveFileDialog As New SaveFileDialog  'To ask for file to save
    Public ColorDialog As New ColorDialog        'To ask for a color
    ''' <summary>
    ''' Mid is 1-based and LastIndexOf 0-based, so this keeps everything before the last separator:
    ''' "C:\Apps\evnetix.exe" gives "C:\Apps", with no trailing separator.
    ''' </summary>
    Public AppPath As String = Mid(Application.ExecutablePath, 1, Application.ExecutablePath.LastIndexOf(IO.Path.DirectorySeparatorChar))    'application path
    Public SolverPath As String = "C:\Progra~1\BVB\EVNETIX\Visualizer"
    Public IsChanged As Boolean = False          'is the project changed and needs to be saved?
    Public idgvTable As String                   'source table of data grid
    Public actShiProForm As ShipPojectForm

    Public actMDIForm As MDIParent               'active MDI parent
    ''' <summary>
    ''' -1 means no hull, entity, SMI, SMO or mesh is active.
    ''' </summary>
    Public iHull As Integer = -1                 'active hull number
    Public iEntity As Integer = -1               'active entity number
    Public iSMI As Integer = -1                  'active SMI number
    Public iSMO As Integer = -1                  'active SMO number
    Public iMesh As Integer = -1                 'active mesh number
    Public InterMode As Boolean = False          'active intermediate changes
    Public ShoHideCmd As Boolean = True          'show/hide command input
#End Region

#Region "Common functions used in more than one module / form"

    'Genereate new project
    Public Sub NewProject()

        'Generate new project
        Project = New clsShipProject

        Project.Groups = New clsGroups

        Project.Properties = New clsProperties
        Project.PoiProperties = New clsProperties

        'Reset common projects
        ResetCommonVars()

    End Sub

    ''' <summary>
    ''' Resets only iHull, iEntity, iSMI and IsChanged; iSMO, iMesh, InterMode and FileName keep
    ''' their values.
    ''' </summary>
    Public Sub ResetCommonVars()
        iHull = -1
        iEntity = -1
        iSMI = -1
        IsChanged = False
    End Sub

    'Fill View Combo Box
    Public Function FillViewComboBox(ByVal cmbViews As Object) As Object

        'Security
        If Project.Views Is Nothing Then Return (Nothing)

        ' Late bound, so cmbViews may be any control with Items and Text. InterMode stays False
        ' while the list is cleared and refilled, and turns True at the end. The result is Nothing
        ' on every path.
        InterMode = False
        cmbViews.Items.Clear()
        Dim a As clsView
        For Each a In Project.Views
            cmbViews.Items.Add(a.Description)
        Next
        ' With 3 views the box reads "Select view... (3 available)".
        cmbViews.Text = "Select view... (" & Project.Views.Count.ToString & " available)"
        InterMode = True

    End Function

    'Globally used, maybe should be moved to clsHullFile
    'Fill Entity Combo Box
    Public Sub FillEntComboBox(ByVal cmbEntities As ComboBox, ByVal HullFile_ID As Integer)
        ' A negative HullFile_ID clears the list and fills the grid with no data. Otherwise
        ' HullFile_ID must be a valid index into Project.HullFiles.
        Dim ActSection As strSection
        Dim SecID As Integer
        Dim ActPoint As strPoint

        'Security
        If HullFile_ID < 0 Then
            cmbEntities.Items.Clear()
            cmbEntities.Text = "No data to show..."
            'FIll Empty Data Grid
            FillDataTable(MDIParent.dgvTable)
            Exit Sub
        End If

        cmbEntities.Items.Clear()
        ' Tag keeps the hull file index these items were built from.
        cmbEntities.Tag = HullFile_ID
        With Project.HullFiles(HullFile_ID)
            ' Starts at -1 so the first section is labelled SECTION-0, matching its item index.
            SecID = -1
            If Not .Sections Is Nothing Then
                If .Sections.Count = 0 Then
                    ' An empty Sections list shows this message with nothing selected. A Nothing
                    ' list leaves the box empty and sets no message.
                    cmbEntities.Text = "No sections available"
                    Exit Sub
                End If
                For Each ActSection In .Sections
                    SecID += 1
                    If Not ActSection.SecPts Is Nothing Then
                        ' The label uses the first point's X, so 12.345 shows as "12.3" and 0.04
                        ' as "0.0". SecPts must hold at least one point when it is not Nothing.
                        ActPoint = CType(ActSection.SecPts(0), strPoint)
                        cmbEntities.Items.Add("SECTION-" & SecID.ToString & " AT X=" & Format(ActPoint.X, "#0.0"))
                    Else
                        cmbEntities.Items.Add("SECTION-" & SecID.ToString)
                    End If
                Next
                ' Selects the last section. Changing SelectedIndex raises SelectedIndexChanged.
                cmbEntities.SelectedIndex = cmbEntities.Items.Count - 1
            End If
        End With
    End Sub

    Private Sub FillSectionData()

    End Sub

#End Region

#Region "Files"

    'Broke Hull File Name
    Public Function BrowseHullFile() As Object
        ' Returns the chosen path, or "" on cancel or an empty name. The result is typed Object
        ' but is always a String.
        Dim answer
        With OpenFileDialog
            .Title = "Select Hull File"
            .Filter = "Hull files (*.mli)|*.mli|All files (*.*)|*.*"
            .FilterIndex = 1
            .FileName = ""
            .DefaultExt = "mli"
            answer = .ShowDialog()
            Select Case answer
                ' ShowDialog returns a DialogResult, which is compared by value with
                ' MsgBoxResult.Cancel; both are 2.
                Case MsgBoxResult.Cancel
                Case Else
                    'Make sure that file was selected
                    If .FileName <> "" Then
                        Return (.FileName)
                    End If
            End Select
            ' Reset runs only when no path is returned. A successful pick exits before it and
            ' leaves the shared dialog's settings in place.
            .Reset()
        End With
        Return ("")
    End Function

    'Export Hull File Name
    Public Function ExportHullFile() As Object
        Dim answer
        With SaveFileDialog
            .Title = "Export"
            .Filter = "Hull Lines (*.mli)|*.mli|All files (*.*)|*.*"
            .FilterIndex = 1
            ' With iHull = 3 the suggested name is "HullLines-3", and DefaultExt adds ".mli" when
            ' no extension is typed.
            .FileName = "HullLines-" & iHull.ToString
            .DefaultExt = "mli"
            answer = .ShowDialog()
            Select Case answer
                Case MsgBoxResult.Cancel
                Case Else
                    'Make sure that file was selected
                    If .FileName <> "" Then
                        Return (.FileName)
                    End If
            End Select
            .Reset()
        End With
        Return ("")
    End Function

    'Broke Mesh File Name
    Public Function BrowseMeshFile() As Object
        ' FileName is not cleared here, so the dialog may open with the name the shared dialog
        ' last held.
        Dim answer
        With OpenFileDialog
            .Title = "Import"
            .Filter = "Mesh Output File (*.msh)|*.msh|All files (*.*)|*.*"
            .FilterIndex = 1
            .DefaultExt = "msh"
            answer = .ShowDialog()
            Select Case answer
                Case MsgBoxResult.Cancel
                Case Else
                    'Make sure that file was selected
                    If .FileName <> "" Then
                        Return (.FileName)
                    End If
            End Select
            .Reset()
        End With
        Return ("")
    End Function

    'Broke Input File Name
    Public Function BrowseInputFile() As Object
        Dim answer
        With OpenFileDialog
            .Title = "Define SM Mesh Input File Name"
            .Filter = "EVNETIX files (*.mol)|*.mol|All files (*.*)|*.*"
            .FilterIndex = 1
            .FileName = ""
            .DefaultExt = "mol"
            answer = .ShowDialog()
            Select Case answer
                Case MsgBoxResult.Cancel
                Case Else
                    'Make sure that file was selected
                    If .FileName <> "" Then
                        Return (.FileName)
                    End If
            End Select
            .Reset()
        End With
        Return ("")
    End Function

    'New Input File Name
    Public Function DefineSMInputFile() As Object
        Dim answer
        With SaveFileDialog
            .Title = "Define EVNETIX Input File Name"
            .Filter = "SM Mesh files (*.mol|*.mol|All files (*.*)|*.*"
            .FilterIndex = 1
            .FileName = ""
            .DefaultExt = "mol"
            answer = .ShowDialog()
            Select Case answer
                Case MsgBoxResult.Cancel
                Case Else
                    'Make sure that file was selected
                    If .FileName <> "" Then
                        Return (.FileName)
                    End If
            End Select
            .Reset()
        End With
        Return ("")
    End Function

    'Broke Picture File Name
    Public Function BrowsePictureFile() As Object
        Dim answer
        With OpenFileDialog
            .Title = "Load Picture"
            ' Only the all-files filter is offered and DefaultExt is empty, so no extension is
            ' added to a typed name.
            .Filter = "All files (*.*)|*.*"
            .FilterIndex = 1
            .FileName = ""
            .DefaultExt = ""
            answer = .ShowDialog()
            Select Case answer
                Case MsgBoxResult.Cancel
                Case Else
                    'Make sure that file was selected
                    If .FileName <> "" Then
                        Return (.FileName)
                    End If
            End Select
            .Reset()
        End With
        Return ("")
    End Function

#End Region

End Module
