' Builds the drawable OpenGL model of the form in actOpenGL from project data: panel quads and
' hull section polylines, coloured by the settings of the view selected by iView. Both globals
' must be set before any drawing call, because every routine reads them directly. DrawQuadElements
' resolves the view's element groups to element indices and hands each element to DrawQuad.
' DrawQuad picks colours by the view's ColorMode and passes them to the AddQuad or AddQuadMirrorXZ
' overloads, which append entities to the model's panel list. DrawHullLines clears and refills the
' hull-line list instead, and AppIsBusy sets the cursor on the controls held in actControls.
Imports EVNETIX.bvbColors
Friend Module modDrawings

    Public OpenGLForms As New ArrayList
    ''' <summary>
    ''' Target form for all drawing: each Add routine and DrawHullLines append to
    ''' actOpenGL.openGLControl1.model, so it must be assigned before any draw call.
    ''' </summary>
    Public actOpenGL As MainForm
    ''' <summary>
    ''' Index into Project.Views used by every drawing routine; -1 means no view is selected, and
    ''' only DrawQuad checks for that before indexing.
    ''' </summary>
    Public iView As Integer = -1
    Public iMirror As Integer = -1
    ''' <summary>
    ''' Controls that AppIsBusy updates; each item is used late-bound and only needs a Cursor
    ''' property.
    ''' </summary>
    Public actControls As New Collection

    ''' <summary>
    ''' Resolves the active view's element groups to element indices through GetElementsByGroupIDs
    ''' and draws each element as a panel, adding a mirrored copy when the view asks for one.
    ''' </summary>
    Public Sub DrawQuadElements()

        ' With Resume Next in the handler, a failing statement is skipped and the run goes on with
        ' the next one, so one bad element does not stop the loop.
        On Error GoTo Error_Handler

        Dim innerElm As clsEntities
        Dim elementIndex As Integer

        '-------------------------
        '   Kontrollen
        '-------------------------
        If modProject.Project.Groups Is Nothing Or modProject.Project.Groups.Count = 0 Then Exit Sub
        ' A view with no element groups draws nothing.
        If modProject.Project.Views.Item(iView).elmGroups Is Nothing Then Exit Sub
        If modProject.Project.Views.Item(iView).elmGroups.Count = 0 Then Exit Sub

        '-------------------------
        '   Aufbauen der Panels
        '-------------------------
        innerElm = modProject.Project.Groups.GetElementsByGroupIDs(modProject.Project.Views.Item(iView).elmGroups)

        ' The result is iterated as integer indices into Project.Elements.
        For Each elementIndex In innerElm

            '-----------------
            '   Zeichne Panels
            DrawQuad(modProject.Project.Elements.Item(elementIndex))

        Next

        Exit Sub

