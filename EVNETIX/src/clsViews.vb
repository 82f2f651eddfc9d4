' Stores per-view display settings: background, point and line sizes, colors as "R G B" strings,
' hull and element groups, and the legend property. It applies the view at position iView to the
' OpenGL control. InitilizeActiveView pushes styling only. RefreshActiveView rebuilds the scene:
' it clears entities, draws the first hull group, sets the legend, draws quad elements, then
' resizes, fits and redraws. Value finds views by their ID field, while Item and
' Project.Views(iView) go by position.
Imports EVNETIX.modDrawings
<Serializable()> Public Class clsViews
    Inherits CollectionBase
    Default Public Overridable Overloads Property Item(ByVal index As Integer) As clsView
        Get
            Return CType(List.Item(index), clsView)
        End Get
        Set(ByVal Value As clsView)
            List.Item(index) = Value
        End Set
    End Property
    Public Overridable Overloads Function Add(ByVal value As clsView) As Integer
        List.Add(value)
    End Function

    ''' <summary>
    ''' The getter returns the first view with the given ID. For an unknown ID it returns a new
    ''' default view that is not added to the list, so changes to it are lost. The setter replaces
    ''' every view with that ID, or appends when none has it. For example, with IDs 0 and 2 stored,
    ''' setting ID 1 appends at position 2.
    ''' </summary>
    Public Property Value(ByVal ID As Integer) As clsView
        Get
            For Each v As clsView In Me
                If v.ID = ID Then Return (v)
            Next
            Return (New clsView)
        End Get
        Set(ByVal value As clsView)
            Dim bfound As Boolean = False
            For pos As Integer = 0 To List.Count - 1
                Dim v As clsView = CType(List.Item(pos), clsView)
                If v.ID = ID Then
                    List.Item(pos) = value
                    bfound = True
                End If
            Next
            If bfound = False Then List.Add(value)
        End Set
    End Property

    Public Sub InitilizeActiveView()
        Dim V As clsView = Project.Views(iView)
        With actOpenGL.openGLControl1
            .BackgroundTopColor = bvbColors.RGBStringToColor(V.bacGraColTop)
            .BackgroundBottomColor = bvbColors.RGBStringToColor(V.bacGraColBottom)
            ' Only 0, 1 and 2 are mapped. Any other value leaves the control's previous background
            ' mode.
            If V.bacType = 0 Then
                .BackgroundMode = openglFramework.OpenGLControl.backgroundType.Solid
            ElseIf V.bacType = 1 Then
                .BackgroundMode = openglFramework.OpenGLControl.backgroundType.Gradient
            ElseIf V.bacType = 2 Then
                .BackgroundMode = openglFramework.OpenGLControl.backgroundType.Image
            End If
            ' The Double settings are narrowed to Single for the control.
            .PointSize = CSng(V.entPoiSizNode)
            .EdgeWeight = CSng(V.entLinWeiEdges)
            .WireframeWeight = CSng(V.entLinWeiWireframe)
            .nodeColor = bvbColors.RGBStringToColor(V.entColNodes)

        End With
    End Sub

    Public Sub RefreshActiveView()
        ' Without a control or a group list the method returns early. With no groups left (the
        ' last hull set deleted) the scene is cleared.
        If actOpenGL Is Nothing Then Exit Sub
        If Project.Groups Is Nothing Then Exit Sub
        actOpenGL.openGLControl1.model.ClearAllEntities()
        actOpenGL.openGLControl1.Invalidate()
        ' DoEvents lets the cleared and invalidated control process its repaint before the new
        ' entities are drawn.
        Application.DoEvents()
        If Project.Views(iView).hulGroups IsNot Nothing Then
            If Project.Views(iView).hulGroups.Count > 0 Then
                ' Only the first hull group of the view is drawn.
                DrawHullLines(Project.Views(iView).hulGroups(0), True, -1)
            End If
        End If
        If Project.Views(iView).elmGroups IsNot Nothing Then
            If Project.Views(iView).elmGroups.Count > 0 Then
                Dim pidx As Integer = Project.Views(iView).PropID
                Dim ppid As Integer = Project.Views(iView).PoiPropID
                ' The legend is set in order of precedence. The element property comes first, a
                ' point property overrides it, and a non-empty legMinMax overrides both.
                If pidx >= 0 Then
                    With actOpenGL.openGLControl1
                        .legCaption = Project.Properties(pidx).Description
                        .legMinVal = Project.Properties(pidx).minValue
                        .legMaxVal = Project.Properties(pidx).maxValue
                    End With
                End If
                If ppid >= 0 Then
                    With actOpenGL.openGLControl1
                        .legCaption = Project.PoiProperties(ppid).Description
                        .legMinVal = Project.PoiProperties(ppid).minValue
                        .legMaxVal = Project.PoiProperties(ppid).maxValue
                    End With
                End If
                If Project.Views(iView).legMinMax <> "" Then
                    ' For example, "Pressure 0 100" gives caption "Pressure", min 0 and max 100.
                    ' Fewer than three parts are ignored, and Val turns non-numeric text into 0.
                    Dim parts As String() = ParseLine(Project.Views(iView).legMinMax, " ")
                    If parts.Length >= 3 Then
                        With actOpenGL.openGLControl1
                            .legCaption = parts(0)
                            .legMinVal = Val(parts(1))
                            .legMaxVal = Val(parts(2))
                        End With
                    End If
                End If

                DrawQuadElements()
            End If
        End If
        ' Model size is updated after all entities are added. The view is then fitted and the
        ' display lists built before the scene is drawn.
        actOpenGL.openGLControl1.model.UpdateModelSize()
        actOpenGL.openGLControl1.ZoomFit()
        actOpenGL.openGLControl1.model.FormAllDisplayLists()
        actOpenGL.openGLControl1.DrawScene(1, True)
        actOpenGL.openGLControl1.Refresh()

    End Sub

