<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SectionForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SectionForm))
        Me.imlCharts = New System.Windows.Forms.ImageList(Me.components)
        Me.tltChart = New System.Windows.Forms.ToolTip(Me.components)
        Me.panSections = New System.Windows.Forms.Panel()
        Me.stbChart = New System.Windows.Forms.StatusStrip()
        Me.lblChart = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblModCoords = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblWinCoords = New System.Windows.Forms.ToolStripStatusLabel()
        Me.grbImage = New System.Windows.Forms.GroupBox()
        Me.butLoadPicture = New System.Windows.Forms.Button()
        Me.grbMouActions = New System.Windows.Forms.GroupBox()
        Me.rbAddNewSecPoint = New System.Windows.Forms.RadioButton()
        Me.rbNone = New System.Windows.Forms.RadioButton()
        Me.rbOrigin = New System.Windows.Forms.RadioButton()
        Me.rbPt1 = New System.Windows.Forms.RadioButton()
        Me.rbPt2 = New System.Windows.Forms.RadioButton()
        Me.grbMarCoords = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtmXPt1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtmYPt1 = New System.Windows.Forms.TextBox()
        Me.txtmYPt2 = New System.Windows.Forms.TextBox()
        Me.txtmXPt2 = New System.Windows.Forms.TextBox()
        Me.lblSketch = New System.Windows.Forms.Label()
        Me.pcbPreview = New System.Windows.Forms.PictureBox()
        Me.panSections.SuspendLayout()
        Me.stbChart.SuspendLayout()
        Me.grbImage.SuspendLayout()
        Me.grbMouActions.SuspendLayout()
        Me.grbMarCoords.SuspendLayout()
        CType(Me.pcbPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imlCharts
        '
        Me.imlCharts.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imlCharts.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlCharts.TransparentColor = System.Drawing.Color.Transparent
        '
        'tltChart
        '
        Me.tltChart.AutomaticDelay = 1
        Me.tltChart.AutoPopDelay = 1000
        Me.tltChart.InitialDelay = 1
        Me.tltChart.ReshowDelay = 0
        Me.tltChart.ShowAlways = True
        '
        'panSections
        '
        Me.panSections.Controls.Add(Me.stbChart)
        Me.panSections.Controls.Add(Me.grbImage)
        Me.panSections.Controls.Add(Me.grbMouActions)
        Me.panSections.Controls.Add(Me.grbMarCoords)
        Me.panSections.Controls.Add(Me.lblSketch)
        Me.panSections.Dock = System.Windows.Forms.DockStyle.Right
        Me.panSections.Location = New System.Drawing.Point(584, 0)
        Me.panSections.Name = "panSections"
        Me.panSections.Size = New System.Drawing.Size(240, 606)
        Me.panSections.TabIndex = 7
        '
        'stbChart
        '
        Me.stbChart.BackColor = System.Drawing.SystemColors.Control
        Me.stbChart.Dock = System.Windows.Forms.DockStyle.None
        Me.stbChart.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblChart, Me.lblModCoords, Me.lblWinCoords})
        Me.stbChart.Location = New System.Drawing.Point(21, 406)
        Me.stbChart.Name = "stbChart"
        Me.stbChart.Size = New System.Drawing.Size(407, 22)
        Me.stbChart.TabIndex = 8
        Me.stbChart.Text = "StatusStrip1"
        '
        'lblChart
        '
        Me.lblChart.Name = "lblChart"
        Me.lblChart.Size = New System.Drawing.Size(252, 17)
        Me.lblChart.Spring = True
        Me.lblChart.Text = "Click left button to fix first X position of the cursor."
        Me.lblChart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblModCoords
        '
        Me.lblModCoords.Name = "lblModCoords"
        Me.lblModCoords.Size = New System.Drawing.Size(71, 17)
        Me.lblModCoords.Text = "lblModCoords"
        '
        'lblWinCoords
        '
        Me.lblWinCoords.Name = "lblWinCoords"
        Me.lblWinCoords.Size = New System.Drawing.Size(69, 17)
        Me.lblWinCoords.Text = "lblWinCoords"
        '
        'grbImage
        '
        Me.grbImage.Controls.Add(Me.butLoadPicture)
        Me.grbImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbImage.Location = New System.Drawing.Point(6, 25)
        Me.grbImage.Name = "grbImage"
        Me.grbImage.Size = New System.Drawing.Size(228, 50)
        Me.grbImage.TabIndex = 18
        Me.grbImage.TabStop = False
        Me.grbImage.Text = "Picture"
        '
        'butLoadPicture
        '
        Me.butLoadPicture.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butLoadPicture.Location = New System.Drawing.Point(6, 19)
        Me.butLoadPicture.Name = "butLoadPicture"
        Me.butLoadPicture.Size = New System.Drawing.Size(216, 23)
        Me.butLoadPicture.TabIndex = 4
        Me.butLoadPicture.Text = "Load"
        Me.butLoadPicture.UseVisualStyleBackColor = True
        '
        'grbMouActions
        '
        Me.grbMouActions.Controls.Add(Me.rbAddNewSecPoint)
        Me.grbMouActions.Controls.Add(Me.rbNone)
        Me.grbMouActions.Controls.Add(Me.rbOrigin)
        Me.grbMouActions.Controls.Add(Me.rbPt1)
        Me.grbMouActions.Controls.Add(Me.rbPt2)
        Me.grbMouActions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbMouActions.Location = New System.Drawing.Point(6, 182)
        Me.grbMouActions.Name = "grbMouActions"
        Me.grbMouActions.Size = New System.Drawing.Size(228, 150)
        Me.grbMouActions.TabIndex = 1
        Me.grbMouActions.TabStop = False
        Me.grbMouActions.Text = "Mouse Click Action"
        '
        'rbAddNewSecPoint
        '
        Me.rbAddNewSecPoint.AutoSize = True
        Me.rbAddNewSecPoint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbAddNewSecPoint.Location = New System.Drawing.Point(15, 123)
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
        Me.grbMarCoords.Controls.Add(Me.Label2)
        Me.grbMarCoords.Controls.Add(Me.Label1)
        Me.grbMarCoords.Controls.Add(Me.Label4)
        Me.grbMarCoords.Controls.Add(Me.txtmXPt1)
        Me.grbMarCoords.Controls.Add(Me.Label3)
        Me.grbMarCoords.Controls.Add(Me.txtmYPt1)
        Me.grbMarCoords.Controls.Add(Me.txtmYPt2)
        Me.grbMarCoords.Controls.Add(Me.txtmXPt2)
        Me.grbMarCoords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbMarCoords.Location = New System.Drawing.Point(6, 81)
        Me.grbMarCoords.Name = "grbMarCoords"
        Me.grbMarCoords.Size = New System.Drawing.Size(228, 95)
        Me.grbMarCoords.TabIndex = 0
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
        Me.Label2.Text = "Y Coord"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(84, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 18)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "X Coord"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtmXPt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtmXPt1.Location = New System.Drawing.Point(84, 37)
        Me.txtmXPt1.Name = "txtmXPt1"
        Me.txtmXPt1.Size = New System.Drawing.Size(66, 22)
        Me.txtmXPt1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 16)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "First"
        '
        'txtmYPt1
        '
        Me.txtmYPt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtmYPt1.Location = New System.Drawing.Point(156, 37)
        Me.txtmYPt1.Name = "txtmYPt1"
        Me.txtmYPt1.Size = New System.Drawing.Size(66, 22)
        Me.txtmYPt1.TabIndex = 1
        '
        'txtmYPt2
        '
        Me.txtmYPt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtmYPt2.Location = New System.Drawing.Point(156, 65)
        Me.txtmYPt2.Name = "txtmYPt2"
        Me.txtmYPt2.Size = New System.Drawing.Size(66, 22)
        Me.txtmYPt2.TabIndex = 3
        '
        'txtmXPt2
        '
        Me.txtmXPt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtmXPt2.Location = New System.Drawing.Point(84, 65)
        Me.txtmXPt2.Name = "txtmXPt2"
        Me.txtmXPt2.Size = New System.Drawing.Size(66, 22)
        Me.txtmXPt2.TabIndex = 2
        '
        'lblSketch
        '
        Me.lblSketch.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.lblSketch.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSketch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSketch.Location = New System.Drawing.Point(0, 0)
        Me.lblSketch.Name = "lblSketch"
        Me.lblSketch.Size = New System.Drawing.Size(240, 22)
        Me.lblSketch.TabIndex = 17
        Me.lblSketch.Text = "SKETCH"
        Me.lblSketch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pcbPreview
        '
        Me.pcbPreview.BackColor = System.Drawing.SystemColors.Window
        Me.pcbPreview.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pcbPreview.Location = New System.Drawing.Point(6, 0)
        Me.pcbPreview.Name = "pcbPreview"
        Me.pcbPreview.Size = New System.Drawing.Size(572, 572)
        Me.pcbPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pcbPreview.TabIndex = 8
        Me.pcbPreview.TabStop = False
        '
        'SectionForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(824, 606)
        Me.Controls.Add(Me.pcbPreview)
        Me.Controls.Add(Me.panSections)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SectionForm"
        Me.Text = "EVNETIX Section Designer"
        Me.panSections.ResumeLayout(False)
        Me.panSections.PerformLayout()
        Me.stbChart.ResumeLayout(False)
        Me.stbChart.PerformLayout()
        Me.grbImage.ResumeLayout(False)
        Me.grbMouActions.ResumeLayout(False)
        Me.grbMouActions.PerformLayout()
        Me.grbMarCoords.ResumeLayout(False)
        Me.grbMarCoords.PerformLayout()
        CType(Me.pcbPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents imlCharts As System.Windows.Forms.ImageList

    Friend WithEvents panSections As System.Windows.Forms.Panel
    Friend WithEvents stbChart As System.Windows.Forms.StatusStrip
    Friend WithEvents grbMouActions As System.Windows.Forms.GroupBox
    Friend WithEvents rbAddNewSecPoint As System.Windows.Forms.RadioButton
    Friend WithEvents rbNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbOrigin As System.Windows.Forms.RadioButton
    Friend WithEvents rbPt1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbPt2 As System.Windows.Forms.RadioButton
    Friend WithEvents grbMarCoords As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtmXPt1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtmYPt1 As System.Windows.Forms.TextBox
    Friend WithEvents txtmYPt2 As System.Windows.Forms.TextBox
    Friend WithEvents txtmXPt2 As System.Windows.Forms.TextBox
    Friend WithEvents lblSketch As System.Windows.Forms.Label
    Friend WithEvents lblChart As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblModCoords As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblWinCoords As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents grbImage As System.Windows.Forms.GroupBox
    Friend WithEvents butLoadPicture As System.Windows.Forms.Button
    Friend WithEvents pcbPreview As System.Windows.Forms.PictureBox
    Friend WithEvents tltChart As System.Windows.Forms.ToolTip
End Class