Error_Handler:
        Resume Next

    End Sub
    ''' <summary>
    ''' Chooses colours for one panel from the active view's ColorMode and draws it, plus its mirror
    ''' image when the view's Mirror flag is set.
    ''' </summary>
    Private Sub DrawQuad(ByVal actQuad As strQuad)

        On Error GoTo Error_Handler

        Dim projectPoints As clsPoint = Project.Points
        Dim actView As clsView
        Dim actPointColor As System.Drawing.Color
        Dim actEdgeColor As System.Drawing.Color
        Dim actWert As Double

        ' Without a selected view there are no colour settings to read, so nothing is drawn.
        If iView < 0 Then Exit Sub

        '-------------------------
        '   Einstellen der Farbe
        '-------------------------
        actView = modProject.Project.Views.Item(iView)
        ' Per-corner colours, filled only in the point-property branch; entry i goes with corner
        ' Pt(i+1).
        Dim quadPointColor(3) As System.Drawing.Color

        ' The empty mode and any unknown mode both use the view's fixed panel and edge colours;
        ' "Color" maps a property value onto a colour ramp; "Groups" uses the colours of the
        ' panel's group.
        Select Case actView.ColorMode

            '-------------------------
            '   Färbung nach Elementen
            Case ""

                actPointColor = RGBStringToColor(actView.entColPanels)
                actEdgeColor = RGBStringToColor(actView.entColEdges)

                '-----------------
                '   Zeichne Panels
                Call AddQuad(actQuad, actPointColor, actEdgeColor)

                '-------------------------
                '   Spiegel hinzufügen
                '       1) X
                If modProject.Project.Views(iView).Mirror = True Then
                    Call AddQuadMirrorXZ(actQuad, actPointColor, actEdgeColor)
                End If

            '-------------------------
            '   Färbung nach Eigenschaften zweier Punkte
            Case "Color"

                Dim iConvert As Integer
                ' A panel property (PropID) takes precedence over a point property (PoiPropID); a
                ' value below zero means that source is not in use.
                Dim iPropID As Integer = modProject.Project.Views.Item(iView).PropID
                Dim iPoiPropID As Integer = modProject.Project.Views.Item(iView).PoiPropID

                '-----------------------
                '   Färbung nach Front
                If iPropID >= 0 Then

                    Dim iB As Double
                    Dim iG As Double
                    Dim iR As Double
                    ' Counts the properties that belong to points so the shared property index can
                    ' be shifted into the panel's own array, e.g. three point properties and
                    ' PropID 5 read actQuad.Properties(2).
                    Dim iPoints As Integer = 0
                    Dim iProps As Integer
                    Dim proGrid As Double

                    For iProps = 0 To modProject.Project.Properties.Count - 1
                        If modProject.Project.Properties.Item(iProps).Belongs = "POINT" Then
                            iPoints = iPoints + 1
                        End If
                    Next iProps

                    ' A legend range of three fields on the view overrides the property's own
                    ' minValue and maxValue.
                    Dim minMax() As String = ParseLine(modProject.Project.Views.Item(iView).legMinMax, " ")
                    If minMax.Length >= 3 Then
                        proGrid = System.Math.Abs(Val(minMax(2)) - Val(minMax(1)))
                        ' Maps the value onto 0..4 across the legend span, e.g. fields 10 and
                        ' 30 with value 25 give 15 / 20 * 4 = 3; values outside the span take
                        ' the end colour on their side.
                        actWert = System.Math.Min(System.Math.Max(actQuad.Properties(iPropID - iPoints) - Val(minMax(1)), 0) / proGrid * (4), 4)
                    Else
                        ' Without a legend the property's own range is used; here the value is not
                        ' clamped, e.g. min 0, max 100 and value 50 give 50 / 100 * 4 = 2, which
                        ' is pure green.
                        With modProject.Project.Properties.Item(iPropID)
                            proGrid = System.Math.Abs(.maxValue - .minValue)
                            actWert = System.Math.Abs(actQuad.Properties(iPropID - iPoints) - .minValue) / proGrid * (4)
                        End With
                    End If

                    ' Four bands of the ramp, each moving one channel linearly; e.g. actWert 0.5
                    ' gives green CInt(127.5) = 128, because CInt rounds halves to the even
                    ' number.
                    If actWert < 1 Then

                        iR = 0
                        iG = CInt((actWert) * 255)
                        iB = 255

                    ElseIf actWert < 2 Then

                        iR = 0
                        iG = 255
                        iB = CInt((2 - actWert) * 255)

                    ElseIf actWert < 3 Then

                        iR = CInt((actWert - 2) * 255)
                        iG = 255
                        iB = 0

                    Else

                        iR = 255
                        iG = CInt((4 - actWert) * 255)
                        iB = 0

                    End If

                    ' Color.FromArgb takes red, green, blue:
                    ' actWert 0 gives (0,0,255), 1 gives (0,255,255), 2 gives (0,255,0), 3 gives
                    ' (255,255,0), 4 gives (255,0,0).
                    actPointColor = Color.FromArgb(iR, iG, iB)

                    '-----------------
                    '   Zeichne Panels
                    Call AddQuad(actQuad, actPointColor, actEdgeColor)

                    '-------------------------
                    '   Spiegel hinzufügen
                    '       1) X
                    If modProject.Project.Views(iView).Mirror = True Then
                        ' The edge colour in this branch is never assigned, so it keeps the
                        ' default Color value.
                        Call AddQuadMirrorXZ(actQuad, actPointColor, actEdgeColor)
                    End If

                    '-------------------------
                    '   Färbung nach Punkteigenschaften
                ElseIf iPoiPropID >= 0 Then

                    Dim actPoint As strPoint
                    Dim iB As Double
                    Dim iG As Double
                    Dim iR As Double
                    Dim proGrid As Double

                    ' Each corner is coloured from its own point's property, and the four colours
                    ' go to a four-colour quad, so colour varies across the panel.
                    For iConvert = 0 To 3

                        '-----------------
                        '   Punkt abholen
                        Select Case iConvert

                            Case 0

                                ' Pt1 to Pt4 hold 1-based point numbers, while Points.Item is
                                ' 0-based, hence the minus one.
                                actPoint = modProject.Project.Points.Item(actQuad.Pt1 - 1)

                            Case 1

                                actPoint = modProject.Project.Points.Item(actQuad.Pt2 - 1)

                            Case 2

                                actPoint = modProject.Project.Points.Item(actQuad.Pt3 - 1)

                            Case 3

                                actPoint = modProject.Project.Points.Item(actQuad.Pt4 - 1)

                        End Select

                        ' The same legend rule as for panel properties, applied again for each
                        ' corner.
                        Dim minMax() As String = ParseLine(modProject.Project.Views.Item(iView).legMinMax, " ")
                        If minMax.Length >= 3 Then
                            proGrid = System.Math.Abs(Val(minMax(2)) - Val(minMax(1)))
                            ' PoiProperties is its own list, so iPoiPropID indexes the point's
                            ' property array without a shift.
                            actWert = System.Math.Min(System.Math.Max(actPoint.Properties(iPoiPropID) - Val(minMax(1)), 0) / proGrid * (4), 4)
                        Else
                            With modProject.Project.PoiProperties.Item(iPoiPropID)
                                proGrid = System.Math.Abs(.maxValue - .minValue)
                                actWert = System.Math.Abs(actPoint.Properties(iPoiPropID) - .minValue) / proGrid * (4)
                            End With
                        End If

                        If actWert < 1 Then

                            iR = 0
                            iG = CInt((actWert) * 255)
                            iB = 255

                        ElseIf actWert < 2 Then

                            iR = 0
                            iG = 255
                            iB = CInt((2 - actWert) * 255)

                        ElseIf actWert < 3 Then

                            iR = CInt((actWert - 2) * 255)
                            iG = 255
                            iB = 0

                        Else

                            iR = 255
                            ' Green is floored at 0 here, so a value above the top of the range
                            ' still gives a valid colour, e.g. actWert 4.5 gives CInt(-127.5) =
                            ' -128, raised to 0.
                            iG = Math.Max(CInt((4 - actWert) * 255), 0)
                            iB = 0

                        End If

                        ' Stores the colour for corner iConvert in the matching slot of
                        ' quadPointColor.
                        quadPointColor(iConvert) = Color.FromArgb(iR, iG, iB)

                    Next iConvert

                    '-----------------
                    '   Zeichne Panels
                    Call AddQuad(actQuad, quadPointColor)

                    '-------------------------
                    '   Spiegel hinzufügen
                    '       1) X
                    If modProject.Project.Views(iView).Mirror = True Then
                        ' The mirrored version reorders the corner colours itself so each colour
                        ' stays with its reflected corner.
                        Call AddQuadMirrorXZ(actQuad, quadPointColor)
                    End If

                    '-------------------------
                    '   Standardfärbung
                Else

                    ' With neither property chosen, the view's fixed colours apply, as in the
                    ' empty mode.
                    actPointColor = RGBStringToColor(actView.entColPanels)
                    actEdgeColor = RGBStringToColor(actView.entColEdges)

                    '-----------------
                    '   Zeichne Panels
                    Call AddQuad(actQuad, actPointColor, actEdgeColor)

                    '-------------------------
                    '   Spiegel hinzufügen
                    '       1) X
                    If modProject.Project.Views(iView).Mirror = True Then
                        Call AddQuadMirrorXZ(actQuad, actPointColor, actEdgeColor)
                    End If

                End If

                '-------------------------
                '   Färbung nach Gruppen
            Case "Groups"

                Dim actGroup As clsGroup

                '-------------------------
                '   Abholen der Eigenschaften
                For Each actGroup In modProject.Project.Groups

                    ' Panels match IG groups only (an HL group shares ID 0); with no match both
                    ' colours stay at the default Color value.
                    If actQuad.IDGroup = actGroup.ID And actGroup.Type = "IG" Then

                        ' The loop does not stop at a match, so if several IG groups carry the
                        ' panel's ID, the last one wins.
                        actPointColor = RGBStringToColor(actGroup.elmColor)
                        actEdgeColor = RGBStringToColor(actGroup.edgColor)

                    End If

                Next actGroup

                '-----------------
                '   Zeichne Panels
                Call AddQuad(actQuad, actPointColor, actEdgeColor)

                '-------------------------
                '   Spiegel hinzufügen
                '       1) X
                If modProject.Project.Views(iView).Mirror = True Then
                    Call AddQuadMirrorXZ(actQuad, actPointColor, actEdgeColor)
                End If

                '-------------------------
                '   Färbung nach Elementen
            Case Else

                ' Any other mode falls back to the view's fixed panel and edge colours.
                actPointColor = RGBStringToColor(actView.entColPanels)
                actEdgeColor = RGBStringToColor(actView.entColEdges)

                '-----------------
                '   Zeichne Panels
                Call AddQuad(actQuad, actPointColor, actEdgeColor)

                '-------------------------
                '   Spiegel hinzufügen
                '       1) X
                If modProject.Project.Views(iView).Mirror = True Then
                    Call AddQuadMirrorXZ(actQuad, actPointColor, actEdgeColor)
                End If

        End Select

        '-----------------
        '   Setzen der Eigenschaften
        projectPoints = Nothing

        Exit Sub

