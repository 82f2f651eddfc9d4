' Handles the MDI parent's view toolbar and menu commands and the editing of the data grid for
' hull and mesh tables. View commands change the active view's settings in Project.Views(iView) or
' actOpenGL's OpenGL control, then refresh and set IsChanged. SelColButton and SelViewButton bring
' the check marks back in line with that state. Grid edits run through dgvTable_CellParsing, which
' changes a hull line and queues a grid rebuild for Hull tables, and checks Mesh values against
' the cell Tag before writing them to the SMI file. The section commands commit any open edit with
' EndEdit before they change hull sections, and the picture commands step through each property,
' refreshing the view and saving a bitmap for each.
Imports openglFramework
Imports System.IO
Imports EVNETIX.modDrawings
Imports EVNETIX.modProject


Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

    'Change orientation of grid


#Region "Handles"

    ''' <summary>
    ''' Called with the clicked menu item or toolbar button, and sender is late bound, so its Name
    ''' picks the action. A rotation click adds RotDir * 5.0 to one axis of the active view's
    ''' control, so with RotDir = -1 a heel click subtracts 5. The CCW and CW buttons only set
    ''' RotDir for later rotation clicks and do not rotate.
    ''' </summary>
    Private Sub LocalModelrotation(ByVal sender As Object)

        With actOpenGL 'with start

            If sender.name = "miVieRotHeel" Or sender.name = "tbbRotHeel" Then
                .openGLControl1.rotHeel += RotDir * 5.0
            ElseIf sender.name = "miVieRotYaw" Or sender.name = "tbbRotYaw" Then
                .openGLControl1.rotYaw += RotDir * 5.0
            ElseIf sender.name = "miVieRotPitch" Or sender.name = "tbbRotPitch" Then
                .openGLControl1.rotPitch += RotDir * 5.0
            ElseIf sender.name = "tbbRotCCW" Then
                RotDir = 1
            ElseIf sender.name = "tbbRotCW" Then
                RotDir = -1
            End If

            ' The repaint runs for every sender, including the two direction buttons.
            Me.Refresh()

        End With        'with end

    End Sub

    ''' <summary>
    ''' Toggles group colouring: "Groups" goes to an empty mode, and any other mode, including
    ''' "Color", goes to "Groups", so the two colour modes exclude each other.
    ''' </summary>
    Private Sub tbbGroColors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbGroColors.Click, miGroColors.Click

        'Handels
        'tbbGroColors.Click
        'miGroColors.Click

        AppIsBusy(Cursors.WaitCursor)
        ' DoEvents lets the wait cursor show before the view is rebuilt.
        Application.DoEvents()

        'Switch group colors
        If Project.Views(iView).ColorMode = "Groups" Then
            Project.Views(iView).ColorMode = ""
        Else
            Project.Views(iView).ColorMode = "Groups"
        End If

        'update tool buttons
        SelColButton(Project.Views(iView).ColorMode)

        ' The active view is rebuilt with the new colour mode, then UpdateModelSize runs on the
        ' active model before the repaint.
        Call Project.Views.RefreshActiveView()
        actOpenGL.openGLControl1.model.UpdateModelSize()
        Me.Refresh()
        IsChanged = True
        AppIsBusy(Cursors.Default)

    End Sub

    ''' <summary>
    ''' Reuses miVieOrigin_Click with the legend menu item as sender, so the legend toggle itself
    ''' lives in that handler and this button only adds the busy cursor and IsChanged.
    ''' </summary>
    Private Sub tbbLegend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbLegend.Click
        'Handels:
        'tbbLegend.Click

        AppIsBusy(Cursors.WaitCursor)
        Application.DoEvents()

        miVieOrigin_Click(miVieLegend, e)
        Me.Refresh()

        IsChanged = True
        AppIsBusy(Cursors.Default)

    End Sub

    Private Sub timFocus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timFocus.Tick

        'Handels
        'timFocus.Tick

        ' Mono paints a view window active without always raising its Enter or Activated, so the
        ' view painted active is made the active view here.
        If TypeOf ActiveMdiChild Is MainForm AndAlso ActiveMdiChild IsNot actOpenGL Then CType(ActiveMdiChild, MainForm).MainForm_Enter(Nothing, Nothing)
        ' Each tick also writes the active view's title to the status label, or a no-view text
        ' when actOpenGL is Nothing.
        If Not actOpenGL Is Nothing Then
            tslMDI.Text = "Active view is: " & actOpenGL.Text
        Else
            tslMDI.Text = "No active views"
        End If

    End Sub

    ''' <summary>
    ''' Same toggle as tbbGroColors_Click with "Color": "Color" goes to an empty mode, any other
    ''' mode goes to "Color".
    ''' </summary>
    Private Sub tbbOneColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbOneColor.Click

        'Handels
        'tbbOneColor.Click

        AppIsBusy(Cursors.WaitCursor)
        Application.DoEvents()

        'Switch one color
        If Project.Views(iView).ColorMode = "Color" Then
            Project.Views(iView).ColorMode = ""
        Else
            Project.Views(iView).ColorMode = "Color"
        End If

        'update tool buttons
        SelColButton(Project.Views(iView).ColorMode)

        Call Project.Views.RefreshActiveView()
        actOpenGL.openGLControl1.model.UpdateModelSize()
        Me.Refresh()
        IsChanged = True
        AppIsBusy(Cursors.Default)

    End Sub

    ''' <summary>
    ''' The flag is toggled only when the view has at least one hull group and an entity is selected
    ''' (iEntity not -1). Otherwise the click does nothing.
    ''' </summary>
    Private Sub tbbViewSelHullLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbbViewSelHullLine.Click

        'Handels
        'tbbViewSelHullLine.Click

        'Test if there is one
        If Project.Views(iView).hulGroups Is Nothing Then Exit Sub
        If Project.Views(iView).hulGroups.Count <= 0 Then Exit Sub
        If iEntity = -1 Then Exit Sub

        AppIsBusy(Cursors.WaitCursor)
        Application.DoEvents()

        If Project.Views(iView).ViewSelHullLine Then
            Project.Views(iView).ViewSelHullLine = False
            ' The toolbar check mark is kept equal to ViewSelHullLine in both branches.
            tbbViewSelHullLine.Checked = False
        Else
            Project.Views(iView).ViewSelHullLine = True
            tbbViewSelHullLine.Checked = True
        End If

        ' Reselecting the entity redraws the grid and the view with the new flag.
        Call cmbEntities_SelectedIndexChanged(Nothing, Nothing)
        IsChanged = True
        AppIsBusy(Cursors.Default)

    End Sub

    ''' <summary>
    ''' Both buttons are cleared first, so at most one stays checked. "Color" checks the one-colour
    ''' button and "Groups" the group button. Any other mode, such as the empty string, leaves both
    ''' off.
    ''' </summary>
    Public Sub SelColButton(ByVal ColMode As String)

        'This sub select the right buttons for the colourcoding

        'Unselect both
        tbbOneColor.Checked = False
        tbbGroColors.Checked = False

        If ColMode = "Color" Then
            tbbOneColor.Checked = True
        ElseIf ColMode = "Groups" Then
            tbbGroColors.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' After this call zoom, pan, rotate and zoom-window items are always unchecked. Only the
    ''' shading item and button matching the control's ShadingMode, and the mirror button, are
    ''' checked again.
    ''' </summary>
    Public Sub SelViewButton()

        'De-check everything first
        tbbMirModel.Checked = False
        miVieZoom.Checked = False
        miViePan.Checked = False
        miVieRotate.Checked = False
        tbbZoom.Checked = False
        tbbPan.Checked = False
        tbbRotate.Checked = False
        tbbZoomWindow.Checked = False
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

        'Check what has to be checked
        With actOpenGL

            If .openGLControl1.ShadingMode = OpenGLControl.shadingType.Wireframe Then
                miVieShaWireframe.Checked = True
                tbbWireframe.Checked = True
            ElseIf .openGLControl1.ShadingMode = OpenGLControl.shadingType.Filled Then
                miVieShaFilled.Checked = True
                tbbFilled.Checked = True
            ElseIf .openGLControl1.ShadingMode = OpenGLControl.shadingType.FilledEdges Then
                miVieShaFillEdges.Checked = True
                tbbFilEdges.Checked = True
            ElseIf .openGLControl1.ShadingMode = OpenGLControl.shadingType.Shaded Then
                miVieShaShaded.Checked = True
                tbbShaded.Checked = True
            ElseIf .openGLControl1.ShadingMode = OpenGLControl.shadingType.ShadedEdges Then
                miVieShaShaEdges.Checked = True
                tbbShaEdges.Checked = True
            ElseIf .openGLControl1.ShadingMode = OpenGLControl.shadingType.ShadedEdges Then
                'just for the back compatebility
            ElseIf .openGLControl1.ShadingMode = OpenGLControl.shadingType.Normals Then
                tbbNormals.Checked = True
                miVieShaNormals.Checked = True
            End If
        End With        'with end

        'Switch Mirror modspecific on/off
        If Project.Views(iView).Mirror Then
            ' The mirror button follows the active view's Mirror flag.
            tbbMirModel.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Runs on CellParsing, so e.Value is still the typed text and whatever is put back into
    ''' e.Value becomes the cell value.
    ''' </summary>
    Private Sub dgvTable_CellParsing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellParsingEventArgs) Handles dgvTable.CellParsing
        'Handles dgvTable.CellParsing


        If idgvTable = "Hull" Then
            ' The column index less one selects the coordinate, so grid column 2 edits index 1 of
            ' the point in row RowIndex.
            ChangeHullLine(e.ColumnIndex - 1, e.RowIndex, CDbl(e.Value))
            ' The grid is rebuilt once the edit has ended: Return still moves the current cell on.
            BeginInvoke(New EventHandler(AddressOf cmbEntities_SelectedIndexChanged), Nothing, EventArgs.Empty)

            'Check and write to SMI file
        ElseIf idgvTable = "Mesh" Then
            ' strID holds the cell Tag split on "/", e.g. "sin/0/10" for a single from 0 to 10. An
            ' untagged cell keeps two Nothing entries, matches neither type, and is written
            ' unchecked.
            Dim strID() As String = New String(1) {}

            Dim SetFloat As Single
            Dim SetInt As Integer
            Dim Err_Flag As Boolean = False

            ' The Tag is split only when sbIsComplex returns more than zero for "/".
            If sbIsComplex(dgvTable.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, "/") > 0 Then
                strID = ParseLine(dgvTable.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, "/")
            End If


            'Test values
            'Float
            If strID(0) = "sin" Then
                If Not (Single.TryParse(e.Value.ToString, SetFloat)) Then
                    Call CellErrWrite(e.RowIndex, e.ColumnIndex, "Must be a single")
                    Err_Flag = True
                Else
                    ' The parsed Single replaces the typed text, so the cell holds a number even
                    ' when a bound check below fails.
                    e.Value = SetFloat
                    If strID(1) <> " " And strID(1) <> "" Then
                        ' A blank or empty second field means no lower bound. With Tag "sin/0/10",
                        ' typing -1 marks the cell red with "x >= 0" and jumps past the upper
                        ' check.
                        If SetFloat < CDbl(strID(1)) Then Call CellErrWrite(e.RowIndex, e.ColumnIndex, "x >= " & strID(1)) : Err_Flag = True : GoTo ExitLoop
                    End If
                    ' The upper bound applies only when the Tag has a third field. Typing 12 under
                    ' "sin/0/10" sets "x <= 10".
                    If strID.Length = 3 Then
                        If strID(2) <> " " And strID(2) <> "" Then
                            If SetFloat > CDbl(strID(2)) Then Call CellErrWrite(e.RowIndex, e.ColumnIndex, "x <= " & strID(2)) : Err_Flag = True

                        End If
                    End If
                End If
                'Integer
            ElseIf strID(0) = "int" Then
                ' Integers follow the same bound rules. Integer.TryParse rejects text such as 2.5,
                ' which marks the cell.
                If Not (Integer.TryParse(e.Value.ToString, SetInt)) Then
                    Call CellErrWrite(e.RowIndex, e.ColumnIndex, "Must be a single")
                    Err_Flag = True
                Else
                    e.Value = SetInt
                    If strID(1) <> " " And strID(1) <> "" Then
                        If SetInt < CDbl(strID(1)) Then Call CellErrWrite(e.RowIndex, e.ColumnIndex, "x >= " & strID(1)) : Err_Flag = True : GoTo ExitLoop
                    End If
                    If strID.Length = 3 Then
                        If strID(2) <> " " And strID(2) <> "" Then
                            If SetInt > CDbl(strID(2)) Then Call CellErrWrite(e.RowIndex, e.ColumnIndex, "x <= " & strID(2)) : Err_Flag = True
                        Else
                        End If
                    Else
                    End If
                End If

            End If
