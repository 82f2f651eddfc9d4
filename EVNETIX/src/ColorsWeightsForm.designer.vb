<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorsWeightsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColorsWeightsForm))
        Me.grbMode = New System.Windows.Forms.GroupBox
        Me.butBacModDefaults = New System.Windows.Forms.Button
        Me.butBacBitPatSelect = New System.Windows.Forms.Button
        Me.txtBacBitPath = New System.Windows.Forms.TextBox
        Me.butBacGraColBottom = New System.Windows.Forms.Button
        Me.butBacGraColTop = New System.Windows.Forms.Button
        Me.rbBacModBitmap = New System.Windows.Forms.RadioButton
        Me.rbBacModGradient = New System.Windows.Forms.RadioButton
        Me.rbBacModNone = New System.Windows.Forms.RadioButton
        Me.grbEntLineweights = New System.Windows.Forms.GroupBox
        Me.txtLinWeiEdges = New System.Windows.Forms.TextBox
        Me.txtLinWeiWireframe = New System.Windows.Forms.TextBox
        Me.txtNodPoiSize = New System.Windows.Forms.TextBox
        Me.lblEdgLinWeight = New System.Windows.Forms.Label
        Me.lblWirLinWeight = New System.Windows.Forms.Label
        Me.lblNodWeight = New System.Windows.Forms.Label
        Me.butEntWeiDefaults = New System.Windows.Forms.Button
        Me.grbSelColors = New System.Windows.Forms.GroupBox
        Me.butGenColEdges = New System.Windows.Forms.Button
        Me.butGenColSelection = New System.Windows.Forms.Button
        Me.butGenColDefaults = New System.Windows.Forms.Button
        Me.grrrbEntColors = New System.Windows.Forms.GroupBox
        Me.butEntColPanels = New System.Windows.Forms.Button
        Me.butEntColHulLines = New System.Windows.Forms.Button
        Me.butEntColNodes = New System.Windows.Forms.Button
        Me.butEntColDefaults = New System.Windows.Forms.Button
        Me.grbMode.SuspendLayout()
        Me.grbEntLineweights.SuspendLayout()
        Me.grbSelColors.SuspendLayout()
        Me.grrrbEntColors.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbMode
        '
        Me.grbMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbMode.Controls.Add(Me.butBacModDefaults)
        Me.grbMode.Controls.Add(Me.butBacBitPatSelect)
        Me.grbMode.Controls.Add(Me.txtBacBitPath)
        Me.grbMode.Controls.Add(Me.butBacGraColBottom)
        Me.grbMode.Controls.Add(Me.butBacGraColTop)
        Me.grbMode.Controls.Add(Me.rbBacModBitmap)
        Me.grbMode.Controls.Add(Me.rbBacModGradient)
        Me.grbMode.Controls.Add(Me.rbBacModNone)
        Me.grbMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbMode.Location = New System.Drawing.Point(12, 12)
        Me.grbMode.Name = "grbMode"
        Me.grbMode.Size = New System.Drawing.Size(446, 104)
        Me.grbMode.TabIndex = 0
        Me.grbMode.TabStop = False
        Me.grbMode.Text = "Background Mode"
        '
        'butBacModDefaults
        '
        Me.butBacModDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butBacModDefaults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butBacModDefaults.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.butBacModDefaults.Location = New System.Drawing.Point(362, 20)
        Me.butBacModDefaults.Name = "butBacModDefaults"
        Me.butBacModDefaults.Size = New System.Drawing.Size(78, 23)
        Me.butBacModDefaults.TabIndex = 7
        Me.butBacModDefaults.Text = "Defaults"
        Me.butBacModDefaults.UseVisualStyleBackColor = True
        '
        'butBacBitPatSelect
        '
        Me.butBacBitPatSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butBacBitPatSelect.Enabled = False
        Me.butBacBitPatSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butBacBitPatSelect.Location = New System.Drawing.Point(410, 72)
        Me.butBacBitPatSelect.Name = "butBacBitPatSelect"
        Me.butBacBitPatSelect.Size = New System.Drawing.Size(30, 23)
        Me.butBacBitPatSelect.TabIndex = 6
        Me.butBacBitPatSelect.Text = "..."
        Me.butBacBitPatSelect.UseVisualStyleBackColor = True
        '
        'txtBacBitPath
        '
        Me.txtBacBitPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBacBitPath.Enabled = False
        Me.txtBacBitPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtBacBitPath.Location = New System.Drawing.Point(95, 72)
        Me.txtBacBitPath.Name = "txtBacBitPath"
        Me.txtBacBitPath.Size = New System.Drawing.Size(309, 22)
        Me.txtBacBitPath.TabIndex = 5
        '
        'butBacGraColBottom
        '
        Me.butBacGraColBottom.BackColor = System.Drawing.Color.White
        Me.butBacGraColBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butBacGraColBottom.ForeColor = System.Drawing.Color.Black
        Me.butBacGraColBottom.Location = New System.Drawing.Point(203, 46)
        Me.butBacGraColBottom.Name = "butBacGraColBottom"
        Me.butBacGraColBottom.Size = New System.Drawing.Size(102, 23)
        Me.butBacGraColBottom.TabIndex = 3
        Me.butBacGraColBottom.Text = "Bottom Color"
        Me.butBacGraColBottom.UseVisualStyleBackColor = False
        '
        'butBacGraColTop
        '
        Me.butBacGraColTop.BackColor = System.Drawing.Color.Black
        Me.butBacGraColTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butBacGraColTop.ForeColor = System.Drawing.SystemColors.Window
        Me.butBacGraColTop.Location = New System.Drawing.Point(95, 46)
        Me.butBacGraColTop.Name = "butBacGraColTop"
        Me.butBacGraColTop.Size = New System.Drawing.Size(102, 23)
        Me.butBacGraColTop.TabIndex = 2
        Me.butBacGraColTop.Text = "Top Color"
        Me.butBacGraColTop.UseVisualStyleBackColor = False
        '
        'rbBacModBitmap
        '
        Me.rbBacModBitmap.AutoSize = True
        Me.rbBacModBitmap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbBacModBitmap.Location = New System.Drawing.Point(12, 73)
        Me.rbBacModBitmap.Name = "rbBacModBitmap"
        Me.rbBacModBitmap.Size = New System.Drawing.Size(68, 20)
        Me.rbBacModBitmap.TabIndex = 4
        Me.rbBacModBitmap.Text = "Bitmap"
        Me.rbBacModBitmap.UseVisualStyleBackColor = True
        '
        'rbBacModGradient
        '
        Me.rbBacModGradient.AutoSize = True
        Me.rbBacModGradient.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbBacModGradient.Location = New System.Drawing.Point(12, 47)
        Me.rbBacModGradient.Name = "rbBacModGradient"
        Me.rbBacModGradient.Size = New System.Drawing.Size(77, 20)
        Me.rbBacModGradient.TabIndex = 1
        Me.rbBacModGradient.Text = "Gradient"
        Me.rbBacModGradient.UseVisualStyleBackColor = True
        '
        'rbBacModNone
        '
        Me.rbBacModNone.AutoSize = True
        Me.rbBacModNone.Checked = True
        Me.rbBacModNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbBacModNone.Location = New System.Drawing.Point(12, 21)
        Me.rbBacModNone.Name = "rbBacModNone"
        Me.rbBacModNone.Size = New System.Drawing.Size(59, 20)
        Me.rbBacModNone.TabIndex = 0
        Me.rbBacModNone.TabStop = True
        Me.rbBacModNone.Text = "None"
        Me.rbBacModNone.UseVisualStyleBackColor = True
        '
        'grbEntLineweights
        '
        Me.grbEntLineweights.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbEntLineweights.Controls.Add(Me.txtLinWeiEdges)
        Me.grbEntLineweights.Controls.Add(Me.txtLinWeiWireframe)
        Me.grbEntLineweights.Controls.Add(Me.txtNodPoiSize)
        Me.grbEntLineweights.Controls.Add(Me.lblEdgLinWeight)
        Me.grbEntLineweights.Controls.Add(Me.lblWirLinWeight)
        Me.grbEntLineweights.Controls.Add(Me.lblNodWeight)
        Me.grbEntLineweights.Controls.Add(Me.butEntWeiDefaults)
        Me.grbEntLineweights.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbEntLineweights.Location = New System.Drawing.Point(12, 122)
        Me.grbEntLineweights.Name = "grbEntLineweights"
        Me.grbEntLineweights.Size = New System.Drawing.Size(446, 104)
        Me.grbEntLineweights.TabIndex = 1
        Me.grbEntLineweights.TabStop = False
        Me.grbEntLineweights.Text = "Entity Weight"
        '
        'txtLinWeiEdges
        '
        Me.txtLinWeiEdges.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtLinWeiEdges.Location = New System.Drawing.Point(118, 74)
        Me.txtLinWeiEdges.Name = "txtLinWeiEdges"
        Me.txtLinWeiEdges.Size = New System.Drawing.Size(44, 22)
        Me.txtLinWeiEdges.TabIndex = 5
        Me.txtLinWeiEdges.Text = "1.0"
        '
        'txtLinWeiWireframe
        '
        Me.txtLinWeiWireframe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtLinWeiWireframe.Location = New System.Drawing.Point(118, 46)
        Me.txtLinWeiWireframe.Name = "txtLinWeiWireframe"
        Me.txtLinWeiWireframe.Size = New System.Drawing.Size(44, 22)
        Me.txtLinWeiWireframe.TabIndex = 3
        Me.txtLinWeiWireframe.Text = "1.0"
        '
        'txtNodPoiSize
        '
        Me.txtNodPoiSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtNodPoiSize.Location = New System.Drawing.Point(118, 18)
        Me.txtNodPoiSize.Name = "txtNodPoiSize"
        Me.txtNodPoiSize.Size = New System.Drawing.Size(44, 22)
        Me.txtNodPoiSize.TabIndex = 1
        Me.txtNodPoiSize.Text = "2.0"
        '
        'lblEdgLinWeight
        '
        Me.lblEdgLinWeight.AutoSize = True
        Me.lblEdgLinWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblEdgLinWeight.Location = New System.Drawing.Point(9, 77)
        Me.lblEdgLinWeight.Name = "lblEdgLinWeight"
        Me.lblEdgLinWeight.Size = New System.Drawing.Size(69, 16)
        Me.lblEdgLinWeight.TabIndex = 4
        Me.lblEdgLinWeight.Text = "Edge Line"
        '
        'lblWirLinWeight
        '
        Me.lblWirLinWeight.AutoSize = True
        Me.lblWirLinWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblWirLinWeight.Location = New System.Drawing.Point(9, 49)
        Me.lblWirLinWeight.Name = "lblWirLinWeight"
        Me.lblWirLinWeight.Size = New System.Drawing.Size(98, 16)
        Me.lblWirLinWeight.TabIndex = 2
        Me.lblWirLinWeight.Text = "Wireframe Line"
        '
        'lblNodWeight
        '
        Me.lblNodWeight.AutoSize = True
        Me.lblNodWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblNodWeight.Location = New System.Drawing.Point(9, 23)
        Me.lblNodWeight.Name = "lblNodWeight"
        Me.lblNodWeight.Size = New System.Drawing.Size(75, 16)
        Me.lblNodWeight.TabIndex = 0
        Me.lblNodWeight.Text = "Node Point"
        '
        'butEntWeiDefaults
        '
        Me.butEntWeiDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butEntWeiDefaults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butEntWeiDefaults.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.butEntWeiDefaults.Location = New System.Drawing.Point(362, 20)
        Me.butEntWeiDefaults.Name = "butEntWeiDefaults"
        Me.butEntWeiDefaults.Size = New System.Drawing.Size(78, 23)
        Me.butEntWeiDefaults.TabIndex = 6
        Me.butEntWeiDefaults.Text = "Defaults"
        Me.butEntWeiDefaults.UseVisualStyleBackColor = True
        '
        'grbSelColors
        '
        Me.grbSelColors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbSelColors.Controls.Add(Me.butGenColEdges)
        Me.grbSelColors.Controls.Add(Me.butGenColSelection)
        Me.grbSelColors.Controls.Add(Me.butGenColDefaults)
        Me.grbSelColors.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grbSelColors.Location = New System.Drawing.Point(12, 232)
        Me.grbSelColors.Name = "grbSelColors"
        Me.grbSelColors.Size = New System.Drawing.Size(446, 56)
        Me.grbSelColors.TabIndex = 2
        Me.grbSelColors.TabStop = False
        Me.grbSelColors.Text = "General Colors"
        '
        'butGenColEdges
        '
        Me.butGenColEdges.BackColor = System.Drawing.Color.Magenta
        Me.butGenColEdges.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butGenColEdges.ForeColor = System.Drawing.SystemColors.Window
        Me.butGenColEdges.Location = New System.Drawing.Point(120, 20)
        Me.butGenColEdges.Name = "butGenColEdges"
        Me.butGenColEdges.Size = New System.Drawing.Size(102, 23)
        Me.butGenColEdges.TabIndex = 1
        Me.butGenColEdges.Text = "Edges"
        Me.butGenColEdges.UseVisualStyleBackColor = False
        '
        'butGenColSelection
        '
        Me.butGenColSelection.BackColor = System.Drawing.Color.Green
        Me.butGenColSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butGenColSelection.Location = New System.Drawing.Point(12, 20)
        Me.butGenColSelection.Name = "butGenColSelection"
        Me.butGenColSelection.Size = New System.Drawing.Size(102, 23)
        Me.butGenColSelection.TabIndex = 0
        Me.butGenColSelection.Text = "Selection"
        Me.butGenColSelection.UseVisualStyleBackColor = False
        '
        'butGenColDefaults
        '
        Me.butGenColDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butGenColDefaults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butGenColDefaults.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.butGenColDefaults.Location = New System.Drawing.Point(362, 20)
        Me.butGenColDefaults.Name = "butGenColDefaults"
        Me.butGenColDefaults.Size = New System.Drawing.Size(78, 23)
        Me.butGenColDefaults.TabIndex = 2
        Me.butGenColDefaults.Text = "Defaults"
        Me.butGenColDefaults.UseVisualStyleBackColor = True
        '
        'grrrbEntColors
        '
        Me.grrrbEntColors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grrrbEntColors.Controls.Add(Me.butEntColPanels)
        Me.grrrbEntColors.Controls.Add(Me.butEntColHulLines)
        Me.grrrbEntColors.Controls.Add(Me.butEntColNodes)
        Me.grrrbEntColors.Controls.Add(Me.butEntColDefaults)
        Me.grrrbEntColors.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grrrbEntColors.Location = New System.Drawing.Point(12, 294)
        Me.grrrbEntColors.Name = "grrrbEntColors"
        Me.grrrbEntColors.Size = New System.Drawing.Size(446, 56)
        Me.grrrbEntColors.TabIndex = 3
        Me.grrrbEntColors.TabStop = False
        Me.grrrbEntColors.Text = "Entity Colors"
        '
        'butEntColPanels
        '
        Me.butEntColPanels.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.butEntColPanels.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butEntColPanels.Location = New System.Drawing.Point(228, 20)
        Me.butEntColPanels.Name = "butEntColPanels"
        Me.butEntColPanels.Size = New System.Drawing.Size(102, 23)
        Me.butEntColPanels.TabIndex = 2
        Me.butEntColPanels.Text = "Panels"
        Me.butEntColPanels.UseVisualStyleBackColor = False
        '
        'butEntColHulLines
        '
        Me.butEntColHulLines.BackColor = System.Drawing.Color.Blue
        Me.butEntColHulLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butEntColHulLines.Location = New System.Drawing.Point(120, 20)
        Me.butEntColHulLines.Name = "butEntColHulLines"
        Me.butEntColHulLines.Size = New System.Drawing.Size(102, 23)
        Me.butEntColHulLines.TabIndex = 1
        Me.butEntColHulLines.Text = "Hull Lines"
        Me.butEntColHulLines.UseVisualStyleBackColor = False
        '
        'butEntColNodes
        '
        Me.butEntColNodes.BackColor = System.Drawing.Color.Red
        Me.butEntColNodes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butEntColNodes.Location = New System.Drawing.Point(12, 20)
        Me.butEntColNodes.Name = "butEntColNodes"
        Me.butEntColNodes.Size = New System.Drawing.Size(102, 23)
        Me.butEntColNodes.TabIndex = 0
        Me.butEntColNodes.Text = "Nodes"
        Me.butEntColNodes.UseVisualStyleBackColor = False
        '
        'butEntColDefaults
        '
        Me.butEntColDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butEntColDefaults.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.butEntColDefaults.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.butEntColDefaults.Location = New System.Drawing.Point(362, 20)
        Me.butEntColDefaults.Name = "butEntColDefaults"
        Me.butEntColDefaults.Size = New System.Drawing.Size(78, 23)
        Me.butEntColDefaults.TabIndex = 3
        Me.butEntColDefaults.Text = "Defaults"
        Me.butEntColDefaults.UseVisualStyleBackColor = True
        '
        'ColorsWeightsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(470, 362)
        Me.Controls.Add(Me.grrrbEntColors)
        Me.Controls.Add(Me.grbSelColors)
        Me.Controls.Add(Me.grbEntLineweights)
        Me.Controls.Add(Me.grbMode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ColorsWeightsForm"
        Me.Text = "Colors and Weights"
        Me.grbMode.ResumeLayout(False)
        Me.grbMode.PerformLayout()
        Me.grbEntLineweights.ResumeLayout(False)
        Me.grbEntLineweights.PerformLayout()
        Me.grbSelColors.ResumeLayout(False)
        Me.grrrbEntColors.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grbMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbBacModGradient As System.Windows.Forms.RadioButton
    Friend WithEvents rbBacModNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbBacModBitmap As System.Windows.Forms.RadioButton
    Friend WithEvents butBacGraColTop As System.Windows.Forms.Button
    Friend WithEvents butBacBitPatSelect As System.Windows.Forms.Button
    Friend WithEvents txtBacBitPath As System.Windows.Forms.TextBox
    Friend WithEvents butBacGraColBottom As System.Windows.Forms.Button
    Friend WithEvents butBacModDefaults As System.Windows.Forms.Button
    Friend WithEvents grbEntLineweights As System.Windows.Forms.GroupBox
    Friend WithEvents butEntWeiDefaults As System.Windows.Forms.Button
    Friend WithEvents lblWirLinWeight As System.Windows.Forms.Label
    Friend WithEvents lblNodWeight As System.Windows.Forms.Label
    Friend WithEvents txtNodPoiSize As System.Windows.Forms.TextBox
    Friend WithEvents lblEdgLinWeight As System.Windows.Forms.Label
    Friend WithEvents txtLinWeiEdges As System.Windows.Forms.TextBox
    Friend WithEvents txtLinWeiWireframe As System.Windows.Forms.TextBox
    Friend WithEvents grbSelColors As System.Windows.Forms.GroupBox
    Friend WithEvents butGenColDefaults As System.Windows.Forms.Button
    Friend WithEvents butGenColEdges As System.Windows.Forms.Button
    Friend WithEvents butGenColSelection As System.Windows.Forms.Button
    Friend WithEvents grrrbEntColors As System.Windows.Forms.GroupBox
    Friend WithEvents butEntColHulLines As System.Windows.Forms.Button
    Friend WithEvents butEntColNodes As System.Windows.Forms.Button
    Friend WithEvents butEntColDefaults As System.Windows.Forms.Button
    Friend WithEvents butEntColPanels As System.Windows.Forms.Button

End Class
