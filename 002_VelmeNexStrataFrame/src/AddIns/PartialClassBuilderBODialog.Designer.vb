Namespace AddIns
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartialClassBuilderBODialog
    Inherits VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm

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
        Dim DetailWindowItem1 As VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem = New VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem()
        Dim DetailWindowItem2 As VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem = New VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem()
        Dim DetailWindowItem3 As VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem = New VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem()
        Dim DetailWindowItem4 As VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem = New VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem()
        Dim DetailWindowItem5 As VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem = New VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartialClassBuilderBODialog))
        Me.grpOverridePK = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox()
        Me.cmdOverridePK = New VelmeNex.StrataFrame.UI.Windows.Forms.Button()
        Me.txtOverridePK = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox()
        Me.ProjectItems = New VelmeNex.StrataFrame.AddIns.DTEproject_itemsBO(Me.components)
        Me.chkOverridePK = New VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox()
        Me.grpDBSettings = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox()
        Me.tdWindow = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedDetailWindow()
        Me.RadioButtonGroup1 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButtonGroup()
        Me.RadioButton1 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton()
        Me.RadioButton2 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton()
        Me.RadioButton5 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton()
        Me.RadioButton6 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton()
        Me.opDB2 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton()
        Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.grpFileSettings = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox()
        Me.txtFileName = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox()
        Me.Label6 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label()
        Me.cmdCancel = New VelmeNex.StrataFrame.UI.Windows.Forms.Button()
        Me.cmdOK = New VelmeNex.StrataFrame.UI.Windows.Forms.Button()
        Me.pnlDetail = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox()
        Me.txtConnStringOverride = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboChangedEvents = New VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox()
        Me.cboChangingEvents = New VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox()
        Me.cboAccessingEvents = New VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lnkAdvanced = New System.Windows.Forms.LinkLabel()
        Me.RadioButton3 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton()
        Me.RadioButton4 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton()
        Me.cmdSource = New VelmeNex.StrataFrame.UI.Windows.Forms.Button()
        Me.grpOverridePK.SuspendLayout()
        Me.grpDBSettings.SuspendLayout()
        Me.RadioButtonGroup1.SuspendLayout()
        Me.grpFileSettings.SuspendLayout()
        Me.pnlDetail.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpOverridePK
        '
        Me.grpOverridePK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpOverridePK.Controls.Add(Me.cmdOverridePK)
        Me.grpOverridePK.Controls.Add(Me.txtOverridePK)
        Me.grpOverridePK.ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.Never
        Me.grpOverridePK.IgnoreManageReadOnlyState = True
        Me.grpOverridePK.Location = New System.Drawing.Point(0, 3)
        Me.grpOverridePK.Name = "grpOverridePK"
        Me.grpOverridePK.ParentContainer = Me
        Me.grpOverridePK.Size = New System.Drawing.Size(507, 50)
        Me.grpOverridePK.TabIndex = 0
        Me.grpOverridePK.TabStop = False
        '
        'cmdOverridePK
        '
        Me.cmdOverridePK.ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.Never
        Me.cmdOverridePK.Enabled = False
        Me.cmdOverridePK.Location = New System.Drawing.Point(471, 17)
        Me.cmdOverridePK.Name = "cmdOverridePK"
        Me.cmdOverridePK.ParentContainer = Me
        Me.cmdOverridePK.Size = New System.Drawing.Size(27, 22)
        Me.cmdOverridePK.TabIndex = 10
        Me.cmdOverridePK.Text = "..."
        '
        'txtOverridePK
        '
        Me.txtOverridePK.BindingEditable = True
        Me.txtOverridePK.BindingField = "pitem_primarykeydefinition"
        Me.txtOverridePK.BusinessObject = Me.ProjectItems
        Me.txtOverridePK.BusinessObjectEvaluated = True
        Me.txtOverridePK.IgnoreManageReadOnlyState = True
        Me.txtOverridePK.Location = New System.Drawing.Point(12, 18)
        Me.txtOverridePK.Name = "txtOverridePK"
        Me.txtOverridePK.ReadOnly = True
        Me.txtOverridePK.Size = New System.Drawing.Size(453, 20)
        Me.txtOverridePK.TabIndex = 9
        '
        'ProjectItems
        '
        Me.ProjectItems.DeleteUsingStoredProcedure = True
        Me.ProjectItems.InsertUsingStoredProcedure = True
        Me.ProjectItems.ParentContainer = Me
        Me.ProjectItems.RowVersionOrTimestampColumn = "pitem_Version"
        Me.ProjectItems.SynchronizingObject = Me
        Me.ProjectItems.UpdateConcurrencyType = VelmeNex.StrataFrame.Data.ConcurrencyTypeOptions.OptimisticRowVersion
        Me.ProjectItems.UpdateUsingStoredProcedure = True
        '
        'chkOverridePK
        '
        Me.chkOverridePK.AutoSize = True
        Me.chkOverridePK.BindingField = "pitem_overridepk"
        Me.chkOverridePK.BusinessObject = Me.ProjectItems
        Me.chkOverridePK.BusinessObjectEvaluated = True
        Me.chkOverridePK.Location = New System.Drawing.Point(10, 1)
        Me.chkOverridePK.Name = "chkOverridePK"
        Me.chkOverridePK.ParentContainer = Me
        Me.chkOverridePK.Size = New System.Drawing.Size(188, 17)
        Me.chkOverridePK.TabIndex = 8
        Me.chkOverridePK.Text = "Override Primary Key Specification"
        '
        'grpDBSettings
        '
        Me.grpDBSettings.Controls.Add(Me.tdWindow)
        Me.grpDBSettings.Controls.Add(Me.RadioButtonGroup1)
        Me.grpDBSettings.ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.Never
        Me.grpDBSettings.IgnoreManageReadOnlyState = True
        Me.grpDBSettings.Location = New System.Drawing.Point(8, 66)
        Me.grpDBSettings.Name = "grpDBSettings"
        Me.grpDBSettings.ParentContainer = Me
        Me.grpDBSettings.Size = New System.Drawing.Size(507, 127)
        Me.grpDBSettings.TabIndex = 2
        Me.grpDBSettings.TabStop = False
        Me.grpDBSettings.Text = "Business Object Structure Source"
        '
        'tdWindow
        '
        Me.tdWindow.DescriptionColumnWidth = 115
        Me.tdWindow.Font = New System.Drawing.Font("Tahoma", 8.25!)
        DetailWindowItem1.Description = "Class:"
        DetailWindowItem1.Name = "tdiClass"
        DetailWindowItem1.Value = "..."
        DetailWindowItem2.Description = "Profile:"
        DetailWindowItem2.Name = "tdiProfile"
        DetailWindowItem2.Value = "..."
        DetailWindowItem3.Description = "Database:"
        DetailWindowItem3.Name = "tdiDatabase"
        DetailWindowItem3.Value = "..."
        DetailWindowItem4.Description = "Table:"
        DetailWindowItem4.Name = "tdiTable"
        DetailWindowItem4.Value = "..."
        DetailWindowItem5.Description = "Schema:"
        DetailWindowItem5.Name = "tdiSchema"
        DetailWindowItem5.Value = "..."
        Me.tdWindow.Items.AddRange(New VelmeNex.StrataFrame.UI.Windows.Forms.DetailWindowItem() {DetailWindowItem1, DetailWindowItem2, DetailWindowItem3, DetailWindowItem4, DetailWindowItem5})
        Me.tdWindow.Location = New System.Drawing.Point(12, 19)
        Me.tdWindow.Name = "tdWindow"
        Me.tdWindow.ParentContainer = Me
        Me.tdWindow.Size = New System.Drawing.Size(306, 98)
        Me.tdWindow.TabIndex = 5
        '
        'RadioButtonGroup1
        '
        Me.RadioButtonGroup1.BindingField = "pitem_structuretype"
        Me.RadioButtonGroup1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RadioButtonGroup1.BusinessObject = Me.ProjectItems
        Me.RadioButtonGroup1.BusinessObjectEvaluated = True
        Me.RadioButtonGroup1.Controls.Add(Me.RadioButton1)
        Me.RadioButtonGroup1.Controls.Add(Me.RadioButton2)
        Me.RadioButtonGroup1.Controls.Add(Me.RadioButton5)
        Me.RadioButtonGroup1.Controls.Add(Me.RadioButton6)
        Me.RadioButtonGroup1.Controls.Add(Me.opDB2)
        Me.RadioButtonGroup1.Location = New System.Drawing.Point(323, 19)
        Me.RadioButtonGroup1.Name = "RadioButtonGroup1"
        Me.RadioButtonGroup1.Size = New System.Drawing.Size(175, 98)
        Me.RadioButtonGroup1.TabIndex = 0
        Me.RadioButtonGroup1.Value = 0
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(3, 0)
        Me.RadioButton1.MyValue = 1
        Me.RadioButton1.MyValueInitialized = True
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.ParentContainer = Me
        Me.RadioButton1.Size = New System.Drawing.Size(165, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.Text = "Database Deployment Toolkit"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(3, 17)
        Me.RadioButton2.MyValue = 0
        Me.RadioButton2.MyValueInitialized = True
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.ParentContainer = Me
        Me.RadioButton2.Size = New System.Drawing.Size(80, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "SQL Server"
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(3, 34)
        Me.RadioButton5.MyValue = 2
        Me.RadioButton5.MyValueInitialized = True
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.ParentContainer = Me
        Me.RadioButton5.Size = New System.Drawing.Size(56, 17)
        Me.RadioButton5.TabIndex = 2
        Me.RadioButton5.Text = "Oracle"
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(3, 51)
        Me.RadioButton6.MyValue = 3
        Me.RadioButton6.MyValueInitialized = True
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.ParentContainer = Me
        Me.RadioButton6.Size = New System.Drawing.Size(64, 17)
        Me.RadioButton6.TabIndex = 3
        Me.RadioButton6.Text = "OLE DB"
        '
        'opDB2
        '
        Me.opDB2.AutoSize = True
        Me.opDB2.Location = New System.Drawing.Point(3, 68)
        Me.opDB2.MyValue = 4
        Me.opDB2.MyValueInitialized = True
        Me.opDB2.Name = "opDB2"
        Me.opDB2.ParentContainer = Me
        Me.opDB2.Size = New System.Drawing.Size(46, 17)
        Me.opDB2.TabIndex = 4
        Me.opDB2.Text = "DB2"
        '
        'GradientFormHeader1
        '
        Me.GradientFormHeader1.DetailText = "Please enter the business object's properties below"
        Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GradientFormHeader1.HeaderImage = CType(resources.GetObject("GradientFormHeader1.HeaderImage"), System.Drawing.Image)
        Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
        Me.GradientFormHeader1.Name = "GradientFormHeader1"
        Me.GradientFormHeader1.ParentContainer = Me
        Me.GradientFormHeader1.PropertyToLocalize = "Title"
        Me.GradientFormHeader1.Size = New System.Drawing.Size(525, 60)
        Me.GradientFormHeader1.TabIndex = 2
        Me.GradientFormHeader1.TabStop = False
        Me.GradientFormHeader1.Title = "Business Object Properties"
        '
        'grpFileSettings
        '
        Me.grpFileSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFileSettings.Controls.Add(Me.txtFileName)
        Me.grpFileSettings.Controls.Add(Me.Label6)
        Me.grpFileSettings.ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.Never
        Me.grpFileSettings.IgnoreManageReadOnlyState = True
        Me.grpFileSettings.Location = New System.Drawing.Point(0, 175)
        Me.grpFileSettings.Name = "grpFileSettings"
        Me.grpFileSettings.ParentContainer = Me
        Me.grpFileSettings.Size = New System.Drawing.Size(507, 48)
        Me.grpFileSettings.TabIndex = 1
        Me.grpFileSettings.TabStop = False
        Me.grpFileSettings.Text = "File Settings"
        '
        'txtFileName
        '
        Me.txtFileName.BindingEditable = True
        Me.txtFileName.BindingField = "pitem_filename"
        Me.txtFileName.BusinessObject = Me.ProjectItems
        Me.txtFileName.BusinessObjectEvaluated = True
        Me.txtFileName.Location = New System.Drawing.Point(80, 18)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(417, 20)
        Me.txtFileName.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.Never
        Me.Label6.IgnoreManageReadOnlyState = True
        Me.Label6.Location = New System.Drawing.Point(21, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.ParentContainer = Me
        Me.Label6.Size = New System.Drawing.Size(57, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "File Name:"
        '
        'cmdCancel
        '
        Me.cmdCancel.ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.Never
        Me.cmdCancel.Location = New System.Drawing.Point(440, 208)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.ParentContainer = Me
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.Never
        Me.cmdOK.Location = New System.Drawing.Point(359, 208)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.ParentContainer = Me
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        '
        'pnlDetail
        '
        Me.pnlDetail.Controls.Add(Me.chkOverridePK)
        Me.pnlDetail.Controls.Add(Me.GroupBox2)
        Me.pnlDetail.Controls.Add(Me.grpFileSettings)
        Me.pnlDetail.Controls.Add(Me.GroupBox1)
        Me.pnlDetail.Controls.Add(Me.grpOverridePK)
        Me.pnlDetail.Location = New System.Drawing.Point(8, 244)
        Me.pnlDetail.Name = "pnlDetail"
        Me.pnlDetail.Size = New System.Drawing.Size(507, 277)
        Me.pnlDetail.TabIndex = 6
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.txtConnStringOverride)
        Me.GroupBox2.ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.Never
        Me.GroupBox2.IgnoreManageReadOnlyState = True
        Me.GroupBox2.Location = New System.Drawing.Point(0, 229)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.ParentContainer = Me
        Me.GroupBox2.Size = New System.Drawing.Size(507, 48)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Connection String Override (overrides the project connection string)"
        '
        'txtConnStringOverride
        '
        Me.txtConnStringOverride.BindingEditable = True
        Me.txtConnStringOverride.BindingField = "pitem_connstringoverride"
        Me.txtConnStringOverride.BusinessObject = Me.ProjectItems
        Me.txtConnStringOverride.BusinessObjectEvaluated = True
        Me.txtConnStringOverride.Location = New System.Drawing.Point(12, 18)
        Me.txtConnStringOverride.Name = "txtConnStringOverride"
        Me.txtConnStringOverride.Size = New System.Drawing.Size(485, 20)
        Me.txtConnStringOverride.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboChangedEvents)
        Me.GroupBox1.Controls.Add(Me.cboChangingEvents)
        Me.GroupBox1.Controls.Add(Me.cboAccessingEvents)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 59)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(507, 110)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Property Accessing / Changing / Changed Events"
        '
        'cboChangedEvents
        '
        Me.cboChangedEvents.BindingField = "pitem_changedevents"
        Me.cboChangedEvents.BusinessObject = Me.ProjectItems
        Me.cboChangedEvents.BusinessObjectEvaluated = True
        Me.cboChangedEvents.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChangedEvents.FormattingEnabled = True
        Me.cboChangedEvents.Location = New System.Drawing.Point(156, 76)
        Me.cboChangedEvents.Name = "cboChangedEvents"
        Me.cboChangedEvents.ParentContainer = Me
        Me.cboChangedEvents.Size = New System.Drawing.Size(342, 21)
        Me.cboChangedEvents.TabIndex = 6
        '
        'cboChangingEvents
        '
        Me.cboChangingEvents.BindingField = "pitem_changingevents"
        Me.cboChangingEvents.BusinessObject = Me.ProjectItems
        Me.cboChangingEvents.BusinessObjectEvaluated = True
        Me.cboChangingEvents.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChangingEvents.FormattingEnabled = True
        Me.cboChangingEvents.Location = New System.Drawing.Point(156, 49)
        Me.cboChangingEvents.Name = "cboChangingEvents"
        Me.cboChangingEvents.ParentContainer = Me
        Me.cboChangingEvents.Size = New System.Drawing.Size(342, 21)
        Me.cboChangingEvents.TabIndex = 5
        '
        'cboAccessingEvents
        '
        Me.cboAccessingEvents.BindingField = "pitem_accessingevents"
        Me.cboAccessingEvents.BusinessObject = Me.ProjectItems
        Me.cboAccessingEvents.BusinessObjectEvaluated = True
        Me.cboAccessingEvents.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccessingEvents.FormattingEnabled = True
        Me.cboAccessingEvents.Location = New System.Drawing.Point(156, 22)
        Me.cboAccessingEvents.Name = "cboAccessingEvents"
        Me.cboAccessingEvents.ParentContainer = Me
        Me.cboAccessingEvents.Size = New System.Drawing.Size(342, 21)
        Me.cboAccessingEvents.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(17, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(138, 21)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Property Changed Events:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(17, 49)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(138, 21)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Property Changing Events:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(17, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Property Accessing Events:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lnkAdvanced
        '
        Me.lnkAdvanced.AutoSize = True
        Me.lnkAdvanced.Location = New System.Drawing.Point(8, 218)
        Me.lnkAdvanced.Name = "lnkAdvanced"
        Me.lnkAdvanced.Size = New System.Drawing.Size(134, 13)
        Me.lnkAdvanced.TabIndex = 7
        Me.lnkAdvanced.TabStop = True
        Me.lnkAdvanced.Text = "Show Advanced Options >"
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(0, 24)
        Me.RadioButton3.MyValue = 2
        Me.RadioButton3.MyValueInitialized = True
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.ParentContainer = Me
        Me.RadioButton3.Size = New System.Drawing.Size(104, 24)
        Me.RadioButton3.TabIndex = 1
        Me.RadioButton3.Text = "Option 2"
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(0, 24)
        Me.RadioButton4.MyValue = 3
        Me.RadioButton4.MyValueInitialized = True
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.ParentContainer = Me
        Me.RadioButton4.Size = New System.Drawing.Size(104, 24)
        Me.RadioButton4.TabIndex = 2
        Me.RadioButton4.Text = "Option 2"
        '
        'cmdSource
        '
        Me.cmdSource.ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.Never
        Me.cmdSource.Location = New System.Drawing.Point(417, 155)
        Me.cmdSource.Name = "cmdSource"
        Me.cmdSource.ParentContainer = Me
        Me.cmdSource.Size = New System.Drawing.Size(84, 23)
        Me.cmdSource.TabIndex = 8
        Me.cmdSource.Text = "Select Source"
        '
        'PartialClassBuilderBODialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(525, 531)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdSource)
        Me.Controls.Add(Me.lnkAdvanced)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GradientFormHeader1)
        Me.Controls.Add(Me.grpDBSettings)
        Me.Controls.Add(Me.pnlDetail)
        Me.DoubleBuffered = True
        Me.Name = "PartialClassBuilderBODialog"
        Me.PrimaryBusinessObject = Me.ProjectItems
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ChrW(160)
        Me.grpOverridePK.ResumeLayout(False)
        Me.grpOverridePK.PerformLayout()
        Me.grpDBSettings.ResumeLayout(False)
        Me.RadioButtonGroup1.ResumeLayout(False)
        Me.RadioButtonGroup1.PerformLayout()
        Me.grpFileSettings.ResumeLayout(False)
        Me.grpFileSettings.PerformLayout()
        Me.pnlDetail.ResumeLayout(False)
        Me.pnlDetail.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpOverridePK As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Friend WithEvents grpDBSettings As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Friend WithEvents GradientFormHeader1 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents grpFileSettings As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Friend WithEvents txtFileName As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Label6 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents cmdCancel As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents cmdOK As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents ProjectItems As VelmeNex.StrataFrame.AddIns.DTEproject_itemsBO
    Friend WithEvents RadioButtonGroup1 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButtonGroup
    Friend WithEvents RadioButton1 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Friend WithEvents tdWindow As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedDetailWindow
    Friend WithEvents RadioButton5 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Friend WithEvents pnlDetail As System.Windows.Forms.Panel
    Friend WithEvents lnkAdvanced As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboAccessingEvents As VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
    Friend WithEvents cboChangedEvents As VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
    Friend WithEvents cboChangingEvents As VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Friend WithEvents txtConnStringOverride As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents chkOverridePK As VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
    Friend WithEvents cmdOverridePK As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents txtOverridePK As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents opDB2 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Friend WithEvents cmdSource As VelmeNex.StrataFrame.UI.Windows.Forms.Button

End Class

End Namespace