' Both type branches reach this label, either by falling through or by the GoTo after a failed
' lower bound.
ExitLoop:

            'Real checking
            If Not (Err_Flag) Then
                ' Only a value that passed every check clears the red marking and is written to
                ' the SMI file with its row index. A failed value stays in the cell but is not
                ' written.
                Call CellCorWrite(e.RowIndex, e.ColumnIndex)
                If Not e.Value Is Nothing Then
                    Call WriDataToSMIFile(e.RowIndex, e.Value)
                End If
            End If
            'End SMI Flag
        End If

    End Sub

    ' Mono's grid commits an edit without raising CellParsing, so the typed value is passed on
    ' from CellEndEdit there.
    Private Sub dgvTable_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvTable.CellEndEdit
        ' Type.GetType("Mono.Runtime") finds a type only on Mono, so on .NET this handler returns
        ' at once and CellParsing alone handles the edit.
        If Type.GetType("Mono.Runtime") Is Nothing Then Exit Sub
        Dim cell As DataGridViewCell = dgvTable.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' A parsing event is built from the committed cell value and run through the same handler,
        ' and the value it leaves is put back into the cell.
        Dim p As New DataGridViewCellParsingEventArgs(e.RowIndex, e.ColumnIndex, cell.Value, cell.ValueType, cell.InheritedStyle)
        dgvTable_CellParsing(sender, p)
        ' The write is skipped when the cell is no longer part of a grid.
        If cell.DataGridView IsNot Nothing Then cell.Value = p.Value
    End Sub

    ''' <summary>
    ''' Marks an invalid cell with a red background and the error text. CellCorWrite undoes both.
    ''' </summary>
    Public Sub CellErrWrite(ByVal ERow As Integer, ByVal ECol As Integer, ByVal ErrText As String)

        dgvTable.Rows(ERow).Cells(ECol).Style.BackColor = Color.Red
        dgvTable.Rows(ERow).Cells(ECol).ErrorText = ErrText

    End Sub

    Public Sub CellCorWrite(ByVal ERow As Integer, ByVal ECol As Integer)

        dgvTable.Rows(ERow).Cells(ECol).Style.BackColor = Color.White
        dgvTable.Rows(ERow).Cells(ECol).ErrorText = Nothing

    End Sub

    Private Sub ctmSecInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmSecInsert.Click
        ' An open cell edit is committed first, into the point it was opened on.
        dgvTable.EndEdit()

        ' An iHull below zero means no hull data is chosen.
        If iHull < 0 Then
            MsgBox("Can't insert new section. Please select HullData first.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'Add the standard line
        Project.HullFiles(iHull).Sections.Add(New strSection)
        'Fill combobox
        FillEntComboBox(cmbEntities, iHull)

    End Sub

    ''' <summary>
    ''' Removes the section selected in the entity combo box. Nothing happens with no hull, no
    ''' selection, no section list, or an index past the end. The local iEntity hides any form-level
    ''' field, so only the combo box index counts here.
    ''' </summary>
    Private Sub ctmSecRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmSecRemove.Click

        Dim iEntity As Integer
        Dim HullFile As strHullFile

        dgvTable.EndEdit()
        If iHull < 0 Then Exit Sub

        iEntity = cmbEntities.SelectedIndex

        If iEntity < 0 Then Exit Sub

        HullFile = Project.HullFiles(iHull)

        If HullFile.Sections Is Nothing Then Exit Sub
        If iEntity <= HullFile.Sections.Count - 1 Then
            Project.HullFiles(iHull).Sections.RemoveAt(iEntity)
        End If

        'Fill combobox
        FillEntComboBox(cmbEntities, iHull)

    End Sub

    Private Sub ctmSecImpPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmSecImpPoint.Click
        ' The current row is read before the open edit is committed, as committing refills the grid.
        Dim iRow As Integer = dgvTable.CurrentCellAddress.Y
        dgvTable.EndEdit()
        ' With an empty grid the point goes in at position 0. CurrentCellAddress.Y is -1 when
        ' there is no current cell.
        If dgvTable.Rows.Count > 0 Then
            InsertSectionPoint(iRow)
        Else
            InsertSectionPoint(0)
        End If

        Call cmbEntities_SelectedIndexChanged(Nothing, Nothing)

    End Sub

    Private Sub ctmSecRemPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctmSecRemPoint.Click
        ' As in the insert handler, the row is read before EndEdit, since committing refills the
        ' grid.
        Dim iRow As Integer = dgvTable.CurrentCellAddress.Y
        dgvTable.EndEdit()
        RemoveSectionPoint(iRow)

        ' Reselecting the entity rebuilds the grid from the changed section.
        Call cmbEntities_SelectedIndexChanged(Nothing, Nothing)


    End Sub

    Private Sub miViewSetLegend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewSetLegend.Click

        'Handels: miViewSetLegend.Click

        On Error Resume Next

        ' The whole typed text is stored in legMinMax, with the current value as default. Cancel
        ' returns an empty string, which is stored too.
        With Project.Views(iView)
            .legMinMax = InputBox("Type in legend description, minimum and maximum value, e.g. Area 0.0 10.0", , .legMinMax)
        End With

    End Sub

    Private Sub miViewSavePictures_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miViewSavePictures.Click

        'handles miViewSavePictures.Click

        'Captures all pictures; a capture or save that fails is reported and ends the job
        On Error GoTo SaveErr

        'Needed for updating view
        Application.DoEvents()


        'Wit screen capture fill array
        Dim screenCapture As System.Drawing.Bitmap = Nothing
        Dim localProp As clsProperty
        Dim iProp As Integer
        With actOpenGL.openGLControl1
            iProp = -1
            ' PoiPropID is cleared before the loop, because a point property would otherwise take
            ' over the colouring.
            Project.Views(iView).PoiPropID = -1         ' the element property colours and labels
            For Each localProp In Project.Properties
                iProp = iProp + 1
                ' iProp counts the loop, so each Properties entry is shown by its index.
                Project.Views(iView).PropID = iProp
                Project.Views.RefreshActiveView()

                'Needed for updating view
                Application.DoEvents()

                .CaptureClientArea(screenCapture)
                ' Each picture goes to the working directory under the text sbExtract returns for
                ' the description, plus ".bmp". Two properties that give the same name overwrite
                ' each other.
                screenCapture.Save(sbExtract(Project.Properties(iProp).Description, "/") & ".bmp")
            Next localProp
        End With        'with end

        ' CurDir is the working directory, where the relative file names were written.
        MsgBox("Pictures are saved in: " & CurDir() & " directory.")
        Exit Sub
