Imports Microsoft.VisualBasic.ControlChars
Imports System.IO.Path
Imports System.Math
Imports System.Threading


Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIParent))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.miFile = New System.Windows.Forms.ToolStripMenuItem
        Me.miFileNew = New System.Windows.Forms.ToolStripMenuItem
        Me.miFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.miFFstSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.miFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.miFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.miFSecSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.miFileImport = New System.Windows.Forms.ToolStripMenuItem
        Me.miFileExport = New System.Windows.Forms.ToolStripMenuItem
        Me.miFThdSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.miFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.miFthSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.VievMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieNew = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieRename = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.miVieShading = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieShaWireframe = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieShaFilled = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieShaFillEdges = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.miVieShaShaded = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieShaShaEdges = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.miVieShaNormals = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieProjection = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieProPerspective = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieProParallel = New System.Windows.Forms.ToolStripMenuItem
        Me.mi1ViewSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.miVieZoom = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieZooFit = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieZooWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.miViePan = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieRotate = New System.Windows.Forms.ToolStripMenuItem
        Me.mi2ViewSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.miVieIsoFront = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieIsoBack = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieFront = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieBack = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieLeft = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieRight = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieTop = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieBottom = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.miVieCoordAxis = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieOrigin = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieExtBox = New System.Windows.Forms.ToolStripMenuItem
        Me.miVieLegend = New System.Windows.Forms.ToolStripMenuItem
        Me.miViewSetLegend = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.miViewSavePictures = New System.Windows.Forms.ToolStripMenuItem
        Me.miViewSavePicturesPoiProperty = New System.Windows.Forms.ToolStripMenuItem
        Me.miMesh = New System.Windows.Forms.ToolStripMenuItem
        Me.miMeshHulLines = New System.Windows.Forms.ToolStripMenuItem
        Me.miMeshHulLinNew = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.miMeshHulLinImport = New System.Windows.Forms.ToolStripMenuItem
        Me.miMeshHulLinExport = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator
        Me.miMeshHulLinShoData = New System.Windows.Forms.ToolStripMenuItem
        Me.miMeshHulLinDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.miMeshInpData = New System.Windows.Forms.ToolStripMenuItem
        Me.miMeshInpDatImport = New System.Windows.Forms.ToolStripMenuItem
        Me.miMeshInpDatExport = New System.Windows.Forms.ToolStripMenuItem
        Me.miMeshInpDatShoInpForm = New System.Windows.Forms.ToolStripMenuItem
        Me.miMeshSolver = New System.Windows.Forms.ToolStripMenuItem
        Me.miMeshOutData = New System.Windows.Forms.ToolStripMenuItem
        Me.miMeshOutDatImport = New System.Windows.Forms.ToolStripMenuItem
        Me.miGroups = New System.Windows.Forms.ToolStripMenuItem
        Me.miGroColors = New System.Windows.Forms.ToolStripMenuItem
        Me.miOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.miOptColAndLines = New System.Windows.Forms.ToolStripMenuItem
        Me.miWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.miWinCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem
        Me.miShowExplorer = New System.Windows.Forms.ToolStripMenuItem
        Me.miShoComPrompt = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.miWTileHorizontally = New System.Windows.Forms.ToolStripMenuItem
        Me.miWTileVertically = New System.Windows.Forms.ToolStripMenuItem
        Me.miWCascade = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.miHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.tbbOpen = New System.Windows.Forms.ToolStripButton
        Me.tbbSave = New System.Windows.Forms.ToolStripButton
        Me.tbb1Separator = New System.Windows.Forms.ToolStripSeparator
        Me.tbbShoExplorer = New System.Windows.Forms.ToolStripButton
        Me.tbbShoHideTable = New System.Windows.Forms.ToolStripButton
        Me.tbbShowCommand = New System.Windows.Forms.ToolStripButton
        Me.tbbCopyWindow = New System.Windows.Forms.ToolStripButton
        Me.tbbVieNew = New System.Windows.Forms.ToolStripButton
        Me.tbbVieDelete = New System.Windows.Forms.ToolStripButton
        Me.tbbTileWinHorizontally = New System.Windows.Forms.ToolStripButton
        Me.tbbCasWindows = New System.Windows.Forms.ToolStripButton
        Me.tbbBackgroung = New System.Windows.Forms.ToolStripButton
        Me.tbbTileWinVertically = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator
        Me.tbbMirModel = New System.Windows.Forms.ToolStripButton
        Me.tbbViewSelHullLine = New System.Windows.Forms.ToolStripButton
        Me.tbbGroColors = New System.Windows.Forms.ToolStripButton
        Me.tbbOneColor = New System.Windows.Forms.ToolStripButton
        Me.tbbLegend = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tbbVieIsoFront = New System.Windows.Forms.ToolStripButton
        Me.tbbVieIsoBack = New System.Windows.Forms.ToolStripButton
        Me.tbbVieFront = New System.Windows.Forms.ToolStripButton
        Me.tbbVieBack = New System.Windows.Forms.ToolStripButton
        Me.tbbVieLeft = New System.Windows.Forms.ToolStripButton
        Me.tbbVieRight = New System.Windows.Forms.ToolStripButton
        Me.tbbVieTop = New System.Windows.Forms.ToolStripButton
        Me.tbbVieBottom = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tbbSelection = New System.Windows.Forms.ToolStripButton
        Me.tbbRotate = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.tbbPan = New System.Windows.Forms.ToolStripButton
        Me.tbbZoomFit = New System.Windows.Forms.ToolStripButton
        Me.tbbZoom = New System.Windows.Forms.ToolStripButton
        Me.tbbZoomWindow = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.tbbWireframe = New System.Windows.Forms.ToolStripButton
        Me.tbbFilled = New System.Windows.Forms.ToolStripButton
        Me.tbbFilEdges = New System.Windows.Forms.ToolStripButton
        Me.tbbShaded = New System.Windows.Forms.ToolStripButton
        Me.tbbShaEdges = New System.Windows.Forms.ToolStripButton
        Me.tbbNormals = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.tbbProParallel = New System.Windows.Forms.ToolStripButton
        Me.tbbProPerspective = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.tbbHelp = New System.Windows.Forms.ToolStripButton
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.splExplorer = New System.Windows.Forms.Splitter
        Me.panExplorer = New System.Windows.Forms.Panel
        Me.dgvTable = New System.Windows.Forms.DataGridView
        Me.ctmSections = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctmSecInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmSecRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ctmSecImpPoint = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmSecRemPoint = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbEntities = New System.Windows.Forms.ComboBox
        Me.lblDataTable = New System.Windows.Forms.Label
        Me.splTable = New System.Windows.Forms.Splitter
        Me.fgExplorer = New System.Windows.Forms.TreeView
        Me.ctmView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctmExpCreView = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmVieDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmVieRename = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.ctmExpSetVieProperty = New System.Windows.Forms.ToolStripMenuItem
        Me.lblExpTree = New System.Windows.Forms.Label
        Me.timMain = New System.Windows.Forms.Timer(Me.components)
        Me.timFocus = New System.Windows.Forms.Timer(Me.components)
        Me.ctmSMInput = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctmSMINew = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmSMIImport = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmSMIExport = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.ctmSMIShoInpForm = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmSMICreMesh = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.ctmSMIRename = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmSMIDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmHullLines = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctmNewHullLines = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmImpHullLines = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmMeshData = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctmMeshDataImport = New System.Windows.Forms.ToolStripMenuItem
        Me.stsMDI = New System.Windows.Forms.StatusStrip
        Me.tslMDIStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.tslMDI = New System.Windows.Forms.ToolStripStatusLabel
        Me.tspMDI = New System.Windows.Forms.ToolStripProgressBar
        Me.ctmGroups = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctmGroAddToView = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmGroRemFromActView = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.ctmGroRename = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmGroChaColor = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmHullLineFiles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctmHullLineFileShoData = New System.Windows.Forms.ToolStripMenuItem
        Me.ctmHullLineFileDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.ctmHullLineFileExport = New System.Windows.Forms.ToolStripMenuItem
        Me.txtCommand = New System.Windows.Forms.TextBox
        Me.splCommand = New System.Windows.Forms.Splitter
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.miHelpShowManual = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.panExplorer.SuspendLayout()
        CType(Me.dgvTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctmSections.SuspendLayout()
        Me.ctmView.SuspendLayout()
        Me.ctmSMInput.SuspendLayout()
        Me.ctmHullLines.SuspendLayout()
        Me.ctmMeshData.SuspendLayout()
        Me.stsMDI.SuspendLayout()
        Me.ctmGroups.SuspendLayout()
        Me.ctmHullLineFiles.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFile, Me.VievMenu, Me.miMesh, Me.miGroups, Me.miOptions, Me.miWindow, Me.HelpMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1028, 24)
        Me.MenuStrip.TabIndex = 5
        Me.MenuStrip.Text = "MenuStrip"
        '
        'miFile
        '
        Me.miFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFileNew, Me.miFileOpen, Me.miFFstSeparator, Me.miFileSave, Me.miFileSaveAs, Me.miFSecSeparator, Me.miFileImport, Me.miFileExport, Me.miFThdSeparator, Me.miFileExit, Me.miFthSeparator})
        Me.miFile.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.miFile.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.miFile.Name = "miFile"
        Me.miFile.Size = New System.Drawing.Size(40, 20)
        Me.miFile.Text = "&File"
        '
        'miFileNew
        '
        Me.miFileNew.Image = CType(resources.GetObject("miFileNew.Image"), System.Drawing.Image)
        Me.miFileNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miFileNew.Name = "miFileNew"
        Me.miFileNew.Size = New System.Drawing.Size(164, 22)
        Me.miFileNew.Text = "New"
        '
        'miFileOpen
        '
        Me.miFileOpen.Image = CType(resources.GetObject("miFileOpen.Image"), System.Drawing.Image)
        Me.miFileOpen.ImageTransparentColor = System.Drawing.Color.Black
        Me.miFileOpen.Name = "miFileOpen"
        Me.miFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.miFileOpen.Size = New System.Drawing.Size(164, 22)
        Me.miFileOpen.Text = "&Open"
        '
        'miFFstSeparator
        '
        Me.miFFstSeparator.Name = "miFFstSeparator"
        Me.miFFstSeparator.Size = New System.Drawing.Size(161, 6)
        '
        'miFileSave
        '
        Me.miFileSave.Image = CType(resources.GetObject("miFileSave.Image"), System.Drawing.Image)
        Me.miFileSave.ImageTransparentColor = System.Drawing.Color.Black
        Me.miFileSave.Name = "miFileSave"
        Me.miFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.miFileSave.Size = New System.Drawing.Size(164, 22)
        Me.miFileSave.Text = "&Save"
        '
        'miFileSaveAs
        '
        Me.miFileSaveAs.Name = "miFileSaveAs"
        Me.miFileSaveAs.Size = New System.Drawing.Size(164, 22)
        Me.miFileSaveAs.Text = "Save As..."
        '
        'miFSecSeparator
        '
        Me.miFSecSeparator.Name = "miFSecSeparator"
        Me.miFSecSeparator.Size = New System.Drawing.Size(161, 6)
        '
        'miFileImport
        '
        Me.miFileImport.Name = "miFileImport"
        Me.miFileImport.Size = New System.Drawing.Size(164, 22)
        Me.miFileImport.Text = "Import"
        '
        'miFileExport
        '
        Me.miFileExport.Name = "miFileExport"
        Me.miFileExport.Size = New System.Drawing.Size(164, 22)
        Me.miFileExport.Text = "Export"
        '
        'miFThdSeparator
        '
        Me.miFThdSeparator.Name = "miFThdSeparator"
        Me.miFThdSeparator.Size = New System.Drawing.Size(161, 6)
        '
        'miFileExit
        '
        Me.miFileExit.Name = "miFileExit"
        Me.miFileExit.Size = New System.Drawing.Size(164, 22)
        Me.miFileExit.Text = "E&xit"
        '
        'miFthSeparator
        '
        Me.miFthSeparator.Name = "miFthSeparator"
        Me.miFthSeparator.Size = New System.Drawing.Size(161, 6)
        '
        'VievMenu
        '
        Me.VievMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miVieNew, Me.miVieDelete, Me.miVieRename, Me.ToolStripSeparator3, Me.miVieShading, Me.miVieProjection, Me.mi1ViewSeparator, Me.miVieZoom, Me.miViePan, Me.miVieRotate, Me.mi2ViewSeparator, Me.miVieIsoFront, Me.miVieIsoBack, Me.miVieFront, Me.miVieBack, Me.miVieLeft, Me.miVieRight, Me.miVieTop, Me.miVieBottom, Me.ToolStripSeparator9, Me.miVieCoordAxis, Me.miVieOrigin, Me.miVieExtBox, Me.miVieLegend, Me.miViewSetLegend, Me.ToolStripSeparator7, Me.miViewSavePictures, Me.miViewSavePicturesPoiProperty})
        Me.VievMenu.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.VievMenu.Name = "VievMenu"
        Me.VievMenu.Size = New System.Drawing.Size(48, 20)
        Me.VievMenu.Text = "&View"
        '
        'miVieNew
        '
        Me.miVieNew.Image = CType(resources.GetObject("miVieNew.Image"), System.Drawing.Image)
        Me.miVieNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieNew.Name = "miVieNew"
        Me.miVieNew.Size = New System.Drawing.Size(277, 22)
        Me.miVieNew.Text = "New"
        '
        'miVieDelete
        '
        Me.miVieDelete.Image = CType(resources.GetObject("miVieDelete.Image"), System.Drawing.Image)
        Me.miVieDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieDelete.Name = "miVieDelete"
        Me.miVieDelete.Size = New System.Drawing.Size(277, 22)
        Me.miVieDelete.Text = "Delete"
        '
        'miVieRename
        '
        Me.miVieRename.Name = "miVieRename"
        Me.miVieRename.Size = New System.Drawing.Size(277, 22)
        Me.miVieRename.Text = "Rename"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(274, 6)
        '
        'miVieShading
        '
        Me.miVieShading.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miVieShaWireframe, Me.miVieShaFilled, Me.miVieShaFillEdges, Me.ToolStripSeparator12, Me.miVieShaShaded, Me.miVieShaShaEdges, Me.ToolStripSeparator13, Me.miVieShaNormals})
        Me.miVieShading.Image = CType(resources.GetObject("miVieShading.Image"), System.Drawing.Image)
        Me.miVieShading.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieShading.Name = "miVieShading"
        Me.miVieShading.Size = New System.Drawing.Size(277, 22)
        Me.miVieShading.Text = "Shading"
        '
        'miVieShaWireframe
        '
        Me.miVieShaWireframe.Image = CType(resources.GetObject("miVieShaWireframe.Image"), System.Drawing.Image)
        Me.miVieShaWireframe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieShaWireframe.Name = "miVieShaWireframe"
        Me.miVieShaWireframe.Size = New System.Drawing.Size(198, 22)
        Me.miVieShaWireframe.Text = "Wireframe"
        '
        'miVieShaFilled
        '
        Me.miVieShaFilled.Image = CType(resources.GetObject("miVieShaFilled.Image"), System.Drawing.Image)
        Me.miVieShaFilled.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieShaFilled.Name = "miVieShaFilled"
        Me.miVieShaFilled.Size = New System.Drawing.Size(198, 22)
        Me.miVieShaFilled.Text = "Filled"
        '
        'miVieShaFillEdges
        '
        Me.miVieShaFillEdges.Image = CType(resources.GetObject("miVieShaFillEdges.Image"), System.Drawing.Image)
        Me.miVieShaFillEdges.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieShaFillEdges.Name = "miVieShaFillEdges"
        Me.miVieShaFillEdges.Size = New System.Drawing.Size(198, 22)
        Me.miVieShaFillEdges.Text = "Filled with Edges"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(195, 6)
        '
        'miVieShaShaded
        '
        Me.miVieShaShaded.Image = CType(resources.GetObject("miVieShaShaded.Image"), System.Drawing.Image)
        Me.miVieShaShaded.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieShaShaded.Name = "miVieShaShaded"
        Me.miVieShaShaded.Size = New System.Drawing.Size(198, 22)
        Me.miVieShaShaded.Text = "Shaded"
        '
        'miVieShaShaEdges
        '
        Me.miVieShaShaEdges.Checked = True
        Me.miVieShaShaEdges.CheckState = System.Windows.Forms.CheckState.Checked
        Me.miVieShaShaEdges.Image = CType(resources.GetObject("miVieShaShaEdges.Image"), System.Drawing.Image)
        Me.miVieShaShaEdges.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieShaShaEdges.Name = "miVieShaShaEdges"
        Me.miVieShaShaEdges.Size = New System.Drawing.Size(198, 22)
        Me.miVieShaShaEdges.Text = "Shaded with Edges"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(195, 6)
        '
        'miVieShaNormals
        '
        Me.miVieShaNormals.Image = CType(resources.GetObject("miVieShaNormals.Image"), System.Drawing.Image)
        Me.miVieShaNormals.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieShaNormals.Name = "miVieShaNormals"
        Me.miVieShaNormals.Size = New System.Drawing.Size(198, 22)
        Me.miVieShaNormals.Text = "Normals"
        '
        'miVieProjection
        '
        Me.miVieProjection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miVieProPerspective, Me.miVieProParallel})
        Me.miVieProjection.Image = CType(resources.GetObject("miVieProjection.Image"), System.Drawing.Image)
        Me.miVieProjection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieProjection.Name = "miVieProjection"
        Me.miVieProjection.Size = New System.Drawing.Size(277, 22)
        Me.miVieProjection.Text = "Projection"
        '
        'miVieProPerspective
        '
        Me.miVieProPerspective.Image = CType(resources.GetObject("miVieProPerspective.Image"), System.Drawing.Image)
        Me.miVieProPerspective.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieProPerspective.Name = "miVieProPerspective"
        Me.miVieProPerspective.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.miVieProPerspective.Size = New System.Drawing.Size(192, 22)
        Me.miVieProPerspective.Text = "Perspective"
        '
        'miVieProParallel
        '
        Me.miVieProParallel.Checked = True
        Me.miVieProParallel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.miVieProParallel.Image = CType(resources.GetObject("miVieProParallel.Image"), System.Drawing.Image)
        Me.miVieProParallel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieProParallel.Name = "miVieProParallel"
        Me.miVieProParallel.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.miVieProParallel.Size = New System.Drawing.Size(192, 22)
        Me.miVieProParallel.Text = "Orthogonal"
        '
        'mi1ViewSeparator
        '
        Me.mi1ViewSeparator.Name = "mi1ViewSeparator"
        Me.mi1ViewSeparator.Size = New System.Drawing.Size(274, 6)
        '
        'miVieZoom
        '
        Me.miVieZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miVieZooFit, Me.miVieZooWindow})
        Me.miVieZoom.Image = CType(resources.GetObject("miVieZoom.Image"), System.Drawing.Image)
        Me.miVieZoom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieZoom.Name = "miVieZoom"
        Me.miVieZoom.Size = New System.Drawing.Size(277, 22)
        Me.miVieZoom.Text = "Zoom"
        '
        'miVieZooFit
        '
        Me.miVieZooFit.Name = "miVieZooFit"
        Me.miVieZooFit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.miVieZooFit.Size = New System.Drawing.Size(142, 22)
        Me.miVieZooFit.Text = "Fit"
        '
        'miVieZooWindow
        '
        Me.miVieZooWindow.Image = CType(resources.GetObject("miVieZooWindow.Image"), System.Drawing.Image)
        Me.miVieZooWindow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieZooWindow.Name = "miVieZooWindow"
        Me.miVieZooWindow.Size = New System.Drawing.Size(142, 22)
        Me.miVieZooWindow.Text = "Window"
        '
        'miViePan
        '
        Me.miViePan.Image = CType(resources.GetObject("miViePan.Image"), System.Drawing.Image)
        Me.miViePan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miViePan.Name = "miViePan"
        Me.miViePan.Size = New System.Drawing.Size(277, 22)
        Me.miViePan.Text = "Pan"
        '
        'miVieRotate
        '
        Me.miVieRotate.Image = CType(resources.GetObject("miVieRotate.Image"), System.Drawing.Image)
        Me.miVieRotate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieRotate.Name = "miVieRotate"
        Me.miVieRotate.Size = New System.Drawing.Size(277, 22)
        Me.miVieRotate.Text = "Rotate"
        '
        'mi2ViewSeparator
        '
        Me.mi2ViewSeparator.Name = "mi2ViewSeparator"
        Me.mi2ViewSeparator.Size = New System.Drawing.Size(274, 6)
        '
        'miVieIsoFront
        '
        Me.miVieIsoFront.Image = CType(resources.GetObject("miVieIsoFront.Image"), System.Drawing.Image)
        Me.miVieIsoFront.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieIsoFront.Name = "miVieIsoFront"
        Me.miVieIsoFront.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.miVieIsoFront.Size = New System.Drawing.Size(277, 22)
        Me.miVieIsoFront.Text = "From fore part"
        '
        'miVieIsoBack
        '
        Me.miVieIsoBack.Image = CType(resources.GetObject("miVieIsoBack.Image"), System.Drawing.Image)
        Me.miVieIsoBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieIsoBack.Name = "miVieIsoBack"
        Me.miVieIsoBack.Size = New System.Drawing.Size(277, 22)
        Me.miVieIsoBack.Text = "From aft part"
        '
        'miVieFront
        '
        Me.miVieFront.Image = CType(resources.GetObject("miVieFront.Image"), System.Drawing.Image)
        Me.miVieFront.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieFront.Name = "miVieFront"
        Me.miVieFront.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.miVieFront.Size = New System.Drawing.Size(277, 22)
        Me.miVieFront.Text = "Front"
        '
        'miVieBack
        '
        Me.miVieBack.Image = CType(resources.GetObject("miVieBack.Image"), System.Drawing.Image)
        Me.miVieBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieBack.Name = "miVieBack"
        Me.miVieBack.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.miVieBack.Size = New System.Drawing.Size(277, 22)
        Me.miVieBack.Text = "Back"
        '
        'miVieLeft
        '
        Me.miVieLeft.Image = CType(resources.GetObject("miVieLeft.Image"), System.Drawing.Image)
        Me.miVieLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieLeft.Name = "miVieLeft"
        Me.miVieLeft.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.miVieLeft.Size = New System.Drawing.Size(277, 22)
        Me.miVieLeft.Text = "Left"
        '
        'miVieRight
        '
        Me.miVieRight.Image = CType(resources.GetObject("miVieRight.Image"), System.Drawing.Image)
        Me.miVieRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieRight.Name = "miVieRight"
        Me.miVieRight.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.miVieRight.Size = New System.Drawing.Size(277, 22)
        Me.miVieRight.Text = "Right"
        '
        'miVieTop
        '
        Me.miVieTop.Image = CType(resources.GetObject("miVieTop.Image"), System.Drawing.Image)
        Me.miVieTop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieTop.Name = "miVieTop"
        Me.miVieTop.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.miVieTop.Size = New System.Drawing.Size(277, 22)
        Me.miVieTop.Text = "Top"
        '
        'miVieBottom
        '
        Me.miVieBottom.Image = CType(resources.GetObject("miVieBottom.Image"), System.Drawing.Image)
        Me.miVieBottom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miVieBottom.Name = "miVieBottom"
        Me.miVieBottom.Size = New System.Drawing.Size(277, 22)
        Me.miVieBottom.Text = "Bottom"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(274, 6)
        '
        'miVieCoordAxis
        '
        Me.miVieCoordAxis.Checked = True
        Me.miVieCoordAxis.CheckState = System.Windows.Forms.CheckState.Checked
        Me.miVieCoordAxis.Name = "miVieCoordAxis"
        Me.miVieCoordAxis.Size = New System.Drawing.Size(277, 22)
        Me.miVieCoordAxis.Text = "Coordinate axis"
        '
        'miVieOrigin
        '
        Me.miVieOrigin.Name = "miVieOrigin"
        Me.miVieOrigin.Size = New System.Drawing.Size(277, 22)
        Me.miVieOrigin.Text = "Origin"
        '
        'miVieExtBox
        '
        Me.miVieExtBox.Name = "miVieExtBox"
        Me.miVieExtBox.Size = New System.Drawing.Size(277, 22)
        Me.miVieExtBox.Text = "Extend Box"
        '
        'miVieLegend
        '
        Me.miVieLegend.Image = CType(resources.GetObject("miVieLegend.Image"), System.Drawing.Image)
        Me.miVieLegend.Name = "miVieLegend"
        Me.miVieLegend.Size = New System.Drawing.Size(277, 22)
        Me.miVieLegend.Text = "Legend"
        '
        'miViewSetLegend
        '
        Me.miViewSetLegend.Name = "miViewSetLegend"
        Me.miViewSetLegend.Size = New System.Drawing.Size(277, 22)
        Me.miViewSetLegend.Text = "Set Legend"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(274, 6)
        '
        'miViewSavePictures
        '
        Me.miViewSavePictures.Name = "miViewSavePictures"
        Me.miViewSavePictures.Size = New System.Drawing.Size(277, 22)
        Me.miViewSavePictures.Text = "Save pictures - Element Property"
        '
        'miViewSavePicturesPoiProperty
        '
        Me.miViewSavePicturesPoiProperty.Name = "miViewSavePicturesPoiProperty"
        Me.miViewSavePicturesPoiProperty.Size = New System.Drawing.Size(277, 22)
        Me.miViewSavePicturesPoiProperty.Text = "Save pictures - Point Property"
        '
        'miMesh
        '
        Me.miMesh.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMeshHulLines, Me.miMeshInpData, Me.miMeshSolver, Me.miMeshOutData})
        Me.miMesh.Name = "miMesh"
        Me.miMesh.Size = New System.Drawing.Size(50, 20)
        Me.miMesh.Text = "Mesh"
        '
        'miMeshHulLines
        '
        Me.miMeshHulLines.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMeshHulLinNew, Me.ToolStripSeparator22, Me.miMeshHulLinImport, Me.miMeshHulLinExport, Me.ToolStripSeparator23, Me.miMeshHulLinShoData, Me.miMeshHulLinDelete})
        Me.miMeshHulLines.Name = "miMeshHulLines"
        Me.miMeshHulLines.Size = New System.Drawing.Size(148, 22)
        Me.miMeshHulLines.Text = "Hull lines"
        '
        'miMeshHulLinNew
        '
        Me.miMeshHulLinNew.Name = "miMeshHulLinNew"
        Me.miMeshHulLinNew.Size = New System.Drawing.Size(150, 22)
        Me.miMeshHulLinNew.Text = "New"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(147, 6)
        '
        'miMeshHulLinImport
        '
        Me.miMeshHulLinImport.Name = "miMeshHulLinImport"
        Me.miMeshHulLinImport.Size = New System.Drawing.Size(150, 22)
        Me.miMeshHulLinImport.Text = "Import"
        '
        'miMeshHulLinExport
        '
        Me.miMeshHulLinExport.Name = "miMeshHulLinExport"
        Me.miMeshHulLinExport.Size = New System.Drawing.Size(150, 22)
        Me.miMeshHulLinExport.Text = "Export"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(147, 6)
        '
        'miMeshHulLinShoData
        '
        Me.miMeshHulLinShoData.Name = "miMeshHulLinShoData"
        Me.miMeshHulLinShoData.Size = New System.Drawing.Size(150, 22)
        Me.miMeshHulLinShoData.Text = "Show data"
        '
        'miMeshHulLinDelete
        '
        Me.miMeshHulLinDelete.Name = "miMeshHulLinDelete"
        Me.miMeshHulLinDelete.Size = New System.Drawing.Size(150, 22)
        Me.miMeshHulLinDelete.Text = "Delete"
        '
        'miMeshInpData
        '
        Me.miMeshInpData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMeshInpDatImport, Me.miMeshInpDatExport, Me.miMeshInpDatShoInpForm})
        Me.miMeshInpData.Name = "miMeshInpData"
        Me.miMeshInpData.Size = New System.Drawing.Size(148, 22)
        Me.miMeshInpData.Text = "Input data"
        '
        'miMeshInpDatImport
        '
        Me.miMeshInpDatImport.Name = "miMeshInpDatImport"
        Me.miMeshInpDatImport.Size = New System.Drawing.Size(188, 22)
        Me.miMeshInpDatImport.Text = "Import"
        '
        'miMeshInpDatExport
        '
        Me.miMeshInpDatExport.Name = "miMeshInpDatExport"
        Me.miMeshInpDatExport.Size = New System.Drawing.Size(188, 22)
        Me.miMeshInpDatExport.Text = "Export"
        '
        'miMeshInpDatShoInpForm
        '
        Me.miMeshInpDatShoInpForm.Name = "miMeshInpDatShoInpForm"
        Me.miMeshInpDatShoInpForm.Size = New System.Drawing.Size(188, 22)
        Me.miMeshInpDatShoInpForm.Text = "Show Input Form"
        '
        'miMeshSolver
        '
        Me.miMeshSolver.Name = "miMeshSolver"
        Me.miMeshSolver.Size = New System.Drawing.Size(148, 22)
        Me.miMeshSolver.Text = "Solver"
        '
        'miMeshOutData
        '
        Me.miMeshOutData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMeshOutDatImport})
        Me.miMeshOutData.Name = "miMeshOutData"
        Me.miMeshOutData.Size = New System.Drawing.Size(148, 22)
        Me.miMeshOutData.Text = "Mesh data"
        '
        'miMeshOutDatImport
        '
        Me.miMeshOutDatImport.Name = "miMeshOutDatImport"
        Me.miMeshOutDatImport.Size = New System.Drawing.Size(127, 22)
        Me.miMeshOutDatImport.Text = "Import"
        '
        'miGroups
        '
        Me.miGroups.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miGroColors})
        Me.miGroups.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.miGroups.Name = "miGroups"
        Me.miGroups.Size = New System.Drawing.Size(60, 20)
        Me.miGroups.Text = "Groups"
        '
        'miGroColors
        '
        Me.miGroColors.Name = "miGroColors"
        Me.miGroColors.Size = New System.Drawing.Size(161, 22)
        Me.miGroColors.Text = "Show Colors"
        '
        'miOptions
        '
        Me.miOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miOptColAndLines})
        Me.miOptions.Name = "miOptions"
        Me.miOptions.Size = New System.Drawing.Size(63, 20)
        Me.miOptions.Text = "Options"
        '
        'miOptColAndLines
        '
        Me.miOptColAndLines.Name = "miOptColAndLines"
        Me.miOptColAndLines.Size = New System.Drawing.Size(183, 22)
        Me.miOptColAndLines.Text = "Colors and Lines"
        '
        'miWindow
        '
        Me.miWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miWinCopyToClipboard, Me.miShowExplorer, Me.miShoComPrompt, Me.ToolStripSeparator1, Me.miWTileHorizontally, Me.miWTileVertically, Me.miWCascade, Me.ToolStripSeparator15})
        Me.miWindow.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.miWindow.Name = "miWindow"
        Me.miWindow.Size = New System.Drawing.Size(66, 20)
        Me.miWindow.Text = "&Window"
        '
        'miWinCopyToClipboard
        '
        Me.miWinCopyToClipboard.Image = CType(resources.GetObject("miWinCopyToClipboard.Image"), System.Drawing.Image)
        Me.miWinCopyToClipboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miWinCopyToClipboard.Name = "miWinCopyToClipboard"
        Me.miWinCopyToClipboard.Size = New System.Drawing.Size(228, 22)
        Me.miWinCopyToClipboard.Text = "Copy to Clipboard"
        '
        'miShowExplorer
        '
        Me.miShowExplorer.Checked = True
        Me.miShowExplorer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.miShowExplorer.Image = CType(resources.GetObject("miShowExplorer.Image"), System.Drawing.Image)
        Me.miShowExplorer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miShowExplorer.Name = "miShowExplorer"
        Me.miShowExplorer.Size = New System.Drawing.Size(228, 22)
        Me.miShowExplorer.Text = "Show Explorer Tree"
        '
        'miShoComPrompt
        '
        Me.miShoComPrompt.Checked = True
        Me.miShoComPrompt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.miShoComPrompt.Image = CType(resources.GetObject("miShoComPrompt.Image"), System.Drawing.Image)
        Me.miShoComPrompt.Name = "miShoComPrompt"
        Me.miShoComPrompt.Size = New System.Drawing.Size(228, 22)
        Me.miShoComPrompt.Text = "Show Command Prompt"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(225, 6)
        '
        'miWTileHorizontally
        '
        Me.miWTileHorizontally.Image = CType(resources.GetObject("miWTileHorizontally.Image"), System.Drawing.Image)
        Me.miWTileHorizontally.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miWTileHorizontally.Name = "miWTileHorizontally"
        Me.miWTileHorizontally.Size = New System.Drawing.Size(228, 22)
        Me.miWTileHorizontally.Text = "Tile Horizontally"
        '
        'miWTileVertically
        '
        Me.miWTileVertically.Image = CType(resources.GetObject("miWTileVertically.Image"), System.Drawing.Image)
        Me.miWTileVertically.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miWTileVertically.Name = "miWTileVertically"
        Me.miWTileVertically.Size = New System.Drawing.Size(228, 22)
        Me.miWTileVertically.Text = "Tile Vertically"
        '
        'miWCascade
        '
        Me.miWCascade.Image = CType(resources.GetObject("miWCascade.Image"), System.Drawing.Image)
        Me.miWCascade.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miWCascade.Name = "miWCascade"
        Me.miWCascade.Size = New System.Drawing.Size(228, 22)
        Me.miWCascade.Text = "Cascade"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(225, 6)
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miHelpShowManual, Me.ToolStripSeparator8, Me.miHelpAbout})
        Me.HelpMenu.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(45, 20)
        Me.HelpMenu.Text = "&Help"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(163, 6)
        '
        'miHelpAbout
        '
        Me.miHelpAbout.Image = CType(resources.GetObject("miHelpAbout.Image"), System.Drawing.Image)
        Me.miHelpAbout.Name = "miHelpAbout"
        Me.miHelpAbout.Size = New System.Drawing.Size(166, 22)
        Me.miHelpAbout.Text = "&About ..."
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbbOpen, Me.tbbSave, Me.tbb1Separator, Me.tbbShoExplorer, Me.tbbShoHideTable, Me.tbbShowCommand, Me.tbbCopyWindow, Me.tbbVieNew, Me.tbbVieDelete, Me.tbbTileWinHorizontally, Me.tbbCasWindows, Me.tbbBackgroung, Me.tbbTileWinVertically, Me.ToolStripSeparator26, Me.tbbMirModel, Me.tbbViewSelHullLine, Me.tbbGroColors, Me.tbbOneColor, Me.tbbLegend, Me.ToolStripSeparator6, Me.tbbVieIsoFront, Me.tbbVieIsoBack, Me.tbbVieFront, Me.tbbVieBack, Me.tbbVieLeft, Me.tbbVieRight, Me.tbbVieTop, Me.tbbVieBottom, Me.ToolStripSeparator5, Me.tbbSelection, Me.tbbRotate, Me.ToolStripSeparator11, Me.tbbPan, Me.tbbZoomFit, Me.tbbZoom, Me.tbbZoomWindow, Me.ToolStripSeparator10, Me.tbbWireframe, Me.tbbFilled, Me.tbbFilEdges, Me.tbbShaded, Me.tbbShaEdges, Me.tbbNormals, Me.ToolStripSeparator17, Me.tbbProParallel, Me.tbbProPerspective, Me.ToolStripSeparator20, Me.tbbHelp})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(1028, 25)
        Me.ToolStrip.TabIndex = 6
        Me.ToolStrip.Text = "ToolStrip"
        '
        'tbbOpen
        '
        Me.tbbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbOpen.Image = CType(resources.GetObject("tbbOpen.Image"), System.Drawing.Image)
        Me.tbbOpen.ImageTransparentColor = System.Drawing.Color.Black
        Me.tbbOpen.Name = "tbbOpen"
        Me.tbbOpen.Size = New System.Drawing.Size(23, 22)
        Me.tbbOpen.Text = "Open project"
        '
        'tbbSave
        '
        Me.tbbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbSave.Image = CType(resources.GetObject("tbbSave.Image"), System.Drawing.Image)
        Me.tbbSave.ImageTransparentColor = System.Drawing.Color.Black
        Me.tbbSave.Name = "tbbSave"
        Me.tbbSave.Size = New System.Drawing.Size(23, 22)
        Me.tbbSave.Text = "Save project"
        '
        'tbb1Separator
        '
        Me.tbb1Separator.Name = "tbb1Separator"
        Me.tbb1Separator.Size = New System.Drawing.Size(6, 25)
        '
        'tbbShoExplorer
        '
        Me.tbbShoExplorer.Checked = True
        Me.tbbShoExplorer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbbShoExplorer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbShoExplorer.Image = CType(resources.GetObject("tbbShoExplorer.Image"), System.Drawing.Image)
        Me.tbbShoExplorer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbShoExplorer.Name = "tbbShoExplorer"
        Me.tbbShoExplorer.Size = New System.Drawing.Size(23, 22)
        Me.tbbShoExplorer.ToolTipText = "Show/Hide Project Explorer"
        '
        'tbbShoHideTable
        '
        Me.tbbShoHideTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbShoHideTable.Image = CType(resources.GetObject("tbbShoHideTable.Image"), System.Drawing.Image)
        Me.tbbShoHideTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbShoHideTable.Name = "tbbShoHideTable"
        Me.tbbShoHideTable.Size = New System.Drawing.Size(23, 22)
        Me.tbbShoHideTable.Text = " "
        Me.tbbShoHideTable.ToolTipText = "Show/Hide Data Table"
        '
        'tbbShowCommand
        '
        Me.tbbShowCommand.Checked = True
        Me.tbbShowCommand.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbbShowCommand.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbShowCommand.Image = CType(resources.GetObject("tbbShowCommand.Image"), System.Drawing.Image)
        Me.tbbShowCommand.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbShowCommand.Name = "tbbShowCommand"
        Me.tbbShowCommand.Size = New System.Drawing.Size(23, 22)
        Me.tbbShowCommand.ToolTipText = "Show/Hide command prompt"
        '
        'tbbCopyWindow
        '
        Me.tbbCopyWindow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbCopyWindow.Image = CType(resources.GetObject("tbbCopyWindow.Image"), System.Drawing.Image)
        Me.tbbCopyWindow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbCopyWindow.Name = "tbbCopyWindow"
        Me.tbbCopyWindow.Size = New System.Drawing.Size(23, 22)
        Me.tbbCopyWindow.ToolTipText = "Copy active view to clipboard"
        '
        'tbbVieNew
        '
        Me.tbbVieNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbVieNew.Image = CType(resources.GetObject("tbbVieNew.Image"), System.Drawing.Image)
        Me.tbbVieNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbVieNew.Name = "tbbVieNew"
        Me.tbbVieNew.Size = New System.Drawing.Size(23, 22)
        Me.tbbVieNew.ToolTipText = "Create new view"
        '
        'tbbVieDelete
        '
        Me.tbbVieDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbVieDelete.Image = CType(resources.GetObject("tbbVieDelete.Image"), System.Drawing.Image)
        Me.tbbVieDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbVieDelete.Name = "tbbVieDelete"
        Me.tbbVieDelete.Size = New System.Drawing.Size(23, 22)
        Me.tbbVieDelete.Text = "Delete View"
        Me.tbbVieDelete.ToolTipText = "Delete active view"
        '
        'tbbTileWinHorizontally
        '
        Me.tbbTileWinHorizontally.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbTileWinHorizontally.Image = CType(resources.GetObject("tbbTileWinHorizontally.Image"), System.Drawing.Image)
        Me.tbbTileWinHorizontally.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbTileWinHorizontally.Name = "tbbTileWinHorizontally"
        Me.tbbTileWinHorizontally.Size = New System.Drawing.Size(23, 22)
        Me.tbbTileWinHorizontally.ToolTipText = "Tile windows horizontally"
        '
        'tbbCasWindows
        '
        Me.tbbCasWindows.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbCasWindows.Image = CType(resources.GetObject("tbbCasWindows.Image"), System.Drawing.Image)
        Me.tbbCasWindows.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbCasWindows.Name = "tbbCasWindows"
        Me.tbbCasWindows.Size = New System.Drawing.Size(23, 22)
        Me.tbbCasWindows.ToolTipText = "Cascade windows"
        '
        'tbbBackgroung
        '
        Me.tbbBackgroung.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbBackgroung.Image = CType(resources.GetObject("tbbBackgroung.Image"), System.Drawing.Image)
        Me.tbbBackgroung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbBackgroung.Name = "tbbBackgroung"
        Me.tbbBackgroung.Size = New System.Drawing.Size(23, 22)
        Me.tbbBackgroung.ToolTipText = "Show colors and lines options"
        '
        'tbbTileWinVertically
        '
        Me.tbbTileWinVertically.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbTileWinVertically.Image = CType(resources.GetObject("tbbTileWinVertically.Image"), System.Drawing.Image)
        Me.tbbTileWinVertically.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbTileWinVertically.Name = "tbbTileWinVertically"
        Me.tbbTileWinVertically.Size = New System.Drawing.Size(23, 22)
        Me.tbbTileWinVertically.ToolTipText = "Tile windows vertically"
        Me.tbbTileWinVertically.Visible = False
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(6, 25)
        '
        'tbbMirModel
        '
        Me.tbbMirModel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbMirModel.Image = CType(resources.GetObject("tbbMirModel.Image"), System.Drawing.Image)
        Me.tbbMirModel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbMirModel.Name = "tbbMirModel"
        Me.tbbMirModel.Size = New System.Drawing.Size(23, 22)
        Me.tbbMirModel.Text = "Mirror"
        '
        'tbbViewSelHullLine
        '
        Me.tbbViewSelHullLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbViewSelHullLine.Image = CType(resources.GetObject("tbbViewSelHullLine.Image"), System.Drawing.Image)
        Me.tbbViewSelHullLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbViewSelHullLine.Name = "tbbViewSelHullLine"
        Me.tbbViewSelHullLine.Size = New System.Drawing.Size(23, 22)
        Me.tbbViewSelHullLine.ToolTipText = "View Selected Hull Line"
        '
        'tbbGroColors
        '
        Me.tbbGroColors.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbGroColors.Image = CType(resources.GetObject("tbbGroColors.Image"), System.Drawing.Image)
        Me.tbbGroColors.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbGroColors.Name = "tbbGroColors"
        Me.tbbGroColors.Size = New System.Drawing.Size(23, 22)
        Me.tbbGroColors.ToolTipText = "Show group colors"
        '
        'tbbOneColor
        '
        Me.tbbOneColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbOneColor.Image = CType(resources.GetObject("tbbOneColor.Image"), System.Drawing.Image)
        Me.tbbOneColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbOneColor.Name = "tbbOneColor"
        Me.tbbOneColor.Size = New System.Drawing.Size(23, 22)
        Me.tbbOneColor.ToolTipText = "Show properties"
        '
        'tbbLegend
        '
        Me.tbbLegend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbLegend.Image = CType(resources.GetObject("tbbLegend.Image"), System.Drawing.Image)
        Me.tbbLegend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbLegend.Name = "tbbLegend"
        Me.tbbLegend.Size = New System.Drawing.Size(23, 22)
        Me.tbbLegend.ToolTipText = "Show legend"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'tbbVieIsoFront
        '
        Me.tbbVieIsoFront.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbVieIsoFront.Image = CType(resources.GetObject("tbbVieIsoFront.Image"), System.Drawing.Image)
        Me.tbbVieIsoFront.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbVieIsoFront.Name = "tbbVieIsoFront"
        Me.tbbVieIsoFront.Size = New System.Drawing.Size(23, 22)
        Me.tbbVieIsoFront.ToolTipText = "Isometric view"
        '
        'tbbVieIsoBack
        '
        Me.tbbVieIsoBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbVieIsoBack.Image = CType(resources.GetObject("tbbVieIsoBack.Image"), System.Drawing.Image)
        Me.tbbVieIsoBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbVieIsoBack.Name = "tbbVieIsoBack"
        Me.tbbVieIsoBack.Size = New System.Drawing.Size(23, 22)
        '
        'tbbVieFront
        '
        Me.tbbVieFront.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbVieFront.Image = CType(resources.GetObject("tbbVieFront.Image"), System.Drawing.Image)
        Me.tbbVieFront.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbVieFront.Name = "tbbVieFront"
        Me.tbbVieFront.Size = New System.Drawing.Size(23, 22)
        Me.tbbVieFront.ToolTipText = "Front view"
        '
        'tbbVieBack
        '
        Me.tbbVieBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbVieBack.Image = CType(resources.GetObject("tbbVieBack.Image"), System.Drawing.Image)
        Me.tbbVieBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbVieBack.Name = "tbbVieBack"
        Me.tbbVieBack.Size = New System.Drawing.Size(23, 22)
        Me.tbbVieBack.ToolTipText = "Back view"
        '
        'tbbVieLeft
        '
        Me.tbbVieLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbVieLeft.Image = CType(resources.GetObject("tbbVieLeft.Image"), System.Drawing.Image)
        Me.tbbVieLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbVieLeft.Name = "tbbVieLeft"
        Me.tbbVieLeft.Size = New System.Drawing.Size(23, 22)
        Me.tbbVieLeft.ToolTipText = "Left view"
        '
        'tbbVieRight
        '
        Me.tbbVieRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbVieRight.Image = CType(resources.GetObject("tbbVieRight.Image"), System.Drawing.Image)
        Me.tbbVieRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbVieRight.Name = "tbbVieRight"
        Me.tbbVieRight.Size = New System.Drawing.Size(23, 22)
        Me.tbbVieRight.ToolTipText = "Right view"
        '
        'tbbVieTop
        '
        Me.tbbVieTop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbVieTop.Image = CType(resources.GetObject("tbbVieTop.Image"), System.Drawing.Image)
        Me.tbbVieTop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbVieTop.Name = "tbbVieTop"
        Me.tbbVieTop.Size = New System.Drawing.Size(23, 22)
        Me.tbbVieTop.ToolTipText = "Top view"
        '
        'tbbVieBottom
        '
        Me.tbbVieBottom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbVieBottom.Image = CType(resources.GetObject("tbbVieBottom.Image"), System.Drawing.Image)
        Me.tbbVieBottom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbVieBottom.Name = "tbbVieBottom"
        Me.tbbVieBottom.Size = New System.Drawing.Size(23, 22)
        Me.tbbVieBottom.ToolTipText = "Bottom view"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'tbbSelection
        '
        Me.tbbSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbSelection.Image = CType(resources.GetObject("tbbSelection.Image"), System.Drawing.Image)
        Me.tbbSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbSelection.Name = "tbbSelection"
        Me.tbbSelection.Size = New System.Drawing.Size(23, 22)
        Me.tbbSelection.Text = "ToolStripButton1"
        '
        'tbbRotate
        '
        Me.tbbRotate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbRotate.Image = CType(resources.GetObject("tbbRotate.Image"), System.Drawing.Image)
        Me.tbbRotate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbRotate.Name = "tbbRotate"
        Me.tbbRotate.Size = New System.Drawing.Size(23, 22)
        Me.tbbRotate.ToolTipText = "Dynamic model rotation"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'tbbPan
        '
        Me.tbbPan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbPan.Image = CType(resources.GetObject("tbbPan.Image"), System.Drawing.Image)
        Me.tbbPan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbPan.Name = "tbbPan"
        Me.tbbPan.Size = New System.Drawing.Size(23, 22)
        Me.tbbPan.ToolTipText = "Switch pan"
        '
        'tbbZoomFit
        '
        Me.tbbZoomFit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbZoomFit.Image = CType(resources.GetObject("tbbZoomFit.Image"), System.Drawing.Image)
        Me.tbbZoomFit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbZoomFit.Name = "tbbZoomFit"
        Me.tbbZoomFit.Size = New System.Drawing.Size(23, 22)
        Me.tbbZoomFit.ToolTipText = "Fit View"
        '
        'tbbZoom
        '
        Me.tbbZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbZoom.Image = CType(resources.GetObject("tbbZoom.Image"), System.Drawing.Image)
        Me.tbbZoom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbZoom.Name = "tbbZoom"
        Me.tbbZoom.Size = New System.Drawing.Size(23, 22)
        Me.tbbZoom.ToolTipText = "Switch zoom"
        '
        'tbbZoomWindow
        '
        Me.tbbZoomWindow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbZoomWindow.Image = CType(resources.GetObject("tbbZoomWindow.Image"), System.Drawing.Image)
        Me.tbbZoomWindow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbZoomWindow.Name = "tbbZoomWindow"
        Me.tbbZoomWindow.Size = New System.Drawing.Size(23, 22)
        Me.tbbZoomWindow.ToolTipText = "Zoom window"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'tbbWireframe
        '
        Me.tbbWireframe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbWireframe.Image = CType(resources.GetObject("tbbWireframe.Image"), System.Drawing.Image)
        Me.tbbWireframe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbWireframe.Name = "tbbWireframe"
        Me.tbbWireframe.Size = New System.Drawing.Size(23, 22)
        Me.tbbWireframe.ToolTipText = "Show wireframe"
        '
        'tbbFilled
        '
        Me.tbbFilled.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbFilled.Image = CType(resources.GetObject("tbbFilled.Image"), System.Drawing.Image)
        Me.tbbFilled.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbFilled.Name = "tbbFilled"
        Me.tbbFilled.Size = New System.Drawing.Size(23, 22)
        Me.tbbFilled.ToolTipText = "Show filled"
        '
        'tbbFilEdges
        '
        Me.tbbFilEdges.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbFilEdges.Image = CType(resources.GetObject("tbbFilEdges.Image"), System.Drawing.Image)
        Me.tbbFilEdges.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbFilEdges.Name = "tbbFilEdges"
        Me.tbbFilEdges.Size = New System.Drawing.Size(23, 22)
        Me.tbbFilEdges.ToolTipText = "Show filled with edges"
        '
        'tbbShaded
        '
        Me.tbbShaded.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbShaded.Image = CType(resources.GetObject("tbbShaded.Image"), System.Drawing.Image)
        Me.tbbShaded.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbShaded.Name = "tbbShaded"
        Me.tbbShaded.Size = New System.Drawing.Size(23, 22)
        Me.tbbShaded.ToolTipText = "Show shaded"
        '
        'tbbShaEdges
        '
        Me.tbbShaEdges.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbShaEdges.Image = CType(resources.GetObject("tbbShaEdges.Image"), System.Drawing.Image)
        Me.tbbShaEdges.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbShaEdges.Name = "tbbShaEdges"
        Me.tbbShaEdges.Size = New System.Drawing.Size(23, 22)
        Me.tbbShaEdges.ToolTipText = "Show shaded with edges"
        '
        'tbbNormals
        '
        Me.tbbNormals.Checked = True
        Me.tbbNormals.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbbNormals.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbNormals.Image = CType(resources.GetObject("tbbNormals.Image"), System.Drawing.Image)
        Me.tbbNormals.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbNormals.Name = "tbbNormals"
        Me.tbbNormals.Size = New System.Drawing.Size(23, 22)
        Me.tbbNormals.ToolTipText = "Show normals"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 25)
        '
        'tbbProParallel
        '
        Me.tbbProParallel.Checked = True
        Me.tbbProParallel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbbProParallel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbProParallel.Image = CType(resources.GetObject("tbbProParallel.Image"), System.Drawing.Image)
        Me.tbbProParallel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbProParallel.Name = "tbbProParallel"
        Me.tbbProParallel.Size = New System.Drawing.Size(23, 22)
        Me.tbbProParallel.ToolTipText = "Show model in parallel view"
        '
        'tbbProPerspective
        '
        Me.tbbProPerspective.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbProPerspective.Image = CType(resources.GetObject("tbbProPerspective.Image"), System.Drawing.Image)
        Me.tbbProPerspective.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbProPerspective.Name = "tbbProPerspective"
        Me.tbbProPerspective.Size = New System.Drawing.Size(23, 22)
        Me.tbbProPerspective.ToolTipText = "Show model in projection view"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(6, 25)
        '
        'tbbHelp
        '
        Me.tbbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbHelp.Image = CType(resources.GetObject("tbbHelp.Image"), System.Drawing.Image)
        Me.tbbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbbHelp.Name = "tbbHelp"
        Me.tbbHelp.Size = New System.Drawing.Size(23, 22)
        Me.tbbHelp.ToolTipText = "Show help"
        '
        'splExplorer
        '
        Me.splExplorer.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.splExplorer.Location = New System.Drawing.Point(216, 49)
        Me.splExplorer.Name = "splExplorer"
        Me.splExplorer.Size = New System.Drawing.Size(2, 517)
        Me.splExplorer.TabIndex = 10
        Me.splExplorer.TabStop = False
        '
        'panExplorer
        '
        Me.panExplorer.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.panExplorer.Controls.Add(Me.dgvTable)
        Me.panExplorer.Controls.Add(Me.cmbEntities)
        Me.panExplorer.Controls.Add(Me.lblDataTable)
        Me.panExplorer.Controls.Add(Me.splTable)
        Me.panExplorer.Controls.Add(Me.fgExplorer)
        Me.panExplorer.Controls.Add(Me.lblExpTree)
        Me.panExplorer.Dock = System.Windows.Forms.DockStyle.Left
        Me.panExplorer.Location = New System.Drawing.Point(0, 49)
        Me.panExplorer.Name = "panExplorer"
        Me.panExplorer.Size = New System.Drawing.Size(216, 517)
        Me.panExplorer.TabIndex = 9
        '
        'dgvTable
        '
        Me.dgvTable.AllowUserToAddRows = False
        Me.dgvTable.AllowUserToDeleteRows = False
        Me.dgvTable.AllowUserToResizeRows = False
        Me.dgvTable.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvTable.BackgroundColor = System.Drawing.SystemColors.Info
        Me.dgvTable.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTable.ContextMenuStrip = Me.ctmSections
        Me.dgvTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTable.Location = New System.Drawing.Point(0, 394)
        Me.dgvTable.Name = "dgvTable"
        Me.dgvTable.RowHeadersVisible = False
        Me.dgvTable.Size = New System.Drawing.Size(216, 123)
        Me.dgvTable.TabIndex = 34
        '
        'ctmSections
        '
        Me.ctmSections.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctmSecInsert, Me.ctmSecRemove, Me.ToolStripSeparator2, Me.ctmSecImpPoint, Me.ctmSecRemPoint})
        Me.ctmSections.Name = "ctmSections"
        Me.ctmSections.Size = New System.Drawing.Size(162, 98)
        '
        'ctmSecInsert
        '
        Me.ctmSecInsert.Name = "ctmSecInsert"
        Me.ctmSecInsert.Size = New System.Drawing.Size(161, 22)
        Me.ctmSecInsert.Text = "Insert section"
        '
        'ctmSecRemove
        '
        Me.ctmSecRemove.Name = "ctmSecRemove"
        Me.ctmSecRemove.Size = New System.Drawing.Size(161, 22)
        Me.ctmSecRemove.Text = "Remove section"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(158, 6)
        '
        'ctmSecImpPoint
        '
        Me.ctmSecImpPoint.Name = "ctmSecImpPoint"
        Me.ctmSecImpPoint.Size = New System.Drawing.Size(161, 22)
        Me.ctmSecImpPoint.Text = "Insert point"
        '
        'ctmSecRemPoint
        '
        Me.ctmSecRemPoint.Name = "ctmSecRemPoint"
        Me.ctmSecRemPoint.Size = New System.Drawing.Size(161, 22)
        Me.ctmSecRemPoint.Text = "Remove point"
        '
        'cmbEntities
        '
        Me.cmbEntities.BackColor = System.Drawing.SystemColors.Info
        Me.cmbEntities.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbEntities.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbEntities.Location = New System.Drawing.Point(0, 370)
        Me.cmbEntities.Name = "cmbEntities"
        Me.cmbEntities.Size = New System.Drawing.Size(216, 24)
        Me.cmbEntities.TabIndex = 33
        Me.cmbEntities.Text = "No data to show..."
        '
        'lblDataTable
        '
        Me.lblDataTable.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.lblDataTable.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDataTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblDataTable.Location = New System.Drawing.Point(0, 346)
        Me.lblDataTable.Name = "lblDataTable"
        Me.lblDataTable.Size = New System.Drawing.Size(216, 24)
        Me.lblDataTable.TabIndex = 32
        Me.lblDataTable.Text = "PROPERTY AND DATA"
        Me.lblDataTable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'splTable
        '
        Me.splTable.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.splTable.Dock = System.Windows.Forms.DockStyle.Top
        Me.splTable.Location = New System.Drawing.Point(0, 344)
        Me.splTable.Name = "splTable"
        Me.splTable.Size = New System.Drawing.Size(216, 2)
        Me.splTable.TabIndex = 30
        Me.splTable.TabStop = False
        '
        'fgExplorer
        '
        Me.fgExplorer.BackColor = System.Drawing.SystemColors.Info
        Me.fgExplorer.ContextMenuStrip = Me.ctmView
        Me.fgExplorer.Dock = System.Windows.Forms.DockStyle.Top
        Me.fgExplorer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.fgExplorer.Location = New System.Drawing.Point(0, 24)
        Me.fgExplorer.Name = "fgExplorer"
        Me.fgExplorer.Size = New System.Drawing.Size(216, 320)
        Me.fgExplorer.TabIndex = 23
        '
        'ctmView
        '
        Me.ctmView.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ctmView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctmExpCreView, Me.ctmVieDelete, Me.ctmVieRename, Me.ToolStripSeparator14, Me.ctmExpSetVieProperty})
        Me.ctmView.Name = "ctmExplorer"
        Me.ctmView.Size = New System.Drawing.Size(191, 98)
        '
        'ctmExpCreView
        '
        Me.ctmExpCreView.Image = CType(resources.GetObject("ctmExpCreView.Image"), System.Drawing.Image)
        Me.ctmExpCreView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ctmExpCreView.Name = "ctmExpCreView"
        Me.ctmExpCreView.Size = New System.Drawing.Size(190, 22)
        Me.ctmExpCreView.Text = "Create view"
        '
        'ctmVieDelete
        '
        Me.ctmVieDelete.Image = CType(resources.GetObject("ctmVieDelete.Image"), System.Drawing.Image)
        Me.ctmVieDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ctmVieDelete.Name = "ctmVieDelete"
        Me.ctmVieDelete.Size = New System.Drawing.Size(190, 22)
        Me.ctmVieDelete.Text = "Delete view"
        '
        'ctmVieRename
        '
        Me.ctmVieRename.Name = "ctmVieRename"
        Me.ctmVieRename.Size = New System.Drawing.Size(190, 22)
        Me.ctmVieRename.Text = "Rename view"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(187, 6)
        '
        'ctmExpSetVieProperty
        '
        Me.ctmExpSetVieProperty.Name = "ctmExpSetVieProperty"
        Me.ctmExpSetVieProperty.Size = New System.Drawing.Size(190, 22)
        Me.ctmExpSetVieProperty.Text = "Set view property"
        '
        'lblExpTree
        '
        Me.lblExpTree.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.lblExpTree.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblExpTree.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblExpTree.Location = New System.Drawing.Point(0, 0)
        Me.lblExpTree.Name = "lblExpTree"
        Me.lblExpTree.Size = New System.Drawing.Size(216, 24)
        Me.lblExpTree.TabIndex = 21
        Me.lblExpTree.Text = "EVNETIX EXPLORER"
        Me.lblExpTree.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'timMain
        '
        Me.timMain.Enabled = True
        '
        'timFocus
        '
        Me.timFocus.Enabled = True
        '
        'ctmSMInput
        '
        Me.ctmSMInput.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctmSMINew, Me.ctmSMIImport, Me.ctmSMIExport, Me.ToolStripSeparator19, Me.ctmSMIShoInpForm, Me.ctmSMICreMesh, Me.ToolStripSeparator18, Me.ctmSMIRename, Me.ctmSMIDelete})
        Me.ctmSMInput.Name = "ctmSMInput"
        Me.ctmSMInput.Size = New System.Drawing.Size(168, 170)
        '
        'ctmSMINew
        '
        Me.ctmSMINew.Name = "ctmSMINew"
        Me.ctmSMINew.Size = New System.Drawing.Size(167, 22)
        Me.ctmSMINew.Text = "New"
        '
        'ctmSMIImport
        '
        Me.ctmSMIImport.Name = "ctmSMIImport"
        Me.ctmSMIImport.Size = New System.Drawing.Size(167, 22)
        Me.ctmSMIImport.Text = "Import"
        '
        'ctmSMIExport
        '
        Me.ctmSMIExport.Name = "ctmSMIExport"
        Me.ctmSMIExport.Size = New System.Drawing.Size(167, 22)
        Me.ctmSMIExport.Text = "Export"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(164, 6)
        '
        'ctmSMIShoInpForm
        '
        Me.ctmSMIShoInpForm.Name = "ctmSMIShoInpForm"
        Me.ctmSMIShoInpForm.Size = New System.Drawing.Size(167, 22)
        Me.ctmSMIShoInpForm.Text = "Show Input Form"
        '
        'ctmSMICreMesh
        '
        Me.ctmSMICreMesh.Name = "ctmSMICreMesh"
        Me.ctmSMICreMesh.Size = New System.Drawing.Size(167, 22)
        Me.ctmSMICreMesh.Text = "Create Mesh"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(164, 6)
        '
        'ctmSMIRename
        '
        Me.ctmSMIRename.Name = "ctmSMIRename"
        Me.ctmSMIRename.Size = New System.Drawing.Size(167, 22)
        Me.ctmSMIRename.Text = "Rename"
        '
        'ctmSMIDelete
        '
        Me.ctmSMIDelete.Name = "ctmSMIDelete"
        Me.ctmSMIDelete.Size = New System.Drawing.Size(167, 22)
        Me.ctmSMIDelete.Text = "Delete"
        '
        'ctmHullLines
        '
        Me.ctmHullLines.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctmNewHullLines, Me.ctmImpHullLines})
        Me.ctmHullLines.Name = "ctmHullLines"
        Me.ctmHullLines.Size = New System.Drawing.Size(118, 48)
        '
        'ctmNewHullLines
        '
        Me.ctmNewHullLines.Name = "ctmNewHullLines"
        Me.ctmNewHullLines.Size = New System.Drawing.Size(117, 22)
        Me.ctmNewHullLines.Text = "New"
        '
        'ctmImpHullLines
        '
        Me.ctmImpHullLines.Name = "ctmImpHullLines"
        Me.ctmImpHullLines.Size = New System.Drawing.Size(117, 22)
        Me.ctmImpHullLines.Text = "Import"
        '
        'ctmMeshData
        '
        Me.ctmMeshData.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctmMeshDataImport})
        Me.ctmMeshData.Name = "ctmMeshData"
        Me.ctmMeshData.Size = New System.Drawing.Size(118, 26)
        '
        'ctmMeshDataImport
        '
        Me.ctmMeshDataImport.Name = "ctmMeshDataImport"
        Me.ctmMeshDataImport.Size = New System.Drawing.Size(117, 22)
        Me.ctmMeshDataImport.Text = "Import"
        '
        'stsMDI
        '
        Me.stsMDI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslMDIStatus, Me.tslMDI, Me.tspMDI})
        Me.stsMDI.Location = New System.Drawing.Point(218, 544)
        Me.stsMDI.Name = "stsMDI"
        Me.stsMDI.Size = New System.Drawing.Size(810, 22)
        Me.stsMDI.TabIndex = 13
        Me.stsMDI.Text = "stsMDI"
        '
        'tslMDIStatus
        '
        Me.tslMDIStatus.Name = "tslMDIStatus"
        Me.tslMDIStatus.Size = New System.Drawing.Size(25, 17)
        Me.tslMDIStatus.Text = "Idle"
        '
        'tslMDI
        '
        Me.tslMDI.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tslMDI.Name = "tslMDI"
        Me.tslMDI.Size = New System.Drawing.Size(668, 17)
        Me.tslMDI.Spring = True
        Me.tslMDI.Text = "No active views"
        Me.tslMDI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tspMDI
        '
        Me.tspMDI.Name = "tspMDI"
        Me.tspMDI.Size = New System.Drawing.Size(100, 16)
        '
        'ctmGroups
        '
        Me.ctmGroups.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ctmGroups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctmGroAddToView, Me.ctmGroRemFromActView, Me.ToolStripSeparator21, Me.ctmGroRename, Me.ctmGroChaColor})
        Me.ctmGroups.Name = "ctmExplorer"
        Me.ctmGroups.Size = New System.Drawing.Size(234, 98)
        '
        'ctmGroAddToView
        '
        Me.ctmGroAddToView.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ctmGroAddToView.Name = "ctmGroAddToView"
        Me.ctmGroAddToView.Size = New System.Drawing.Size(233, 22)
        Me.ctmGroAddToView.Text = "Add to active view"
        '
        'ctmGroRemFromActView
        '
        Me.ctmGroRemFromActView.Name = "ctmGroRemFromActView"
        Me.ctmGroRemFromActView.Size = New System.Drawing.Size(233, 22)
        Me.ctmGroRemFromActView.Text = "Remove from active view"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(230, 6)
        '
        'ctmGroRename
        '
        Me.ctmGroRename.Name = "ctmGroRename"
        Me.ctmGroRename.Size = New System.Drawing.Size(233, 22)
        Me.ctmGroRename.Text = "Rename"
        '
        'ctmGroChaColor
        '
        Me.ctmGroChaColor.Name = "ctmGroChaColor"
        Me.ctmGroChaColor.Size = New System.Drawing.Size(233, 22)
        Me.ctmGroChaColor.Text = "Change color"
        '
        'ctmHullLineFiles
        '
        Me.ctmHullLineFiles.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.ctmHullLineFiles.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctmHullLineFileShoData, Me.ctmHullLineFileDelete, Me.ToolStripSeparator16, Me.ctmHullLineFileExport})
        Me.ctmHullLineFiles.Name = "ctmHullLineFiles"
        Me.ctmHullLineFiles.Size = New System.Drawing.Size(152, 76)
        '
        'ctmHullLineFileShoData
        '
        Me.ctmHullLineFileShoData.Name = "ctmHullLineFileShoData"
        Me.ctmHullLineFileShoData.Size = New System.Drawing.Size(151, 22)
        Me.ctmHullLineFileShoData.Text = "Show Data"
        '
        'ctmHullLineFileDelete
        '
        Me.ctmHullLineFileDelete.Name = "ctmHullLineFileDelete"
        Me.ctmHullLineFileDelete.Size = New System.Drawing.Size(151, 22)
        Me.ctmHullLineFileDelete.Text = "Delete"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(148, 6)
        '
        'ctmHullLineFileExport
        '
        Me.ctmHullLineFileExport.Name = "ctmHullLineFileExport"
        Me.ctmHullLineFileExport.Size = New System.Drawing.Size(151, 22)
        Me.ctmHullLineFileExport.Text = "Export..."
        '
        'txtCommand
        '
        Me.txtCommand.BackColor = System.Drawing.SystemColors.Info
        Me.txtCommand.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtCommand.Location = New System.Drawing.Point(218, 396)
        Me.txtCommand.Multiline = True
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCommand.Size = New System.Drawing.Size(810, 148)
        Me.txtCommand.TabIndex = 15
        '
        'splCommand
        '
        Me.splCommand.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.splCommand.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splCommand.Location = New System.Drawing.Point(218, 394)
        Me.splCommand.Name = "splCommand"
        Me.splCommand.Size = New System.Drawing.Size(810, 2)
        Me.splCommand.TabIndex = 31
        Me.splCommand.TabStop = False
        '
        'miHelpShowManual
        '
        Me.miHelpShowManual.Name = "miHelpShowManual"
        Me.miHelpShowManual.Size = New System.Drawing.Size(166, 22)
        Me.miHelpShowManual.Text = "Show Manual"
        '
        'MDIParent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1028, 566)
        Me.Controls.Add(Me.splCommand)
        Me.Controls.Add(Me.txtCommand)
        Me.Controls.Add(Me.stsMDI)
        Me.Controls.Add(Me.splExplorer)
        Me.Controls.Add(Me.panExplorer)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MDIParent"
        ' Set before the window exists: changing it later (MDIParent_Load) makes Mono recreate the window,
        ' and MDI children opened afterwards get no window.
        Me.ShowInTaskbar = True
        Me.Text = "EVNETIX-Mesh Generation and Visualisation Tool"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.panExplorer.ResumeLayout(False)
        CType(Me.dgvTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctmSections.ResumeLayout(False)
        Me.ctmView.ResumeLayout(False)
        Me.ctmSMInput.ResumeLayout(False)
        Me.ctmHullLines.ResumeLayout(False)
        Me.ctmMeshData.ResumeLayout(False)
        Me.stsMDI.ResumeLayout(False)
        Me.stsMDI.PerformLayout()
        Me.ctmGroups.ResumeLayout(False)
        Me.ctmHullLineFiles.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
