''' <summary>
''' Edits one mesh input record (deck) of the shared Project. FillData copies the record at a given
''' index into the form's controls and remembers that index. The four change handlers then read
''' their group of controls back into that record, assign it back to the list slot, set IsChanged,
''' and enable, relabel or reformat the part controls for the chosen fore and aft types. Each of
''' those handlers does nothing while the shared InterMode flag is False, so control changes made
''' outside that window are not stored. The browse button adds a hull file to the project, the save
''' button passes the record's Name and index to SaveSMInputFile, and closing the form clears
''' actShiProForm.
''' </summary>
Public Class ShipPojectForm

#Region "Forms and Modules Members Definitions"
    ' The deck the form was filled for; the change handlers and Save write only to it.
    Friend iSMI As Integer = -1

    ''' <summary>
    ''' Returns without touching the form when the list is missing or the index is out of range:
    ''' with 3 records, an index of 3 or -1 exits and Me.iSMI keeps its old value. Me.iSMI is set
    ''' before any box is filled, so any handler that runs during the filling targets the new
    ''' record.
    ''' </summary>
    Public Sub FillData(ByVal iSMI As Integer)
        Dim tmpSMInput As strSMInput

        If Project.SMInputFiles Is Nothing Then Exit Sub
        ' Filling the form does not move the selected deck, modProject.iSMI.
        If iSMI < 0 Or iSMI > Project.SMInputFiles.Count - 1 Then Exit Sub
        Me.iSMI = iSMI

        tmpSMInput = Project.SMInputFiles.Item(iSMI)

        'Fill general information
        Me.txtName.Text = tmpSMInput.Name
        Me.txtDescription.Text = tmpSMInput.Description
        Me.txtHFName.Text = tmpSMInput.HFileName
        ' Combo index 0 stands for IDHF 0 and index 1 for IDHF 4, the same mapping
        ' grbGeneralInformation uses when storing. Any other IDHF value leaves the combo as it
        ' was.
        If tmpSMInput.IDHF = 0 Then
            Me.cmbHFDType.SelectedIndex = 0
        ElseIf tmpSMInput.IDHF = 4 Then
            Me.cmbHFDType.SelectedIndex = 1
        End If

        'Fill ship foret part data
        If tmpSMInput.ITYPF = 0 Then
            Me.cmbSFType.SelectedIndex = 0
        ElseIf tmpSMInput.ITYPF = 1 Then
            Me.cmbSFType.SelectedIndex = 1
            Me.txtSF1.Text = Format(tmpSMInput.XBF, "#0.0#")
            Me.txtSF2.Text = Format(tmpSMInput.ZBF, "#0.0#")
            Me.txtSF3.Text = Format(tmpSMInput.XBF1, "#0.0#")
            Me.txtSF4.Text = Format(tmpSMInput.ZBF1, "#0.0#")
        ElseIf tmpSMInput.ITYPF = 2 Then
            Me.cmbSFType.SelectedIndex = 2
            Me.txtSF1.Text = Format(tmpSMInput.XBF, "#0.0#")
        End If

        'Fill ship aft part data
        If tmpSMInput.ITYPA = 0 Then
            Me.cmbSAType.SelectedIndex = 0
        ElseIf tmpSMInput.ITYPA = 1 Then
            Me.cmbSAType.SelectedIndex = 1
            Me.txtSA1.Text = Format(tmpSMInput.XBA, "#0.0#")
            Me.txtSA2.Text = Format(tmpSMInput.ZBA, "#0.0#")
            Me.txtSA3.Text = Format(tmpSMInput.XBA1, "#0.0#")
            Me.txtSA4.Text = Format(tmpSMInput.ZBA1, "#0.0#")
            Me.txtSA5.Text = Format(tmpSMInput.XKR, "#0.0#")
            Me.txtSA6.Text = Format(tmpSMInput.ZKR, "#0.0#")
        ElseIf tmpSMInput.ITYPA = 2 Then
            Me.cmbSAType.SelectedIndex = 2
        ElseIf tmpSMInput.ITYPA = 21 Then
            Me.cmbSAType.SelectedIndex = 3
            Me.txtSA1.Text = Format(tmpSMInput.XBA, "#0.0#")
        End If

        'Fill General mesh generation data
        Me.txtDraught.Text = Format(tmpSMInput.T, "#0.0#")
        Me.txtTrim.Text = Format(tmpSMInput.TANG, "#0.0#")
        Me.txtHeel.Text = Format(tmpSMInput.HANG, "#0.0#")

        Me.txtXOffset.Text = Format(tmpSMInput.XOFF, "#0.0#")
        Me.txtYOffset.Text = Format(tmpSMInput.YOFF, "#0.0#")
        Me.txtMRAngle1.Text = Format(tmpSMInput.A1, "#0.0#")
        Me.txtMRAngle2.Text = Format(tmpSMInput.A2, "#0.0#")
        ' Element counts use pattern #0, so a stored 12 shows as 12 and passes the integer check
        ' in grbShiMesData.
        Me.txtMNLDirect.Text = Format(tmpSMInput.NLONG, "#0")
        Me.txtMNASection.Text = Format(tmpSMInput.NTOCZ, "#0")

        ' A flag of 0 selects index 0 and a flag of 1 selects index 1; any other value leaves the
        ' combo as it was.
        If tmpSMInput.IRR = 1 Then Me.cmbMIFSurface.SelectedIndex = 1
        If tmpSMInput.IRR = 0 Then Me.cmbMIFSurface.SelectedIndex = 0
        If tmpSMInput.IKN = 1 Then Me.cmbMKnuckle.SelectedIndex = 1
        If tmpSMInput.IKN = 0 Then Me.cmbMKnuckle.SelectedIndex = 0
        If tmpSMInput.IAB = 1 Then Me.cmbMAAWLine.SelectedIndex = 1
        If tmpSMInput.IAB = 0 Then Me.cmbMAAWLine.SelectedIndex = 0
        If tmpSMInput.IFL = 1 Then Me.cmbMFDPanels.SelectedIndex = 1
        If tmpSMInput.IFL = 0 Then Me.cmbMFDPanels.SelectedIndex = 0
        ' The knuckle boxes hold the stored point whatever IKN is, so a Save keeps it.
        Me.txtMLP1KPt.Text = Format(tmpSMInput.XKN1, "#0.0#")
        Me.txtMVP1KPt.Text = Format(tmpSMInput.ZKN1, "#0.0#")

        ' The two part handlers are called directly with InterMode raised, so they enable and
        ' relabel the part controls for the loaded types and write the boxes back into the record.
        ' Lowering InterMode afterwards makes every change handler ignore later control changes
        ' until the flag is set True again.
        InterMode = True

        grbShiForPart(Nothing, Nothing)
        grbShiAftPart(Nothing, Nothing)

        InterMode = False

    End Sub

