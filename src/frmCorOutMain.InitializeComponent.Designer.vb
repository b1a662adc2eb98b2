Partial Public Class frmCorOutMain
    Inherits System.Windows.Forms.Form

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCorOutMain))
		Me.MainMenu1 = New System.Windows.Forms.MainMenu
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.mnuNew = New System.Windows.Forms.MenuItem
		Me.mnuOpen = New System.Windows.Forms.MenuItem
		Me.mnuClose = New System.Windows.Forms.MenuItem
		Me.MenuItem2 = New System.Windows.Forms.MenuItem
		Me.mnuRecentPrj = New System.Windows.Forms.MenuItem
		Me.mnuPrj1 = New System.Windows.Forms.MenuItem
		Me.mnuPrj2 = New System.Windows.Forms.MenuItem
		Me.mnuPrj3 = New System.Windows.Forms.MenuItem
		Me.mnuPrj4 = New System.Windows.Forms.MenuItem
		Me.mnuPrj5 = New System.Windows.Forms.MenuItem
		Me.MenuItem3 = New System.Windows.Forms.MenuItem
		Me.mnuExit = New System.Windows.Forms.MenuItem
		Me.mnuReport = New System.Windows.Forms.MenuItem
		Me.mnuExport = New System.Windows.Forms.MenuItem
		Me.mnuCSV = New System.Windows.Forms.MenuItem
		Me.mnuTabDelText = New System.Windows.Forms.MenuItem
		Me.mnuXML = New System.Windows.Forms.MenuItem
		Me.MenuItem12 = New System.Windows.Forms.MenuItem
		Me.mnuTemplateOpen = New System.Windows.Forms.MenuItem
		Me.mnuTemplateSave = New System.Windows.Forms.MenuItem
		Me.MenuItem15 = New System.Windows.Forms.MenuItem
		Me.mnuReport1 = New System.Windows.Forms.MenuItem
		Me.mnuReport2 = New System.Windows.Forms.MenuItem
		Me.mnuReport3 = New System.Windows.Forms.MenuItem
		Me.MenuItem7 = New System.Windows.Forms.MenuItem
		Me.mnuHelpContent = New System.Windows.Forms.MenuItem
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
		Me.ContextMenu3 = New System.Windows.Forms.ContextMenu
		Me.mnuDetails = New System.Windows.Forms.MenuItem
		Me.frameDetails = New System.Windows.Forms.GroupBox
		Me.lblDefn = New System.Windows.Forms.Label
		Me.lblNameUnit = New System.Windows.Forms.Label
		Me.tsdataview = New System.Windows.Forms.TabControl
		Me._tsdataview_TabPage0 = New System.Windows.Forms.TabPage
		Me.btnFreTNode = New System.Windows.Forms.Button
		Me.btnFreFNode = New System.Windows.Forms.Button
		Me.btnNetTNode = New System.Windows.Forms.Button
		Me.btnNetFNode = New System.Windows.Forms.Button
		Me.cmdRmvAllFre = New System.Windows.Forms.Button
		Me.cmdAddAllFre = New System.Windows.Forms.Button
		Me.cmdRemoveFre = New System.Windows.Forms.Button
		Me.cmdAddFre = New System.Windows.Forms.Button
		Me.cmdRmvAllNet = New System.Windows.Forms.Button
		Me.cmdAddAllNet = New System.Windows.Forms.Button
		Me.cmdRemoveNet = New System.Windows.Forms.Button
		Me.cmdAddNet = New System.Windows.Forms.Button
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.freSimLinksAvailable = New System.Windows.Forms.ListBox
		Me.netSimLinksAvailable = New System.Windows.Forms.ListBox
		Me.freSimLinksSelected = New System.Windows.Forms.ListBox
		Me.netSimLinksSelected = New System.Windows.Forms.ListBox
		Me._tsdataview_TabPage1 = New System.Windows.Forms.TabPage
		Me.Label1 = New System.Windows.Forms.Label
		Me.cmbRun = New System.Windows.Forms.ComboBox
		Me.cmbCI = New System.Windows.Forms.ComboBox
		Me.statsGrid = New System.Windows.Forms.DataGrid
		Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
		Me.mnuCopyCol = New System.Windows.Forms.MenuItem
		Me.MenuItem4 = New System.Windows.Forms.MenuItem
		Me.mnuViewData = New System.Windows.Forms.MenuItem
		Me.statsBar = New System.Windows.Forms.ToolBar
		Me.ciuBoundBtn = New System.Windows.Forms.ToolBarButton
		Me.maxBtn = New System.Windows.Forms.ToolBarButton
		Me.avgBtn = New System.Windows.Forms.ToolBarButton
		Me.stdevBtn = New System.Windows.Forms.ToolBarButton
		Me.minBtn = New System.Windows.Forms.ToolBarButton
		Me.sumBtn = New System.Windows.Forms.ToolBarButton
		Me.cilBoundBtn = New System.Windows.Forms.ToolBarButton
		Me._tsdataview_TabPage2 = New System.Windows.Forms.TabPage
		Me.reportTab = New System.Windows.Forms.TabControl
		Me.TabPage1 = New System.Windows.Forms.TabPage
		Me.rptSheet1 = New AxMSFlexGridLib.AxMSFlexGrid
		Me.TabPage2 = New System.Windows.Forms.TabPage
		Me.rptSheet2 = New AxMSFlexGridLib.AxMSFlexGrid
		Me.TabPage3 = New System.Windows.Forms.TabPage
		Me.rptSheet3 = New AxMSFlexGridLib.AxMSFlexGrid
		Me.Splitter1 = New System.Windows.Forms.Splitter
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.intervalBox = New System.Windows.Forms.ListBox
		Me.ContextMenu4 = New System.Windows.Forms.ContextMenu
		Me.mnuItemAdd = New System.Windows.Forms.MenuItem
		Me.mnuItemRemove = New System.Windows.Forms.MenuItem
		Me.mnuItemRmvAll = New System.Windows.Forms.MenuItem
		Me.intervalLevel = New System.Windows.Forms.NumericUpDown
		Me.intervalCheck = New System.Windows.Forms.CheckBox
		Me.intervalButton = New System.Windows.Forms.Button
		Me.Label12 = New System.Windows.Forms.Label
		Me.showBtn = New System.Windows.Forms.Button
		Me.linkGroupBox = New System.Windows.Forms.GroupBox
		Me.linkLevel = New System.Windows.Forms.NumericUpDown
		Me.linkButton = New System.Windows.Forms.Button
		Me.linkBox = New System.Windows.Forms.ListBox
		Me.linkCheck = New System.Windows.Forms.CheckBox
		Me.Label13 = New System.Windows.Forms.Label
		Me.laneGroupBox = New System.Windows.Forms.GroupBox
		Me.laneLevel = New System.Windows.Forms.NumericUpDown
		Me.laneButton = New System.Windows.Forms.Button
		Me.laneBox = New System.Windows.Forms.ListBox
		Me.laneCheck = New System.Windows.Forms.CheckBox
		Me.Label14 = New System.Windows.Forms.Label
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.statButton = New System.Windows.Forms.Button
		Me.statCheck = New System.Windows.Forms.CheckBox
		Me.statBox = New System.Windows.Forms.ListBox
		Me.statLevel = New System.Windows.Forms.NumericUpDown
		Me.Label11 = New System.Windows.Forms.Label
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.Label10 = New System.Windows.Forms.Label
		Me.dpCheck = New System.Windows.Forms.CheckBox
		Me.dpButton = New System.Windows.Forms.Button
		Me.dpBox = New System.Windows.Forms.ListView
		Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
		Me.dpLevel = New System.Windows.Forms.NumericUpDown
		Me.prgBar1 = New System.Windows.Forms.ProgressBar
		Me.prgCaption = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.ContextMenu2 = New System.Windows.Forms.ContextMenu
		Me.mnuDpRemove = New System.Windows.Forms.MenuItem
		Me.mnuDpRmvAll = New System.Windows.Forms.MenuItem
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.coroutTree = New System.Windows.Forms.TreeView
		Me.frameTree = New System.Windows.Forms.GroupBox
		Me.Splitter2 = New System.Windows.Forms.Splitter
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.frameDetails.SuspendLayout()
		Me.tsdataview.SuspendLayout()
		Me._tsdataview_TabPage0.SuspendLayout()
		Me._tsdataview_TabPage1.SuspendLayout()
		CType(Me.statsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._tsdataview_TabPage2.SuspendLayout()
		Me.reportTab.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		CType(Me.rptSheet1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabPage2.SuspendLayout()
		CType(Me.rptSheet2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabPage3.SuspendLayout()
		CType(Me.rptSheet3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel1.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		CType(Me.intervalLevel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.linkGroupBox.SuspendLayout()
		CType(Me.linkLevel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.laneGroupBox.SuspendLayout()
		CType(Me.laneLevel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox2.SuspendLayout()
		CType(Me.statLevel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox1.SuspendLayout()
		CType(Me.dpLevel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel2.SuspendLayout()
		Me.frameTree.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.SuspendLayout()
		'
		'MainMenu1
		'
		Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.mnuReport, Me.MenuItem7})
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 0
		Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuClose, Me.MenuItem2, Me.mnuRecentPrj, Me.MenuItem3, Me.mnuExit})
		Me.MenuItem1.Text = "&File"
		'
		'mnuNew
		'
		Me.mnuNew.Index = 0
		Me.mnuNew.Text = "&New"
		'
		'mnuOpen
		'
		Me.mnuOpen.Index = 1
		Me.mnuOpen.Text = "&Open"
		'
		'mnuClose
		'
		Me.mnuClose.Index = 2
		Me.mnuClose.Text = "&Close"
		'
		'MenuItem2
		'
		Me.MenuItem2.Index = 3
		Me.MenuItem2.Text = "-"
		'
		'mnuRecentPrj
		'
		Me.mnuRecentPrj.Index = 4
		Me.mnuRecentPrj.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPrj1, Me.mnuPrj2, Me.mnuPrj3, Me.mnuPrj4, Me.mnuPrj5})
		Me.mnuRecentPrj.Text = "&Recent Projects"
		'
		'mnuPrj1
		'
		Me.mnuPrj1.Enabled = False
		Me.mnuPrj1.Index = 0
		Me.mnuPrj1.Text = "---"
		'
		'mnuPrj2
		'
		Me.mnuPrj2.Enabled = False
		Me.mnuPrj2.Index = 1
		Me.mnuPrj2.Text = "---"
		'
		'mnuPrj3
		'
		Me.mnuPrj3.Enabled = False
		Me.mnuPrj3.Index = 2
		Me.mnuPrj3.Text = "---"
		'
		'mnuPrj4
		'
		Me.mnuPrj4.Enabled = False
		Me.mnuPrj4.Index = 3
		Me.mnuPrj4.Text = "---"
		'
		'mnuPrj5
		'
		Me.mnuPrj5.Enabled = False
		Me.mnuPrj5.Index = 4
		Me.mnuPrj5.Text = "---"
		'
		'MenuItem3
		'
		Me.MenuItem3.Index = 5
		Me.MenuItem3.Text = "-"
		'
		'mnuExit
		'
		Me.mnuExit.Index = 6
		Me.mnuExit.Text = "E&xit"
		'
		'mnuReport
		'
		Me.mnuReport.Index = 1
		Me.mnuReport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExport, Me.MenuItem12, Me.MenuItem15, Me.mnuReport1, Me.mnuReport2, Me.mnuReport3})
		Me.mnuReport.Text = "&Report"
		'
		'mnuExport
		'
		Me.mnuExport.Enabled = False
		Me.mnuExport.Index = 0
		Me.mnuExport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCSV, Me.mnuTabDelText, Me.mnuXML})
		Me.mnuExport.Text = "Export"
		'
		'mnuCSV
		'
		Me.mnuCSV.Index = 0
		Me.mnuCSV.Text = "Comma Seperated Value (*.csv)"
		'
		'mnuTabDelText
		'
		Me.mnuTabDelText.Index = 1
		Me.mnuTabDelText.Text = "Tab Delimited Text (*.txt)"
		'
		'mnuXML
		'
		Me.mnuXML.Enabled = False
		Me.mnuXML.Index = 2
		Me.mnuXML.Text = "XML (*.xml)"
		'
		'MenuItem12
		'
		Me.MenuItem12.Index = 1
		Me.MenuItem12.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTemplateOpen, Me.mnuTemplateSave})
		Me.MenuItem12.Text = "Template"
		'
		'mnuTemplateOpen
		'
		Me.mnuTemplateOpen.Index = 0
		Me.mnuTemplateOpen.Text = "Open"
		'
		'mnuTemplateSave
		'
		Me.mnuTemplateSave.Enabled = False
		Me.mnuTemplateSave.Index = 1
		Me.mnuTemplateSave.Text = "Save"
		'
		'MenuItem15
		'
		Me.MenuItem15.Index = 2
		Me.MenuItem15.Text = "-"
		'
		'mnuReport1
		'
		Me.mnuReport1.Checked = True
		Me.mnuReport1.Index = 3
		Me.mnuReport1.Text = "Report 1"
		'
		'mnuReport2
		'
		Me.mnuReport2.Index = 4
		Me.mnuReport2.Text = "Report 2"
		'
		'mnuReport3
		'
		Me.mnuReport3.Index = 5
		Me.mnuReport3.Text = "Report 3"
		'
		'MenuItem7
		'
		Me.MenuItem7.Index = 2
		Me.MenuItem7.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpContent})
		Me.MenuItem7.Text = "&Help"
		'
		'mnuHelpContent
		'
		Me.mnuHelpContent.Index = 0
		Me.mnuHelpContent.Text = "&Content"
		'
		'ContextMenu3
		'
		Me.ContextMenu3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDetails})
		'
		'mnuDetails
		'
		Me.mnuDetails.Index = 0
		Me.mnuDetails.Text = "View Details"
		'
		'frameDetails
		'
		Me.frameDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.frameDetails.BackColor = System.Drawing.SystemColors.Control
		Me.frameDetails.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDefn, Me.lblNameUnit})
		Me.frameDetails.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frameDetails.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frameDetails.Location = New System.Drawing.Point(8, 8)
		Me.frameDetails.Name = "frameDetails"
		Me.frameDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frameDetails.Size = New System.Drawing.Size(532, 104)
		Me.frameDetails.TabIndex = 9
		Me.frameDetails.TabStop = False
		Me.frameDetails.Text = "Data Point Details"
		'
		'lblDefn
		'
		Me.lblDefn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblDefn.BackColor = System.Drawing.SystemColors.Control
		Me.lblDefn.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDefn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDefn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDefn.Location = New System.Drawing.Point(8, 32)
		Me.lblDefn.Name = "lblDefn"
		Me.lblDefn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDefn.Size = New System.Drawing.Size(516, 64)
		Me.lblDefn.TabIndex = 10
		Me.lblDefn.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblNameUnit
		'
		Me.lblNameUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblNameUnit.BackColor = System.Drawing.SystemColors.Control
		Me.lblNameUnit.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNameUnit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNameUnit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNameUnit.Location = New System.Drawing.Point(8, 16)
		Me.lblNameUnit.Name = "lblNameUnit"
		Me.lblNameUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNameUnit.Size = New System.Drawing.Size(516, 13)
		Me.lblNameUnit.TabIndex = 9
		Me.lblNameUnit.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'tsdataview
		'
		Me.tsdataview.Controls.AddRange(New System.Windows.Forms.Control() {Me._tsdataview_TabPage0, Me._tsdataview_TabPage1, Me._tsdataview_TabPage2})
		Me.tsdataview.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tsdataview.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tsdataview.ItemSize = New System.Drawing.Size(42, 14)
		Me.tsdataview.Name = "tsdataview"
		Me.tsdataview.SelectedIndex = 0
		Me.tsdataview.Size = New System.Drawing.Size(556, 465)
		Me.tsdataview.TabIndex = 13
		'
		'_tsdataview_TabPage0
		'
		Me._tsdataview_TabPage0.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnFreTNode, Me.btnFreFNode, Me.btnNetTNode, Me.btnNetFNode, Me.cmdRmvAllFre, Me.cmdAddAllFre, Me.cmdRemoveFre, Me.cmdAddFre, Me.cmdRmvAllNet, Me.cmdAddAllNet, Me.cmdRemoveNet, Me.cmdAddNet, Me.Label5, Me.Label4, Me.Label3, Me.Label2, Me.freSimLinksAvailable, Me.netSimLinksAvailable, Me.freSimLinksSelected, Me.netSimLinksSelected})
		Me._tsdataview_TabPage0.Location = New System.Drawing.Point(4, 18)
		Me._tsdataview_TabPage0.Name = "_tsdataview_TabPage0"
		Me._tsdataview_TabPage0.Size = New System.Drawing.Size(548, 443)
		Me._tsdataview_TabPage0.TabIndex = 0
		Me._tsdataview_TabPage0.Text = "Selection"
		'
		'btnFreTNode
		'
		Me.btnFreTNode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnFreTNode.Location = New System.Drawing.Point(187, 181)
		Me.btnFreTNode.Name = "btnFreTNode"
		Me.btnFreTNode.Size = New System.Drawing.Size(75, 20)
		Me.btnFreTNode.TabIndex = 17
		Me.btnFreTNode.Text = "To Node"
		Me.btnFreTNode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnFreFNode
		'
		Me.btnFreFNode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnFreFNode.Location = New System.Drawing.Point(112, 181)
		Me.btnFreFNode.Name = "btnFreFNode"
		Me.btnFreFNode.Size = New System.Drawing.Size(75, 20)
		Me.btnFreFNode.TabIndex = 16
		Me.btnFreFNode.Text = "From Node"
		Me.btnFreFNode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnNetTNode
		'
		Me.btnNetTNode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnNetTNode.Location = New System.Drawing.Point(187, 45)
		Me.btnNetTNode.Name = "btnNetTNode"
		Me.btnNetTNode.Size = New System.Drawing.Size(75, 20)
		Me.btnNetTNode.TabIndex = 15
		Me.btnNetTNode.Text = "To Node"
		Me.btnNetTNode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnNetFNode
		'
		Me.btnNetFNode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnNetFNode.Location = New System.Drawing.Point(112, 45)
		Me.btnNetFNode.Name = "btnNetFNode"
		Me.btnNetFNode.Size = New System.Drawing.Size(75, 20)
		Me.btnNetFNode.TabIndex = 14
		Me.btnNetFNode.Text = "From Node"
		Me.btnNetFNode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'cmdRmvAllFre
		'
		Me.cmdRmvAllFre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRmvAllFre.Location = New System.Drawing.Point(272, 280)
		Me.cmdRmvAllFre.Name = "cmdRmvAllFre"
		Me.cmdRmvAllFre.Size = New System.Drawing.Size(40, 24)
		Me.cmdRmvAllFre.TabIndex = 13
		Me.cmdRmvAllFre.Text = "<<"
		Me.ToolTip1.SetToolTip(Me.cmdRmvAllFre, "Remove All")
		'
		'cmdAddAllFre
		'
		Me.cmdAddAllFre.Enabled = False
		Me.cmdAddAllFre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAddAllFre.Location = New System.Drawing.Point(272, 256)
		Me.cmdAddAllFre.Name = "cmdAddAllFre"
		Me.cmdAddAllFre.Size = New System.Drawing.Size(40, 24)
		Me.cmdAddAllFre.TabIndex = 12
		Me.cmdAddAllFre.Text = ">>"
		Me.ToolTip1.SetToolTip(Me.cmdAddAllFre, "Add All")
		'
		'cmdRemoveFre
		'
		Me.cmdRemoveFre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRemoveFre.Location = New System.Drawing.Point(272, 232)
		Me.cmdRemoveFre.Name = "cmdRemoveFre"
		Me.cmdRemoveFre.Size = New System.Drawing.Size(40, 24)
		Me.cmdRemoveFre.TabIndex = 11
		Me.cmdRemoveFre.Text = "<"
		Me.ToolTip1.SetToolTip(Me.cmdRemoveFre, "Remove")
		'
		'cmdAddFre
		'
		Me.cmdAddFre.Enabled = False
		Me.cmdAddFre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAddFre.Location = New System.Drawing.Point(272, 208)
		Me.cmdAddFre.Name = "cmdAddFre"
		Me.cmdAddFre.Size = New System.Drawing.Size(40, 24)
		Me.cmdAddFre.TabIndex = 10
		Me.cmdAddFre.Text = ">"
		Me.ToolTip1.SetToolTip(Me.cmdAddFre, "Add")
		'
		'cmdRmvAllNet
		'
		Me.cmdRmvAllNet.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRmvAllNet.Location = New System.Drawing.Point(272, 144)
		Me.cmdRmvAllNet.Name = "cmdRmvAllNet"
		Me.cmdRmvAllNet.Size = New System.Drawing.Size(40, 24)
		Me.cmdRmvAllNet.TabIndex = 9
		Me.cmdRmvAllNet.Text = "<<"
		Me.ToolTip1.SetToolTip(Me.cmdRmvAllNet, "Remove All")
		'
		'cmdAddAllNet
		'
		Me.cmdAddAllNet.Enabled = False
		Me.cmdAddAllNet.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAddAllNet.Location = New System.Drawing.Point(272, 120)
		Me.cmdAddAllNet.Name = "cmdAddAllNet"
		Me.cmdAddAllNet.Size = New System.Drawing.Size(40, 24)
		Me.cmdAddAllNet.TabIndex = 8
		Me.cmdAddAllNet.Text = ">>"
		Me.ToolTip1.SetToolTip(Me.cmdAddAllNet, "Add All")
		'
		'cmdRemoveNet
		'
		Me.cmdRemoveNet.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRemoveNet.Location = New System.Drawing.Point(272, 96)
		Me.cmdRemoveNet.Name = "cmdRemoveNet"
		Me.cmdRemoveNet.Size = New System.Drawing.Size(40, 24)
		Me.cmdRemoveNet.TabIndex = 7
		Me.cmdRemoveNet.Text = "<"
		Me.ToolTip1.SetToolTip(Me.cmdRemoveNet, "Remove")
		'
		'cmdAddNet
		'
		Me.cmdAddNet.Enabled = False
		Me.cmdAddNet.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAddNet.Location = New System.Drawing.Point(272, 72)
		Me.cmdAddNet.Name = "cmdAddNet"
		Me.cmdAddNet.Size = New System.Drawing.Size(40, 24)
		Me.cmdAddNet.TabIndex = 6
		Me.cmdAddNet.Text = ">"
		Me.ToolTip1.SetToolTip(Me.cmdAddNet, "Add")
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(16, 240)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(88, 16)
		Me.Label5.TabIndex = 5
		Me.Label5.Text = "Fresim Links"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(16, 104)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(88, 16)
		Me.Label4.TabIndex = 4
		Me.Label4.Text = "Netsim Links"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(320, 8)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(112, 24)
		Me.Label3.TabIndex = 3
		Me.Label3.Text = "Selected"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(120, 8)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(112, 24)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "Available"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'freSimLinksAvailable
		'
		Me.freSimLinksAvailable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.freSimLinksAvailable.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.freSimLinksAvailable.ItemHeight = 14
		Me.freSimLinksAvailable.Location = New System.Drawing.Point(112, 200)
		Me.freSimLinksAvailable.Name = "freSimLinksAvailable"
		Me.freSimLinksAvailable.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.freSimLinksAvailable.Size = New System.Drawing.Size(150, 100)
		Me.freSimLinksAvailable.TabIndex = 1
		'
		'netSimLinksAvailable
		'
		Me.netSimLinksAvailable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.netSimLinksAvailable.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.netSimLinksAvailable.ItemHeight = 14
		Me.netSimLinksAvailable.Location = New System.Drawing.Point(112, 64)
		Me.netSimLinksAvailable.Name = "netSimLinksAvailable"
		Me.netSimLinksAvailable.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.netSimLinksAvailable.Size = New System.Drawing.Size(150, 100)
		Me.netSimLinksAvailable.TabIndex = 0
		'
		'freSimLinksSelected
		'
		Me.freSimLinksSelected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.freSimLinksSelected.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.freSimLinksSelected.ItemHeight = 14
		Me.freSimLinksSelected.Location = New System.Drawing.Point(323, 200)
		Me.freSimLinksSelected.Name = "freSimLinksSelected"
		Me.freSimLinksSelected.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.freSimLinksSelected.Size = New System.Drawing.Size(150, 100)
		Me.freSimLinksSelected.TabIndex = 1
		'
		'netSimLinksSelected
		'
		Me.netSimLinksSelected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.netSimLinksSelected.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.netSimLinksSelected.ItemHeight = 14
		Me.netSimLinksSelected.Location = New System.Drawing.Point(323, 64)
		Me.netSimLinksSelected.Name = "netSimLinksSelected"
		Me.netSimLinksSelected.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.netSimLinksSelected.Size = New System.Drawing.Size(150, 100)
		Me.netSimLinksSelected.TabIndex = 0
		'
		'_tsdataview_TabPage1
		'
		Me._tsdataview_TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.cmbRun, Me.cmbCI, Me.statsGrid, Me.statsBar, Me.frameDetails})
		Me._tsdataview_TabPage1.Location = New System.Drawing.Point(4, 18)
		Me._tsdataview_TabPage1.Name = "_tsdataview_TabPage1"
		Me._tsdataview_TabPage1.Size = New System.Drawing.Size(548, 443)
		Me._tsdataview_TabPage1.TabIndex = 1
		Me._tsdataview_TabPage1.Text = "Online"
		Me._tsdataview_TabPage1.Visible = False
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(352, 136)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(40, 16)
		Me.Label1.TabIndex = 8
		Me.Label1.Text = "Runs:"
		'
		'cmbRun
		'
		Me.cmbRun.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbRun.Location = New System.Drawing.Point(392, 128)
		Me.cmbRun.Name = "cmbRun"
		Me.cmbRun.Size = New System.Drawing.Size(64, 22)
		Me.cmbRun.TabIndex = 7
		'
		'cmbCI
		'
		Me.cmbCI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbCI.Items.AddRange(New Object() {"90%CI", "95%CI", "99%CI"})
		Me.cmbCI.Location = New System.Drawing.Point(256, 131)
		Me.cmbCI.Name = "cmbCI"
		Me.cmbCI.Size = New System.Drawing.Size(81, 22)
		Me.cmbCI.TabIndex = 6
		'
		'statsGrid
		'
		Me.statsGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.statsGrid.CaptionVisible = False
		Me.statsGrid.ContextMenu = Me.ContextMenu1
		Me.statsGrid.DataMember = ""
		Me.statsGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.statsGrid.Location = New System.Drawing.Point(8, 168)
		Me.statsGrid.Name = "statsGrid"
		Me.statsGrid.ReadOnly = True
		Me.statsGrid.RowHeadersVisible = False
		Me.statsGrid.Size = New System.Drawing.Size(532, 272)
		Me.statsGrid.TabIndex = 2
		'
		'ContextMenu1
		'
		Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCopyCol, Me.MenuItem4, Me.mnuViewData})
		'
		'mnuCopyCol
		'
		Me.mnuCopyCol.Index = 0
		Me.mnuCopyCol.Text = "copy column"
		'
		'MenuItem4
		'
		Me.MenuItem4.Index = 1
		Me.MenuItem4.Text = "-"
		'
		'mnuViewData
		'
		Me.mnuViewData.Index = 2
		Me.mnuViewData.Text = "View Data"
		'
		'statsBar
		'
		Me.statsBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
		Me.statsBar.AutoSize = False
		Me.statsBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ciuBoundBtn, Me.maxBtn, Me.avgBtn, Me.stdevBtn, Me.minBtn, Me.sumBtn, Me.cilBoundBtn})
		Me.statsBar.ButtonSize = New System.Drawing.Size(40, 25)
		Me.statsBar.Divider = False
		Me.statsBar.Dock = System.Windows.Forms.DockStyle.None
		Me.statsBar.DropDownArrows = True
		Me.statsBar.Location = New System.Drawing.Point(8, 120)
		Me.statsBar.Name = "statsBar"
		Me.statsBar.ShowToolTips = True
		Me.statsBar.Size = New System.Drawing.Size(336, 42)
		Me.statsBar.TabIndex = 5
		Me.statsBar.Wrappable = False
		'
		'ciuBoundBtn
		'
		Me.ciuBoundBtn.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.ciuBoundBtn.Text = "CIUB"
		Me.ciuBoundBtn.ToolTipText = "CI Upper Bound"
		'
		'maxBtn
		'
		Me.maxBtn.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.maxBtn.Text = "Max"
		Me.maxBtn.ToolTipText = "Maximum"
		'
		'avgBtn
		'
		Me.avgBtn.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.avgBtn.Text = "Avg"
		Me.avgBtn.ToolTipText = "Average"
		'
		'stdevBtn
		'
		Me.stdevBtn.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.stdevBtn.Text = "Stdev"
		Me.stdevBtn.ToolTipText = "Standard Deviation"
		'
		'minBtn
		'
		Me.minBtn.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.minBtn.Text = "Min"
		Me.minBtn.ToolTipText = "Minimum"
		'
		'sumBtn
		'
		Me.sumBtn.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.sumBtn.Text = "Sum"
		Me.sumBtn.ToolTipText = "Sum"
		'
		'cilBoundBtn
		'
		Me.cilBoundBtn.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.cilBoundBtn.Text = "CILB"
		Me.cilBoundBtn.ToolTipText = "CI Lower Bound"
		'
		'_tsdataview_TabPage2
		'
		Me._tsdataview_TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.reportTab, Me.Splitter1, Me.Panel1})
		Me._tsdataview_TabPage2.Location = New System.Drawing.Point(4, 18)
		Me._tsdataview_TabPage2.Name = "_tsdataview_TabPage2"
		Me._tsdataview_TabPage2.Size = New System.Drawing.Size(548, 443)
		Me._tsdataview_TabPage2.TabIndex = 2
		Me._tsdataview_TabPage2.Text = "Reports"
		Me._tsdataview_TabPage2.Visible = False
		'
		'reportTab
		'
		Me.reportTab.Alignment = System.Windows.Forms.TabAlignment.Bottom
		Me.reportTab.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage1, Me.TabPage2, Me.TabPage3})
		Me.reportTab.Dock = System.Windows.Forms.DockStyle.Fill
		Me.reportTab.Location = New System.Drawing.Point(0, 208)
		Me.reportTab.Name = "reportTab"
		Me.reportTab.SelectedIndex = 0
		Me.reportTab.Size = New System.Drawing.Size(548, 235)
		Me.reportTab.TabIndex = 41
		'
		'TabPage1
		'
		Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.rptSheet1})
		Me.TabPage1.Location = New System.Drawing.Point(4, 4)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Size = New System.Drawing.Size(540, 208)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "Report 1"
		'
		'rptSheet1
		'
		Me.rptSheet1.ContainingControl = Me
		Me.rptSheet1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.rptSheet1.Name = "rptSheet1"
		Me.rptSheet1.OcxState = CType(resources.GetObject("rptSheet1.OcxState"), System.Windows.Forms.AxHost.State)
		Me.rptSheet1.Size = New System.Drawing.Size(540, 208)
		Me.rptSheet1.TabIndex = 8
		'
		'TabPage2
		'
		Me.TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.rptSheet2})
		Me.TabPage2.Location = New System.Drawing.Point(4, 4)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Size = New System.Drawing.Size(540, 208)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "Report 2"
		'
		'rptSheet2
		'
		Me.rptSheet2.ContainingControl = Me
		Me.rptSheet2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.rptSheet2.Name = "rptSheet2"
		Me.rptSheet2.OcxState = CType(resources.GetObject("rptSheet2.OcxState"), System.Windows.Forms.AxHost.State)
		Me.rptSheet2.Size = New System.Drawing.Size(540, 208)
		Me.rptSheet2.TabIndex = 0
		'
		'TabPage3
		'
		Me.TabPage3.Controls.AddRange(New System.Windows.Forms.Control() {Me.rptSheet3})
		Me.TabPage3.Location = New System.Drawing.Point(4, 4)
		Me.TabPage3.Name = "TabPage3"
		Me.TabPage3.Size = New System.Drawing.Size(540, 208)
		Me.TabPage3.TabIndex = 2
		Me.TabPage3.Text = "Report 3"
		'
		'rptSheet3
		'
		Me.rptSheet3.ContainingControl = Me
		Me.rptSheet3.Dock = System.Windows.Forms.DockStyle.Fill
		Me.rptSheet3.Name = "rptSheet3"
		Me.rptSheet3.OcxState = CType(resources.GetObject("rptSheet3.OcxState"), System.Windows.Forms.AxHost.State)
		Me.rptSheet3.Size = New System.Drawing.Size(540, 208)
		Me.rptSheet3.TabIndex = 0
		'
		'Splitter1
		'
		Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Splitter1.Location = New System.Drawing.Point(0, 200)
		Me.Splitter1.Name = "Splitter1"
		Me.Splitter1.Size = New System.Drawing.Size(548, 8)
		Me.Splitter1.TabIndex = 40
		Me.Splitter1.TabStop = False
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.SystemColors.Control
		Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox3, Me.showBtn, Me.linkGroupBox, Me.laneGroupBox, Me.GroupBox2, Me.GroupBox1})
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(548, 200)
		Me.Panel1.TabIndex = 39
		'
		'GroupBox3
		'
		Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.intervalBox, Me.intervalLevel, Me.intervalCheck, Me.intervalButton, Me.Label12})
		Me.GroupBox3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox3.Location = New System.Drawing.Point(237, 8)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(107, 168)
		Me.GroupBox3.TabIndex = 37
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Intervals"
		'
		'intervalBox
		'
		Me.intervalBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.intervalBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.intervalBox.ContextMenu = Me.ContextMenu4
		Me.intervalBox.ItemHeight = 14
		Me.intervalBox.Location = New System.Drawing.Point(4, 23)
		Me.intervalBox.Name = "intervalBox"
		Me.intervalBox.Size = New System.Drawing.Size(98, 72)
		Me.intervalBox.TabIndex = 9
		'
		'ContextMenu4
		'
		Me.ContextMenu4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItemAdd, Me.mnuItemRemove, Me.mnuItemRmvAll})
		'
		'mnuItemAdd
		'
		Me.mnuItemAdd.Index = 0
		Me.mnuItemAdd.Text = "Add"
		'
		'mnuItemRemove
		'
		Me.mnuItemRemove.Index = 1
		Me.mnuItemRemove.Text = "Remove"
		'
		'mnuItemRmvAll
		'
		Me.mnuItemRmvAll.Index = 2
		Me.mnuItemRmvAll.Text = "Remove All"
		'
		'intervalLevel
		'
		Me.intervalLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.intervalLevel.Enabled = False
		Me.intervalLevel.Location = New System.Drawing.Point(5, 141)
		Me.intervalLevel.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
		Me.intervalLevel.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.intervalLevel.Name = "intervalLevel"
		Me.intervalLevel.Size = New System.Drawing.Size(32, 20)
		Me.intervalLevel.TabIndex = 12
		Me.intervalLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.intervalLevel.Value = New Decimal(New Integer() {2, 0, 0, 0})
		'
		'intervalCheck
		'
		Me.intervalCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.intervalCheck.Checked = True
		Me.intervalCheck.CheckState = System.Windows.Forms.CheckState.Checked
		Me.intervalCheck.Enabled = False
		Me.intervalCheck.Location = New System.Drawing.Point(5, 126)
		Me.intervalCheck.Name = "intervalCheck"
		Me.intervalCheck.Size = New System.Drawing.Size(64, 12)
		Me.intervalCheck.TabIndex = 11
		Me.intervalCheck.Text = "Label"
		'
		'intervalButton
		'
		Me.intervalButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.intervalButton.Enabled = False
		Me.intervalButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.intervalButton.Location = New System.Drawing.Point(4, 97)
		Me.intervalButton.Name = "intervalButton"
		Me.intervalButton.Size = New System.Drawing.Size(98, 24)
		Me.intervalButton.TabIndex = 10
		Me.intervalButton.Tag = "false"
		Me.intervalButton.Text = "Column"
		'
		'Label12
		'
		Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label12.Enabled = False
		Me.Label12.Location = New System.Drawing.Point(43, 142)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(32, 16)
		Me.Label12.TabIndex = 21
		Me.Label12.Text = "Level"
		Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'showBtn
		'
		Me.showBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.showBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.showBtn.Location = New System.Drawing.Point(5, 179)
		Me.showBtn.Name = "showBtn"
		Me.showBtn.Size = New System.Drawing.Size(99, 16)
		Me.showBtn.TabIndex = 34
		Me.showBtn.Text = "Generate Report"
		'
		'linkGroupBox
		'
		Me.linkGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.linkGroupBox.Controls.AddRange(New System.Windows.Forms.Control() {Me.linkLevel, Me.linkButton, Me.linkBox, Me.linkCheck, Me.Label13})
		Me.linkGroupBox.Enabled = False
		Me.linkGroupBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.linkGroupBox.Location = New System.Drawing.Point(349, 8)
		Me.linkGroupBox.Name = "linkGroupBox"
		Me.linkGroupBox.Size = New System.Drawing.Size(107, 168)
		Me.linkGroupBox.TabIndex = 32
		Me.linkGroupBox.TabStop = False
		'
		'linkLevel
		'
		Me.linkLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.linkLevel.Enabled = False
		Me.linkLevel.Location = New System.Drawing.Point(5, 143)
		Me.linkLevel.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
		Me.linkLevel.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.linkLevel.Name = "linkLevel"
		Me.linkLevel.Size = New System.Drawing.Size(32, 20)
		Me.linkLevel.TabIndex = 16
		Me.linkLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.linkLevel.Value = New Decimal(New Integer() {2, 0, 0, 0})
		'
		'linkButton
		'
		Me.linkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.linkButton.Enabled = False
		Me.linkButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.linkButton.Location = New System.Drawing.Point(5, 97)
		Me.linkButton.Name = "linkButton"
		Me.linkButton.Size = New System.Drawing.Size(96, 24)
		Me.linkButton.TabIndex = 14
		Me.linkButton.Tag = "true"
		Me.linkButton.Text = "Row"
		'
		'linkBox
		'
		Me.linkBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.linkBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.linkBox.ContextMenu = Me.ContextMenu4
		Me.linkBox.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.linkBox.ItemHeight = 14
		Me.linkBox.Location = New System.Drawing.Point(5, 23)
		Me.linkBox.Name = "linkBox"
		Me.linkBox.Size = New System.Drawing.Size(96, 72)
		Me.linkBox.TabIndex = 13
		'
		'linkCheck
		'
		Me.linkCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.linkCheck.Checked = True
		Me.linkCheck.CheckState = System.Windows.Forms.CheckState.Checked
		Me.linkCheck.Enabled = False
		Me.linkCheck.Location = New System.Drawing.Point(5, 123)
		Me.linkCheck.Name = "linkCheck"
		Me.linkCheck.Size = New System.Drawing.Size(64, 18)
		Me.linkCheck.TabIndex = 15
		Me.linkCheck.Text = "Label"
		'
		'Label13
		'
		Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label13.Enabled = False
		Me.Label13.Location = New System.Drawing.Point(44, 143)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(32, 16)
		Me.Label13.TabIndex = 24
		Me.Label13.Text = "Level"
		Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'laneGroupBox
		'
		Me.laneGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.laneGroupBox.Controls.AddRange(New System.Windows.Forms.Control() {Me.laneLevel, Me.laneButton, Me.laneBox, Me.laneCheck, Me.Label14})
		Me.laneGroupBox.Enabled = False
		Me.laneGroupBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.laneGroupBox.Location = New System.Drawing.Point(464, 8)
		Me.laneGroupBox.Name = "laneGroupBox"
		Me.laneGroupBox.Size = New System.Drawing.Size(81, 168)
		Me.laneGroupBox.TabIndex = 33
		Me.laneGroupBox.TabStop = False
		'
		'laneLevel
		'
		Me.laneLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.laneLevel.Enabled = False
		Me.laneLevel.Location = New System.Drawing.Point(3, 142)
		Me.laneLevel.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
		Me.laneLevel.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.laneLevel.Name = "laneLevel"
		Me.laneLevel.Size = New System.Drawing.Size(32, 20)
		Me.laneLevel.TabIndex = 30
		Me.laneLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.laneLevel.Value = New Decimal(New Integer() {3, 0, 0, 0})
		'
		'laneButton
		'
		Me.laneButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.laneButton.Enabled = False
		Me.laneButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.laneButton.Location = New System.Drawing.Point(4, 96)
		Me.laneButton.Name = "laneButton"
		Me.laneButton.Size = New System.Drawing.Size(72, 24)
		Me.laneButton.TabIndex = 28
		Me.laneButton.Tag = "true"
		Me.laneButton.Text = "Row"
		'
		'laneBox
		'
		Me.laneBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.laneBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.laneBox.ContextMenu = Me.ContextMenu4
		Me.laneBox.ItemHeight = 14
		Me.laneBox.Location = New System.Drawing.Point(4, 23)
		Me.laneBox.Name = "laneBox"
		Me.laneBox.Size = New System.Drawing.Size(72, 72)
		Me.laneBox.TabIndex = 27
		'
		'laneCheck
		'
		Me.laneCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.laneCheck.Checked = True
		Me.laneCheck.CheckState = System.Windows.Forms.CheckState.Checked
		Me.laneCheck.Enabled = False
		Me.laneCheck.Location = New System.Drawing.Point(3, 125)
		Me.laneCheck.Name = "laneCheck"
		Me.laneCheck.Size = New System.Drawing.Size(64, 18)
		Me.laneCheck.TabIndex = 29
		Me.laneCheck.Text = "Label"
		'
		'Label14
		'
		Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label14.Enabled = False
		Me.Label14.Location = New System.Drawing.Point(43, 142)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(32, 16)
		Me.Label14.TabIndex = 31
		Me.Label14.Text = "Level"
		Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'GroupBox2
		'
		Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.statButton, Me.statCheck, Me.statBox, Me.statLevel, Me.Label11})
		Me.GroupBox2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox2.Location = New System.Drawing.Point(152, 8)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(80, 168)
		Me.GroupBox2.TabIndex = 36
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Statistics"
		'
		'statButton
		'
		Me.statButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.statButton.Enabled = False
		Me.statButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.statButton.Location = New System.Drawing.Point(3, 95)
		Me.statButton.Name = "statButton"
		Me.statButton.Size = New System.Drawing.Size(72, 24)
		Me.statButton.TabIndex = 6
		Me.statButton.Tag = "false"
		Me.statButton.Text = "Column"
		'
		'statCheck
		'
		Me.statCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.statCheck.Checked = True
		Me.statCheck.CheckState = System.Windows.Forms.CheckState.Checked
		Me.statCheck.Enabled = False
		Me.statCheck.Location = New System.Drawing.Point(3, 123)
		Me.statCheck.Name = "statCheck"
		Me.statCheck.Size = New System.Drawing.Size(64, 18)
		Me.statCheck.TabIndex = 7
		Me.statCheck.Text = "Label"
		'
		'statBox
		'
		Me.statBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.statBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.statBox.ContextMenu = Me.ContextMenu4
		Me.statBox.ItemHeight = 14
		Me.statBox.Location = New System.Drawing.Point(3, 22)
		Me.statBox.Name = "statBox"
		Me.statBox.Size = New System.Drawing.Size(72, 72)
		Me.statBox.TabIndex = 5
		'
		'statLevel
		'
		Me.statLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.statLevel.Enabled = False
		Me.statLevel.Location = New System.Drawing.Point(3, 142)
		Me.statLevel.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
		Me.statLevel.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.statLevel.Name = "statLevel"
		Me.statLevel.Size = New System.Drawing.Size(32, 20)
		Me.statLevel.TabIndex = 8
		Me.statLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.statLevel.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'Label11
		'
		Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label11.Enabled = False
		Me.Label11.Location = New System.Drawing.Point(35, 142)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(32, 16)
		Me.Label11.TabIndex = 18
		Me.Label11.Text = "Level"
		Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'GroupBox1
		'
		Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label10, Me.dpCheck, Me.dpButton, Me.dpBox, Me.dpLevel})
		Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox1.Location = New System.Drawing.Point(5, 8)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(139, 168)
		Me.GroupBox1.TabIndex = 35
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Data Points"
		'
		'Label10
		'
		Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Label10.Enabled = False
		Me.Label10.Location = New System.Drawing.Point(48, 144)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(40, 16)
		Me.Label10.TabIndex = 15
		Me.Label10.Text = "Level"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'dpCheck
		'
		Me.dpCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.dpCheck.Checked = True
		Me.dpCheck.CheckState = System.Windows.Forms.CheckState.Checked
		Me.dpCheck.Enabled = False
		Me.dpCheck.Location = New System.Drawing.Point(5, 124)
		Me.dpCheck.Name = "dpCheck"
		Me.dpCheck.Size = New System.Drawing.Size(59, 16)
		Me.dpCheck.TabIndex = 3
		Me.dpCheck.Text = "Label"
		'
		'dpButton
		'
		Me.dpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.dpButton.Enabled = False
		Me.dpButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.dpButton.Location = New System.Drawing.Point(4, 95)
		Me.dpButton.Name = "dpButton"
		Me.dpButton.Size = New System.Drawing.Size(76, 24)
		Me.dpButton.TabIndex = 2
		Me.dpButton.Tag = "true"
		Me.dpButton.Text = "Row"
		'
		'dpBox
		'
		Me.dpBox.AllowDrop = True
		Me.dpBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.dpBox.AutoArrange = False
		Me.dpBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.dpBox.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
		Me.dpBox.HideSelection = False
		Me.dpBox.Location = New System.Drawing.Point(4, 21)
		Me.dpBox.MultiSelect = False
		Me.dpBox.Name = "dpBox"
		Me.dpBox.Size = New System.Drawing.Size(131, 72)
		Me.dpBox.TabIndex = 25
		Me.dpBox.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader1
		'
		Me.ColumnHeader1.Text = "Data Points"
		Me.ColumnHeader1.Width = 69
		'
		'ColumnHeader2
		'
		Me.ColumnHeader2.Text = "Module"
		Me.ColumnHeader2.Width = 66
		'
		'dpLevel
		'
		Me.dpLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.dpLevel.Enabled = False
		Me.dpLevel.Location = New System.Drawing.Point(4, 141)
		Me.dpLevel.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
		Me.dpLevel.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.dpLevel.Name = "dpLevel"
		Me.dpLevel.Size = New System.Drawing.Size(36, 20)
		Me.dpLevel.TabIndex = 4
		Me.dpLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.dpLevel.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'prgBar1
		'
		Me.prgBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.prgBar1.Location = New System.Drawing.Point(0, 4)
		Me.prgBar1.Name = "prgBar1"
		Me.prgBar1.Size = New System.Drawing.Size(512, 16)
		Me.prgBar1.TabIndex = 14
		Me.prgBar1.Visible = False
		'
		'prgCaption
		'
		Me.prgCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.prgCaption.Location = New System.Drawing.Point(520, 4)
		Me.prgCaption.Name = "prgCaption"
		Me.prgCaption.Size = New System.Drawing.Size(248, 16)
		Me.prgCaption.TabIndex = 15
		Me.prgCaption.Text = "0% Complete"
		Me.prgCaption.Visible = False
		'
		'ContextMenu2
		'
		Me.ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDpRemove, Me.mnuDpRmvAll})
		'
		'mnuDpRemove
		'
		Me.mnuDpRemove.Index = 0
		Me.mnuDpRemove.Text = "Remove"
		'
		'mnuDpRmvAll
		'
		Me.mnuDpRmvAll.Index = 1
		Me.mnuDpRmvAll.Text = "Remove All"
		'
		'Panel2
		'
		Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.prgBar1, Me.prgCaption})
		Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel2.Location = New System.Drawing.Point(0, 465)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(776, 24)
		Me.Panel2.TabIndex = 16
		'
		'coroutTree
		'
		Me.coroutTree.ContextMenu = Me.ContextMenu3
		Me.coroutTree.Dock = System.Windows.Forms.DockStyle.Fill
		Me.coroutTree.HideSelection = False
		Me.coroutTree.ImageIndex = -1
		Me.coroutTree.Location = New System.Drawing.Point(3, 16)
		Me.coroutTree.Name = "coroutTree"
		Me.coroutTree.SelectedImageIndex = -1
		Me.coroutTree.Size = New System.Drawing.Size(210, 446)
		Me.coroutTree.TabIndex = 0
		'
		'frameTree
		'
		Me.frameTree.Controls.AddRange(New System.Windows.Forms.Control() {Me.coroutTree})
		Me.frameTree.Dock = System.Windows.Forms.DockStyle.Left
		Me.frameTree.Name = "frameTree"
		Me.frameTree.Size = New System.Drawing.Size(216, 465)
		Me.frameTree.TabIndex = 17
		Me.frameTree.TabStop = False
		Me.frameTree.Text = "Select Data Point"
		'
		'Splitter2
		'
		Me.Splitter2.Location = New System.Drawing.Point(216, 0)
		Me.Splitter2.Name = "Splitter2"
		Me.Splitter2.Size = New System.Drawing.Size(4, 465)
		Me.Splitter2.TabIndex = 18
		Me.Splitter2.TabStop = False
		'
		'Panel3
		'
		Me.Panel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.tsdataview})
		Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel3.Location = New System.Drawing.Point(220, 0)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(556, 465)
		Me.Panel3.TabIndex = 19
		'
		'frmCorOutMain
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(776, 489)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel3, Me.Splitter2, Me.frameTree, Me.Panel2})
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Menu = Me.MainMenu1
		Me.Name = "frmCorOutMain"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.frameDetails.ResumeLayout(False)
		Me.tsdataview.ResumeLayout(False)
		Me._tsdataview_TabPage0.ResumeLayout(False)
		Me._tsdataview_TabPage1.ResumeLayout(False)
		CType(Me.statsGrid, System.ComponentModel.ISupportInitialize).EndInit()
		Me._tsdataview_TabPage2.ResumeLayout(False)
		Me.reportTab.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		CType(Me.rptSheet1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage2.ResumeLayout(False)
		CType(Me.rptSheet2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage3.ResumeLayout(False)
		CType(Me.rptSheet3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel1.ResumeLayout(False)
		Me.GroupBox3.ResumeLayout(False)
		CType(Me.intervalLevel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.linkGroupBox.ResumeLayout(False)
		CType(Me.linkLevel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.laneGroupBox.ResumeLayout(False)
		CType(Me.laneLevel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox2.ResumeLayout(False)
		CType(Me.statLevel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox1.ResumeLayout(False)
		CType(Me.dpLevel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel2.ResumeLayout(False)
		Me.frameTree.ResumeLayout(False)
		Me.Panel3.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
