''' <summary>
''' Shows and edits the display settings of the view at index iView: background mode, gradient
''' colors, node point size, line weights and entity colors. FillData copies the view's stored
''' values into the controls, and the event handlers work the other way, writing control values back
''' into that same view, reinitializing the active view and setting IsChanged. Colors are stored on
''' the view as strings and converted with bvbColors in both directions, with each button's
''' BackColor serving as the form's working copy. The background and weight handlers do nothing
''' while InterMode is false, so control changes made then are not written back.
''' </summary>
Public Class ColorsWeightsForm
#Region "Properties"

    ''' <summary>
    ''' Loads the controls from the view at iView, and returns without touching them when iView is
    ''' out of range. Setting Checked and Text here can raise the form's change handlers.
    ''' </summary>
    Public Sub FillData()
        Dim v As clsView
        With modProject.Project
            If iView < 0 Or iView > .Views.Count - 1 Then Exit Sub
            v = .Views.Item(iView)
        End With
        With v
            ' Only types 0, 1 and 2 select a radio button; any other value leaves the radio
            ' buttons as they were.
            If .bacType = 0 Then
                rbBacModNone.Checked = True
            ElseIf .bacType = 1 Then
                rbBacModGradient.Checked = True
            ElseIf .bacType = 2 Then
                rbBacModBitmap.Checked = True
            End If
            butBacGraColTop.BackColor = bvbColors.RGBStringToColor(v.bacGraColTop)
            butBacGraColBottom.BackColor = bvbColors.RGBStringToColor(v.bacGraColBottom)
            txtBacBitPath.Text = .bacBitPath
            txtNodPoiSize.Text = Format$(.entPoiSizNode, F1)
            txtLinWeiWireframe.Text = Format$(.entLinWeiWireframe, F1)
            txtLinWeiEdges.Text = Format$(.entLinWeiEdges, F1)
            butGenColSelection.BackColor = bvbColors.RGBStringToColor(v.entColSelection)
            butGenColEdges.BackColor = bvbColors.RGBStringToColor(v.entColEdges)
            butEntColNodes.BackColor = bvbColors.RGBStringToColor(v.entColNodes)
            butEntColHulLines.BackColor = bvbColors.RGBStringToColor(v.entColHulLines)
            butEntColPanels.BackColor = bvbColors.RGBStringToColor(v.entColPanels)
        End With
    End Sub

#End Region

    Private Sub butBacModDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBacModDefaults.Click
        butBacGraColTop.BackColor = Color.Black
        butBacGraColBottom.BackColor = Color.White
        ' Setting Checked to True on a radio button that is already checked raises no
        ' CheckedChanged, so the handler is called directly to push the new default colors to the
        ' view.
        If rbBacModNone.Checked Then rbBacModNone_CheckedChanged(rbBacModNone, System.EventArgs.Empty)
        rbBacModNone.Checked = True
    End Sub

    ''' <summary>
    ''' All three background radio buttons share this handler. Switching mode raises it once for the
    ''' button being cleared and once for the one being checked, and each run writes the whole state
    ''' from the controls, so both runs store the same result. The gradient colors are saved too,
    ''' because the defaults button changes them without writing them.
    ''' </summary>
    Private Sub rbBacModNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbBacModBitmap.CheckedChanged, rbBacModGradient.CheckedChanged, rbBacModNone.CheckedChanged
        With Project
            If Not InterMode Then Exit Sub
            If iView < 0 Or iView > .Views.Count - 1 Then Exit Sub
            With .Views.Item(iView)
                If rbBacModNone.Checked Then
                    .bacType = 0
                ElseIf rbBacModGradient.Checked Then
                    .bacType = 1
                ElseIf rbBacModBitmap.Checked Then
                    .bacType = 2
                End If
                .bacGraColTop = bvbColors.ColorToRGBString(butBacGraColTop.BackColor)
                .bacGraColBottom = bvbColors.ColorToRGBString(butBacGraColBottom.BackColor)
            End With
            .Views.InitilizeActiveView()
            IsChanged = True
        End With
    End Sub

    Private Sub butBacGraColTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBacGraColBottom.Click, butBacGraColTop.Click
        With Project
            If iView < 0 Or iView > .Views.Count - 1 Then Exit Sub
            With .Views.Item(iView)
                ' The dialog starts on the clicked button's color, with sender read late bound.
                ' Its result is ignored, and a cancelled dialog leaves Color as set here, so the
                ' button keeps its color.
                ColorDialog.Color = sender.BackColor
                ColorDialog.ShowDialog()
                If sender Is butBacGraColTop Then
                    butBacGraColTop.BackColor = ColorDialog.Color
                ElseIf sender Is butBacGraColBottom Then
                    butBacGraColBottom.BackColor = ColorDialog.Color
                End If
                ' Both gradient colors are written, whichever button was clicked.
                .bacGraColTop = bvbColors.ColorToRGBString(butBacGraColTop.BackColor)
                .bacGraColBottom = bvbColors.ColorToRGBString(butBacGraColBottom.BackColor)
                Project.Views.InitilizeActiveView()
                IsChanged = True
            End With
        End With
    End Sub


    Private Sub butEntWeiDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEntWeiDefaults.Click
        ' Each assignment raises the TextChanged handler, which stores all three values to the
        ' view.
        txtNodPoiSize.Text = "2.0"
        txtLinWeiWireframe.Text = "1.0"
        txtLinWeiEdges.Text = "1.0"
    End Sub

    Private Sub txtNodPoiSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLinWeiEdges.TextChanged, txtLinWeiWireframe.TextChanged, txtNodPoiSize.TextChanged
        ' Any runtime error moves on to the next statement instead of stopping the handler.
        On Error Resume Next
        With Project
            If Not InterMode Then Exit Sub
            If iView < 0 Or iView > .Views.Count - 1 Then Exit Sub
            With .Views.Item(iView)
                ' Val reads the leading number and gives 0 for text without one, so the minimum of
                ' 1 applies: "0.5" and "abc" both store 1, while "2.5x" stores 2.5. All three
                ' fields are re-read whichever one changed.
                .entPoiSizNode = Math.Max(Val(txtNodPoiSize.Text), 1)
                .entLinWeiWireframe = Math.Max(Val(txtLinWeiWireframe.Text), 1)
                .entLinWeiEdges = Math.Max(Val(txtLinWeiEdges.Text), 1)
            End With
            .Views.InitilizeActiveView()
            IsChanged = True
        End With
    End Sub


    Private Sub butGenColDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGenColDefaults.Click
        ' Only the button colors change here; the view receives them when a color button handler
        ' next copies all five colors.
        butGenColSelection.BackColor = Color.Green
        butGenColEdges.BackColor = Color.Magenta
    End Sub

    Private Sub butEntColDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEntColDefaults.Click
        butEntColNodes.BackColor = Color.Red
        butEntColHulLines.BackColor = Color.Blue
        butEntColPanels.BackColor = Color.DeepSkyBlue
    End Sub

    Private Sub butGenColSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEntColHulLines.Click, butEntColNodes.Click, butEntColPanels.Click, butGenColEdges.Click, butGenColSelection.Click
        With Project
            If iView < 0 Or iView > .Views.Count - 1 Then Exit Sub
            With .Views.Item(iView)
                ColorDialog.Color = sender.BackColor
                ColorDialog.ShowDialog()
                If sender Is butGenColSelection Then
                    butGenColSelection.BackColor = ColorDialog.Color
                ElseIf sender Is butEntColNodes Then
                    butEntColNodes.BackColor = ColorDialog.Color
                ElseIf sender Is butEntColHulLines Then
                    butEntColHulLines.BackColor = ColorDialog.Color
                ElseIf sender Is butGenColEdges Then
                    butGenColEdges.BackColor = ColorDialog.Color
                ElseIf sender Is butEntColPanels Then
                    butEntColPanels.BackColor = ColorDialog.Color
                End If
                ' All five colors are copied from the buttons, so any defaults set earlier by the
                ' defaults buttons are stored at this point as well.
                .entColSelection = bvbColors.ColorToRGBString(butGenColSelection.BackColor)
                .entColEdges = bvbColors.ColorToRGBString(butGenColEdges.BackColor)
                .entColNodes = bvbColors.ColorToRGBString(butEntColNodes.BackColor)
                .entColHulLines = bvbColors.ColorToRGBString(butEntColHulLines.BackColor)
                .entColPanels = bvbColors.ColorToRGBString(butEntColPanels.BackColor)
                Project.Views.InitilizeActiveView()
                ' Unlike the other handlers, this one also refreshes the active view after
                ' reinitializing it.
                Project.Views.RefreshActiveView()
                IsChanged = True
            End With
        End With
    End Sub

End Class