#End Region

    ''' <summary>
    ''' Clears the shared reference so that actShiProForm no longer points to this closed form.
    ''' </summary>
    Private Sub ShipPojectForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        actShiProForm = Nothing

    End Sub

    ''' <summary>
    ''' Runs on a change to any of the four general controls and stores all four into the record at
    ''' iSMI together. Combo index 1 is stored as IDHF 4, and an index of -1 (nothing selected)
    ''' leaves IDHF unchanged.
    ''' </summary>
    Private Sub grbGeneralInformation(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged, txtDescription.TextChanged, txtHFName.TextChanged, cmbHFDType.SelectedIndexChanged
        If InterMode = False Then Exit Sub
        Dim tmpSMInput As strSMInput
        Dim tmpShipProject As clsShipProject

        tmpShipProject = Project

        If tmpShipProject.SMInputFiles Is Nothing Then Exit Sub
        If iSMI > tmpShipProject.SMInputFiles.Count - 1 Then Exit Sub

        tmpSMInput = tmpShipProject.SMInputFiles.Item(iSMI)
        tmpSMInput.Name = Me.txtName.Text
        tmpSMInput.Description = Me.txtDescription.Text
        tmpSMInput.HFileName = Me.txtHFName.Text
        If Me.cmbHFDType.SelectedIndex = 0 Then
            tmpSMInput.IDHF = 0
        ElseIf Me.cmbHFDType.SelectedIndex = 1 Then
            tmpSMInput.IDHF = 4
        End If
        Project.SMInputFiles.Item(iSMI) = tmpSMInput

        IsChanged = True
        tmpShipProject = Nothing

    End Sub

    ''' <summary>
    ''' Putting the chosen path into txtHFName raises its TextChanged event, so
    ''' grbGeneralInformation stores the path whenever InterMode is True.
    ''' </summary>
    Private Sub botBHFName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles botBHFName.Click

        Me.txtHFName.Text = BrowseHullFile()

        ' The 80-character limit is tested on what sbExtract returns for the path and the
        ' directory separator. On failure the box is emptied, which raises TextChanged again, and
        ' no hull file is added.
        If Len(sbExtract(Me.txtHFName.Text, IO.Path.DirectorySeparatorChar, False)) > 80 Then
            MsgBox("Length of SM Mesh Input file name (*.hul) can not be longer than 80 characters.", MsgBoxStyle.Critical, "EVNETIX Input Error")
            Me.txtHFName.Text = ""
            Exit Sub
        End If

        If Project.HullFiles Is Nothing Then Project.HullFiles = New clsHullFile
        ' A file read is listed as an import is: with its HL group, under HULL LINES.
        If Project.HullFiles.AddHullFile(Me.txtHFName.Text) Then
            FormStdHullGroups(Project.HullFiles.Count - 1)
            actMDIForm.FillExplorer()
        End If

    End Sub

    ''' <summary>
    ''' All four bulb boxes are read before the type is checked, so the text in disabled boxes is
    ''' stored too. Val turns an empty or non-numeric box into 0, and "2.5m" into 2.5.
    ''' </summary>
    Private Sub grbShiForPart(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSF1.TextChanged, txtSF2.TextChanged, txtSF3.TextChanged, txtSF4.TextChanged, cmbSFType.SelectedIndexChanged
        If InterMode = False Then Exit Sub
        Dim tmpSMInput As strSMInput
        Dim tmpShipProject As clsShipProject

        tmpShipProject = Project

        If tmpShipProject.SMInputFiles Is Nothing Then Exit Sub
        If iSMI > tmpShipProject.SMInputFiles.Count - 1 Then Exit Sub

        tmpSMInput = tmpShipProject.SMInputFiles.Item(iSMI)

        tmpSMInput.XBF = Val(Me.txtSF1.Text)
        tmpSMInput.ZBF = Val(Me.txtSF2.Text)
        tmpSMInput.XBF1 = Val(Me.txtSF3.Text)
        tmpSMInput.ZBF1 = Val(Me.txtSF4.Text)

        ' The combo index decides which boxes are enabled and which ITYPF is stored. Index 3, or
        ' -1 with nothing selected, changes no control and keeps the stored ITYPF.
        Select Case Me.cmbSFType.SelectedIndex
            Case 0
                'No fore part
                Me.lblSF1.Enabled = False
                Me.lblSF2.Enabled = False
                Me.txtSF1.Enabled = False
                Me.txtSF2.Enabled = False
                Me.txtSF3.Enabled = False
                Me.txtSF4.Enabled = False

                tmpSMInput.ITYPF = 0

            Case 1
                'Bulb
                Me.lblSF1.Enabled = True
                Me.lblSF1.Text = "Longitudinal and vertical position of the first bulb point:"
                Me.txtSF1.Enabled = True
                Me.txtSF2.Enabled = True

                Me.lblSF2.Enabled = True
                Me.lblSF2.Text = "Longitudinal and vertical position of the second bulb point:"
                Me.txtSF3.Enabled = True
                Me.txtSF4.Enabled = True

                tmpSMInput.ITYPF = 1
                ' Rewriting the boxes from the record reformats them, so a typed 3.14159 is shown
                ' as 3.14. Each write that changes the text raises TextChanged, which re-enters
                ' this handler while InterMode is True.
                Me.txtSF1.Text = Format(tmpSMInput.XBF, "#0.0#")
                Me.txtSF2.Text = Format(tmpSMInput.ZBF, "#0.0#")
                Me.txtSF3.Text = Format(tmpSMInput.XBF1, "#0.0#")
                Me.txtSF4.Text = Format(tmpSMInput.ZBF1, "#0.0#")


            Case 2
                'Classic
                Me.lblSF1.Enabled = True
                Me.lblSF1.Text = "Longitudinal position of the begining of the fore part:"
                Me.txtSF1.Enabled = True
                Me.txtSF2.Enabled = False

                Me.lblSF2.Enabled = False
                Me.txtSF3.Enabled = False
                Me.txtSF4.Enabled = False

                tmpSMInput.ITYPF = 2
                Me.txtSF1.Text = Format(tmpSMInput.XBF, "#0.0#")
            Case 3

        End Select

        Project.SMInputFiles.Item(iSMI) = tmpSMInput
        IsChanged = True
        tmpShipProject = Nothing

    End Sub

    ''' <summary>
    ''' Follows the same read-all-then-switch pattern as grbShiForPart over six boxes: the first
    ''' bulb point, the second bulb point, and the stern point XKR, ZKR.
    ''' </summary>
    Private Sub grbShiAftPart(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSA1.TextChanged, txtSA2.TextChanged, txtSA3.TextChanged, txtSA4.TextChanged, txtSA5.TextChanged, txtSA6.TextChanged, cmbSAType.SelectedIndexChanged
        If InterMode = False Then Exit Sub
        Dim tmpSMInput As strSMInput
        Dim tmpShipProject As clsShipProject

        tmpShipProject = Project

        If tmpShipProject.SMInputFiles Is Nothing Then Exit Sub
        If iSMI > tmpShipProject.SMInputFiles.Count - 1 Then Exit Sub

        tmpSMInput = tmpShipProject.SMInputFiles.Item(iSMI)

        tmpSMInput.XBA = Val(Me.txtSA1.Text)
        tmpSMInput.ZBA = Val(Me.txtSA2.Text)
        tmpSMInput.XBA1 = Val(Me.txtSA3.Text)
        tmpSMInput.ZBA1 = Val(Me.txtSA4.Text)
        tmpSMInput.XKR = Val(Me.txtSA5.Text)
        tmpSMInput.ZKR = Val(Me.txtSA6.Text)


        ' Combo index 3 is stored as ITYPA 21, not 3, and uses only the first box. Index 4, or -1,
        ' changes no control and keeps ITYPA.
        Select Case Me.cmbSAType.SelectedIndex
            Case 0
                'No Aft part
                Me.lblSA1.Enabled = False
                Me.lblSA2.Enabled = False
                Me.lblSA3.Enabled = False

                Me.txtSA1.Enabled = False
                Me.txtSA2.Enabled = False
                Me.txtSA3.Enabled = False
                Me.txtSA4.Enabled = False
                Me.txtSA5.Enabled = False
                Me.txtSA6.Enabled = False

                tmpSMInput.ITYPA = 0

            Case 1
                'Bulb
                Me.lblSA1.Enabled = True
                Me.lblSA1.Text = "Longitudinal and vertical position of the first bulb point:"
                Me.txtSA1.Enabled = True
                Me.txtSA2.Enabled = True

                Me.lblSA2.Enabled = True
                Me.lblSA2.Text = "Longitudinal and vertical position of the second bulb point:"
                Me.txtSA3.Enabled = True
                Me.txtSA4.Enabled = True

                Me.lblSA3.Enabled = True
                Me.lblSA3.Text = "Longitudinal and vertical position of the stern point:"
                Me.txtSA5.Enabled = True
                Me.txtSA6.Enabled = True

                tmpSMInput.ITYPA = 1
                Me.txtSA1.Text = Format(tmpSMInput.XBA, "#0.0#")
                Me.txtSA2.Text = Format(tmpSMInput.ZBA, "#0.0#")
                Me.txtSA3.Text = Format(tmpSMInput.XBA1, "#0.0#")
                Me.txtSA4.Text = Format(tmpSMInput.ZBA1, "#0.0#")
                Me.txtSA5.Text = Format(tmpSMInput.XKR, "#0.0#")
                Me.txtSA6.Text = Format(tmpSMInput.ZKR, "#0.0#")

            Case 2
                'Classic
                Me.lblSA1.Enabled = False
                Me.lblSA2.Enabled = False
                Me.lblSA3.Enabled = False

                Me.txtSA1.Enabled = False
                Me.txtSA2.Enabled = False
                Me.txtSA3.Enabled = False
                Me.txtSA4.Enabled = False
                Me.txtSA5.Enabled = False
                Me.txtSA6.Enabled = False

                tmpSMInput.ITYPA = 2

            Case 3
                'Combination
                Me.lblSA1.Enabled = True
                Me.lblSA1.Text = "Longitudinal position of the begining of the aft part:"
                Me.txtSA1.Enabled = True
                Me.txtSA2.Enabled = False

                Me.lblSA2.Enabled = False
                Me.txtSA3.Enabled = False
                Me.txtSA4.Enabled = False

                Me.lblSA3.Enabled = False
                Me.txtSA5.Enabled = False
                Me.txtSA6.Enabled = False

                tmpSMInput.ITYPA = 21
                Me.txtSA1.Text = Format(tmpSMInput.XBA, "#0.0#")
            Case 4

        End Select

        Project.SMInputFiles.Item(iSMI) = tmpSMInput
        IsChanged = True
        tmpShipProject = Nothing

    End Sub

    ''' <summary>
    ''' Runs on a change to any mesh control. The draught, angles, flags, knuckle point and offsets
    ''' are read first, then the element counts are checked. A failed check exits before the record
    ''' is written back or IsChanged is set, so the other edits of that event are dropped as well.
    ''' </summary>
    Private Sub grbShiMesData(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDraught.TextChanged, txtHeel.TextChanged, txtTrim.TextChanged, txtXOffset.TextChanged, txtYOffset.TextChanged, txtMRAngle1.TextChanged, txtMRAngle2.TextChanged, txtMNLDirect.TextChanged, txtMNASection.TextChanged, cmbMIFSurface.SelectedIndexChanged, cmbMKnuckle.SelectedIndexChanged, cmbMAAWLine.SelectedIndexChanged, cmbMFDPanels.SelectedIndexChanged, txtMVP1KPt.TextChanged, txtMLP1KPt.TextChanged
        If InterMode = False Then Exit Sub
        Dim tmpSMInput As strSMInput
        Dim tmpShipProject As clsShipProject

        tmpShipProject = Project

        If tmpShipProject.SMInputFiles Is Nothing Then Exit Sub
        If iSMI > tmpShipProject.SMInputFiles.Count - 1 Then Exit Sub

        tmpSMInput = tmpShipProject.SMInputFiles.Item(iSMI)

        tmpSMInput.T = Val(Me.txtDraught.Text)
        ' A negative draught such as -1.5 is reset to 0 in both the box and the record. Rewriting
        ' the box raises TextChanged, which runs this handler again with 0.
        If tmpSMInput.T < 0 Then
            MsgBox("Draught can not be less than 0.0.", MsgBoxStyle.Critical, "EVNETIX Input Error")
            Me.txtDraught.Text = Format(0, "#0.0#")
            tmpSMInput.T = 0
        End If

        tmpSMInput.HANG = Val(Me.txtHeel.Text)
        tmpSMInput.TANG = Val(Me.txtTrim.Text)
        ' Each flag combo maps index 0 to flag 0 and index 1 to flag 1. An index of -1 keeps the
        ' stored flag.
        If Me.cmbMIFSurface.SelectedIndex = 0 Then
            tmpSMInput.IRR = 0
        ElseIf Me.cmbMIFSurface.SelectedIndex = 1 Then
            tmpSMInput.IRR = 1
        End If

        ' With knuckle points on, the stored XKN1 and ZKN1 are written into the boxes before they
        ' are read back below, unless the event comes from one of those boxes.
        If Me.cmbMKnuckle.SelectedIndex = 0 Then 'Knuckle points are not to be takento account
            Me.txtMLP1KPt.Visible = False
            Me.txtMVP1KPt.Visible = False
            tmpSMInput.IKN = 0
        ElseIf Me.cmbMKnuckle.SelectedIndex = 1 Then 'Knuckle points are to be taken into account
            Me.txtMLP1KPt.Visible = True
            Me.txtMVP1KPt.Visible = True
            If sender IsNot Me.txtMLP1KPt AndAlso sender IsNot Me.txtMVP1KPt Then
                Me.txtMLP1KPt.Text = Format(tmpSMInput.XKN1, "#0.0#")
                Me.txtMVP1KPt.Text = Format(tmpSMInput.ZKN1, "#0.0#")
            End If
            tmpSMInput.IKN = 1
        End If
        ' The knuckle point is read even while knuckle points are off and the boxes are hidden, so
        ' the hidden values stay in the record.
        tmpSMInput.XKN1 = Val(Me.txtMLP1KPt.Text)
        tmpSMInput.ZKN1 = Val(Me.txtMVP1KPt.Text)

        If Me.cmbMAAWLine.SelectedIndex = 0 Then
            tmpSMInput.IAB = 0
        ElseIf Me.cmbMAAWLine.SelectedIndex = 1 Then
            tmpSMInput.IAB = 1
        End If

        If Me.cmbMFDPanels.SelectedIndex = 0 Then
            tmpSMInput.IFL = 0
        ElseIf Me.cmbMFDPanels.SelectedIndex = 1 Then
            tmpSMInput.IFL = 1
        End If

        tmpSMInput.XOFF = Val(Me.txtXOffset.Text)
        tmpSMInput.YOFF = Val(Me.txtYOffset.Text)
        tmpSMInput.A1 = Val(Me.txtMRAngle1.Text)
        tmpSMInput.A2 = Val(Me.txtMRAngle2.Text)
        ' The count must equal its whole part: 20 passes, but 20.5 fails because Int gives 20. An
        ' empty box reads as 0 and passes.
        If Val(Me.txtMNLDirect.Text) <> Int(Val(Me.txtMNLDirect.Text)) Then
            MsgBox("Number of elements must be integer", MsgBoxStyle.Critical, "EVNETIX Input Error")
            Exit Sub
        End If
        tmpSMInput.NLONG = Val(Me.txtMNLDirect.Text)

        If Val(Me.txtMNASection.Text) <> Int(Val(Me.txtMNASection.Text)) Then
            MsgBox("Number of elements must be integer", MsgBoxStyle.Critical, "EVNETIX Input Error")
            Exit Sub
        End If
        tmpSMInput.NTOCZ = Val(Me.txtMNASection.Text)

        Project.SMInputFiles.Item(iSMI) = tmpSMInput
        IsChanged = True
        tmpShipProject = Nothing

    End Sub

    Private Sub butSaveInpData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveInpData.Click
        Dim tmpSMInput As strSMInput

        ' With no records there is nothing to save, so the range test below is never reached.
        If Project.SMInputFiles Is Nothing Then Exit Sub
        If Project.SMInputFiles.Count <= 0 Then Exit Sub

        ' Nothing is saved or shown when iSMI is outside the list. Only the record's Name and the
        ' form's deck are passed to SaveSMInputFile, and the message follows any call that returns
        ' without an exception.
        If iSMI > -1 And iSMI < Project.SMInputFiles.Count Then

            tmpSMInput = Project.SMInputFiles.Item(iSMI)
            SaveSMInputFile(tmpSMInput.Name, iSMI)
            MsgBox("Solver Input Data prepared successfully!")
        End If

    End Sub
End Class