End Class
<Serializable()> Public Class clsView
    Public ID As Integer
    Public Description As String
    'Background
    Public bacType As Integer = 0
    ''' <summary>
    ''' Colors are "R G B" strings of 0 to 255 values, which bvbColors.RGBStringToColor turns into a
    ''' color.
    ''' </summary>
    Public bacGraColTop As String = "0 0 0"
    Public bacGraColBottom As String = "255 255 255"
    Public bacBitPath As String = "\Textures\background.tif"
    'Entities
    Public Enum ProjectionType
        Parallel
        Perspective
    End Enum
    Public Enum ShadingType
        Wireframe
        Filled
        FilledAndEdges
        Shaded
        ShadedAndEdges
        Orientation
    End Enum
    Public entPoiSizNode As Double = 4
    Public entLinWeiWireframe As Double = 1
    Public entLinWeiEdges As Double = 1
    Public entColSelection As String = "0 255 0"
    Public entColEdges As String = "0 0 0"
    Public entColNodes As String = "255 0 0"
    Public entColHulLines As String = "0 0 255"
    Public entColPanels As String = "255 255 0"
    'Type of View
    Public Structure Vector
        Public x As Double
        Public y As Double
        Public z As Double
    End Structure
    Public hulGroups As clsEntities
    Public elmGroups As clsEntities
    Public IsVisible As Boolean = False
    ''' <summary>
    ''' -1 means no element or point property is chosen, and RefreshActiveView then skips that
    ''' legend source.
    ''' </summary>
    Public PropID As Integer = -1
    Public PoiPropID As Integer = -1
    Public GroupID As String
    Public Mirror As Boolean = False
    Public ColorMode As String

    '==================================================================================================================
    'Declaraciones clave para el hull
    Public ViewSelHullLine As Boolean = False
    Public ShadingMode As ShadingType = ShadingType.Orientation
    Public ProjectionMode As ProjectionType = ProjectionType.Parallel

    ''' <summary>
    ''' The text is caption, min and max separated by spaces. An empty string leaves the legend to
    ''' the chosen properties.
    ''' </summary>
    Public legMinMax As String = ""
    Public vieVector As Vector
    Public vieAngle As Double

    Public rotHeel As Double
    Public rotYaw As Double
    Public rotPitch As Double

End Class
