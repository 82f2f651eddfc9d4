<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolverForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SolverForm))
        Me.tcSolInpOptions = New System.Windows.Forms.TabControl
        Me.tpMolSolver = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chbPreview = New System.Windows.Forms.CheckBox
        Me.cmdApply = New System.Windows.Forms.Button
        Me.grbShipAft = New System.Windows.Forms.GroupBox
        Me.txtSA6 = New System.Windows.Forms.TextBox
        Me.txtSA5 = New System.Windows.Forms.TextBox
        Me.lblSA3 = New System.Windows.Forms.Label
        Me.cmbSAType = New System.Windows.Forms.ComboBox
        Me.txtSA4 = New System.Windows.Forms.TextBox
        Me.txtSA3 = New System.Windows.Forms.TextBox
        Me.lblSA2 = New System.Windows.Forms.Label
        Me.txtSA2 = New System.Windows.Forms.TextBox
        Me.txtSA1 = New System.Windows.Forms.TextBox
        Me.lblSA1 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.grbShipFore = New System.Windows.Forms.GroupBox
        Me.txtSF4 = New System.Windows.Forms.TextBox
        Me.txtSF3 = New System.Windows.Forms.TextBox
        Me.lblSF2 = New System.Windows.Forms.Label
        Me.txtSF2 = New System.Windows.Forms.TextBox
        Me.txtSF1 = New System.Windows.Forms.TextBox
        Me.lblSF1 = New System.Windows.Forms.Label
        Me.cmbSFType = New System.Windows.Forms.ComboBox
        Me.lblSFType = New System.Windows.Forms.Label
        Me.grbGeneralInfo = New System.Windows.Forms.GroupBox
        Me.txtHFName = New System.Windows.Forms.TextBox
        Me.botBHFName = New System.Windows.Forms.Button
        Me.cmbHFDType = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tpMeshData = New System.Windows.Forms.TabPage
        Me.grbMesOptions = New System.Windows.Forms.GroupBox
        Me.txtMNASection = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtMNLDirect = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtMRAngle2 = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtMRAngle1 = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtXOffset = New System.Windows.Forms.TextBox
        Me.txtYOffset = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.cmbMFDPanels = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.cmbMAAWLine = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtMVP1KPt = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtMLP1KPt = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.cmbMKnuckle = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbMIFSurface = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtHeel = New System.Windows.Forms.TextBox
        Me.txtDraught = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtTrim = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.tcSolInpOptions.SuspendLayout()
        Me.tpMolSolver.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grbShipAft.SuspendLayout()
        Me.grbShipFore.SuspendLayout()
        Me.grbGeneralInfo.SuspendLayout()
        Me.tpMeshData.SuspendLayout()
        Me.grbMesOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcSolInpOptions
        '
        Me.tcSolInpOptions.Controls.Add(Me.tpMolSolver)
        Me.tcSolInpOptions.Controls.Add(Me.tpMeshData)
        Me.tcSolInpOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcSolInpOptions.Location = New System.Drawing.Point(0, 0)
        Me.tcSolInpOptions.Margin = New System.Windows.Forms.Padding(4)
        Me.tcSolInpOptions.Name = "tcSolInpOptions"
        Me.tcSolInpOptions.SelectedIndex = 0
        Me.tcSolInpOptions.Size = New System.Drawing.Size(451, 608)
        Me.tcSolInpOptions.TabIndex = 0
        '
        'tpMolSolver
        '
        Me.tpMolSolver.BackColor = System.Drawing.SystemColors.Control
        Me.tpMolSolver.Controls.Add(Me.GroupBox2)
        Me.tpMolSolver.Controls.Add(Me.grbShipAft)
        Me.tpMolSolver.Controls.Add(Me.grbShipFore)
        Me.tpMolSolver.Controls.Add(Me.grbGeneralInfo)
        Me.tpMolSolver.Location = New System.Drawing.Point(4, 25)
        Me.tpMolSolver.Margin = New System.Windows.Forms.Padding(4)
        Me.tpMolSolver.Name = "tpMolSolver"
        Me.tpMolSolver.Padding = New System.Windows.Forms.Padding(4)
        Me.tpMolSolver.Size = New System.Drawing.Size(443, 579)
        Me.tpMolSolver.TabIndex = 0
        Me.tpMolSolver.Text = "Ship Data"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.chbPreview)
        Me.GroupBox2.Controls.Add(Me.cmdApply)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(7, 397)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(424, 64)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Window"
        '
        'chbPreview
        '
        Me.chbPreview.Checked = True
        Me.chbPreview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.chbPreview.Location = New System.Drawing.Point(24, 28)
        Me.chbPreview.Name = "chbPreview"
        Me.chbPreview.Size = New System.Drawing.Size(144, 16)
        Me.chbPreview.TabIndex = 46
        Me.chbPreview.Text = "Show apropriate figures"
        '
        'cmdApply
        '
        Me.cmdApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmdApply.Location = New System.Drawing.Point(304, 23)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(112, 24)
        Me.cmdApply.TabIndex = 41
        Me.cmdApply.Text = "Apply Changes"
        '
        'grbShipAft
        '
        Me.grbShipAft.BackColor = System.Drawing.SystemColors.Control
        Me.grbShipAft.Controls.Add(Me.txtSA6)
        Me.grbShipAft.Controls.Add(Me.txtSA5)
        Me.grbShipAft.Controls.Add(Me.lblSA3)
        Me.grbShipAft.Controls.Add(Me.cmbSAType)
        Me.grbShipAft.Controls.Add(Me.txtSA4)
        Me.grbShipAft.Controls.Add(Me.txtSA3)
        Me.grbShipAft.Controls.Add(Me.lblSA2)
        Me.grbShipAft.Controls.Add(Me.txtSA2)
        Me.grbShipAft.Controls.Add(Me.txtSA1)
        Me.grbShipAft.Controls.Add(Me.lblSA1)
        Me.grbShipAft.Controls.Add(Me.Label22)
        Me.grbShipAft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbShipAft.Location = New System.Drawing.Point(8, 271)
        Me.grbShipAft.Name = "grbShipAft"
        Me.grbShipAft.Size = New System.Drawing.Size(424, 120)
        Me.grbShipAft.TabIndex = 9
        Me.grbShipAft.TabStop = False
        Me.grbShipAft.Text = "Ship Aft Part"
        '
        'txtSA6
        '
        Me.txtSA6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSA6.Location = New System.Drawing.Point(360, 94)
        Me.txtSA6.Name = "txtSA6"
        Me.txtSA6.Size = New System.Drawing.Size(56, 20)
        Me.txtSA6.TabIndex = 16
        '
        'txtSA5
        '
        Me.txtSA5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSA5.Location = New System.Drawing.Point(304, 94)
        Me.txtSA5.Name = "txtSA5"
        Me.txtSA5.Size = New System.Drawing.Size(56, 20)
        Me.txtSA5.TabIndex = 15
        '
        'lblSA3
        '
        Me.lblSA3.AutoSize = True
        Me.lblSA3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSA3.Location = New System.Drawing.Point(8, 96)
        Me.lblSA3.Name = "lblSA3"
        Me.lblSA3.Size = New System.Drawing.Size(246, 13)
        Me.lblSA3.TabIndex = 40
        Me.lblSA3.Text = "Longitudinal and vertical position of the stern point:"
        Me.lblSA3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbSAType
        '
        Me.cmbSAType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbSAType.Items.AddRange(New Object() {"No aft part (ITYPF=0)", "Bulb (ITYPF=1)", "Classic (ITYPF=2)", "Combination (ITYPF=21)", "Show All Available Aft Part Types"})
        Me.cmbSAType.Location = New System.Drawing.Point(104, 18)
        Me.cmbSAType.Name = "cmbSAType"
        Me.cmbSAType.Size = New System.Drawing.Size(168, 21)
        Me.cmbSAType.TabIndex = 10
        Me.cmbSAType.Text = "No aft part (ITYPF=0)"
        '
        'txtSA4
        '
        Me.txtSA4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSA4.Location = New System.Drawing.Point(360, 70)
        Me.txtSA4.Name = "txtSA4"
        Me.txtSA4.Size = New System.Drawing.Size(56, 20)
        Me.txtSA4.TabIndex = 14
        '
        'txtSA3
        '
        Me.txtSA3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSA3.Location = New System.Drawing.Point(304, 70)
        Me.txtSA3.Name = "txtSA3"
        Me.txtSA3.Size = New System.Drawing.Size(56, 20)
        Me.txtSA3.TabIndex = 13
        '
        'lblSA2
        '
        Me.lblSA2.AutoSize = True
        Me.lblSA2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSA2.Location = New System.Drawing.Point(8, 72)
        Me.lblSA2.Name = "lblSA2"
        Me.lblSA2.Size = New System.Drawing.Size(284, 13)
        Me.lblSA2.TabIndex = 36
        Me.lblSA2.Text = "Longitudinal and vertical position of the second bulb  point:"
        Me.lblSA2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSA2
        '
        Me.txtSA2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSA2.Location = New System.Drawing.Point(360, 46)
        Me.txtSA2.Name = "txtSA2"
        Me.txtSA2.Size = New System.Drawing.Size(56, 20)
        Me.txtSA2.TabIndex = 12
        '
        'txtSA1
        '
        Me.txtSA1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSA1.Location = New System.Drawing.Point(304, 46)
        Me.txtSA1.Name = "txtSA1"
        Me.txtSA1.Size = New System.Drawing.Size(56, 20)
        Me.txtSA1.TabIndex = 11
        '
        'lblSA1
        '
        Me.lblSA1.AutoSize = True
        Me.lblSA1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSA1.Location = New System.Drawing.Point(8, 48)
        Me.lblSA1.Name = "lblSA1"
        Me.lblSA1.Size = New System.Drawing.Size(265, 13)
        Me.lblSA1.TabIndex = 33
        Me.lblSA1.Text = "Longitudinal and vertical position of the first bulb  point:"
        Me.lblSA1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label22.Location = New System.Drawing.Point(8, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(34, 13)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "Type:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grbShipFore
        '
        Me.grbShipFore.BackColor = System.Drawing.SystemColors.Control
        Me.grbShipFore.Controls.Add(Me.txtSF4)
        Me.grbShipFore.Controls.Add(Me.txtSF3)
        Me.grbShipFore.Controls.Add(Me.lblSF2)
        Me.grbShipFore.Controls.Add(Me.txtSF2)
        Me.grbShipFore.Controls.Add(Me.txtSF1)
        Me.grbShipFore.Controls.Add(Me.lblSF1)
        Me.grbShipFore.Controls.Add(Me.cmbSFType)
        Me.grbShipFore.Controls.Add(Me.lblSFType)
        Me.grbShipFore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbShipFore.Location = New System.Drawing.Point(8, 169)
        Me.grbShipFore.Name = "grbShipFore"
        Me.grbShipFore.Size = New System.Drawing.Size(424, 96)
        Me.grbShipFore.TabIndex = 8
        Me.grbShipFore.TabStop = False
        Me.grbShipFore.Text = "Ship Fore Part"
        '
        'txtSF4
        '
        Me.txtSF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSF4.Location = New System.Drawing.Point(360, 68)
        Me.txtSF4.Name = "txtSF4"
        Me.txtSF4.Size = New System.Drawing.Size(56, 20)
        Me.txtSF4.TabIndex = 9
        '
        'txtSF3
        '
        Me.txtSF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSF3.Location = New System.Drawing.Point(304, 68)
        Me.txtSF3.Name = "txtSF3"
        Me.txtSF3.Size = New System.Drawing.Size(56, 20)
        Me.txtSF3.TabIndex = 8
        '
        'lblSF2
        '
        Me.lblSF2.AutoSize = True
        Me.lblSF2.BackColor = System.Drawing.Color.Transparent
        Me.lblSF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSF2.Location = New System.Drawing.Point(8, 70)
        Me.lblSF2.Name = "lblSF2"
        Me.lblSF2.Size = New System.Drawing.Size(284, 13)
        Me.lblSF2.TabIndex = 36
        Me.lblSF2.Text = "Longitudinal and vertical position of the second bulb  point:"
        Me.lblSF2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSF2
        '
        Me.txtSF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSF2.Location = New System.Drawing.Point(360, 44)
        Me.txtSF2.Name = "txtSF2"
        Me.txtSF2.Size = New System.Drawing.Size(56, 20)
        Me.txtSF2.TabIndex = 7
        '
        'txtSF1
        '
        Me.txtSF1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSF1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtSF1.Location = New System.Drawing.Point(304, 44)
        Me.txtSF1.Name = "txtSF1"
        Me.txtSF1.Size = New System.Drawing.Size(56, 20)
        Me.txtSF1.TabIndex = 6
        '
        'lblSF1
        '
        Me.lblSF1.AutoSize = True
        Me.lblSF1.BackColor = System.Drawing.Color.Transparent
        Me.lblSF1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSF1.Location = New System.Drawing.Point(8, 46)
        Me.lblSF1.Name = "lblSF1"
        Me.lblSF1.Size = New System.Drawing.Size(265, 13)
        Me.lblSF1.TabIndex = 33
        Me.lblSF1.Text = "Longitudinal and vertical position of the first bulb  point:"
        Me.lblSF1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbSFType
        '
        Me.cmbSFType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbSFType.Items.AddRange(New Object() {"No fore part (ITYPF=0)", "Bulb (ITYPF=1)", "Classic (ITYPF=2)", "Show All Available Fore Part Types"})
        Me.cmbSFType.Location = New System.Drawing.Point(104, 18)
        Me.cmbSFType.Name = "cmbSFType"
        Me.cmbSFType.Size = New System.Drawing.Size(168, 21)
        Me.cmbSFType.TabIndex = 5
        Me.cmbSFType.Text = "No fore part (ITYPF=0)"
        '
        'lblSFType
        '
        Me.lblSFType.AutoSize = True
        Me.lblSFType.BackColor = System.Drawing.Color.Transparent
        Me.lblSFType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSFType.Location = New System.Drawing.Point(8, 20)
        Me.lblSFType.Name = "lblSFType"
        Me.lblSFType.Size = New System.Drawing.Size(34, 13)
        Me.lblSFType.TabIndex = 10
        Me.lblSFType.Text = "Type:"
        Me.lblSFType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grbGeneralInfo
        '
        Me.grbGeneralInfo.BackColor = System.Drawing.SystemColors.Control
        Me.grbGeneralInfo.Controls.Add(Me.txtHFName)
        Me.grbGeneralInfo.Controls.Add(Me.botBHFName)
        Me.grbGeneralInfo.Controls.Add(Me.cmbHFDType)
        Me.grbGeneralInfo.Controls.Add(Me.Label4)
        Me.grbGeneralInfo.Controls.Add(Me.Label3)
        Me.grbGeneralInfo.Controls.Add(Me.txtDescription)
        Me.grbGeneralInfo.Controls.Add(Me.Label2)
        Me.grbGeneralInfo.Controls.Add(Me.txtName)
        Me.grbGeneralInfo.Controls.Add(Me.Label1)
        Me.grbGeneralInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbGeneralInfo.Location = New System.Drawing.Point(7, 7)
        Me.grbGeneralInfo.Name = "grbGeneralInfo"
        Me.grbGeneralInfo.Size = New System.Drawing.Size(424, 156)
        Me.grbGeneralInfo.TabIndex = 7
        Me.grbGeneralInfo.TabStop = False
        Me.grbGeneralInfo.Text = "General Information"
        '
        'txtHFName
        '
        Me.txtHFName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtHFName.Location = New System.Drawing.Point(104, 104)
        Me.txtHFName.Name = "txtHFName"
        Me.txtHFName.Size = New System.Drawing.Size(232, 20)
        Me.txtHFName.TabIndex = 9
        '
        'botBHFName
        '
        Me.botBHFName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.botBHFName.Location = New System.Drawing.Point(344, 104)
        Me.botBHFName.Name = "botBHFName"
        Me.botBHFName.Size = New System.Drawing.Size(72, 21)
        Me.botBHFName.TabIndex = 8
        Me.botBHFName.Text = "Browse..."
        '
        'cmbHFDType
        '
        Me.cmbHFDType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbHFDType.Items.AddRange(New Object() {"Line wise format (IDHF=0)", "Column wise format (IDHF=4)"})
        Me.cmbHFDType.Location = New System.Drawing.Point(104, 128)
        Me.cmbHFDType.Name = "cmbHFDType"
        Me.cmbHFDType.Size = New System.Drawing.Size(168, 21)
        Me.cmbHFDType.TabIndex = 4
        Me.cmbHFDType.Text = "Line wise format (IDHF=0)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Hull file data type:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 106)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Hull file name:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(104, 40)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(312, 60)
        Me.txtDescription.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Description:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.txtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtName.Location = New System.Drawing.Point(104, 18)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(312, 20)
        Me.txtName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Project Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tpMeshData
        '
        Me.tpMeshData.BackColor = System.Drawing.Color.Transparent
        Me.tpMeshData.Controls.Add(Me.grbMesOptions)
        Me.tpMeshData.Location = New System.Drawing.Point(4, 25)
        Me.tpMeshData.Margin = New System.Windows.Forms.Padding(4)
        Me.tpMeshData.Name = "tpMeshData"
        Me.tpMeshData.Padding = New System.Windows.Forms.Padding(4)
        Me.tpMeshData.Size = New System.Drawing.Size(443, 579)
        Me.tpMeshData.TabIndex = 1
        Me.tpMeshData.Text = "Mesh  Data"
        Me.tpMeshData.UseVisualStyleBackColor = True
        '
        'grbMesOptions
        '
        Me.grbMesOptions.Controls.Add(Me.txtMNASection)
        Me.grbMesOptions.Controls.Add(Me.Label26)
        Me.grbMesOptions.Controls.Add(Me.txtMNLDirect)
        Me.grbMesOptions.Controls.Add(Me.Label25)
        Me.grbMesOptions.Controls.Add(Me.txtMRAngle2)
        Me.grbMesOptions.Controls.Add(Me.Label24)
        Me.grbMesOptions.Controls.Add(Me.txtMRAngle1)
        Me.grbMesOptions.Controls.Add(Me.Label23)
        Me.grbMesOptions.Controls.Add(Me.txtXOffset)
        Me.grbMesOptions.Controls.Add(Me.txtYOffset)
        Me.grbMesOptions.Controls.Add(Me.Label21)
        Me.grbMesOptions.Controls.Add(Me.cmbMFDPanels)
        Me.grbMesOptions.Controls.Add(Me.Label20)
        Me.grbMesOptions.Controls.Add(Me.cmbMAAWLine)
        Me.grbMesOptions.Controls.Add(Me.Label19)
        Me.grbMesOptions.Controls.Add(Me.txtMVP1KPt)
        Me.grbMesOptions.Controls.Add(Me.Label16)
        Me.grbMesOptions.Controls.Add(Me.txtMLP1KPt)
        Me.grbMesOptions.Controls.Add(Me.Label15)
        Me.grbMesOptions.Controls.Add(Me.cmbMKnuckle)
        Me.grbMesOptions.Controls.Add(Me.Label7)
        Me.grbMesOptions.Controls.Add(Me.cmbMIFSurface)
        Me.grbMesOptions.Controls.Add(Me.Label6)
        Me.grbMesOptions.Controls.Add(Me.txtHeel)
        Me.grbMesOptions.Controls.Add(Me.txtDraught)
        Me.grbMesOptions.Controls.Add(Me.Label11)
        Me.grbMesOptions.Controls.Add(Me.txtTrim)
        Me.grbMesOptions.Controls.Add(Me.Label8)
        Me.grbMesOptions.Controls.Add(Me.Label12)
        Me.grbMesOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbMesOptions.Location = New System.Drawing.Point(8, 7)
        Me.grbMesOptions.Name = "grbMesOptions"
        Me.grbMesOptions.Size = New System.Drawing.Size(314, 353)
        Me.grbMesOptions.TabIndex = 8
        Me.grbMesOptions.TabStop = False
        Me.grbMesOptions.Text = "Mesh Options"
        '
        'txtMNASection
        '
        Me.txtMNASection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMNASection.Location = New System.Drawing.Point(256, 291)
        Me.txtMNASection.Name = "txtMNASection"
        Me.txtMNASection.Size = New System.Drawing.Size(56, 20)
        Me.txtMNASection.TabIndex = 32
        Me.txtMNASection.Text = "12"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label26.Location = New System.Drawing.Point(8, 291)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(197, 13)
        Me.Label26.TabIndex = 57
        Me.Label26.Text = "Number of elements along each section:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMNLDirect
        '
        Me.txtMNLDirect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMNLDirect.Location = New System.Drawing.Point(256, 267)
        Me.txtMNLDirect.Name = "txtMNLDirect"
        Me.txtMNLDirect.Size = New System.Drawing.Size(56, 20)
        Me.txtMNLDirect.TabIndex = 31
        Me.txtMNLDirect.Text = "70"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label25.Location = New System.Drawing.Point(8, 267)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(202, 13)
        Me.Label25.TabIndex = 55
        Me.Label25.Text = "Number of elements in longitudinal Direct:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMRAngle2
        '
        Me.txtMRAngle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMRAngle2.Location = New System.Drawing.Point(256, 243)
        Me.txtMRAngle2.Name = "txtMRAngle2"
        Me.txtMRAngle2.Size = New System.Drawing.Size(56, 20)
        Me.txtMRAngle2.TabIndex = 30
        Me.txtMRAngle2.Text = "15.0"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label24.Location = New System.Drawing.Point(8, 243)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(174, 13)
        Me.Label24.TabIndex = 52
        Me.Label24.Text = "Second refinement angle (A2, deg):"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMRAngle1
        '
        Me.txtMRAngle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMRAngle1.Location = New System.Drawing.Point(256, 219)
        Me.txtMRAngle1.Name = "txtMRAngle1"
        Me.txtMRAngle1.Size = New System.Drawing.Size(56, 20)
        Me.txtMRAngle1.TabIndex = 28
        Me.txtMRAngle1.Text = "90.0"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label23.Location = New System.Drawing.Point(8, 219)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(156, 13)
        Me.Label23.TabIndex = 49
        Me.Label23.Text = "First refinement angle (A1, deg):"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXOffset
        '
        Me.txtXOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtXOffset.Location = New System.Drawing.Point(200, 195)
        Me.txtXOffset.Name = "txtXOffset"
        Me.txtXOffset.Size = New System.Drawing.Size(56, 20)
        Me.txtXOffset.TabIndex = 26
        Me.txtXOffset.Text = "0.0"
        '
        'txtYOffset
        '
        Me.txtYOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtYOffset.Location = New System.Drawing.Point(256, 195)
        Me.txtYOffset.Name = "txtYOffset"
        Me.txtYOffset.Size = New System.Drawing.Size(56, 20)
        Me.txtYOffset.TabIndex = 27
        Me.txtYOffset.Text = "0.0"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label21.Location = New System.Drawing.Point(8, 195)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(121, 13)
        Me.Label21.TabIndex = 45
        Me.Label21.Text = "Offset in X and Y Direct:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbMFDPanels
        '
        Me.cmbMFDPanels.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbMFDPanels.Items.AddRange(New Object() {"No", "Yes"})
        Me.cmbMFDPanels.Location = New System.Drawing.Point(256, 171)
        Me.cmbMFDPanels.Name = "cmbMFDPanels"
        Me.cmbMFDPanels.Size = New System.Drawing.Size(56, 21)
        Me.cmbMFDPanels.TabIndex = 25
        Me.cmbMFDPanels.Text = "No"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label20.Location = New System.Drawing.Point(8, 171)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(119, 13)
        Me.Label20.TabIndex = 43
        Me.Label20.Text = "Flatten distorted panels:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbMAAWLine
        '
        Me.cmbMAAWLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbMAAWLine.Items.AddRange(New Object() {"No", "Yes"})
        Me.cmbMAAWLine.Location = New System.Drawing.Point(256, 144)
        Me.cmbMAAWLine.Name = "cmbMAAWLine"
        Me.cmbMAAWLine.Size = New System.Drawing.Size(56, 21)
        Me.cmbMAAWLine.TabIndex = 24
        Me.cmbMAAWLine.Text = "No"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label19.Location = New System.Drawing.Point(8, 144)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(158, 13)
        Me.Label19.TabIndex = 41
        Me.Label19.Text = "Allow meshing above water line:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMVP1KPt
        '
        Me.txtMVP1KPt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMVP1KPt.Location = New System.Drawing.Point(256, 120)
        Me.txtMVP1KPt.Name = "txtMVP1KPt"
        Me.txtMVP1KPt.Size = New System.Drawing.Size(56, 20)
        Me.txtMVP1KPt.TabIndex = 23
        Me.txtMVP1KPt.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label16.Location = New System.Drawing.Point(8, 122)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(203, 13)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "Vertical position of the first knuckle  point:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMLP1KPt
        '
        Me.txtMLP1KPt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMLP1KPt.Location = New System.Drawing.Point(256, 96)
        Me.txtMLP1KPt.Name = "txtMLP1KPt"
        Me.txtMLP1KPt.Size = New System.Drawing.Size(56, 20)
        Me.txtMLP1KPt.TabIndex = 22
        Me.txtMLP1KPt.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 96)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(230, 13)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "Longitudinal position of the first knuckle  points:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbMKnuckle
        '
        Me.cmbMKnuckle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbMKnuckle.Items.AddRange(New Object() {"No", "Yes"})
        Me.cmbMKnuckle.Location = New System.Drawing.Point(256, 72)
        Me.cmbMKnuckle.Name = "cmbMKnuckle"
        Me.cmbMKnuckle.Size = New System.Drawing.Size(56, 21)
        Me.cmbMKnuckle.TabIndex = 21
        Me.cmbMKnuckle.Text = "No"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(169, 13)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Take into account knuckle points:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbMIFSurface
        '
        Me.cmbMIFSurface.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbMIFSurface.Items.AddRange(New Object() {"No", "Yes"})
        Me.cmbMIFSurface.Location = New System.Drawing.Point(256, 48)
        Me.cmbMIFSurface.Name = "cmbMIFSurface"
        Me.cmbMIFSurface.Size = New System.Drawing.Size(56, 21)
        Me.cmbMIFSurface.TabIndex = 20
        Me.cmbMIFSurface.Text = "No"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 13)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "Mesh interior free surface:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHeel
        '
        Me.txtHeel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtHeel.Location = New System.Drawing.Point(256, 24)
        Me.txtHeel.Name = "txtHeel"
        Me.txtHeel.Size = New System.Drawing.Size(56, 20)
        Me.txtHeel.TabIndex = 19
        Me.txtHeel.Text = "0.0"
        '
        'txtDraught
        '
        Me.txtDraught.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtDraught.Location = New System.Drawing.Point(56, 24)
        Me.txtDraught.Name = "txtDraught"
        Me.txtDraught.Size = New System.Drawing.Size(56, 20)
        Me.txtDraught.TabIndex = 17
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label11.Location = New System.Drawing.Point(112, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 13)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "Trim/Heel (deg):"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTrim
        '
        Me.txtTrim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtTrim.Location = New System.Drawing.Point(200, 24)
        Me.txtTrim.Name = "txtTrim"
        Me.txtTrim.Size = New System.Drawing.Size(56, 20)
        Me.txtTrim.TabIndex = 18
        Me.txtTrim.Text = "0.0"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Draught:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label12.Location = New System.Drawing.Point(1008, 280)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(84, 13)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "Trim/Heel (deg):"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SolverForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(451, 608)
        Me.Controls.Add(Me.tcSolInpOptions)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "SolverForm"
        Me.Text = "Solver Input Options"
        Me.tcSolInpOptions.ResumeLayout(False)
        Me.tpMolSolver.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.grbShipAft.ResumeLayout(False)
        Me.grbShipAft.PerformLayout()
        Me.grbShipFore.ResumeLayout(False)
        Me.grbShipFore.PerformLayout()
        Me.grbGeneralInfo.ResumeLayout(False)
        Me.grbGeneralInfo.PerformLayout()
        Me.tpMeshData.ResumeLayout(False)
        Me.grbMesOptions.ResumeLayout(False)
        Me.grbMesOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tcSolInpOptions As System.Windows.Forms.TabControl
    Friend WithEvents tpMolSolver As System.Windows.Forms.TabPage
    Friend WithEvents tpMeshData As System.Windows.Forms.TabPage
    Friend WithEvents grbShipAft As System.Windows.Forms.GroupBox
    Friend WithEvents txtSA6 As System.Windows.Forms.TextBox
    Friend WithEvents txtSA5 As System.Windows.Forms.TextBox
    Friend WithEvents lblSA3 As System.Windows.Forms.Label
    Friend WithEvents cmbSAType As System.Windows.Forms.ComboBox
    Friend WithEvents txtSA4 As System.Windows.Forms.TextBox
    Friend WithEvents txtSA3 As System.Windows.Forms.TextBox
    Friend WithEvents lblSA2 As System.Windows.Forms.Label
    Friend WithEvents txtSA2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSA1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSA1 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents grbShipFore As System.Windows.Forms.GroupBox
    Friend WithEvents txtSF4 As System.Windows.Forms.TextBox
    Friend WithEvents txtSF3 As System.Windows.Forms.TextBox
    Friend WithEvents lblSF2 As System.Windows.Forms.Label
    Friend WithEvents txtSF2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSF1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSF1 As System.Windows.Forms.Label
    Friend WithEvents cmbSFType As System.Windows.Forms.ComboBox
    Friend WithEvents lblSFType As System.Windows.Forms.Label
    Friend WithEvents grbGeneralInfo As System.Windows.Forms.GroupBox
    Friend WithEvents txtHFName As System.Windows.Forms.TextBox
    Friend WithEvents botBHFName As System.Windows.Forms.Button
    Friend WithEvents cmbHFDType As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chbPreview As System.Windows.Forms.CheckBox
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents grbMesOptions As System.Windows.Forms.GroupBox
    Friend WithEvents txtMNASection As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtMNLDirect As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtMRAngle2 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtMRAngle1 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtXOffset As System.Windows.Forms.TextBox
    Friend WithEvents txtYOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cmbMFDPanels As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmbMAAWLine As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtMVP1KPt As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtMLP1KPt As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmbMKnuckle As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbMIFSurface As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtHeel As System.Windows.Forms.TextBox
    Friend WithEvents txtDraught As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtTrim As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label

End Class
