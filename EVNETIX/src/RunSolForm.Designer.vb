<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunSolForm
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
        Me.grbSelInpFiles = New System.Windows.Forms.GroupBox
        Me.clbInpFiles = New System.Windows.Forms.CheckedListBox
        Me.butRunSolver = New System.Windows.Forms.Button
        Me.chbImpMeshResults = New System.Windows.Forms.CheckBox
        Me.grbSelInpFiles.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbSelInpFiles
        '
        Me.grbSelInpFiles.Controls.Add(Me.clbInpFiles)
        Me.grbSelInpFiles.Location = New System.Drawing.Point(8, 8)
        Me.grbSelInpFiles.Name = "grbSelInpFiles"
        Me.grbSelInpFiles.Size = New System.Drawing.Size(296, 152)
        Me.grbSelInpFiles.TabIndex = 1
        Me.grbSelInpFiles.TabStop = False
        Me.grbSelInpFiles.Text = "Select Input Files"
        '
        'clbInpFiles
        '
        Me.clbInpFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbInpFiles.CheckOnClick = True
        Me.clbInpFiles.FormattingEnabled = True
        Me.clbInpFiles.Location = New System.Drawing.Point(8, 16)
        Me.clbInpFiles.Name = "clbInpFiles"
        Me.clbInpFiles.Size = New System.Drawing.Size(280, 124)
        Me.clbInpFiles.TabIndex = 0
        '
        'butRunSolver
        '
        Me.butRunSolver.Location = New System.Drawing.Point(224, 168)
        Me.butRunSolver.Name = "butRunSolver"
        Me.butRunSolver.Size = New System.Drawing.Size(75, 23)
        Me.butRunSolver.TabIndex = 2
        Me.butRunSolver.Text = "RUN Solver"
        Me.butRunSolver.UseVisualStyleBackColor = True
        '
        'chbImpMeshResults
        '
        Me.chbImpMeshResults.AutoSize = True
        Me.chbImpMeshResults.Checked = True
        Me.chbImpMeshResults.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbImpMeshResults.Enabled = False
        Me.chbImpMeshResults.Location = New System.Drawing.Point(16, 171)
        Me.chbImpMeshResults.Name = "chbImpMeshResults"
        Me.chbImpMeshResults.Size = New System.Drawing.Size(138, 17)
        Me.chbImpMeshResults.TabIndex = 3
        Me.chbImpMeshResults.Text = "Import mesh into project"
        Me.chbImpMeshResults.UseVisualStyleBackColor = True
        '
        'RunSolForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(312, 206)
        Me.Controls.Add(Me.chbImpMeshResults)
        Me.Controls.Add(Me.butRunSolver)
        Me.Controls.Add(Me.grbSelInpFiles)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RunSolForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MMG Solver"
        Me.grbSelInpFiles.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grbSelInpFiles As System.Windows.Forms.GroupBox
    Friend WithEvents clbInpFiles As System.Windows.Forms.CheckedListBox
    Friend WithEvents butRunSolver As System.Windows.Forms.Button
    Friend WithEvents chbImpMeshResults As System.Windows.Forms.CheckBox
End Class