Error_Handler:
        ' Errors from the Add routines, which have no handler of their own, land here and resume
        ' after the failed call, so a mirror can still be drawn when the main quad failed.
        Resume Next

    End Sub
    ''' <summary>
    ''' Appends one single-colour quad with an edge colour, taking corner coordinates from
    ''' Project.Points in Pt1 to Pt4 order.
    ''' </summary>
    Private Sub AddQuad(ByVal actQuad As strQuad, ByVal quadColor As System.Drawing.Color, ByVal quadEdgesColor As System.Drawing.Color)

        Dim projectPoints As clsPoint = Project.Points
        ' Nothing in this module clears the panel list, unlike the hull-line list in
        ' DrawHullLines.
        Dim mdlEntites As ArrayList = actOpenGL.openGLControl1.model.panels.entities

        mdlEntites.Add(New openglFramework.Standard.Quad(New Single() {projectPoints.Item(actQuad.Pt1 - 1).X, projectPoints.Item(actQuad.Pt1 - 1).Y, projectPoints.Item(actQuad.Pt1 - 1).Z}, 
                                          New Single() {projectPoints.Item(actQuad.Pt2 - 1).X, projectPoints.Item(actQuad.Pt2 - 1).Y, projectPoints.Item(actQuad.Pt2 - 1).Z}, 
                                          New Single() {projectPoints.Item(actQuad.Pt3 - 1).X, projectPoints.Item(actQuad.Pt3 - 1).Y, projectPoints.Item(actQuad.Pt3 - 1).Z}, 
                                          New Single() {projectPoints.Item(actQuad.Pt4 - 1).X, projectPoints.Item(actQuad.Pt4 - 1).Y, projectPoints.Item(actQuad.Pt4 - 1).Z}, 
                                          quadColor, quadEdgesColor))

        actQuad.GetType()

        '-----------------
        '   Setzen der Eigenschaften
        projectPoints = Nothing

    End Sub
    ''' <summary>
    ''' Four-colour overload: quadColor needs at least four entries, with entries 0 to 3 going to
    ''' Pt1 to Pt4.
    ''' </summary>
    Private Sub AddQuad(ByVal actQuad As strQuad, ByVal quadColor() As System.Drawing.Color)

        Dim projectPoints As clsPoint = Project.Points
        Dim mdlEntites As ArrayList = actOpenGL.openGLControl1.model.panels.entities

        mdlEntites.Add(New openglFramework.Standard.QuadWithFourColors(New Single() {projectPoints.Item(actQuad.Pt1 - 1).X, projectPoints.Item(actQuad.Pt1 - 1).Y, projectPoints.Item(actQuad.Pt1 - 1).Z}, 
                                                    New Single() {projectPoints.Item(actQuad.Pt2 - 1).X, projectPoints.Item(actQuad.Pt2 - 1).Y, projectPoints.Item(actQuad.Pt2 - 1).Z}, 
                                                    New Single() {projectPoints.Item(actQuad.Pt3 - 1).X, projectPoints.Item(actQuad.Pt3 - 1).Y, projectPoints.Item(actQuad.Pt3 - 1).Z}, 
                                                    New Single() {projectPoints.Item(actQuad.Pt4 - 1).X, projectPoints.Item(actQuad.Pt4 - 1).Y, projectPoints.Item(actQuad.Pt4 - 1).Z}, 
                                                    quadColor(0), quadColor(1), quadColor(2), quadColor(3)))

        actQuad.GetType()

        '-----------------
        '   Setzen der Eigenschaften
        projectPoints = Nothing

    End Sub
    ''' <summary>
    ''' Mirrors the quad across the XZ plane by negating Y and lists the corners as Pt1, Pt4, Pt3,
    ''' Pt2, reversing the winding that the reflection would otherwise flip. Colours are reordered
    ''' 0, 3, 2, 1 to follow their corners.
    ''' </summary>
    Private Sub AddQuadMirrorXZ(ByVal actQuad As strQuad, ByVal quadColor() As System.Drawing.Color)

        Dim projectPoints As clsPoint = Project.Points
        Dim mdlEntites As ArrayList = actOpenGL.openGLControl1.model.panels.entities

        mdlEntites.Add(New openglFramework.Standard.QuadWithFourColors(New Single() {projectPoints.Item(actQuad.Pt1 - 1).X, -projectPoints.Item(actQuad.Pt1 - 1).Y, projectPoints.Item(actQuad.Pt1 - 1).Z}, 
                                                    New Single() {projectPoints.Item(actQuad.Pt4 - 1).X, -projectPoints.Item(actQuad.Pt4 - 1).Y, projectPoints.Item(actQuad.Pt4 - 1).Z}, 
                                                    New Single() {projectPoints.Item(actQuad.Pt3 - 1).X, -projectPoints.Item(actQuad.Pt3 - 1).Y, projectPoints.Item(actQuad.Pt3 - 1).Z}, 
                                                    New Single() {projectPoints.Item(actQuad.Pt2 - 1).X, -projectPoints.Item(actQuad.Pt2 - 1).Y, projectPoints.Item(actQuad.Pt2 - 1).Z}, 
                                                    quadColor(0), quadColor(3), quadColor(2), quadColor(1)))

        actQuad.GetType()

        '-----------------
        '   Setzen der Eigenschaften
        projectPoints = Nothing

    End Sub
    ''' <summary>
    ''' Single-colour mirror: the same Y negation and reversed corner order as the four-colour
    ''' version, with one panel colour and one edge colour.
    ''' </summary>
    Private Sub AddQuadMirrorXZ(ByVal actQuad As strQuad, ByVal quadColor As System.Drawing.Color, ByVal quadEdgesColor As System.Drawing.Color)

        Dim projectPoints As clsPoint = Project.Points
        Dim mdlEntites As ArrayList = actOpenGL.openGLControl1.model.panels.entities

        mdlEntites.Add(New openglFramework.Standard.Quad(New Single() {projectPoints.Item(actQuad.Pt1 - 1).X, -projectPoints.Item(actQuad.Pt1 - 1).Y, projectPoints.Item(actQuad.Pt1 - 1).Z}, 
                                          New Single() {projectPoints.Item(actQuad.Pt4 - 1).X, -projectPoints.Item(actQuad.Pt4 - 1).Y, projectPoints.Item(actQuad.Pt4 - 1).Z}, 
                                          New Single() {projectPoints.Item(actQuad.Pt3 - 1).X, -projectPoints.Item(actQuad.Pt3 - 1).Y, projectPoints.Item(actQuad.Pt3 - 1).Z}, 
                                          New Single() {projectPoints.Item(actQuad.Pt2 - 1).X, -projectPoints.Item(actQuad.Pt2 - 1).Y, projectPoints.Item(actQuad.Pt2 - 1).Z}, 
                                          quadColor, quadEdgesColor))

        actQuad.GetType()

        '-----------------
        '   Setzen der Eigenschaften
        projectPoints = Nothing

    End Sub
    ''' <summary>
    ''' Rebuilds all hull lines from HullFiles(GroupID): each section's points are joined into
    ''' consecutive segments, the section at position iActSection uses the selection colour when
    ''' ViewSelHullLine is set, and Mirror adds a copy reflected in Y.
    ''' </summary>
    Public Sub DrawHullLines(ByVal GroupID As Integer, ByVal Reset As Boolean, ByVal iActSection As Integer)

        On Error GoTo Error_Handler

        Dim actHullFile As strHullFile
        Dim actSection As strSection
        Dim actPoint As strPoint
        Dim actPoint_old As strPoint
        Dim partPoint As strPoint
        Dim iPositions As Integer
        Dim actView As clsView = modProject.Project.Views(iView)
        Dim elmColHulLines As System.Drawing.Color = New System.Drawing.Color
        Dim elmLinWei As Double
        Dim iSections As Integer
        Dim elmColSel As System.Drawing.Color = New System.Drawing.Color

        elmLinWei = actView.entLinWeiEdges
        elmColHulLines = RGBStringToColor(actView.entColHulLines)
        elmColSel = RGBStringToColor(actView.entColSelection)

        '-------------------------
        '   Reset parts
        actOpenGL.openGLControl1.model.HullLines.entities.Clear()

        ' Zero-based position of the current section, compared with iActSection; a negative
        ' iActSection matches no section, so every section gets the normal colour.
        iSections = -1

        '-------------------------
        '   Suche nach dem Spant
        actHullFile = modProject.Project.HullFiles(GroupID)

        For Each actSection In actHullFile.Sections

            iSections = iSections + 1

            actPoint = New strPoint
            actPoint_old = New strPoint
            partPoint = New strPoint

            '-------------------------
            '   Suche nach der Gruppe
            iPositions = -1

            ' Sections without a point list add no lines.
            If actSection.SecPts IsNot Nothing Then

                For Each actPoint In actSection.SecPts

                    iPositions = iPositions + 1

                    ' The first point only primes partPoint; segments start at the second point,
                    ' so points A, B, C give A-B and B-C, and a one-point section draws nothing.
                    If iPositions = 0 Then

                        actPoint_old = actPoint
                        partPoint = actPoint
                        GoTo Next_Point

                    Else

                        ' The end of the previous segment becomes the start of this one.
                        actPoint_old = partPoint
                        partPoint = actPoint

                    End If

                    ' Dim with a size inside the loop creates new arrays on each pass, so no two
                    ' lines share arrays.
                    Dim pt1(2) As Single
                    Dim pt2(2) As Single
                    Dim pt1S(2) As Single
                    Dim pt2S(2) As Single

                    pt1(0) = actPoint_old.X
                    pt1(1) = actPoint_old.Y
                    pt1(2) = actPoint_old.Z

                    pt2(0) = partPoint.X
                    pt2(1) = partPoint.Y
                    pt2(2) = partPoint.Z

                    '-----------------
                    '   draw element
                    With actOpenGL.openGLControl1

                        If iSections = iActSection Then

                            If Project.Views.Item(iView).ViewSelHullLine = False Then

                                .model.HullLines.entities.Add(New openglFramework.Standard.extLine(pt1, pt2, elmColHulLines, CSng(elmLinWei)))

                            Else

                                .model.HullLines.entities.Add(New openglFramework.Standard.extLine(pt1, pt2, elmColSel, CSng(elmLinWei)))

                            End If

                        Else

                            .model.HullLines.entities.Add(New openglFramework.Standard.extLine(pt1, pt2, elmColHulLines, CSng(elmLinWei)))

                        End If

                        '   draw symmetric part
                        If Project.Views.Item(iView).Mirror = True Then

                            ' The mirrored segment keeps X and Z and negates Y, matching the panel
                            ' mirror.
                            pt1S(0) = pt1(0)
                            pt1S(1) = -pt1(1)
                            pt1S(2) = pt1(2)

                            pt2S(0) = pt2(0)
                            pt2S(1) = -pt2(1)
                            pt2S(2) = pt2(2)

                            If iSections = iActSection Then

                                If Project.Views.Item(iView).ViewSelHullLine = False Then

                                    .model.HullLines.entities.Add(New openglFramework.Standard.extLine(pt1S, pt2S, elmColHulLines, CSng(elmLinWei)))

                                Else

                                    .model.HullLines.entities.Add(New openglFramework.Standard.extLine(pt1S, pt2S, elmColSel, CSng(elmLinWei)))

                                End If

                            Else

                                .model.HullLines.entities.Add(New openglFramework.Standard.extLine(pt1S, pt2S, elmColHulLines, CSng(elmLinWei)))

                            End If

                        End If

                    End With

Next_Point:
                Next

            End If

        Next

        Exit Sub

Error_Handler:
        ' Unlike the panel routines, each error is shown in a message box before resuming, so
        ' several failing segments raise several boxes.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Draw Hull Lines")
        Resume Next

    End Sub
    ''' <summary>
    ''' sets the given cursor on all registered controls
    ''' </summary>
    ''' <param name="actCursor">cursor to set</param>
    Public Sub AppIsBusy(ByVal actCursor As Object)

        ' Controls that do not accept a Cursor are passed over silently.
        On Error Resume Next

        Dim actObject As Object

        '-------------------------
        '   enter controls
        For Each actObject In actControls

            ' Late-bound assignment, so any object with a settable Cursor property works.
            actObject.Cursor = actCursor

        Next

    End Sub

End Module
