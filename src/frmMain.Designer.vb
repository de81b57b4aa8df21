Partial Class frmMain
    Inherits DevComponents.DotNetBar.Office2007Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddExisting = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImportData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFromText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFromDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRHContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRHOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRHNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRHEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRHDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRHFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.ComponentList = New xListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.barStatus = New DevComponents.DotNetBar.Bar()
        Me.lblCount = New DevComponents.DotNetBar.LabelItem()
        Me.lblFeedback = New DevComponents.DotNetBar.LabelItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitContainerMain = New System.Windows.Forms.SplitContainer()
        Me.ctlComponent = New cwPropertiesCtl.ctlComponent()
        Me.btnAddNewPropertyColumn = New System.Windows.Forms.Button()
        Me.componentsSearchBox = New cwLibrary.DelayTextBox()
        Me.mnuRMBSearchBox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuUndoText = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCutText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPasteText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteText = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSelectAllText = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnClearComponentSearch = New System.Windows.Forms.Button()
        Me.PictureSearch = New System.Windows.Forms.PictureBox()
        Me.mnuColHeaderContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuColHeaderRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuColHeaderChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.mnuRHContext.SuspendLayout()
        CType(Me.barStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerMain.Panel1.SuspendLayout()
        Me.SplitContainerMain.Panel2.SuspendLayout()
        Me.SplitContainerMain.SuspendLayout()
        Me.mnuRMBSearchBox.SuspendLayout()
        CType(Me.PictureSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuColHeaderContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTools, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(769, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpen, Me.ToolStripSeparator1, Me.mnuNew, Me.mnuAddExisting, Me.ToolStripSeparator8, Me.mnuEdit, Me.mnuDelete, Me.ToolStripSeparator2, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.Size = New System.Drawing.Size(240, 22)
        Me.mnuOpen.Text = "Open component..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(237, 6)
        '
        'mnuNew
        '
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.Size = New System.Drawing.Size(240, 22)
        Me.mnuNew.Text = "Add component..."
        Me.mnuNew.Visible = False
        '
        'mnuAddExisting
        '
        Me.mnuAddExisting.Name = "mnuAddExisting"
        Me.mnuAddExisting.Size = New System.Drawing.Size(240, 22)
        Me.mnuAddExisting.Text = "Add multiple components..."
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(237, 6)
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(240, 22)
        Me.mnuEdit.Text = "Edit component..."
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(240, 22)
        Me.mnuDelete.Text = "Delete selected component(s)..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(237, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(240, 22)
        Me.mnuExit.Text = "E&xit"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFind, Me.ToolStripSeparator3, Me.mnuImportData, Me.mnuExport, Me.ToolStripSeparator5, Me.mnuRemove})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(48, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuFind
        '
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.Size = New System.Drawing.Size(263, 22)
        Me.mnuFind.Text = "Find..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(260, 6)
        '
        'mnuImportData
        '
        Me.mnuImportData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFromText, Me.mnuFromDB})
        Me.mnuImportData.Name = "mnuImportData"
        Me.mnuImportData.Size = New System.Drawing.Size(263, 22)
        Me.mnuImportData.Text = "Import Data..."
        '
        'mnuFromText
        '
        Me.mnuFromText.Name = "mnuFromText"
        Me.mnuFromText.Size = New System.Drawing.Size(162, 22)
        Me.mnuFromText.Text = "From Text File..."
        '
        'mnuFromDB
        '
        Me.mnuFromDB.Name = "mnuFromDB"
        Me.mnuFromDB.Size = New System.Drawing.Size(162, 22)
        Me.mnuFromDB.Text = "From Database..."
        '
        'mnuExport
        '
        Me.mnuExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToText, Me.mnuToDB})
        Me.mnuExport.Name = "mnuExport"
        Me.mnuExport.Size = New System.Drawing.Size(263, 22)
        Me.mnuExport.Text = "Export Data..."
        '
        'mnuToText
        '
        Me.mnuToText.Name = "mnuToText"
        Me.mnuToText.Size = New System.Drawing.Size(148, 22)
        Me.mnuToText.Text = "To Text File..."
        '
        'mnuToDB
        '
        Me.mnuToDB.Name = "mnuToDB"
        Me.mnuToDB.Size = New System.Drawing.Size(148, 22)
        Me.mnuToDB.Text = "To Database..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(260, 6)
        '
        'mnuRemove
        '
        Me.mnuRemove.Name = "mnuRemove"
        Me.mnuRemove.Size = New System.Drawing.Size(263, 22)
        Me.mnuRemove.Text = "Remove Unreferenced Components"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContents})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuContents
        '
        Me.mnuContents.Name = "mnuContents"
        Me.mnuContents.Size = New System.Drawing.Size(131, 22)
        Me.mnuContents.Text = "Contents..."
        '
        'mnuRHContext
        '
        Me.mnuRHContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRHOpen, Me.ToolStripMenuItem1, Me.mnuRHNew, Me.mnuRHEdit, Me.mnuRHDelete, Me.ToolStripSeparator6, Me.mnuSelectAll, Me.ToolStripSeparator7, Me.mnuRHFind})
        Me.mnuRHContext.Name = "ContextMenuStrip1"
        Me.mnuRHContext.Size = New System.Drawing.Size(244, 154)
        '
        'mnuRHOpen
        '
        Me.mnuRHOpen.Name = "mnuRHOpen"
        Me.mnuRHOpen.Size = New System.Drawing.Size(243, 22)
        Me.mnuRHOpen.Text = "Open Component..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(240, 6)
        '
        'mnuRHNew
        '
        Me.mnuRHNew.Name = "mnuRHNew"
        Me.mnuRHNew.Size = New System.Drawing.Size(243, 22)
        Me.mnuRHNew.Text = "New Component..."
        Me.mnuRHNew.Visible = False
        '
        'mnuRHEdit
        '
        Me.mnuRHEdit.Name = "mnuRHEdit"
        Me.mnuRHEdit.Size = New System.Drawing.Size(243, 22)
        Me.mnuRHEdit.Text = "Edit Component..."
        '
        'mnuRHDelete
        '
        Me.mnuRHDelete.Name = "mnuRHDelete"
        Me.mnuRHDelete.Size = New System.Drawing.Size(243, 22)
        Me.mnuRHDelete.Text = "Delete Selected Component(s)..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(240, 6)
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.Size = New System.Drawing.Size(243, 22)
        Me.mnuSelectAll.Text = "Select All Components"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(240, 6)
        '
        'mnuRHFind
        '
        Me.mnuRHFind.Name = "mnuRHFind"
        Me.mnuRHFind.Size = New System.Drawing.Size(243, 22)
        Me.mnuRHFind.Text = "Find..."
        '
        'TabItem1
        '
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "Basic"
        '
        'TabItem2
        '
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "Advanced"
        '
        'ComponentList
        '
        Me.ComponentList.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ComponentList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComponentList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.ComponentList.ContextMenuStrip = Me.mnuRHContext
        Me.ComponentList.FullRowSelect = True
        Me.ComponentList.HideSelection = False
        Me.ComponentList.Location = New System.Drawing.Point(0, 25)
        Me.ComponentList.Name = "ComponentList"
        Me.ComponentList.Size = New System.Drawing.Size(321, 438)
        Me.ComponentList.SmallImageList = Me.ImageList1
        Me.ComponentList.TabIndex = 12
        Me.ComponentList.UseCompatibleStateImageBehavior = False
        Me.ComponentList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ID"
        Me.ColumnHeader1.Width = 0
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Part Number"
        Me.ColumnHeader2.Width = 300
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Device Type"
        Me.ColumnHeader3.Width = 50
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Height"
        Me.ColumnHeader4.Width = 50
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Height (M)"
        Me.ColumnHeader5.Width = 50
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Chip16x16.ico")
        Me.ImageList1.Images.SetKeyName(1, "Component Warning 16x16.ico")
        Me.ImageList1.Images.SetKeyName(2, "Component Ignore 16x16.ico")
        Me.ImageList1.Images.SetKeyName(3, "Chip16x16_PDM2.ico")
        Me.ImageList1.Images.SetKeyName(4, "Mechanical_cpt_16x16.ico")
        Me.ImageList1.Images.SetKeyName(5, "Mechanical_cpt_warning_16x16.ico")
        Me.ImageList1.Images.SetKeyName(6, "Mechanical_cpt_ignore_16x16.ico")
        Me.ImageList1.Images.SetKeyName(7, "Mechanical_cpt_from_PDM_16x16.ico")
        '
        'barStatus
        '
        Me.barStatus.AccessibleDescription = "DotNetBar Bar (barStatus)"
        Me.barStatus.AccessibleName = "DotNetBar Bar"
        Me.barStatus.AccessibleRole = System.Windows.Forms.AccessibleRole.StatusBar
        Me.barStatus.AntiAlias = True
        Me.barStatus.BarType = DevComponents.DotNetBar.eBarType.StatusBar
        Me.barStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barStatus.GrabHandleStyle = DevComponents.DotNetBar.eGrabHandleStyle.ResizeHandle
        Me.barStatus.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.lblCount, Me.lblFeedback})
        Me.barStatus.ItemSpacing = 2
        Me.barStatus.Location = New System.Drawing.Point(0, 494)
        Me.barStatus.Name = "barStatus"
        Me.barStatus.Size = New System.Drawing.Size(769, 23)
        Me.barStatus.Stretch = True
        Me.barStatus.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.barStatus.TabIndex = 3
        Me.barStatus.TabStop = False
        '
        'lblCount
        '
        Me.lblCount.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.lblCount.Name = "lblCount"
        Me.lblCount.PaddingLeft = 2
        Me.lblCount.PaddingRight = 2
        Me.lblCount.SingleLineColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.lblCount.Text = "0/0"
        Me.lblCount.Width = 78
        '
        'lblFeedback
        '
        Me.lblFeedback.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.lblFeedback.Name = "lblFeedback"
        Me.lblFeedback.Stretch = True
        '
        'SplitContainerMain
        '
        Me.SplitContainerMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerMain.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainerMain.Name = "SplitContainerMain"
        '
        'SplitContainerMain.Panel1
        '
        Me.SplitContainerMain.Panel1.Controls.Add(Me.btnAddNewPropertyColumn)
        Me.SplitContainerMain.Panel1.Controls.Add(Me.ComponentList)
        '
        'SplitContainerMain.Panel2
        '
        Me.SplitContainerMain.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainerMain.Panel2.Controls.Add(Me.ctlComponent)
        Me.SplitContainerMain.Size = New System.Drawing.Size(769, 470)
        Me.SplitContainerMain.SplitterDistance = 321
        Me.SplitContainerMain.TabIndex = 92
        '
        'ctlComponent
        '
        Me.ctlComponent.BackColor = System.Drawing.Color.Transparent
        Me.ctlComponent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlComponent.Location = New System.Drawing.Point(0, 0)
        Me.ctlComponent.Margin = New System.Windows.Forms.Padding(4)
        Me.ctlComponent.Name = "ctlComponent"
        Me.ctlComponent.Size = New System.Drawing.Size(444, 470)
        Me.ctlComponent.TabIndex = 0
        '
        'btnAddNewPropertyColumn
        '
        Me.btnAddNewPropertyColumn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddNewPropertyColumn.BackColor = System.Drawing.Color.White
        Me.btnAddNewPropertyColumn.BackgroundImage = CType(resources.GetObject("btnAddNewPropertyColumn.BackgroundImage"), System.Drawing.Image)
        Me.btnAddNewPropertyColumn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnAddNewPropertyColumn.Location = New System.Drawing.Point(288, 26)
        Me.btnAddNewPropertyColumn.Name = "btnAddNewPropertyColumn"
        Me.btnAddNewPropertyColumn.Size = New System.Drawing.Size(32, 24)
        Me.btnAddNewPropertyColumn.TabIndex = 14
        Me.btnAddNewPropertyColumn.UseVisualStyleBackColor = True
        '
        'componentsSearchBox
        '
        Me.componentsSearchBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.componentsSearchBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.componentsSearchBox.ContextMenuStrip = Me.mnuRMBSearchBox
        Me.componentsSearchBox.Location = New System.Drawing.Point(586, 2)
        Me.componentsSearchBox.Name = "componentsSearchBox"
        Me.componentsSearchBox.Size = New System.Drawing.Size(182, 20)
        Me.componentsSearchBox.TabIndex = 93
        '
        'mnuRMBSearchBox
        '
        Me.mnuRMBSearchBox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUndoText, Me.ToolStripSeparator4, Me.mnuCutText, Me.mnuCopyText, Me.mnuPasteText, Me.mnuDeleteText, Me.ToolStripSeparator9, Me.mnuSelectAllText})
        Me.mnuRMBSearchBox.Name = "mnuRMBSearchBox"
        Me.mnuRMBSearchBox.Size = New System.Drawing.Size(153, 170)
        '
        'mnuUndoText
        '
        Me.mnuUndoText.Name = "mnuUndoText"
        Me.mnuUndoText.Size = New System.Drawing.Size(152, 22)
        Me.mnuUndoText.Text = "Undo"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(149, 6)
        '
        'mnuCutText
        '
        Me.mnuCutText.Name = "mnuCutText"
        Me.mnuCutText.Size = New System.Drawing.Size(152, 22)
        Me.mnuCutText.Text = "Cut"
        '
        'mnuCopyText
        '
        Me.mnuCopyText.Name = "mnuCopyText"
        Me.mnuCopyText.Size = New System.Drawing.Size(152, 22)
        Me.mnuCopyText.Text = "Copy"
        '
        'mnuPasteText
        '
        Me.mnuPasteText.Name = "mnuPasteText"
        Me.mnuPasteText.Size = New System.Drawing.Size(152, 22)
        Me.mnuPasteText.Text = "Paste"
        '
        'mnuDeleteText
        '
        Me.mnuDeleteText.Name = "mnuDeleteText"
        Me.mnuDeleteText.Size = New System.Drawing.Size(152, 22)
        Me.mnuDeleteText.Text = "Delete"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(149, 6)
        '
        'mnuSelectAllText
        '
        Me.mnuSelectAllText.Name = "mnuSelectAllText"
        Me.mnuSelectAllText.Size = New System.Drawing.Size(152, 22)
        Me.mnuSelectAllText.Text = "Select All"
        '
        'btnClearComponentSearch
        '
        Me.btnClearComponentSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearComponentSearch.BackColor = System.Drawing.Color.White
        Me.btnClearComponentSearch.BackgroundImage = CType(resources.GetObject("btnClearComponentSearch.BackgroundImage"), System.Drawing.Image)
        Me.btnClearComponentSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnClearComponentSearch.FlatAppearance.BorderSize = 0
        Me.btnClearComponentSearch.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnClearComponentSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearComponentSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearComponentSearch.Location = New System.Drawing.Point(749, 4)
        Me.btnClearComponentSearch.Name = "btnClearComponentSearch"
        Me.btnClearComponentSearch.Size = New System.Drawing.Size(16, 16)
        Me.btnClearComponentSearch.TabIndex = 95
        Me.btnClearComponentSearch.UseVisualStyleBackColor = False
        '
        'PictureSearch
        '
        Me.PictureSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureSearch.BackColor = System.Drawing.Color.White
        Me.PictureSearch.Image = CType(resources.GetObject("PictureSearch.Image"), System.Drawing.Image)
        Me.PictureSearch.Location = New System.Drawing.Point(727, 3)
        Me.PictureSearch.Name = "PictureSearch"
        Me.PictureSearch.Size = New System.Drawing.Size(16, 18)
        Me.PictureSearch.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureSearch.TabIndex = 96
        Me.PictureSearch.TabStop = False
        '
        'mnuColHeaderContext
        '
        Me.mnuColHeaderContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuColHeaderRemove, Me.mnuColHeaderChange})
        Me.mnuColHeaderContext.Name = "mnuRMBColHeader"
        Me.mnuColHeaderContext.Size = New System.Drawing.Size(164, 70)
        '
        'mnuColHeaderRemove
        '
        Me.mnuColHeaderRemove.Name = "mnuColHeaderRemove"
        Me.mnuColHeaderRemove.Size = New System.Drawing.Size(163, 22)
        Me.mnuColHeaderRemove.Text = "Remove Column"
        '
        'mnuColHeaderChange
        '
        Me.mnuColHeaderChange.Name = "mnuColHeaderChange"
        Me.mnuColHeaderChange.Size = New System.Drawing.Size(163, 22)
        Me.mnuColHeaderChange.Text = "Change Column"
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(769, 517)
        Me.Controls.Add(Me.PictureSearch)
        Me.Controls.Add(Me.btnClearComponentSearch)
        Me.Controls.Add(Me.componentsSearchBox)
        Me.Controls.Add(Me.SplitContainerMain)
        Me.Controls.Add(Me.barStatus)
        Me.Controls.Add(Me.MenuStrip1)
        Me.DoubleBuffered = True
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "CircuitWorks Component Library"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.mnuRHContext.ResumeLayout(False)
        CType(Me.barStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerMain.Panel1.ResumeLayout(False)
        Me.SplitContainerMain.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerMain.ResumeLayout(False)
        Me.mnuRMBSearchBox.ResumeLayout(False)
        CType(Me.PictureSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuColHeaderContext.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
End Class
