<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SketchForm
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SketchForm))
        Me.panSketch = New System.Windows.Forms.Panel
        Me.grbPoints = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtXSection = New System.Windows.Forms.TextBox
        Me.grbMouActions = New System.Windows.Forms.GroupBox
        Me.chbTransf = New System.Windows.Forms.CheckBox
        Me.chbSecMark = New System.Windows.Forms.CheckBox
        Me.chbFstMark = New System.Windows.Forms.CheckBox
        Me.chbOrigin = New System.Windows.Forms.CheckBox
        Me.rbAddNewSecPoint = New System.Windows.Forms.RadioButton
        Me.rbNone = New System.Windows.Forms.RadioButton
        Me.rbOrigin = New System.Windows.Forms.RadioButton
        Me.rbPt1 = New System.Windows.Forms.RadioButton
        Me.rbPt2 = New System.Windows.Forms.RadioButton
        Me.grbMarCoords = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtmXPt1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtmYPt1 = New System.Windows.Forms.TextBox
        Me.txtmYPt2 = New System.Windows.Forms.TextBox
        Me.txtmXPt2 = New System.Windows.Forms.TextBox
        Me.grbImage = New System.Windows.Forms.GroupBox
        Me.butLoadPicture = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.stsSketch = New System.Windows.Forms.StatusStrip
        Me.lblModCoords = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblWinCoords = New System.Windows.Forms.ToolStripStatusLabel
        Me.tltChart = New System.Windows.Forms.ToolTip(Me.components)
        Me.pcbPreview = New System.Windows.Forms.PictureBox
        Me.dgvTable = New System.Windows.Forms.DataGridView
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtmYPt3 = New System.Windows.Forms.TextBox
        Me.txtmXPt3 = New System.Windows.Forms.TextBox
        Me.cmbEntities = New System.Windows.Forms.ComboBox
        Me.ctmSketch = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctmAddHullLine = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmRemHullLine = New System.Windows.Forms.ToolStripMenuItem
        Me.butOpen = New System.Windows.Forms.Button
        Me.butSave = New System.Windows.Forms.Button
        Me.OpenSketchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.SaveSketchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.panSketch.SuspendLayout()
        Me.grbPoints.SuspendLayout()
        Me.grbMouActions.SuspendLayout()
        Me.grbMarCoords.SuspendLayout()
        Me.grbImage.SuspendLayout()
        Me.stsSketch.SuspendLayout()
        CType(Me.pcbPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctmSketch.SuspendLayout()
        Me.SuspendLayout()
        '
        'panSketch
        '
        Me.panSketch.ContextMenuStrip = Me.ctmSketch
        Me.panSketch.Controls.Add(Me.grbPoints)
        Me.panSketch.Controls.Add(Me.grbMouActions)
        Me.panSketch.Controls.Add(Me.grbMarCoords)
        Me.panSketch.Controls.Add(Me.grbImage)
        Me.panSketch.Controls.Add(Me.Label1)
        Me.panSketch.Dock = System.Windows.Forms.DockStyle.Right
        Me.panSketch.Location = New System.Drawing.Point(600, 0)
        Me.panSketch.Name = "panSketch"
        Me.panSketch.Size = New System.Drawing.Size(240, 644)
        Me.panSketch.TabIndex = 0
        '
        'grbPoints
        '
        Me.grbPoints.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbPoints.ContextMenuStrip = Me.ctmSketch
        Me.grbPoints.Controls.Add(Me.cmbEntities)
        Me.grbPoints.Controls.Add(Me.dgvTable)
        Me.grbPoints.Controls.Add(Me.Label6)
        Me.grbPoints.Controls.Add(Me.txtXSection)
        Me.grbPoints.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbPoints.Location = New System.Drawing.Point(6, 369)
        Me.grbPoints.Name = "grbPoints"
        Me.grbPoints.Size = New System.Drawing.Size(228, 263)
        Me.grbPoints.TabIndex = 22
        Me.grbPoints.TabStop = False
        Me.grbPoints.Text = "Hull Lines"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(138, 16)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "X coord. of the section"
        '
        'txtXSection
        '
        Me.txtXSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtXSection.Location = New System.Drawing.Point(156, 46)
        Me.txtXSection.Name = "txtXSection"
        Me.txtXSection.Size = New System.Drawing.Size(66, 22)
        Me.txtXSection.TabIndex = 2
        '
        'grbMouActions
        '
        Me.grbMouActions.ContextMenuStrip = Me.ctmSketch
        Me.grbMouActions.Controls.Add(Me.chbTransf)
        Me.grbMouActions.Controls.Add(Me.chbSecMark)
        Me.grbMouActions.Controls.Add(Me.chbFstMark)
        Me.grbMouActions.Controls.Add(Me.chbOrigin)
        Me.grbMouActions.Controls.Add(Me.rbAddNewSecPoint)
        Me.grbMouActions.Controls.Add(Me.rbNone)
        Me.grbMouActions.Controls.Add(Me.rbOrigin)
        Me.grbMouActions.Controls.Add(Me.rbPt1)
        Me.grbMouActions.Controls.Add(Me.rbPt2)
        Me.grbMouActions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbMouActions.Location = New System.Drawing.Point(6, 213)
        Me.grbMouActions.Name = "grbMouActions"
        Me.grbMouActions.Size = New System.Drawing.Size(228, 150)
        Me.grbMouActions.TabIndex = 21
        Me.grbMouActions.TabStop = False
        Me.grbMouActions.Text = "Window Marks (mouse action)"
        '
        'chbTransf
        '
        Me.chbTransf.AutoSize = True
        Me.chbTransf.Enabled = False
        Me.chbTransf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.chbTransf.Location = New System.Drawing.Point(207, 128)
        Me.chbTransf.Name = "chbTransf"
        Me.chbTransf.Size = New System.Drawing.Size(15, 14)
        Me.chbTransf.TabIndex = 8
        Me.chbTransf.UseVisualStyleBackColor = True
        '
        'chbSecMark
        '
        Me.chbSecMark.AutoSize = True
        Me.chbSecMark.Enabled = False
        Me.chbSecMark.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.chbSecMark.Location = New System.Drawing.Point(207, 101)
        Me.chbSecMark.Name = "chbSecMark"
        Me.chbSecMark.Size = New System.Drawing.Size(15, 14)
        Me.chbSecMark.TabIndex = 7
        Me.chbSecMark.UseVisualStyleBackColor = True
        '
        'chbFstMark
        '
        Me.chbFstMark.AutoSize = True
        Me.chbFstMark.Enabled = False
        Me.chbFstMark.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.chbFstMark.Location = New System.Drawing.Point(207, 75)
        Me.chbFstMark.Name = "chbFstMark"
        Me.chbFstMark.Size = New System.Drawing.Size(15, 14)
        Me.chbFstMark.TabIndex = 6
        Me.chbFstMark.UseVisualStyleBackColor = True
        '
        'chbOrigin
        '
        Me.chbOrigin.AutoSize = True
        Me.chbOrigin.Enabled = False
        Me.chbOrigin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.chbOrigin.Location = New System.Drawing.Point(207, 49)
        Me.chbOrigin.Name = "chbOrigin"
        Me.chbOrigin.Size = New System.Drawing.Size(15, 14)
        Me.chbOrigin.TabIndex = 5
        Me.chbOrigin.UseVisualStyleBackColor = True
        '
        'rbAddNewSecPoint
        '
        Me.rbAddNewSecPoint.AutoSize = True
        Me.rbAddNewSecPoint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbAddNewSecPoint.Location = New System.Drawing.Point(15, 124)
        Me.rbAddNewSecPoint.Name = "rbAddNewSecPoint"
        Me.rbAddNewSecPoint.Size = New System.Drawing.Size(182, 20)
        Me.rbAddNewSecPoint.TabIndex = 4
        Me.rbAddNewSecPoint.Text = "Add point to active section"
        Me.rbAddNewSecPoint.UseVisualStyleBackColor = True
        '
        'rbNone
        '
        Me.rbNone.AutoSize = True
        Me.rbNone.Checked = True
        Me.rbNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbNone.Location = New System.Drawing.Point(15, 19)
        Me.rbNone.Name = "rbNone"
        Me.rbNone.Size = New System.Drawing.Size(59, 20)
        Me.rbNone.TabIndex = 0
        Me.rbNone.TabStop = True
        Me.rbNone.Text = "None"
        Me.rbNone.UseVisualStyleBackColor = True
        '
        'rbOrigin
        '
        Me.rbOrigin.AutoSize = True
        Me.rbOrigin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbOrigin.Location = New System.Drawing.Point(15, 45)
        Me.rbOrigin.Name = "rbOrigin"
        Me.rbOrigin.Size = New System.Drawing.Size(101, 20)
        Me.rbOrigin.TabIndex = 1
        Me.rbOrigin.Text = "Define origin"
        Me.rbOrigin.UseVisualStyleBackColor = True
        '
        'rbPt1
        '
        Me.rbPt1.AutoSize = True
        Me.rbPt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbPt1.Location = New System.Drawing.Point(15, 71)
        Me.rbPt1.Name = "rbPt1"
        Me.rbPt1.Size = New System.Drawing.Size(149, 20)
        Me.rbPt1.TabIndex = 2
        Me.rbPt1.Text = "Store first  mark point"
        Me.rbPt1.UseVisualStyleBackColor = True
        '
        'rbPt2
        '
        Me.rbPt2.AutoSize = True
        Me.rbPt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbPt2.Location = New System.Drawing.Point(15, 97)
        Me.rbPt2.Name = "rbPt2"
        Me.rbPt2.Size = New System.Drawing.Size(171, 20)
        Me.rbPt2.TabIndex = 3
        Me.rbPt2.Text = "Store second mark point"
        Me.rbPt2.UseVisualStyleBackColor = True
        '
        'grbMarCoords
        '
        Me.grbMarCoords.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbMarCoords.ContextMenuStrip = Me.ctmSketch
        Me.grbMarCoords.Controls.Add(Me.Label7)
        Me.grbMarCoords.Controls.Add(Me.txtmYPt3)
        Me.grbMarCoords.Controls.Add(Me.txtmXPt3)
        Me.grbMarCoords.Controls.Add(Me.Label2)
        Me.grbMarCoords.Controls.Add(Me.Label3)
        Me.grbMarCoords.Controls.Add(Me.Label4)
        Me.grbMarCoords.Controls.Add(Me.txtmXPt1)
        Me.grbMarCoords.Controls.Add(Me.Label5)
        Me.grbMarCoords.Controls.Add(Me.txtmYPt1)
        Me.grbMarCoords.Controls.Add(Me.txtmYPt2)
        Me.grbMarCoords.Controls.Add(Me.txtmXPt2)
        Me.grbMarCoords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbMarCoords.Location = New System.Drawing.Point(6, 81)
        Me.grbMarCoords.Name = "grbMarCoords"
        Me.grbMarCoords.Size = New System.Drawing.Size(228, 126)
        Me.grbMarCoords.TabIndex = 20
        Me.grbMarCoords.TabStop = False
        Me.grbMarCoords.Text = "Model Marks"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(156, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 18)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Z Coord"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(84, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 18)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Y Coord"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 16)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Second"
        '
        'txtmXPt1
        '
        Me.txtmXPt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtmXPt1.Location = New System.Drawing.Point(84, 37)
        Me.txtmXPt1.Name = "txtmXPt1"
        Me.txtmXPt1.Size = New System.Drawing.Size(66, 22)
        Me.txtmXPt1.TabIndex = 0
        Me.txtmXPt1.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 16)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "First"
        '
        'txtmYPt1
        '
        Me.txtmYPt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtmYPt1.Location = New System.Drawing.Point(156, 37)
        Me.txtmYPt1.Name = "txtmYPt1"
        Me.txtmYPt1.Size = New System.Drawing.Size(66, 22)
        Me.txtmYPt1.TabIndex = 1
        Me.txtmYPt1.Text = "0"
        '
        'txtmYPt2
        '
        Me.txtmYPt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtmYPt2.Location = New System.Drawing.Point(156, 65)
        Me.txtmYPt2.Name = "txtmYPt2"
        Me.txtmYPt2.Size = New System.Drawing.Size(66, 22)
        Me.txtmYPt2.TabIndex = 3
        Me.txtmYPt2.Text = "3"
        '
        'txtmXPt2
        '
        Me.txtmXPt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtmXPt2.Location = New System.Drawing.Point(84, 65)
        Me.txtmXPt2.Name = "txtmXPt2"
        Me.txtmXPt2.Size = New System.Drawing.Size(66, 22)
        Me.txtmXPt2.TabIndex = 2
        Me.txtmXPt2.Text = "2"
        '
        'grbImage
        '
        Me.grbImage.ContextMenuStrip = Me.ctmSketch
        Me.grbImage.Controls.Add(Me.butSave)
        Me.grbImage.Controls.Add(Me.butOpen)
        Me.grbImage.Controls.Add(Me.butLoadPicture)
        Me.grbImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbImage.Location = New System.Drawing.Point(6, 25)
        Me.grbImage.Name = "grbImage"
        Me.grbImage.Size = New System.Drawing.Size(228, 50)
        Me.grbImage.TabIndex = 19
        Me.grbImage.TabStop = False
        Me.grbImage.Text = "Sketch"
        '
        'butLoadPicture
        '
        Me.butLoadPicture.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butLoadPicture.Location = New System.Drawing.Point(154, 19)
        Me.butLoadPicture.Name = "butLoadPicture"
        Me.butLoadPicture.Size = New System.Drawing.Size(68, 23)
        Me.butLoadPicture.TabIndex = 4
        Me.butLoadPicture.Text = "Load Image"
        Me.butLoadPicture.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 22)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "SKETCH"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'stsSketch
        '
        Me.stsSketch.BackColor = System.Drawing.SystemColors.Info
        Me.stsSketch.Dock = System.Windows.Forms.DockStyle.Top
        Me.stsSketch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblModCoords, Me.lblWinCoords})
        Me.stsSketch.Location = New System.Drawing.Point(0, 0)
        Me.stsSketch.Name = "stsSketch"
        Me.stsSketch.Size = New System.Drawing.Size(600, 22)
        Me.stsSketch.TabIndex = 1
        Me.stsSketch.Text = "StatusStrip1"
        '
        'lblModCoords
        '
        Me.lblModCoords.Name = "lblModCoords"
        Me.lblModCoords.Size = New System.Drawing.Size(516, 17)
        Me.lblModCoords.Spring = True
        Me.lblModCoords.Text = "lblModCoords"
        Me.lblModCoords.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWinCoords
        '
        Me.lblWinCoords.Name = "lblWinCoords"
        Me.lblWinCoords.Size = New System.Drawing.Size(69, 17)
        Me.lblWinCoords.Text = "lblWinCoords"
        '
        'pcbPreview
        '
        Me.pcbPreview.BackColor = System.Drawing.SystemColors.Window
        Me.pcbPreview.ContextMenuStrip = Me.ctmSketch
        Me.pcbPreview.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pcbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pcbPreview.Image = Global.EVNETIX.My.Resources.Resources.Benchmark
        Me.pcbPreview.Location = New System.Drawing.Point(0, 22)
        Me.pcbPreview.Name = "pcbPreview"
        Me.pcbPreview.Size = New System.Drawing.Size(600, 622)
        Me.pcbPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pcbPreview.TabIndex = 4
        Me.pcbPreview.TabStop = False
        '
        'dgvTable
        '
        Me.dgvTable.AllowUserToAddRows = False
        Me.dgvTable.AllowUserToDeleteRows = False
        Me.dgvTable.AllowUserToResizeRows = False
        Me.dgvTable.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTable.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvTable.BackgroundColor = System.Drawing.SystemColors.Info
        Me.dgvTable.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTable.ContextMenuStrip = Me.ctmSketch
        Me.dgvTable.Location = New System.Drawing.Point(6, 74)
        Me.dgvTable.Name = "dgvTable"
        Me.dgvTable.RowHeadersVisible = False
        Me.dgvTable.Size = New System.Drawing.Size(216, 179)
        Me.dgvTable.TabIndex = 36
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 16)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "Third"
        '
        'txtmYPt3
        '
        Me.txtmYPt3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtmYPt3.Location = New System.Drawing.Point(156, 93)
        Me.txtmYPt3.Name = "txtmYPt3"
        Me.txtmYPt3.Size = New System.Drawing.Size(66, 22)
        Me.txtmYPt3.TabIndex = 39
        Me.txtmYPt3.Text = "5"
        '
        'txtmXPt3
        '
        Me.txtmXPt3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtmXPt3.Location = New System.Drawing.Point(84, 93)
        Me.txtmXPt3.Name = "txtmXPt3"
        Me.txtmXPt3.Size = New System.Drawing.Size(66, 22)
        Me.txtmXPt3.TabIndex = 38
        Me.txtmXPt3.Text = "4"
        '
        'cmbEntities
        '
        Me.cmbEntities.BackColor = System.Drawing.SystemColors.Info
        Me.cmbEntities.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbEntities.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbEntities.Location = New System.Drawing.Point(3, 16)
        Me.cmbEntities.Name = "cmbEntities"
        Me.cmbEntities.Size = New System.Drawing.Size(222, 24)
        Me.cmbEntities.TabIndex = 37
        Me.cmbEntities.Text = "Select section ... (0 available)"
        '
        'ctmSketch
        '
        Me.ctmSketch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenSketchToolStripMenuItem, Me.SaveSketchToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.LoadImageToolStripMenuItem, Me.ToolStripSeparator1, Me.ctmRemHullLine, Me.ctmAddHullLine})
        Me.ctmSketch.Name = "ctmSketch"
        Me.ctmSketch.Size = New System.Drawing.Size(163, 142)
        '
        'ctmAddHullLine
        '
        Me.ctmAddHullLine.Name = "ctmAddHullLine"
        Me.ctmAddHullLine.Size = New System.Drawing.Size(162, 22)
        Me.ctmAddHullLine.Text = "Add hull line"
        '
        'ctmRemHullLine
        '
        Me.ctmRemHullLine.Name = "ctmRemHullLine"
        Me.ctmRemHullLine.Size = New System.Drawing.Size(162, 22)
        Me.ctmRemHullLine.Text = "Remove hull line"
        '
        'butOpen
        '
        Me.butOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butOpen.Location = New System.Drawing.Point(6, 19)
        Me.butOpen.Name = "butOpen"
        Me.butOpen.Size = New System.Drawing.Size(68, 23)
        Me.butOpen.TabIndex = 5
        Me.butOpen.Text = "Open"
        Me.butOpen.UseVisualStyleBackColor = True
        '
        'butSave
        '
        Me.butSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butSave.Location = New System.Drawing.Point(80, 19)
        Me.butSave.Name = "butSave"
        Me.butSave.Size = New System.Drawing.Size(68, 23)
        Me.butSave.TabIndex = 6
        Me.butSave.Text = "Save"
        Me.butSave.UseVisualStyleBackColor = True
        '
        'OpenSketchToolStripMenuItem
        '
        Me.OpenSketchToolStripMenuItem.Name = "OpenSketchToolStripMenuItem"
        Me.OpenSketchToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.OpenSketchToolStripMenuItem.Text = "Open sketch"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(159, 6)
        '
        'SaveSketchToolStripMenuItem
        '
        Me.SaveSketchToolStripMenuItem.Name = "SaveSketchToolStripMenuItem"
        Me.SaveSketchToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.SaveSketchToolStripMenuItem.Text = "Save sketch"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As..."
        '
        'LoadImageToolStripMenuItem
        '
        Me.LoadImageToolStripMenuItem.Name = "LoadImageToolStripMenuItem"
        Me.LoadImageToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.LoadImageToolStripMenuItem.Text = "Load Image"
        '
        'SketchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(840, 644)
        Me.Controls.Add(Me.pcbPreview)
        Me.Controls.Add(Me.stsSketch)
        Me.Controls.Add(Me.panSketch)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SketchForm"
        Me.Text = "EVNETIX - Hull Lines Sketch Tool"
        Me.panSketch.ResumeLayout(False)
        Me.grbPoints.ResumeLayout(False)
        Me.grbPoints.PerformLayout()
        Me.grbMouActions.ResumeLayout(False)
        Me.grbMouActions.PerformLayout()
        Me.grbMarCoords.ResumeLayout(False)
        Me.grbMarCoords.PerformLayout()
        Me.grbImage.ResumeLayout(False)
        Me.stsSketch.ResumeLayout(False)
        Me.stsSketch.PerformLayout()
        CType(Me.pcbPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctmSketch.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents panSketch As System.Windows.Forms.Panel
    Friend WithEvents stsSketch As System.Windows.Forms.StatusStrip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblModCoords As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblWinCoords As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents grbImage As System.Windows.Forms.GroupBox
    Friend WithEvents butLoadPicture As System.Windows.Forms.Button
    Friend WithEvents grbMarCoords As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtmXPt1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtmYPt1 As System.Windows.Forms.TextBox
    Friend WithEvents txtmYPt2 As System.Windows.Forms.TextBox
    Friend WithEvents txtmXPt2 As System.Windows.Forms.TextBox
    Friend WithEvents grbMouActions As System.Windows.Forms.GroupBox
    Friend WithEvents rbAddNewSecPoint As System.Windows.Forms.RadioButton
    Friend WithEvents rbNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbOrigin As System.Windows.Forms.RadioButton
    Friend WithEvents rbPt1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbPt2 As System.Windows.Forms.RadioButton
    Friend WithEvents tltChart As System.Windows.Forms.ToolTip
    Friend WithEvents pcbPreview As System.Windows.Forms.PictureBox
    Friend WithEvents chbSecMark As System.Windows.Forms.CheckBox
    Friend WithEvents chbFstMark As System.Windows.Forms.CheckBox
    Friend WithEvents chbOrigin As System.Windows.Forms.CheckBox
    Friend WithEvents grbPoints As System.Windows.Forms.GroupBox
    Friend WithEvents txtXSection As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chbTransf As System.Windows.Forms.CheckBox
    Friend WithEvents dgvTable As System.Windows.Forms.DataGridView
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtmYPt3 As System.Windows.Forms.TextBox
    Friend WithEvents txtmXPt3 As System.Windows.Forms.TextBox
    Friend WithEvents cmbEntities As System.Windows.Forms.ComboBox
    Friend WithEvents ctmSketch As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenSketchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctmRemHullLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctmAddHullLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents butSave As System.Windows.Forms.Button
    Friend WithEvents butOpen As System.Windows.Forms.Button
    Friend WithEvents SaveSketchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
