<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.openGLControl1 = New openglFramework.OpenGLControlProfessional()
        Me.ctmMainForm = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctmMainFormResView = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctmMainFormShoNodes = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctmMainForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'openGLControl1
        '
        Me.openGLControl1.BackColor = System.Drawing.SystemColors.Window
        Me.openGLControl1.BackFaceCulling = False
        Me.openGLControl1.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.openGLControl1.BackgroundMode = openglFramework.OpenGLControl.backgroundType.Flat
        Me.openGLControl1.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(158, Byte), Integer), CType(CType(155, Byte), Integer), CType(CType(146, Byte), Integer))
        Me.openGLControl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.openGLControl1.DefaultSTLColor = System.Drawing.Color.YellowGreen
        Me.openGLControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.openGLControl1.EdgeWeight = 1.0!
        Me.openGLControl1.FieldOfView = 80.0!
        Me.openGLControl1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.openGLControl1.Location = New System.Drawing.Point(0, 0)
        Me.openGLControl1.Name = "openGLControl1"
        Me.openGLControl1.PickBoxSize = 6
        Me.openGLControl1.PointSize = 6.0!
        Me.openGLControl1.ProjectionMode = openglFramework.OpenGLControl.projectionType.Perspective
        Me.openGLControl1.ShadingMode = openglFramework.OpenGLControl.shadingType.Solid
        Me.openGLControl1.ShadowMode = openglFramework.OpenGLControl.shadowType.None
        Me.openGLControl1.ShowBoundingBox = False
        Me.openGLControl1.ShowControl = False
        Me.openGLControl1.ShowLabels = False
        Me.openGLControl1.ShowLegend = False
        Me.openGLControl1.ShowLights = False
        Me.openGLControl1.ShowNodes = False
        Me.openGLControl1.ShowNormals = False
        Me.openGLControl1.ShowOrigin = False
        Me.openGLControl1.ShowProgress = False
        Me.openGLControl1.ShowUCSIcon = True
        Me.openGLControl1.Size = New System.Drawing.Size(792, 566)
        Me.openGLControl1.SpecularExponent = 64
        Me.openGLControl1.TabIndex = 2
        Me.openGLControl1.TransparencyAmount = 40
        Me.openGLControl1.WireframeWeight = 1.0!
        '
        'ctmMainForm
        '
        Me.ctmMainForm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctmMainFormResView, Me.ctmMainFormShoNodes})
        Me.ctmMainForm.Name = "ctmMainForm"
        Me.ctmMainForm.Size = New System.Drawing.Size(145, 48)
        '
        'ctmMainFormResView
        '
        Me.ctmMainFormResView.Name = "ctmMainFormResView"
        Me.ctmMainFormResView.Size = New System.Drawing.Size(144, 22)
        Me.ctmMainFormResView.Text = "Reset View"
        '
        'ctmMainFormShoNodes
        '
        Me.ctmMainFormShoNodes.Name = "ctmMainFormShoNodes"
        Me.ctmMainFormShoNodes.Size = New System.Drawing.Size(144, 22)
        Me.ctmMainFormShoNodes.Text = "Show Nodes"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.ContextMenuStrip = Me.ctmMainForm
        Me.Controls.Add(Me.openGLControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "MainForm"
        Me.ctmMainForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents openGLControl1 As openglFramework.OpenGLControlProfessional
    Friend WithEvents ctmMainForm As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctmMainFormShoNodes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctmMainFormResView As System.Windows.Forms.ToolStripMenuItem

End Class
