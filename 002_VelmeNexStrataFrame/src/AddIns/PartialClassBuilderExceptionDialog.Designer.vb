Namespace AddIns
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartialClassBuilderExceptionDialog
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
        Me.components = New System.ComponentModel.Container
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartialClassBuilderExceptionDialog))
        Me.Exceptions = New VelmeNex.StrataFrame.AddIns.DTEproject_item_exceptionsBO(Me.components)
        Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.GroupBox1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
        Me.Label5 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label
        Me.GroupBox2 = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
        Me.chkCreateDescriptor = New VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
        Me.chkReadOnly = New VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
        Me.txtNullReplacement = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
        Me.chkDeleted = New VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
        Me.Label4 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label
        Me.chkCustomCode = New VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
        Me.Label1 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label
        Me.chkSerialized = New VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
        Me.cboTrimOptions = New VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
        Me.cboNullType = New VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
        Me.Label3 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label
        Me.Label2 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label
        Me.cmdSecurityKeyBrowse = New System.Windows.Forms.Button
        Me.cmdBrowseDataType = New System.Windows.Forms.Button
        Me.txtSecurityKey = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
        Me.txtDataType = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
        Me.cmdCancel = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.cmdOK = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.cmCode = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmCode_Undo = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCode_Redo = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCode_Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmCode_Cut = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCode_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCode_CopyAll = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCode_Paste = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCode_Clear = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCode_Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.cmCode_SelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox3 = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
        Me.Label6 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label
        Me.Textbox1 = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabGeneral = New System.Windows.Forms.TabPage
        Me.tabCustom = New System.Windows.Forms.TabPage
        Me.SyntaxEditorLineNumbers1 = New VelmeNex.StrataFrame.UI.Windows.Forms.SyntaxEditorLineNumbers
        Me.txtCustomCode = New VelmeNex.StrataFrame.UI.Windows.Forms.SyntaxEditor
        Me.GroupBox1.SuspendLayout()
        Me.cmCode.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabCustom.SuspendLayout()
        Me.SuspendLayout()
        '
        'Exceptions
        '
        Me.Exceptions.DeleteUsingStoredProcedure = True
        Me.Exceptions.InsertUsingStoredProcedure = True
        Me.Exceptions.ParentContainer = Me
        Me.Exceptions.RowVersionOrTimestampColumn = "piex_Version"
        Me.Exceptions.SynchronizingObject = Me
        Me.Exceptions.UpdateConcurrencyType = CType(4, VelmeNex.StrataFrame.Data.ConcurrencyTypeOptions)
        Me.Exceptions.UpdateUsingStoredProcedure = True
        '
        'GradientFormHeader1
        '
        Me.GradientFormHeader1.DetailText = "Customize the properties for the field below."
        Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GradientFormHeader1.HeaderImage = CType(Resources.GetObject("GradientFormHeader1.HeaderImage"), System.Drawing.Image)
        Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
        Me.GradientFormHeader1.Name = "GradientFormHeader1"
        Me.GradientFormHeader1.ParentContainer = Me
        Me.GradientFormHeader1.PropertyToLocalize = "Title"
        Me.GradientFormHeader1.Size = New System.Drawing.Size(689, 60)
        Me.GradientFormHeader1.TabIndex = 0
        Me.GradientFormHeader1.TabStop = False
        Me.GradientFormHeader1.Title = "Custom Field Properties"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.chkCreateDescriptor)
        Me.GroupBox1.Controls.Add(Me.chkReadOnly)
        Me.GroupBox1.Controls.Add(Me.txtNullReplacement)
        Me.GroupBox1.Controls.Add(Me.chkDeleted)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.chkCustomCode)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkSerialized)
        Me.GroupBox1.Controls.Add(Me.cboTrimOptions)
        Me.GroupBox1.Controls.Add(Me.cboNullType)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmdSecurityKeyBrowse)
        Me.GroupBox1.Controls.Add(Me.cmdBrowseDataType)
        Me.GroupBox1.Controls.Add(Me.txtSecurityKey)
        Me.GroupBox1.Controls.Add(Me.txtDataType)
        Me.GroupBox1.IgnoreManageReadOnlyState = True
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.ParentContainer = Me
        Me.GroupBox1.Size = New System.Drawing.Size(672, 172)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.IgnoreManageReadOnlyState = True
        Me.Label5.Location = New System.Drawing.Point(347, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.ParentContainer = Me
        Me.Label5.Size = New System.Drawing.Size(134, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "NULL Replacement Value:"
        '
        'GroupBox2
        '
        Me.GroupBox2.IgnoreManageReadOnlyState = True
        Me.GroupBox2.Location = New System.Drawing.Point(338, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.ParentContainer = Me
        Me.GroupBox2.Size = New System.Drawing.Size(2, 112)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        '
        'chkCreateDescriptor
        '
        Me.chkCreateDescriptor.AutoSize = True
        Me.chkCreateDescriptor.BindingField = "piex_createdescriptor"
        Me.chkCreateDescriptor.BusinessObject = Me.Exceptions
        Me.chkCreateDescriptor.BusinessObjectEvaluated = True
        Me.chkCreateDescriptor.Location = New System.Drawing.Point(413, 144)
        Me.chkCreateDescriptor.Name = "chkCreateDescriptor"
        Me.chkCreateDescriptor.ParentContainer = Me
        Me.chkCreateDescriptor.Size = New System.Drawing.Size(108, 17)
        Me.chkCreateDescriptor.TabIndex = 4
        Me.chkCreateDescriptor.Text = "Create Descriptor"
        '
        'chkReadOnly
        '
        Me.chkReadOnly.AutoSize = True
        Me.chkReadOnly.BindingField = "piex_readonly"
        Me.chkReadOnly.BusinessObject = Me.Exceptions
        Me.chkReadOnly.BusinessObjectEvaluated = True
        Me.chkReadOnly.Location = New System.Drawing.Point(271, 144)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.ParentContainer = Me
        Me.chkReadOnly.Size = New System.Drawing.Size(115, 17)
        Me.chkReadOnly.TabIndex = 3
        Me.chkReadOnly.Text = "ReadOnly Property"
        '
        'txtNullReplacement
        '
        Me.txtNullReplacement.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNullReplacement.BindingEditable = True
        Me.txtNullReplacement.BindingField = "piex_nullvalue"
        Me.txtNullReplacement.BusinessObject = Me.Exceptions
        Me.txtNullReplacement.BusinessObjectEvaluated = True
        Me.txtNullReplacement.IgnoreManageReadOnlyState = True
        Me.txtNullReplacement.Location = New System.Drawing.Point(350, 72)
        Me.txtNullReplacement.Name = "txtNullReplacement"
        Me.txtNullReplacement.Size = New System.Drawing.Size(313, 20)
        Me.txtNullReplacement.TabIndex = 2
        '
        'chkDeleted
        '
        Me.chkDeleted.AutoSize = True
        Me.chkDeleted.BindingField = "piex_allowdeleted"
        Me.chkDeleted.BusinessObject = Me.Exceptions
        Me.chkDeleted.BusinessObjectEvaluated = True
        Me.chkDeleted.Location = New System.Drawing.Point(548, 144)
        Me.chkDeleted.Name = "chkDeleted"
        Me.chkDeleted.ParentContainer = Me
        Me.chkDeleted.Size = New System.Drawing.Size(121, 17)
        Me.chkDeleted.TabIndex = 2
        Me.chkDeleted.Text = "Allow Deleted Rows"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.IgnoreManageReadOnlyState = True
        Me.Label4.Location = New System.Drawing.Point(346, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.ParentContainer = Me
        Me.Label4.Size = New System.Drawing.Size(102, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "NULL Value Option:"
        '
        'chkCustomCode
        '
        Me.chkCustomCode.AutoSize = True
        Me.chkCustomCode.BusinessObjectEvaluated = True
        Me.chkCustomCode.Location = New System.Drawing.Point(133, 144)
        Me.chkCustomCode.Name = "chkCustomCode"
        Me.chkCustomCode.ParentContainer = Me
        Me.chkCustomCode.Size = New System.Drawing.Size(111, 17)
        Me.chkCustomCode.TabIndex = 1
        Me.chkCustomCode.Text = "Use Custom Code"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.IgnoreManageReadOnlyState = True
        Me.Label1.Location = New System.Drawing.Point(8, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.ParentContainer = Me
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Trim:"
        '
        'chkSerialized
        '
        Me.chkSerialized.AutoSize = True
        Me.chkSerialized.BindingField = "piex_serialized"
        Me.chkSerialized.BusinessObject = Me.Exceptions
        Me.chkSerialized.BusinessObjectEvaluated = True
        Me.chkSerialized.IgnoreManageReadOnlyState = True
        Me.chkSerialized.Location = New System.Drawing.Point(9, 144)
        Me.chkSerialized.Name = "chkSerialized"
        Me.chkSerialized.ParentContainer = Me
        Me.chkSerialized.Size = New System.Drawing.Size(97, 17)
        Me.chkSerialized.TabIndex = 0
        Me.chkSerialized.Text = "Serialize Data?"
        '
        'cboTrimOptions
        '
        Me.cboTrimOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTrimOptions.BindingField = "piex_trimoption"
        Me.cboTrimOptions.BusinessObject = Me.Exceptions
        Me.cboTrimOptions.BusinessObjectEvaluated = True
        Me.cboTrimOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTrimOptions.FormattingEnabled = True
        Me.cboTrimOptions.Location = New System.Drawing.Point(9, 110)
        Me.cboTrimOptions.Name = "cboTrimOptions"
        Me.cboTrimOptions.ParentContainer = Me
        Me.cboTrimOptions.Size = New System.Drawing.Size(313, 21)
        Me.cboTrimOptions.TabIndex = 0
        '
        'cboNullType
        '
        Me.cboNullType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNullType.BindingField = "piex_allownulls"
        Me.cboNullType.BusinessObject = Me.Exceptions
        Me.cboNullType.BusinessObjectEvaluated = True
        Me.cboNullType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNullType.FormattingEnabled = True
        Me.cboNullType.Location = New System.Drawing.Point(350, 31)
        Me.cboNullType.Name = "cboNullType"
        Me.cboNullType.ParentContainer = Me
        Me.cboNullType.Size = New System.Drawing.Size(313, 21)
        Me.cboNullType.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.IgnoreManageReadOnlyState = True
        Me.Label3.Location = New System.Drawing.Point(6, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.ParentContainer = Me
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Security Key:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.IgnoreManageReadOnlyState = True
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.ParentContainer = Me
        Me.Label2.Size = New System.Drawing.Size(212, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Custom Data Type (leave blank for default):"
        '
        'cmdSecurityKeyBrowse
        '
        Me.cmdSecurityKeyBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSecurityKeyBrowse.Location = New System.Drawing.Point(297, 70)
        Me.cmdSecurityKeyBrowse.Name = "cmdSecurityKeyBrowse"
        Me.cmdSecurityKeyBrowse.Size = New System.Drawing.Size(25, 22)
        Me.cmdSecurityKeyBrowse.TabIndex = 1
        Me.cmdSecurityKeyBrowse.Text = "..."
        '
        'cmdBrowseDataType
        '
        Me.cmdBrowseDataType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseDataType.Location = New System.Drawing.Point(297, 31)
        Me.cmdBrowseDataType.Name = "cmdBrowseDataType"
        Me.cmdBrowseDataType.Size = New System.Drawing.Size(25, 22)
        Me.cmdBrowseDataType.TabIndex = 1
        Me.cmdBrowseDataType.Text = "..."
        '
        'txtSecurityKey
        '
        Me.txtSecurityKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSecurityKey.BindingEditable = True
        Me.txtSecurityKey.BindingField = "piex_securitykey"
        Me.txtSecurityKey.BusinessObject = Me.Exceptions
        Me.txtSecurityKey.BusinessObjectEvaluated = True
        Me.txtSecurityKey.IgnoreManageReadOnlyState = True
        Me.txtSecurityKey.Location = New System.Drawing.Point(9, 71)
        Me.txtSecurityKey.Name = "txtSecurityKey"
        Me.txtSecurityKey.Size = New System.Drawing.Size(282, 20)
        Me.txtSecurityKey.TabIndex = 0
        '
        'txtDataType
        '
        Me.txtDataType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataType.BindingEditable = True
        Me.txtDataType.BindingField = "piex_datatype"
        Me.txtDataType.BusinessObject = Me.Exceptions
        Me.txtDataType.BusinessObjectEvaluated = True
        Me.txtDataType.IgnoreManageReadOnlyState = True
        Me.txtDataType.Location = New System.Drawing.Point(9, 32)
        Me.txtDataType.Name = "txtDataType"
        Me.txtDataType.Size = New System.Drawing.Size(282, 20)
        Me.txtDataType.TabIndex = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(599, 534)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.ParentContainer = Me
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(518, 534)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.ParentContainer = Me
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        '
        'cmCode
        '
        Me.cmCode.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmCode_Undo, Me.cmCode_Redo, Me.cmCode_Sep1, Me.cmCode_Cut, Me.cmCode_Copy, Me.cmCode_CopyAll, Me.cmCode_Paste, Me.cmCode_Clear, Me.cmCode_Sep2, Me.cmCode_SelectAll})
        Me.cmCode.Name = "cmCode"
        Me.cmCode.Size = New System.Drawing.Size(123, 192)
        '
        'cmCode_Undo
        '
        Me.cmCode_Undo.Image = CType(Resources.GetObject("cmCode_Undo.Image"), System.Drawing.Image)
        Me.cmCode_Undo.Name = "cmCode_Undo"
        Me.cmCode_Undo.Size = New System.Drawing.Size(122, 22)
        Me.cmCode_Undo.Text = "Undo"
        '
        'cmCode_Redo
        '
        Me.cmCode_Redo.Image = CType(Resources.GetObject("cmCode_Redo.Image"), System.Drawing.Image)
        Me.cmCode_Redo.Name = "cmCode_Redo"
        Me.cmCode_Redo.Size = New System.Drawing.Size(122, 22)
        Me.cmCode_Redo.Text = "Redo"
        '
        'cmCode_Sep1
        '
        Me.cmCode_Sep1.Name = "cmCode_Sep1"
        Me.cmCode_Sep1.Size = New System.Drawing.Size(119, 6)
        '
        'cmCode_Cut
        '
        Me.cmCode_Cut.Image = CType(Resources.GetObject("cmCode_Cut.Image"), System.Drawing.Image)
        Me.cmCode_Cut.Name = "cmCode_Cut"
        Me.cmCode_Cut.Size = New System.Drawing.Size(122, 22)
        Me.cmCode_Cut.Text = "Cut"
        '
        'cmCode_Copy
        '
        Me.cmCode_Copy.Image = CType(Resources.GetObject("cmCode_Copy.Image"), System.Drawing.Image)
        Me.cmCode_Copy.Name = "cmCode_Copy"
        Me.cmCode_Copy.Size = New System.Drawing.Size(122, 22)
        Me.cmCode_Copy.Text = "Copy"
        '
        'cmCode_CopyAll
        '
        Me.cmCode_CopyAll.Name = "cmCode_CopyAll"
        Me.cmCode_CopyAll.Size = New System.Drawing.Size(122, 22)
        Me.cmCode_CopyAll.Text = "Copy All"
        '
        'cmCode_Paste
        '
        Me.cmCode_Paste.Image = CType(Resources.GetObject("cmCode_Paste.Image"), System.Drawing.Image)
        Me.cmCode_Paste.Name = "cmCode_Paste"
        Me.cmCode_Paste.Size = New System.Drawing.Size(122, 22)
        Me.cmCode_Paste.Text = "Paste"
        '
        'cmCode_Clear
        '
        Me.cmCode_Clear.Name = "cmCode_Clear"
        Me.cmCode_Clear.Size = New System.Drawing.Size(122, 22)
        Me.cmCode_Clear.Text = "Clear"
        '
        'cmCode_Sep2
        '
        Me.cmCode_Sep2.Name = "cmCode_Sep2"
        Me.cmCode_Sep2.Size = New System.Drawing.Size(119, 6)
        '
        'cmCode_SelectAll
        '
        Me.cmCode_SelectAll.Image = CType(Resources.GetObject("cmCode_SelectAll.Image"), System.Drawing.Image)
        Me.cmCode_SelectAll.Name = "cmCode_SelectAll"
        Me.cmCode_SelectAll.Size = New System.Drawing.Size(122, 22)
        Me.cmCode_SelectAll.Text = "Select All"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Textbox1)
        Me.GroupBox3.IgnoreManageReadOnlyState = True
        Me.GroupBox3.Location = New System.Drawing.Point(6, 184)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.ParentContainer = Me
        Me.GroupBox3.Size = New System.Drawing.Size(671, 243)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Field Description"
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label6.IgnoreManageReadOnlyState = True
        Me.Label6.Location = New System.Drawing.Point(8, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.ParentContainer = Me
        Me.Label6.Size = New System.Drawing.Size(653, 16)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Leave blank to pull from default source (i.e. the Database Deployment Toolkit pul" & _
            "ls from the Description field of the table structure)"
        '
        'Textbox1
        '
        Me.Textbox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Textbox1.BindingEditable = True
        Me.Textbox1.BindingField = "piex_FieldDescription"
        Me.Textbox1.BusinessObject = Me.Exceptions
        Me.Textbox1.BusinessObjectEvaluated = True
        Me.Textbox1.IgnoreManageReadOnlyState = True
        Me.Textbox1.Location = New System.Drawing.Point(9, 35)
        Me.Textbox1.Multiline = True
        Me.Textbox1.Name = "Textbox1"
        Me.Textbox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Textbox1.Size = New System.Drawing.Size(652, 52)
        Me.Textbox1.TabIndex = 8
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tabGeneral)
        Me.TabControl1.Controls.Add(Me.tabCustom)
        Me.TabControl1.Location = New System.Drawing.Point(0, 60)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(690, 459)
        Me.TabControl1.TabIndex = 8
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.GroupBox1)
        Me.tabGeneral.Controls.Add(Me.GroupBox3)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(682, 433)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'tabCustom
        '
        Me.tabCustom.Controls.Add(Me.SyntaxEditorLineNumbers1)
        Me.tabCustom.Controls.Add(Me.txtCustomCode)
        Me.tabCustom.Location = New System.Drawing.Point(4, 22)
        Me.tabCustom.Name = "tabCustom"
        Me.tabCustom.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCustom.Size = New System.Drawing.Size(682, 433)
        Me.tabCustom.TabIndex = 1
        Me.tabCustom.Text = "Custom Code"
        Me.tabCustom.UseVisualStyleBackColor = True
        '
        'SyntaxEditorLineNumbers1
        '
        Me.SyntaxEditorLineNumbers1.Editor = Me.txtCustomCode
        Me.SyntaxEditorLineNumbers1.Location = New System.Drawing.Point(3, 3)
        Me.SyntaxEditorLineNumbers1.Name = "SyntaxEditorLineNumbers1"
        Me.SyntaxEditorLineNumbers1.NumbersFont = New System.Drawing.Font("Courier New", 9.0!)
        Me.SyntaxEditorLineNumbers1.Size = New System.Drawing.Size(49, 428)
        Me.SyntaxEditorLineNumbers1.TabIndex = 8
        '
        'txtCustomCode
        '
        Me.txtCustomCode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomCode.BindingField = "piex_customcode"
        Me.txtCustomCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCustomCode.BusinessObject = Me.Exceptions
        Me.txtCustomCode.BusinessObjectEvaluated = True
        Me.txtCustomCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustomCode.Location = New System.Drawing.Point(52, 3)
        Me.txtCustomCode.Name = "txtCustomCode"
        Me.txtCustomCode.Size = New System.Drawing.Size(628, 428)
        Me.txtCustomCode.TabIndex = 7
        Me.txtCustomCode.Text = ""
        Me.txtCustomCode.WordWrap = False
        '
        'PartialClassBuilderExceptionDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(689, 569)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GradientFormHeader1)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(699, 480)
        Me.Name = "PartialClassBuilderExceptionDialog"
        Me.PrimaryBusinessObject = Me.Exceptions
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " "
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.cmCode.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabCustom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Exceptions As VelmeNex.StrataFrame.AddIns.DTEproject_item_exceptionsBO
    Friend WithEvents GradientFormHeader1 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents GroupBox1 As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Friend WithEvents txtDataType As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents chkCustomCode As VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
    Friend WithEvents chkSerialized As VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents cmdCancel As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents cmdBrowseDataType As System.Windows.Forms.Button
    Friend WithEvents chkDeleted As VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
    Friend WithEvents cboNullType As VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
    Friend WithEvents txtNullReplacement As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents cboTrimOptions As VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
    Friend WithEvents chkReadOnly As VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
    Friend WithEvents cmCode As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmCode_Undo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCode_Redo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCode_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmCode_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCode_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCode_CopyAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCode_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCode_Clear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCode_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmCode_SelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkCreateDescriptor As VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
    Friend WithEvents cmdSecurityKeyBrowse As System.Windows.Forms.Button
    Friend WithEvents txtSecurityKey As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Label3 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Label2 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Label4 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Label1 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents GroupBox2 As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Friend WithEvents Label5 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents GroupBox3 As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Friend WithEvents Textbox1 As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Label6 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabCustom As System.Windows.Forms.TabPage
    Friend WithEvents SyntaxEditorLineNumbers1 As VelmeNex.StrataFrame.UI.Windows.Forms.SyntaxEditorLineNumbers
    Friend WithEvents txtCustomCode As VelmeNex.StrataFrame.UI.Windows.Forms.SyntaxEditor
End Class
End Namespace
