''' <summary>
''' Edits the point list of one hull section, chosen by the shared indices iHull and iEntity, either
''' through a DataGridView or one point at a time. FillDataTable lists the section's points as
''' numbered X, Y, Z rows. ReadDataTable rebuilds the point list from those rows. ChangeHullLine,
''' InsertSectionPoint and RemoveSectionPoint change a single point. Every method reads the section
''' from Sections, changes that value and assigns it back into Sections.
''' </summary>
Module modHullLines
    Public Sub FillDataTable(Table As DataGridView)
        ' If anything fails, the handler at L0 clears the rows and columns and restores the
        ' cursor, so the grid is left empty rather than half filled.
        On Error GoTo L0

        With Table

            Dim i As Integer, s As String()
            Dim j As Integer

            Dim vSPt As strPoint, vSec As strSection

            AppIsBusy(Cursors.WaitCursor)
            idgvTable = "Hull"
            .Rows.Clear()
            .Columns.Clear()
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            ' If either index is negative, the grid stays with no columns and no rows.
            If iHull >= 0 And iEntity >= 0 Then

                .ColumnHeadersVisible = True
                .Columns.Add("clmPoint", "Point ID")
                .Columns.Add("clmXCoord", "X")
                .Columns.Add("clmYCoord", "Y")
                .Columns.Add("clmZCoord", "Z")

                .Columns.Item(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                For i = 0 To .Columns.Count - 1
                    .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next

                With Project.HullFiles.Item(iHull)
                    vSec = .Sections.Item(iEntity)
                    j = -1
                    ReDim s(3)
                    If vSec.SecPts IsNot Nothing Then
                        For Each vSPt In vSec.SecPts
                            j = j + 1
                            ' Point IDs are 1-based, so the third point (j = 2) is shown as 3.
                            s(0) = Format(j + 1, IF1)

                            s(1) = Format(vSPt.X, F2)
                            s(2) = Format(vSPt.Y, F2)
                            s(3) = Format(vSPt.Z, F2)
                            Table.Rows.Add(s)
                        Next
                    End If
                End With
            End If
            AppIsBusy(Cursors.Default)

        End With

        Exit Sub

L0:
        Table.Rows.Clear()
        Table.Columns.Clear()
        AppIsBusy(Cursors.Default)
    End Sub

    Public Sub ReadDataTable(Table As DataGridView)

        With Table

            AppIsBusy(Cursors.WaitCursor)

            If iHull >= 0 And iEntity >= 0 Then

                Dim iP As Integer
                Dim vSec As strSection
                Dim secPts As New clsPoint

                With Project.HullFiles.Item(iHull)

                    Dim vSPoint As strPoint
                    Dim vRow As Object

                    iP = -1
                    ' Only columns 1 to 3 are read, as X, Y and Z. The Point ID column is ignored,
                    ' so the stored order follows the row order. A cell that CDbl cannot convert
                    ' raises an error out of this method.
                    For Each vRow In Table.Rows
                        vSPoint = New strPoint
                        vSPoint.X = CDbl(DirectCast(vRow, DataGridViewRow).Cells(1).Value)
                        vSPoint.Y = CDbl(DirectCast(vRow, DataGridViewRow).Cells(2).Value)
                        vSPoint.Z = CDbl(DirectCast(vRow, DataGridViewRow).Cells(3).Value)
                        secPts.Add(vSPoint)
                    Next

                    vSec = .Sections.Item(iEntity)
                    ' The old list is replaced as a whole, so points whose rows were deleted from
                    ' the grid are gone.
                    vSec.SecPts = secPts

                    Project.HullFiles.Item(iHull).Sections.Item(iEntity) = vSec

                End With

            End If
            AppIsBusy(Cursors.Default)

        End With

    End Sub

    ''' <summary>
    ''' iCoord 0, 1 or 2 selects X, Y or Z. Any other value writes the point back unchanged. iPoint
    ''' is a zero-based index into the section's points.
    ''' </summary>
    Public Sub ChangeHullLine(iCoord As Integer, iPoint As Integer, Value As Double)
        Dim vPt As strPoint
        Dim vSec As strSection

        vSec = Project.HullFiles.Item(iHull).Sections.Item(iEntity)
        vPt = vSec.SecPts.Item(iPoint)
        If iCoord = 0 Then
            vPt.X = Value
        ElseIf iCoord = 1 Then
            vPt.Y = Value
        ElseIf iCoord = 2 Then
            vPt.Z = Value
        End If
        vSec.SecPts.Item(iPoint) = vPt
        Project.HullFiles.Item(iHull).Sections.Item(iEntity) = vSec
    End Sub

    ''' <summary>
    ''' Inserts, before index iPoint, the midpoint of points iPoint-1 and iPoint; X values 2 and 6
    ''' give 4; before the first point, a copy of it. An empty list gets one default point instead.
    ''' An iPoint past the end adds nothing.
    ''' </summary>
    Public Sub InsertSectionPoint(iPoint As Integer)
        Dim vSec As strSection = Project.HullFiles.Item(iHull).Sections.Item(iEntity)
        Dim secPts As New clsPoint
        Dim vSPt As strPoint, iPt As Integer = -1
        ' Creating a missing list lets Count be read and gives an empty list the single default
        ' point.
        If vSec.SecPts Is Nothing Then vSec.SecPts = New clsPoint
        If vSec.SecPts.Count > 0 Then
            For Each vSPt In vSec.SecPts
                iPt = iPt + 1
                If iPt = iPoint Then
                    Dim nPt As New strPoint, nP1, nP0 As strPoint
                    ' Clamping iPt - 1 to 0 makes both ends the same point when iPoint is 0, so
                    ' the averages equal that point's own values.
                    nP0 = vSec.SecPts.Item(Math.Max(iPt - 1, 0))
                    nP1 = vSec.SecPts.Item(iPt)
                    nPt.X = (nP0.X + nP1.X) / 2
                    nP0 = vSec.SecPts.Item(Math.Max(iPt - 1, 0))
                    nP1 = vSec.SecPts.Item(iPt)
                    nPt.Y = (nP0.Y + nP1.Y) / 2
                    nP0 = vSec.SecPts.Item(Math.Max(iPt - 1, 0))
                    nP1 = vSec.SecPts.Item(iPt)
                    nPt.Z = (nP0.Z + nP1.Z) / 2
                    secPts.Add(nPt)
                End If
                ' Every original point is copied after any inserted one, so the list grows only
                ' when iPoint matched an index.
                secPts.Add(vSPt)
            Next
            vSec.SecPts = secPts
        Else
            vSec.SecPts.Add(New strPoint)
        End If
        Project.HullFiles.Item(iHull).Sections.Item(iEntity) = vSec
    End Sub

    ''' <summary>
    ''' Rebuilds the list without the point at index iPoint. An index outside the list keeps every
    ''' point.
    ''' </summary>
    Public Sub RemoveSectionPoint(iPoint As Integer)
        Dim vSec As strSection = Project.HullFiles.Item(iHull).Sections.Item(iEntity)
        Dim secPts As New clsPoint
        Dim vSPt As strPoint, iPt As Integer = -1
        For Each vSPt In vSec.SecPts
            iPt = iPt + 1
            If Not (iPt = iPoint) Then
                secPts.Add(vSPt)
            End If
        Next
        vSec.SecPts = secPts
        Project.HullFiles.Item(iHull).Sections.Item(iEntity) = vSec

    End Sub

End Module
