' Declares the controls and components of a Windows Forms window, including menu and context-menu
' items, toolbar buttons, a status label with a progress bar, a command text box with a splitter,
' and a background worker. Each control field is declared WithEvents, so handlers written with
' Handles clauses attach to whatever object the field currently holds. The DesignerGenerated
' attribute marks the class as designer-maintained, so hand edits to these declarations can be
' overwritten when the form is changed in the designer.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A container groups components so they can be disposed through it together, not one by one.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new object to a WithEvents field detaches its Handles-bound handlers from the
    ''' old object and attaches them to the new one, and setting it to Nothing leaves them
    ''' unattached.
    ''' </summary>
    Friend WithEvents ctmGroRemFromActView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctmGroRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctmGroChaColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbbGroColors As System.Windows.Forms.ToolStripButton
    Friend WithEvents miVieCoordAxis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miGroColors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miWinCopyToClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbbOneColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents ctmHullLineFiles As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctmHullLineFileShoData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctmHullLineFileDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbbViewSelHullLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctmHullLineFileExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miMeshHulLinExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslMDIStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tspMDI As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tbbLegend As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtCommand As System.Windows.Forms.TextBox
    Friend WithEvents splCommand As System.Windows.Forms.Splitter
    Friend WithEvents tbbShowCommand As System.Windows.Forms.ToolStripButton
    Friend WithEvents miShoComPrompt As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so its handler must not touch these controls directly.
    ''' ProgressChanged and RunWorkerCompleted are raised on the UI thread when the worker is
    ''' started from it.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents tbbShoHideTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents miViewSetLegend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miViewSavePictures As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miViewSavePicturesPoiProperty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miHelpShowManual As System.Windows.Forms.ToolStripMenuItem

    'Constants
    Private Const APP_NAME As String = "EVNETIX"

    'Type variables
    Private m_FileName As String

    'MruList object to manage the Recently used files

    'Public Members

    'Private members

End Class