SaveErr:
        ' Only the first failure is shown. Properties after it are not captured.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Save pictures")

    End Sub

    ''' <summary>
    ''' Same loop as miViewSavePictures_Click, but over the point properties, with PropID cleared
    ''' and PoiPropID stepped instead.
    ''' </summary>
    Private Sub miViewSavePicturesPoiProperty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miViewSavePicturesPoiProperty.Click

        On Error GoTo SaveErr

        'Needed for updating view
        Application.DoEvents()
        'Wit screen capture fill array
        Dim screenCapture As System.Drawing.Bitmap = Nothing
        Dim localProp As clsProperty
        Dim iProp As Integer
        With actOpenGL.openGLControl1
            iProp = -1
            Project.Views(iView).PropID = -1            ' an element property would win
            For Each localProp In Project.PoiProperties
                iProp = iProp + 1
                Project.Views(iView).PoiPropID = iProp
                Project.Views.RefreshActiveView()

                'Needed for updating view
                Application.DoEvents()

                .CaptureClientArea(screenCapture)
                ' File names come from the point property descriptions, so they can collide with
                ' names saved by the element property pictures.
                screenCapture.Save(sbExtract(Project.PoiProperties(iProp).Description, "/") & ".bmp")
            Next localProp
        End With        'with end

        MsgBox("Pictures are saved in: " & CurDir() & " directory.")
        Exit Sub
SaveErr:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Save pictures")

    End Sub

#End Region

End Class
