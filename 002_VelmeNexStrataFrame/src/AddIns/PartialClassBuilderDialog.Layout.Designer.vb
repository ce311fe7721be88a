Namespace AddIns

    Partial Class PartialClassBuilderDialog
        Inherits VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartialClassBuilderDialog))
            Dim DetailWindowItem1 As VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem = New VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem
            Dim DetailWindowItem2 As VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem = New VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem
            Dim DetailWindowItem3 As VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem = New VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem
            Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
            Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
            Me.lblProjects = New System.Windows.Forms.ToolStripStatusLabel()
            Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
            Me.lblBOs = New System.Windows.Forms.ToolStripStatusLabel()
            Me.imgList = New System.Windows.Forms.ImageList(Me.components)
            Me.cmsFieldsList = New System.Windows.Forms.ContextMenuStrip(Me.components)
            Me.cmsi_fl_Customize = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmsi_fl_Clear = New System.Windows.Forms.ToolStripMenuItem()
            Me.GradientFormHeader2 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
            Me._Proj = New VelmeNex.StrataFrame.AddIns.DTEprojectsBO(Me.components)
            Me._ProjItems = New VelmeNex.StrataFrame.AddIns.DTEproject_itemsBO(Me.components)
            Me._ProjExceptions = New VelmeNex.StrataFrame.AddIns.DTEproject_item_exceptionsBO(Me.components)
            Me._ProjComputerTie = New VelmeNex.StrataFrame.AddIns.DTEproject_computer_tieBO(Me.components)
            Me.cmsBOConfigured = New System.Windows.Forms.ContextMenuStrip(Me.components)
            Me.cmsi_boc_BuildPartial = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmsi_boc_properties = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmsBOUnconfigured = New System.Windows.Forms.ContextMenuStrip(Me.components)
            Me.cmsi_bouc_Configure = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmsPUnconfigured = New System.Windows.Forms.ContextMenuStrip(Me.components)
            Me.cmsi_puc_Configure = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmsPConfigured = New System.Windows.Forms.ContextMenuStrip(Me.components)
            Me.cmsi_pc_RebuildAll = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmsi_pc_Properties = New System.Windows.Forms.ToolStripMenuItem()
            Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
            Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
            Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
            Me.tvProjects = New System.Windows.Forms.TreeView()
            Me.tiDetail = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedDetailWindow()
            Me.lvList = New System.Windows.Forms.ListView()
            Me.colIcon = New System.Windows.Forms.ColumnHeader()
            Me.colFieldName = New System.Windows.Forms.ColumnHeader()
            Me.colFieldType = New System.Windows.Forms.ColumnHeader()
            Me.colSerialized = New System.Windows.Forms.ColumnHeader()
            Me.colCustom = New System.Windows.Forms.ColumnHeader()
            Me.colDeleted = New System.Windows.Forms.ColumnHeader()
            Me.colNullType = New System.Windows.Forms.ColumnHeader()
            Me.colTrimType = New System.Windows.Forms.ColumnHeader()
            Me.colReadOnly = New System.Windows.Forms.ColumnHeader()
            Me.colSecurityKey = New System.Windows.Forms.ColumnHeader()
            Me.pnlFieldMessage = New System.Windows.Forms.Panel()
            Me.GroupBox2 = New System.Windows.Forms.GroupBox()
            Me.lnkProjectProperties = New System.Windows.Forms.LinkLabel()
            Me.lnkBO = New System.Windows.Forms.LinkLabel()
            Me.lnkProject = New System.Windows.Forms.LinkLabel()
            Me.GroupBox1 = New System.Windows.Forms.GroupBox()
            Me.txtMessage = New System.Windows.Forms.TextBox()
            Me.tsProjects = New System.Windows.Forms.ToolStrip()
            Me.cmdRefresh = New System.Windows.Forms.ToolStripButton()
            Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
            Me.cmdRebuildAll = New System.Windows.Forms.ToolStripButton()
            Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
            Me.cmdDeleteConfiguration = New System.Windows.Forms.ToolStripButton()
            Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
            Me.cmdWizard = New System.Windows.Forms.ToolStripButton()
            Me.cmdCustomize = New System.Windows.Forms.ToolStripButton()
            Me.cmdClearCustomize = New System.Windows.Forms.ToolStripButton()
            Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
            Me.cmdProperties = New System.Windows.Forms.ToolStripButton()
            Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
            Me.MyWaitWindow = New VelmeNex.StrataFrame.Messaging.WaitWindow(Me.components)
            Me.tmLoad = New System.Windows.Forms.Timer(Me.components)
            Me.bwScanProjects = New System.ComponentModel.BackgroundWorker()
            Me.pnlLoading = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel()
            Me.Label1 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label()
            Me.lblProject = New VelmeNex.StrataFrame.UI.Windows.Forms.Label()
            Me.prgScan = New System.Windows.Forms.ProgressBar()
            Me.StatusStrip1.SuspendLayout()
            Me.cmsFieldsList.SuspendLayout()
            Me.cmsBOConfigured.SuspendLayout()
            Me.cmsBOUnconfigured.SuspendLayout()
            Me.cmsPUnconfigured.SuspendLayout()
            Me.cmsPConfigured.SuspendLayout()
            CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SplitContainer1.Panel1.SuspendLayout()
            Me.SplitContainer1.Panel2.SuspendLayout()
            Me.SplitContainer1.SuspendLayout()
            CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SplitContainer2.Panel1.SuspendLayout()
            Me.SplitContainer2.Panel2.SuspendLayout()
            Me.SplitContainer2.SuspendLayout()
            Me.pnlFieldMessage.SuspendLayout()
            Me.GroupBox2.SuspendLayout()
            Me.GroupBox1.SuspendLayout()
            Me.tsProjects.SuspendLayout()
            Me.ToolStripContainer1.ContentPanel.SuspendLayout()
            Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
            Me.ToolStripContainer1.SuspendLayout()
            Me.pnlLoading.SuspendLayout()
            Me.SuspendLayout()
            '
            'StatusStrip1
            '
            Me.StatusStrip1.AllowMerge = False
            Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lblProjects, Me.ToolStripStatusLabel2, Me.lblBOs})
            Me.StatusStrip1.Location = New System.Drawing.Point(0, 585)
            Me.StatusStrip1.Name = "StatusStrip1"
            Me.StatusStrip1.Size = New System.Drawing.Size(844, 24)
            Me.StatusStrip1.TabIndex = 1
            Me.StatusStrip1.Text = "StatusStrip1"
            '
            'ToolStripStatusLabel1
            '
            Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
            Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(52, 19)
            Me.ToolStripStatusLabel1.Text = "Projects:"
            '
            'lblProjects
            '
            Me.lblProjects.Name = "lblProjects"
            Me.lblProjects.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
            Me.lblProjects.Size = New System.Drawing.Size(17, 19)
            Me.lblProjects.Text = "0"
            '
            'ToolStripStatusLabel2
            '
            Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
            Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
            Me.ToolStripStatusLabel2.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
            Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(106, 19)
            Me.ToolStripStatusLabel2.Text = "Business Objects:"
            '
            'lblBOs
            '
            Me.lblBOs.Name = "lblBOs"
            Me.lblBOs.Size = New System.Drawing.Size(13, 19)
            Me.lblBOs.Text = "0"
            '
            'imgList
            '
            Me.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
            Me.imgList.ImageSize = New System.Drawing.Size(16, 16)
            Me.imgList.TransparentColor = System.Drawing.Color.Transparent
            '
            'cmsFieldsList
            '
            Me.cmsFieldsList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsi_fl_Customize, Me.cmsi_fl_Clear})
            Me.cmsFieldsList.Name = "cmsFieldsList"
            Me.cmsFieldsList.Size = New System.Drawing.Size(182, 48)
            '
            'cmsi_fl_Customize
            '
            Me.cmsi_fl_Customize.Image = CType(resources.GetObject("cmsi_fl_Customize.Image"), System.Drawing.Image)
            Me.cmsi_fl_Customize.Name = "cmsi_fl_Customize"
            Me.cmsi_fl_Customize.Size = New System.Drawing.Size(181, 22)
            Me.cmsi_fl_Customize.Text = "Customize Field"
            '
            'cmsi_fl_Clear
            '
            Me.cmsi_fl_Clear.Image = CType(resources.GetObject("cmsi_fl_Clear.Image"), System.Drawing.Image)
            Me.cmsi_fl_Clear.Name = "cmsi_fl_Clear"
            Me.cmsi_fl_Clear.Size = New System.Drawing.Size(181, 22)
            Me.cmsi_fl_Clear.Text = "Clear Customization"
            '
            'GradientFormHeader2
            '
            Me.GradientFormHeader2.DetailText = "Associate table structures to business objects below."
            Me.GradientFormHeader2.Dock = System.Windows.Forms.DockStyle.Top
            Me.GradientFormHeader2.HeaderImage = CType(resources.GetObject("GradientFormHeader2.HeaderImage"), System.Drawing.Image)
            Me.GradientFormHeader2.Location = New System.Drawing.Point(0, 0)
            Me.GradientFormHeader2.Name = "GradientFormHeader2"
            Me.GradientFormHeader2.ParentContainer = Me
            Me.GradientFormHeader2.PropertyToLocalize = "Title"
            Me.GradientFormHeader2.Size = New System.Drawing.Size(844, 60)
            Me.GradientFormHeader2.TabIndex = 3
            Me.GradientFormHeader2.TabStop = False
            Me.GradientFormHeader2.Title = "StrataFrame Business Object Mapper"
            '
            '_Proj
            '
            Me._Proj.DeleteUsingStoredProcedure = True
            Me._Proj.InsertUsingStoredProcedure = True
            Me._Proj.ParentContainer = Me
            Me._Proj.RowVersionOrTimestampColumn = "proj_Version"
            Me._Proj.SynchronizingObject = Me
            Me._Proj.UpdateConcurrencyType = CType(4, VelmeNex.StrataFrame.Data.ConcurrencyTypeOptions)
            Me._Proj.UpdateUsingStoredProcedure = True
            '
            '_ProjItems
            '
            Me._ProjItems.DeleteUsingStoredProcedure = True
            Me._ProjItems.InsertUsingStoredProcedure = True
            Me._ProjItems.ParentBusinessObject = Me._Proj
            Me._ProjItems.ParentContainer = Me
            Me._ProjItems.RowVersionOrTimestampColumn = "pitem_Version"
            Me._ProjItems.SynchronizingObject = Me
            Me._ProjItems.UpdateConcurrencyType = CType(4, VelmeNex.StrataFrame.Data.ConcurrencyTypeOptions)
            Me._ProjItems.UpdateUsingStoredProcedure = True
            '
            '_ProjExceptions
            '
            Me._ProjExceptions.DeleteUsingStoredProcedure = True
            Me._ProjExceptions.InsertUsingStoredProcedure = True
            Me._ProjExceptions.ParentBusinessObject = Me._ProjItems
            Me._ProjExceptions.ParentContainer = Me
            Me._ProjExceptions.RowVersionOrTimestampColumn = "piex_Version"
            Me._ProjExceptions.SynchronizingObject = Me
            Me._ProjExceptions.UpdateConcurrencyType = CType(4, VelmeNex.StrataFrame.Data.ConcurrencyTypeOptions)
            Me._ProjExceptions.UpdateUsingStoredProcedure = True
            '
            '_ProjComputerTie
            '
            Me._ProjComputerTie.DeleteUsingStoredProcedure = True
            Me._ProjComputerTie.InsertUsingStoredProcedure = True
            Me._ProjComputerTie.ParentBusinessObject = Me._Proj
            Me._ProjComputerTie.ParentContainer = Me
            Me._ProjComputerTie.RowVersionOrTimestampColumn = "pct_Version"
            Me._ProjComputerTie.SynchronizingObject = Me
            Me._ProjComputerTie.UpdateConcurrencyType = CType(4, VelmeNex.StrataFrame.Data.ConcurrencyTypeOptions)
            Me._ProjComputerTie.UpdateUsingStoredProcedure = True
            '
            'cmsBOConfigured
            '
            Me.cmsBOConfigured.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsi_boc_BuildPartial, Me.cmsi_boc_properties})
            Me.cmsBOConfigured.Name = "cmsBOConfigured"
            Me.cmsBOConfigured.Size = New System.Drawing.Size(138, 48)
            '
            'cmsi_boc_BuildPartial
            '
            Me.cmsi_boc_BuildPartial.Image = CType(resources.GetObject("cmsi_boc_BuildPartial.Image"), System.Drawing.Image)
            Me.cmsi_boc_BuildPartial.Name = "cmsi_boc_BuildPartial"
            Me.cmsi_boc_BuildPartial.Size = New System.Drawing.Size(137, 22)
            Me.cmsi_boc_BuildPartial.Text = "Build Partial"
            '
            'cmsi_boc_properties
            '
            Me.cmsi_boc_properties.Image = CType(resources.GetObject("cmsi_boc_properties.Image"), System.Drawing.Image)
            Me.cmsi_boc_properties.Name = "cmsi_boc_properties"
            Me.cmsi_boc_properties.Size = New System.Drawing.Size(137, 22)
            Me.cmsi_boc_properties.Text = "Properties"
            '
            'cmsBOUnconfigured
            '
            Me.cmsBOUnconfigured.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsi_bouc_Configure})
            Me.cmsBOUnconfigured.Name = "cmsBOUnconfigured"
            Me.cmsBOUnconfigured.Size = New System.Drawing.Size(128, 26)
            '
            'cmsi_bouc_Configure
            '
            Me.cmsi_bouc_Configure.Image = CType(resources.GetObject("cmsi_bouc_Configure.Image"), System.Drawing.Image)
            Me.cmsi_bouc_Configure.Name = "cmsi_bouc_Configure"
            Me.cmsi_bouc_Configure.Size = New System.Drawing.Size(127, 22)
            Me.cmsi_bouc_Configure.Text = "Configure"
            '
            'cmsPUnconfigured
            '
            Me.cmsPUnconfigured.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsi_puc_Configure})
            Me.cmsPUnconfigured.Name = "cmsPUnconfigured"
            Me.cmsPUnconfigured.Size = New System.Drawing.Size(128, 26)
            '
            'cmsi_puc_Configure
            '
            Me.cmsi_puc_Configure.Image = CType(resources.GetObject("cmsi_puc_Configure.Image"), System.Drawing.Image)
            Me.cmsi_puc_Configure.Name = "cmsi_puc_Configure"
            Me.cmsi_puc_Configure.Size = New System.Drawing.Size(127, 22)
            Me.cmsi_puc_Configure.Text = "Configure"
            '
            'cmsPConfigured
            '
            Me.cmsPConfigured.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsi_pc_RebuildAll, Me.cmsi_pc_Properties})
            Me.cmsPConfigured.Name = "cmdPConfigured"
            Me.cmsPConfigured.Size = New System.Drawing.Size(173, 48)
            '
            'cmsi_pc_RebuildAll
            '
            Me.cmsi_pc_RebuildAll.Image = CType(resources.GetObject("cmsi_pc_RebuildAll.Image"), System.Drawing.Image)
            Me.cmsi_pc_RebuildAll.Name = "cmsi_pc_RebuildAll"
            Me.cmsi_pc_RebuildAll.Size = New System.Drawing.Size(172, 22)
            Me.cmsi_pc_RebuildAll.Text = "Rebuild All Partials"
            '
            'cmsi_pc_Properties
            '
            Me.cmsi_pc_Properties.Image = CType(resources.GetObject("cmsi_pc_Properties.Image"), System.Drawing.Image)
            Me.cmsi_pc_Properties.Name = "cmsi_pc_Properties"
            Me.cmsi_pc_Properties.Size = New System.Drawing.Size(172, 22)
            Me.cmsi_pc_Properties.Text = "Properties"
            '
            'SplitContainer1
            '
            Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
            Me.SplitContainer1.Name = "SplitContainer1"
            '
            'SplitContainer1.Panel1
            '
            Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
            '
            'SplitContainer1.Panel2
            '
            Me.SplitContainer1.Panel2.Controls.Add(Me.lvList)
            Me.SplitContainer1.Panel2.Controls.Add(Me.pnlFieldMessage)
            Me.SplitContainer1.Size = New System.Drawing.Size(844, 494)
            Me.SplitContainer1.SplitterDistance = 274
            Me.SplitContainer1.TabIndex = 2
            Me.SplitContainer1.Text = "SplitContainer1"
            '
            'SplitContainer2
            '
            Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
            Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
            Me.SplitContainer2.Name = "SplitContainer2"
            Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
            '
            'SplitContainer2.Panel1
            '
            Me.SplitContainer2.Panel1.Controls.Add(Me.tvProjects)
            '
            'SplitContainer2.Panel2
            '
            Me.SplitContainer2.Panel2.Controls.Add(Me.tiDetail)
            Me.SplitContainer2.Size = New System.Drawing.Size(274, 494)
            Me.SplitContainer2.SplitterDistance = 412
            Me.SplitContainer2.TabIndex = 1
            Me.SplitContainer2.Text = "SplitContainer2"
            '
            'tvProjects
            '
            Me.tvProjects.Dock = System.Windows.Forms.DockStyle.Fill
            Me.tvProjects.HideSelection = False
            Me.tvProjects.ImageIndex = 0
            Me.tvProjects.ImageList = Me.imgList
            Me.tvProjects.Location = New System.Drawing.Point(0, 0)
            Me.tvProjects.Name = "tvProjects"
            Me.tvProjects.SelectedImageIndex = 0
            Me.tvProjects.ShowNodeToolTips = True
            Me.tvProjects.Size = New System.Drawing.Size(274, 412)
            Me.tvProjects.StateImageList = Me.imgList
            Me.tvProjects.TabIndex = 0
            '
            'tiDetail
            '
            Me.tiDetail.DescriptionColumnWidth = 80
            Me.tiDetail.Dock = System.Windows.Forms.DockStyle.Fill
            Me.tiDetail.Font = New System.Drawing.Font("Tahoma", 8.25!)
            DetailWindowItem1.Description = "Source:"
            DetailWindowItem1.Name = "tiSource"
            DetailWindowItem1.Value = "..."
            DetailWindowItem2.Description = "Database:"
            DetailWindowItem2.Name = "tiDatabase"
            DetailWindowItem2.Value = "..."
            DetailWindowItem3.Description = "Table:"
            DetailWindowItem3.Name = "tiTable"
            DetailWindowItem3.Value = "..."
            Me.tiDetail.Items.AddRange(New VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem() {DetailWindowItem1, DetailWindowItem2, DetailWindowItem3})
            Me.tiDetail.Location = New System.Drawing.Point(0, 0)
            Me.tiDetail.Name = "tiDetail"
            Me.tiDetail.ParentContainer = Me
            Me.tiDetail.Size = New System.Drawing.Size(274, 78)
            Me.tiDetail.TabIndex = 0
            '
            'lvList
            '
            Me.lvList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIcon, Me.colFieldName, Me.colFieldType, Me.colSerialized, Me.colCustom, Me.colDeleted, Me.colNullType, Me.colTrimType, Me.colReadOnly, Me.colSecurityKey})
            Me.lvList.ContextMenuStrip = Me.cmsFieldsList
            Me.lvList.Dock = System.Windows.Forms.DockStyle.Fill
            Me.lvList.FullRowSelect = True
            Me.lvList.HideSelection = False
            Me.lvList.Location = New System.Drawing.Point(0, 0)
            Me.lvList.MultiSelect = False
            Me.lvList.Name = "lvList"
            Me.lvList.ShowItemToolTips = True
            Me.lvList.Size = New System.Drawing.Size(566, 494)
            Me.lvList.SmallImageList = Me.imgList
            Me.lvList.TabIndex = 1
            Me.lvList.UseCompatibleStateImageBehavior = False
            Me.lvList.View = System.Windows.Forms.View.Details
            '
            'colIcon
            '
            Me.colIcon.Name = "colIcon"
            Me.colIcon.Text = ""
            Me.colIcon.Width = 24
            '
            'colFieldName
            '
            Me.colFieldName.Name = "colFieldName"
            Me.colFieldName.Text = "Field Name"
            Me.colFieldName.Width = 140
            '
            'colFieldType
            '
            Me.colFieldType.Name = "colFieldType"
            Me.colFieldType.Text = "Field Data Type"
            Me.colFieldType.Width = 150
            '
            'colSerialized
            '
            Me.colSerialized.Name = "colSerialized"
            Me.colSerialized.Text = "Serialize"
            Me.colSerialized.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            Me.colSerialized.Width = 55
            '
            'colCustom
            '
            Me.colCustom.Name = "colCustom"
            Me.colCustom.Text = "Custom"
            Me.colCustom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            Me.colCustom.Width = 50
            '
            'colDeleted
            '
            Me.colDeleted.Text = "Allow Deleted"
            Me.colDeleted.Width = 80
            '
            'colNullType
            '
            Me.colNullType.Text = "Null Type"
            Me.colNullType.Width = 120
            '
            'colTrimType
            '
            Me.colTrimType.Text = "Trim Option"
            Me.colTrimType.Width = 75
            '
            'colReadOnly
            '
            Me.colReadOnly.Text = "ReadOnly"
            Me.colReadOnly.Width = 75
            '
            'colSecurityKey
            '
            Me.colSecurityKey.Text = "Security Key"
            Me.colSecurityKey.Width = 120
            '
            'pnlFieldMessage
            '
            Me.pnlFieldMessage.Controls.Add(Me.GroupBox2)
            Me.pnlFieldMessage.Controls.Add(Me.GroupBox1)
            Me.pnlFieldMessage.Dock = System.Windows.Forms.DockStyle.Fill
            Me.pnlFieldMessage.Location = New System.Drawing.Point(0, 0)
            Me.pnlFieldMessage.Name = "pnlFieldMessage"
            Me.pnlFieldMessage.Size = New System.Drawing.Size(566, 494)
            Me.pnlFieldMessage.TabIndex = 2
            Me.pnlFieldMessage.Visible = False
            '
            'GroupBox2
            '
            Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.GroupBox2.Controls.Add(Me.lnkProjectProperties)
            Me.GroupBox2.Controls.Add(Me.lnkBO)
            Me.GroupBox2.Controls.Add(Me.lnkProject)
            Me.GroupBox2.Location = New System.Drawing.Point(7, 123)
            Me.GroupBox2.Name = "GroupBox2"
            Me.GroupBox2.Size = New System.Drawing.Size(550, 78)
            Me.GroupBox2.TabIndex = 2
            Me.GroupBox2.TabStop = False
            Me.GroupBox2.Text = "Actions"
            '
            'lnkProjectProperties
            '
            Me.lnkProjectProperties.AutoSize = True
            Me.lnkProjectProperties.Enabled = False
            Me.lnkProjectProperties.Location = New System.Drawing.Point(10, 38)
            Me.lnkProjectProperties.Name = "lnkProjectProperties"
            Me.lnkProjectProperties.Size = New System.Drawing.Size(124, 13)
            Me.lnkProjectProperties.TabIndex = 2
            Me.lnkProjectProperties.TabStop = True
            Me.lnkProjectProperties.Text = "Modify Project Properties"
            '
            'lnkBO
            '
            Me.lnkBO.AutoSize = True
            Me.lnkBO.Enabled = False
            Me.lnkBO.Location = New System.Drawing.Point(10, 57)
            Me.lnkBO.Name = "lnkBO"
            Me.lnkBO.Size = New System.Drawing.Size(131, 13)
            Me.lnkBO.TabIndex = 1
            Me.lnkBO.TabStop = True
            Me.lnkBO.Text = "Configure Business Object"
            '
            'lnkProject
            '
            Me.lnkProject.AutoSize = True
            Me.lnkProject.Enabled = False
            Me.lnkProject.Location = New System.Drawing.Point(10, 19)
            Me.lnkProject.Name = "lnkProject"
            Me.lnkProject.Size = New System.Drawing.Size(88, 13)
            Me.lnkProject.TabIndex = 0
            Me.lnkProject.TabStop = True
            Me.lnkProject.Text = "Configure Project"
            '
            'GroupBox1
            '
            Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.GroupBox1.Controls.Add(Me.txtMessage)
            Me.GroupBox1.Location = New System.Drawing.Point(7, 7)
            Me.GroupBox1.Name = "GroupBox1"
            Me.GroupBox1.Size = New System.Drawing.Size(550, 110)
            Me.GroupBox1.TabIndex = 1
            Me.GroupBox1.TabStop = False
            Me.GroupBox1.Text = "Message"
            '
            'txtMessage
            '
            Me.txtMessage.BackColor = System.Drawing.SystemColors.Control
            Me.txtMessage.Dock = System.Windows.Forms.DockStyle.Fill
            Me.txtMessage.Location = New System.Drawing.Point(3, 16)
            Me.txtMessage.Multiline = True
            Me.txtMessage.Name = "txtMessage"
            Me.txtMessage.ReadOnly = True
            Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            Me.txtMessage.ShortcutsEnabled = False
            Me.txtMessage.Size = New System.Drawing.Size(544, 91)
            Me.txtMessage.TabIndex = 0
            Me.txtMessage.TabStop = False
            Me.txtMessage.Text = "Populating tree view..."
            '
            'tsProjects
            '
            Me.tsProjects.Dock = System.Windows.Forms.DockStyle.None
            Me.tsProjects.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
            Me.tsProjects.ImageScalingSize = New System.Drawing.Size(24, 24)
            Me.tsProjects.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdRefresh, Me.ToolStripSeparator4, Me.cmdRebuildAll, Me.ToolStripSeparator1, Me.cmdDeleteConfiguration, Me.ToolStripSeparator2, Me.cmdWizard, Me.cmdCustomize, Me.cmdClearCustomize, Me.ToolStripSeparator3, Me.cmdProperties})
            Me.tsProjects.Location = New System.Drawing.Point(0, 0)
            Me.tsProjects.Name = "tsProjects"
            Me.tsProjects.Size = New System.Drawing.Size(844, 31)
            Me.tsProjects.Stretch = True
            Me.tsProjects.TabIndex = 1
            Me.tsProjects.Text = "ToolStrip1"
            '
            'cmdRefresh
            '
            Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
            Me.cmdRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
            Me.cmdRefresh.Name = "cmdRefresh"
            Me.cmdRefresh.Size = New System.Drawing.Size(74, 28)
            Me.cmdRefresh.Text = "Refresh"
            '
            'ToolStripSeparator4
            '
            Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
            Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
            '
            'cmdRebuildAll
            '
            Me.cmdRebuildAll.Image = CType(resources.GetObject("cmdRebuildAll.Image"), System.Drawing.Image)
            Me.cmdRebuildAll.ImageTransparentColor = System.Drawing.Color.Magenta
            Me.cmdRebuildAll.Name = "cmdRebuildAll"
            Me.cmdRebuildAll.Size = New System.Drawing.Size(92, 28)
            Me.cmdRebuildAll.Text = "Rebuild All"
            '
            'ToolStripSeparator1
            '
            Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
            Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
            '
            'cmdDeleteConfiguration
            '
            Me.cmdDeleteConfiguration.Image = CType(resources.GetObject("cmdDeleteConfiguration.Image"), System.Drawing.Image)
            Me.cmdDeleteConfiguration.ImageTransparentColor = System.Drawing.Color.Magenta
            Me.cmdDeleteConfiguration.Name = "cmdDeleteConfiguration"
            Me.cmdDeleteConfiguration.Size = New System.Drawing.Size(107, 28)
            Me.cmdDeleteConfiguration.Text = "Delete Config"
            Me.cmdDeleteConfiguration.ToolTipText = "Delete Configuration"
            '
            'ToolStripSeparator2
            '
            Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
            Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
            '
            'cmdWizard
            '
            Me.cmdWizard.Image = CType(resources.GetObject("cmdWizard.Image"), System.Drawing.Image)
            Me.cmdWizard.ImageTransparentColor = System.Drawing.Color.Magenta
            Me.cmdWizard.Name = "cmdWizard"
            Me.cmdWizard.Size = New System.Drawing.Size(130, 28)
            Me.cmdWizard.Text = "Customize Wizard"
            '
            'cmdCustomize
            '
            Me.cmdCustomize.Enabled = False
            Me.cmdCustomize.Image = CType(resources.GetObject("cmdCustomize.Image"), System.Drawing.Image)
            Me.cmdCustomize.ImageTransparentColor = System.Drawing.Color.Magenta
            Me.cmdCustomize.Name = "cmdCustomize"
            Me.cmdCustomize.Size = New System.Drawing.Size(91, 28)
            Me.cmdCustomize.Text = "Customize"
            Me.cmdCustomize.ToolTipText = "Customize the field properties"
            '
            'cmdClearCustomize
            '
            Me.cmdClearCustomize.Enabled = False
            Me.cmdClearCustomize.Image = CType(resources.GetObject("cmdClearCustomize.Image"), System.Drawing.Image)
            Me.cmdClearCustomize.ImageTransparentColor = System.Drawing.Color.Magenta
            Me.cmdClearCustomize.Name = "cmdClearCustomize"
            Me.cmdClearCustomize.Size = New System.Drawing.Size(62, 28)
            Me.cmdClearCustomize.Text = "Clear"
            Me.cmdClearCustomize.ToolTipText = "Clear customization associated with the field"
            '
            'ToolStripSeparator3
            '
            Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
            Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
            '
            'cmdProperties
            '
            Me.cmdProperties.Enabled = False
            Me.cmdProperties.Image = CType(resources.GetObject("cmdProperties.Image"), System.Drawing.Image)
            Me.cmdProperties.ImageTransparentColor = System.Drawing.Color.Magenta
            Me.cmdProperties.Name = "cmdProperties"
            Me.cmdProperties.Size = New System.Drawing.Size(88, 28)
            Me.cmdProperties.Text = "Properties"
            '
            'ToolStripContainer1
            '
            '
            'ToolStripContainer1.ContentPanel
            '
            Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
            Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(844, 494)
            Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 60)
            Me.ToolStripContainer1.Name = "ToolStripContainer1"
            Me.ToolStripContainer1.Size = New System.Drawing.Size(844, 525)
            Me.ToolStripContainer1.TabIndex = 5
            Me.ToolStripContainer1.Text = "ToolStripContainer1"
            '
            'ToolStripContainer1.TopToolStripPanel
            '
            Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsProjects)
            '
            'MyWaitWindow
            '
            Me.MyWaitWindow.AutoSizeForm = True
            Me.MyWaitWindow.DisplayTitle = True
            Me.MyWaitWindow.Message = ""
            Me.MyWaitWindow.MessageFont = New System.Drawing.Font("Arial", 9.0!)
            Me.MyWaitWindow.ShowInScreen = False
            Me.MyWaitWindow.SynchronizingObject = Me
            Me.MyWaitWindow.Title = ""
            Me.MyWaitWindow.TitleFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
            Me.MyWaitWindow.WaitWindowLocation = CType(2, VelmeNex.StrataFrame.Messaging.MessagingCardinalPosition)
            '
            'tmLoad
            '
            Me.tmLoad.Interval = 20
            '
            'bwScanProjects
            '
            Me.bwScanProjects.WorkerReportsProgress = True
            Me.bwScanProjects.WorkerSupportsCancellation = True
            '
            'pnlLoading
            '
            Me.pnlLoading.Controls.Add(Me.prgScan)
            Me.pnlLoading.Controls.Add(Me.lblProject)
            Me.pnlLoading.Controls.Add(Me.Label1)
            Me.pnlLoading.Dock = System.Windows.Forms.DockStyle.Fill
            Me.pnlLoading.Location = New System.Drawing.Point(0, 60)
            Me.pnlLoading.Name = "pnlLoading"
            Me.pnlLoading.RenderAsSolidBackground = True
            Me.pnlLoading.Size = New System.Drawing.Size(844, 525)
            Me.pnlLoading.TabIndex = 6
            Me.pnlLoading.Visible = False
            '
            'Label1
            '
            Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label1.IgnoreManageReadOnlyState = True
            Me.Label1.Location = New System.Drawing.Point(294, 222)
            Me.Label1.Name = "Label1"
            Me.Label1.ParentContainer = Me
            Me.Label1.Size = New System.Drawing.Size(233, 23)
            Me.Label1.TabIndex = 0
            Me.Label1.Text = "Scanning Projects"
            Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'lblProject
            '
            Me.lblProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblProject.IgnoreManageReadOnlyState = True
            Me.lblProject.Location = New System.Drawing.Point(175, 245)
            Me.lblProject.Name = "lblProject"
            Me.lblProject.ParentContainer = Me
            Me.lblProject.Size = New System.Drawing.Size(470, 19)
            Me.lblProject.TabIndex = 1
            Me.lblProject.Text = "..."
            Me.lblProject.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'prgScan
            '
            Me.prgScan.Location = New System.Drawing.Point(248, 273)
            Me.prgScan.Name = "prgScan"
            Me.prgScan.Size = New System.Drawing.Size(324, 11)
            Me.prgScan.TabIndex = 2
            '
            'PartialClassBuilderDialog
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(844, 609)
            Me.Controls.Add(Me.pnlLoading)
            Me.Controls.Add(Me.ToolStripContainer1)
            Me.Controls.Add(Me.StatusStrip1)
            Me.Controls.Add(Me.GradientFormHeader2)
            Me.DoubleBuffered = True
            Me.ErrorProviderBlinkStyle = System.Windows.Forms.ErrorBlinkStyle.BlinkIfDifferentError
            Me.ErrorProviderIconAlignment = System.Windows.Forms.ErrorIconAlignment.MiddleRight
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.Name = "PartialClassBuilderDialog"
            Me.PrimaryBusinessObject = Me._Proj
            Me.RegistryRepositoryKey = "HKEY_LOCAL_MACHINE\Software\VelmeNex\Mapper"
            Me.ShowInTaskbar = True
            Me.Text = "Business Object Mapper"
            Me.StatusStrip1.ResumeLayout(False)
            Me.StatusStrip1.PerformLayout()
            Me.cmsFieldsList.ResumeLayout(False)
            Me.cmsBOConfigured.ResumeLayout(False)
            Me.cmsBOUnconfigured.ResumeLayout(False)
            Me.cmsPUnconfigured.ResumeLayout(False)
            Me.cmsPConfigured.ResumeLayout(False)
            Me.SplitContainer1.Panel1.ResumeLayout(False)
            Me.SplitContainer1.Panel2.ResumeLayout(False)
            CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.SplitContainer1.ResumeLayout(False)
            Me.SplitContainer2.Panel1.ResumeLayout(False)
            Me.SplitContainer2.Panel2.ResumeLayout(False)
            CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
            Me.SplitContainer2.ResumeLayout(False)
            Me.pnlFieldMessage.ResumeLayout(False)
            Me.GroupBox2.ResumeLayout(False)
            Me.GroupBox2.PerformLayout()
            Me.GroupBox1.ResumeLayout(False)
            Me.GroupBox1.PerformLayout()
            Me.tsProjects.ResumeLayout(False)
            Me.tsProjects.PerformLayout()
            Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
            Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
            Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
            Me.ToolStripContainer1.ResumeLayout(False)
            Me.ToolStripContainer1.PerformLayout()
            Me.pnlLoading.ResumeLayout(False)
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

    End Class

End Namespace
