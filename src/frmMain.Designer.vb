<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAddFiles As System.Windows.Forms.Button
    Friend WithEvents btnFolderImport As System.Windows.Forms.Button
    Friend WithEvents btnMagnify As System.Windows.Forms.CheckBox
    Friend WithEvents btnResetView As System.Windows.Forms.Button
    Friend WithEvents btndpf As System.Windows.Forms.CheckBox
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddBkmk As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClearDest As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDPFfix As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFont As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenDest As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenForEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenForMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenWith As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuResetLayout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetDest As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetMMPlayer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShow_magnifier As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuSaveAs = New System.Windows.Forms.MenuItem
        Me.mnuPaste = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuImportFile = New System.Windows.Forms.MenuItem
        Me.mnuImportFolder = New System.Windows.Forms.MenuItem
        Me.mnuExport = New System.Windows.Forms.MenuItem
        Me.mnuSetMMPlayer = New System.Windows.Forms.MenuItem
        Me.mnuWMP = New System.Windows.Forms.MenuItem
        Me.mnuPreview = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuDPFfix = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MnuDeleteRotatedFile = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuView = New System.Windows.Forms.MenuItem
        Me.mnuShow_dpf = New System.Windows.Forms.MenuItem
        Me.mnuShow_magnifier = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuResetLayout = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuFont = New System.Windows.Forms.MenuItem
        Me.mnuSmallFont = New System.Windows.Forms.MenuItem
        Me.mnuMediumFont = New System.Windows.Forms.MenuItem
        Me.mnuLargeFont = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuNoThumbs = New System.Windows.Forms.MenuItem
        Me.mnuthmbsmall = New System.Windows.Forms.MenuItem
        Me.mnuthmbmed = New System.Windows.Forms.MenuItem
        Me.mnuthmblge = New System.Windows.Forms.MenuItem
        Me.mnuthmbxlge = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuClear = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuSetDest = New System.Windows.Forms.MenuItem
        Me.mnuOpenDest = New System.Windows.Forms.MenuItem
        Me.mnuClearDest = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.btnAddFiles = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnTop = New System.Windows.Forms.Button
        Me.btnTransferTo = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOpenForEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenWith = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOpenForMove = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAddBkmk = New System.Windows.Forms.ToolStripMenuItem
        Me.btnBottom = New System.Windows.Forms.Button
        Me.Timer1 = New System.Timers.Timer
        Me.btnSave = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnMagnify = New System.Windows.Forms.CheckBox
        Me.btndpf = New System.Windows.Forms.CheckBox
        Me.lblCount = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnFolderImport = New System.Windows.Forms.Button
        Me.lblSize = New System.Windows.Forms.Label
        Me.btnRotate_right = New System.Windows.Forms.Button
        Me.btnRotate_left = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnResetView = New System.Windows.Forms.Button
        Me.btnBookMarks = New System.Windows.Forms.CheckBox
        Me.btnAddBookmark = New System.Windows.Forms.Button
        Me.lblPercent = New System.Windows.Forms.Label
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuView, Me.MenuItem6, Me.MenuItem1})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.mnuPaste, Me.MenuItem9, Me.MenuItem13, Me.mnuExport, Me.mnuSetMMPlayer, Me.MenuItem11, Me.mnuDPFfix, Me.MenuItem5, Me.MnuDeleteRotatedFile, Me.MenuItem10, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuOpen
        '
        Me.mnuOpen.Index = 0
        Me.mnuOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuOpen.Text = "Open (Theme List)"
        '
        'mnuSave
        '
        Me.mnuSave.Enabled = False
        Me.mnuSave.Index = 1
        Me.mnuSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Enabled = False
        Me.mnuSaveAs.Index = 2
        Me.mnuSaveAs.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.mnuSaveAs.Text = "Save &As"
        '
        'mnuPaste
        '
        Me.mnuPaste.Index = 3
        Me.mnuPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mnuPaste.Text = "Paste"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 4
        Me.MenuItem9.Text = "-"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 5
        Me.MenuItem13.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImportFile, Me.mnuImportFolder})
        Me.MenuItem13.Text = "Import"
        '
        'mnuImportFile
        '
        Me.mnuImportFile.Index = 0
        Me.mnuImportFile.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        Me.mnuImportFile.Text = "Import Files"
        '
        'mnuImportFolder
        '
        Me.mnuImportFolder.Index = 1
        Me.mnuImportFolder.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.mnuImportFolder.Text = "Import Folder"
        '
        'mnuExport
        '
        Me.mnuExport.Index = 6
        Me.mnuExport.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.mnuExport.Text = "Export"
        '
        'mnuSetMMPlayer
        '
        Me.mnuSetMMPlayer.Index = 7
        Me.mnuSetMMPlayer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuWMP, Me.mnuPreview})
        Me.mnuSetMMPlayer.Text = "Set &Multimedia Player"
        '
        'mnuWMP
        '
        Me.mnuWMP.Index = 0
        Me.mnuWMP.Text = "Use &Windows Media Player"
        '
        'mnuPreview
        '
        Me.mnuPreview.Index = 1
        Me.mnuPreview.Text = "&Do not preview multi-media files"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 8
        Me.MenuItem11.Text = "-"
        '
        'mnuDPFfix
        '
        Me.mnuDPFfix.Index = 9
        Me.mnuDPFfix.Text = "&DPF file fixer"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 10
        Me.MenuItem5.Text = "-"
        '
        'MnuDeleteRotatedFile
        '
        Me.MnuDeleteRotatedFile.Index = 11
        Me.MnuDeleteRotatedFile.Text = "Delete Rotated Copy"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 12
        Me.MenuItem10.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 13
        Me.mnuExit.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnuExit.Text = "E&xit"
        '
        'mnuView
        '
        Me.mnuView.Index = 1
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuShow_dpf, Me.mnuShow_magnifier, Me.MenuItem7, Me.mnuResetLayout, Me.MenuItem2, Me.mnuFont, Me.MenuItem8, Me.MenuItem4, Me.mnuClear})
        Me.mnuView.Text = "&View"
        '
        'mnuShow_dpf
        '
        Me.mnuShow_dpf.Index = 0
        Me.mnuShow_dpf.Text = "Show DPF &Preview"
        '
        'mnuShow_magnifier
        '
        Me.mnuShow_magnifier.Index = 1
        Me.mnuShow_magnifier.Text = "Show &Magnifier"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "-"
        '
        'mnuResetLayout
        '
        Me.mnuResetLayout.Index = 3
        Me.mnuResetLayout.Text = "&Reset to default layout"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 4
        Me.MenuItem2.Text = "-"
        '
        'mnuFont
        '
        Me.mnuFont.Index = 5
        Me.mnuFont.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSmallFont, Me.mnuMediumFont, Me.mnuLargeFont})
        Me.mnuFont.Text = "&Font Size"
        '
        'mnuSmallFont
        '
        Me.mnuSmallFont.Index = 0
        Me.mnuSmallFont.RadioCheck = True
        Me.mnuSmallFont.Text = "Small"
        '
        'mnuMediumFont
        '
        Me.mnuMediumFont.Index = 1
        Me.mnuMediumFont.RadioCheck = True
        Me.mnuMediumFont.Text = "Medium"
        '
        'mnuLargeFont
        '
        Me.mnuLargeFont.Index = 2
        Me.mnuLargeFont.RadioCheck = True
        Me.mnuLargeFont.Text = "Large"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 6
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNoThumbs, Me.mnuthmbsmall, Me.mnuthmbmed, Me.mnuthmblge, Me.mnuthmbxlge})
        Me.MenuItem8.Text = "&Thumbnail Size"
        '
        'mnuNoThumbs
        '
        Me.mnuNoThumbs.Index = 0
        Me.mnuNoThumbs.RadioCheck = True
        Me.mnuNoThumbs.Shortcut = System.Windows.Forms.Shortcut.Ctrl0
        Me.mnuNoThumbs.Text = "&No thumbnail"
        '
        'mnuthmbsmall
        '
        Me.mnuthmbsmall.Index = 1
        Me.mnuthmbsmall.RadioCheck = True
        Me.mnuthmbsmall.Shortcut = System.Windows.Forms.Shortcut.Ctrl1
        Me.mnuthmbsmall.Text = "&Small"
        '
        'mnuthmbmed
        '
        Me.mnuthmbmed.Checked = True
        Me.mnuthmbmed.Index = 2
        Me.mnuthmbmed.RadioCheck = True
        Me.mnuthmbmed.Shortcut = System.Windows.Forms.Shortcut.Ctrl2
        Me.mnuthmbmed.Text = "&Medium"
        '
        'mnuthmblge
        '
        Me.mnuthmblge.Index = 3
        Me.mnuthmblge.RadioCheck = True
        Me.mnuthmblge.Shortcut = System.Windows.Forms.Shortcut.Ctrl3
        Me.mnuthmblge.Text = "&Large"
        '
        'mnuthmbxlge
        '
        Me.mnuthmbxlge.Index = 4
        Me.mnuthmbxlge.RadioCheck = True
        Me.mnuthmbxlge.Shortcut = System.Windows.Forms.Shortcut.Ctrl4
        Me.mnuthmbxlge.Text = "&Extra Large no Text"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 7
        Me.MenuItem4.Text = "-"
        '
        'mnuClear
        '
        Me.mnuClear.Enabled = False
        Me.mnuClear.Index = 8
        Me.mnuClear.Text = "&Clear"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSetDest, Me.mnuOpenDest, Me.mnuClearDest})
        Me.MenuItem6.Text = "&Destination"
        '
        'mnuSetDest
        '
        Me.mnuSetDest.Index = 0
        Me.mnuSetDest.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.mnuSetDest.Text = "O&ptions"
        '
        'mnuOpenDest
        '
        Me.mnuOpenDest.Index = 1
        Me.mnuOpenDest.Text = "&Open Destination"
        '
        'mnuClearDest
        '
        Me.mnuClearDest.Index = 2
        Me.mnuClearDest.Text = "&Clear Destination"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp, Me.MenuItem3, Me.mnuAbout})
        Me.MenuItem1.Text = "&Help"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 0
        Me.mnuHelp.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.mnuHelp.Text = "View &Manual"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "&About"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Multiselect = True
        '
        'btnAddFiles
        '
        Me.btnAddFiles.Image = CType(resources.GetObject("btnAddFiles.Image"), System.Drawing.Image)
        Me.btnAddFiles.Location = New System.Drawing.Point(304, 6)
        Me.btnAddFiles.Name = "btnAddFiles"
        Me.btnAddFiles.Size = New System.Drawing.Size(72, 30)
        Me.btnAddFiles.TabIndex = 2
        Me.btnAddFiles.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.Location = New System.Drawing.Point(346, 118)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(30, 30)
        Me.btnDelete.TabIndex = 9
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(278, 153)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(30, 30)
        Me.btnUp.TabIndex = 6
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(278, 189)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(30, 30)
        Me.btnDown.TabIndex = 7
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnTop
        '
        Me.btnTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTop.Image = CType(resources.GetObject("btnTop.Image"), System.Drawing.Image)
        Me.btnTop.Location = New System.Drawing.Point(278, 118)
        Me.btnTop.Name = "btnTop"
        Me.btnTop.Size = New System.Drawing.Size(30, 30)
        Me.btnTop.TabIndex = 5
        Me.btnTop.UseVisualStyleBackColor = True
        '
        'btnTransferTo
        '
        Me.btnTransferTo.Enabled = False
        Me.btnTransferTo.Image = CType(resources.GetObject("btnTransferTo.Image"), System.Drawing.Image)
        Me.btnTransferTo.Location = New System.Drawing.Point(304, 76)
        Me.btnTransferTo.Name = "btnTransferTo"
        Me.btnTransferTo.Size = New System.Drawing.Size(72, 30)
        Me.btnTransferTo.TabIndex = 4
        Me.btnTransferTo.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(54, 36)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.ForeColor = System.Drawing.Color.LimeGreen
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 426)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(260, 15)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 0
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.ShowNewFolderButton = False
        '
        'ListView1
        '
        Me.ListView1.AllowDrop = True
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(8, 4)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(260, 414)
        Me.ListView1.TabIndex = 40
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.List
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.BackColor = System.Drawing.Color.Azure
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenForEdit, Me.mnuOpenWith, Me.ToolStripSeparator2, Me.mnuOpenForMove, Me.ToolStripSeparator1, Me.mnuAddBkmk})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(172, 104)
        '
        'mnuOpenForEdit
        '
        Me.mnuOpenForEdit.Name = "mnuOpenForEdit"
        Me.mnuOpenForEdit.Size = New System.Drawing.Size(171, 22)
        Me.mnuOpenForEdit.Text = "Open For &Editing"
        '
        'mnuOpenWith
        '
        Me.mnuOpenWith.Name = "mnuOpenWith"
        Me.mnuOpenWith.Size = New System.Drawing.Size(171, 22)
        Me.mnuOpenWith.Text = "Open &With"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(168, 6)
        '
        'mnuOpenForMove
        '
        Me.mnuOpenForMove.Name = "mnuOpenForMove"
        Me.mnuOpenForMove.Size = New System.Drawing.Size(171, 22)
        Me.mnuOpenForMove.Text = "Open &Folder"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(168, 6)
        '
        'mnuAddBkmk
        '
        Me.mnuAddBkmk.Name = "mnuAddBkmk"
        Me.mnuAddBkmk.Size = New System.Drawing.Size(171, 22)
        Me.mnuAddBkmk.Text = "Add to &Bookmarks"
        '
        'btnBottom
        '
        Me.btnBottom.Image = CType(resources.GetObject("btnBottom.Image"), System.Drawing.Image)
        Me.btnBottom.Location = New System.Drawing.Point(278, 225)
        Me.btnBottom.Name = "btnBottom"
        Me.btnBottom.Size = New System.Drawing.Size(30, 30)
        Me.btnBottom.TabIndex = 8
        Me.btnBottom.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        Me.Timer1.SynchronizingObject = Me
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSave.Enabled = False
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.Location = New System.Drawing.Point(7, 446)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 30)
        Me.btnSave.TabIndex = 16
        Me.btnSave.Text = "Save"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        Me.btnOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOpen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOpen.Location = New System.Drawing.Point(101, 446)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(72, 30)
        Me.btnOpen.TabIndex = 1
        Me.btnOpen.Text = "Open"
        Me.btnOpen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnClear.Enabled = False
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClear.Location = New System.Drawing.Point(196, 446)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(72, 30)
        Me.btnClear.TabIndex = 17
        Me.btnClear.Text = "Clear"
        Me.btnClear.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnMagnify
        '
        Me.btnMagnify.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMagnify.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnMagnify.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnMagnify.Image = CType(resources.GetObject("btnMagnify.Image"), System.Drawing.Image)
        Me.btnMagnify.Location = New System.Drawing.Point(309, 405)
        Me.btnMagnify.Name = "btnMagnify"
        Me.btnMagnify.Size = New System.Drawing.Size(48, 32)
        Me.btnMagnify.TabIndex = 14
        Me.btnMagnify.UseVisualStyleBackColor = True
        '
        'btndpf
        '
        Me.btndpf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btndpf.Appearance = System.Windows.Forms.Appearance.Button
        Me.btndpf.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btndpf.Image = CType(resources.GetObject("btndpf.Image"), System.Drawing.Image)
        Me.btndpf.Location = New System.Drawing.Point(309, 446)
        Me.btndpf.Name = "btndpf"
        Me.btndpf.Size = New System.Drawing.Size(48, 32)
        Me.btndpf.TabIndex = 15
        Me.btndpf.UseVisualStyleBackColor = True
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCount.BackColor = System.Drawing.Color.Transparent
        Me.lblCount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.Location = New System.Drawing.Point(269, 298)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(61, 16)
        Me.lblCount.TabIndex = 31
        Me.lblCount.Text = "No"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(330, 298)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Items"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnFolderImport
        '
        Me.btnFolderImport.Image = CType(resources.GetObject("btnFolderImport.Image"), System.Drawing.Image)
        Me.btnFolderImport.Location = New System.Drawing.Point(304, 41)
        Me.btnFolderImport.Name = "btnFolderImport"
        Me.btnFolderImport.Size = New System.Drawing.Size(72, 30)
        Me.btnFolderImport.TabIndex = 3
        Me.btnFolderImport.UseVisualStyleBackColor = True
        '
        'lblSize
        '
        Me.lblSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSize.BackColor = System.Drawing.Color.Transparent
        Me.lblSize.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSize.Location = New System.Drawing.Point(275, 319)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(120, 16)
        Me.lblSize.TabIndex = 37
        Me.lblSize.Text = "label"
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnRotate_right
        '
        Me.btnRotate_right.Image = CType(resources.GetObject("btnRotate_right.Image"), System.Drawing.Image)
        Me.btnRotate_right.Location = New System.Drawing.Point(365, 171)
        Me.btnRotate_right.Name = "btnRotate_right"
        Me.btnRotate_right.Size = New System.Drawing.Size(30, 30)
        Me.btnRotate_right.TabIndex = 11
        Me.btnRotate_right.UseVisualStyleBackColor = True
        '
        'btnRotate_left
        '
        Me.btnRotate_left.Image = CType(resources.GetObject("btnRotate_left.Image"), System.Drawing.Image)
        Me.btnRotate_left.Location = New System.Drawing.Point(325, 171)
        Me.btnRotate_left.Name = "btnRotate_left"
        Me.btnRotate_left.Size = New System.Drawing.Size(30, 30)
        Me.btnRotate_left.TabIndex = 10
        Me.btnRotate_left.UseVisualStyleBackColor = True
        '
        'btnResetView
        '
        Me.btnResetView.Image = CType(resources.GetObject("btnResetView.Image"), System.Drawing.Image)
        Me.btnResetView.Location = New System.Drawing.Point(342, 417)
        Me.btnResetView.Name = "btnResetView"
        Me.btnResetView.Size = New System.Drawing.Size(48, 32)
        Me.btnResetView.TabIndex = 20
        Me.btnResetView.Visible = False
        '
        'btnBookMarks
        '
        Me.btnBookMarks.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBookMarks.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnBookMarks.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnBookMarks.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnBookMarks.Image = CType(resources.GetObject("btnBookMarks.Image"), System.Drawing.Image)
        Me.btnBookMarks.Location = New System.Drawing.Point(309, 365)
        Me.btnBookMarks.Name = "btnBookMarks"
        Me.btnBookMarks.Size = New System.Drawing.Size(48, 32)
        Me.btnBookMarks.TabIndex = 13
        Me.btnBookMarks.UseVisualStyleBackColor = True
        '
        'btnAddBookmark
        '
        Me.btnAddBookmark.Image = CType(resources.GetObject("btnAddBookmark.Image"), System.Drawing.Image)
        Me.btnAddBookmark.Location = New System.Drawing.Point(346, 225)
        Me.btnAddBookmark.Name = "btnAddBookmark"
        Me.btnAddBookmark.Size = New System.Drawing.Size(30, 30)
        Me.btnAddBookmark.TabIndex = 12
        Me.btnAddBookmark.UseVisualStyleBackColor = True
        '
        'lblPercent
        '
        Me.lblPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPercent.BackColor = System.Drawing.Color.Transparent
        Me.lblPercent.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercent.Location = New System.Drawing.Point(275, 339)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(120, 16)
        Me.lblPercent.TabIndex = 41
        Me.lblPercent.Text = "label"
        Me.lblPercent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMain
        '
        Me.AcceptButton = Me.btnOpen
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.AutoScrollMargin = New System.Drawing.Size(0, 5)
        Me.AutoScrollMinSize = New System.Drawing.Size(0, 460)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(412, 484)
        Me.Controls.Add(Me.btnFolderImport)
        Me.Controls.Add(Me.btnRotate_left)
        Me.Controls.Add(Me.btnAddBookmark)
        Me.Controls.Add(Me.btnRotate_right)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btndpf)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.btnBottom)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnTransferTo)
        Me.Controls.Add(Me.btnBookMarks)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnAddFiles)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.btnTop)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnMagnify)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnResetView)
        Me.Controls.Add(Me.lblPercent)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", small, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(5, 5)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(420, 1000)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(420, 470)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DPF Manager"
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
