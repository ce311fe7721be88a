Namespace AddIns
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartialClassBuilderCustomizeWizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartialClassBuilderCustomizeWizard))
        Me.imgTreeView = New System.Windows.Forms.ImageList(Me.components)
        Me.imgCheckStates = New System.Windows.Forms.ImageList(Me.components)
        Me.wwLoad = New VelmeNex.StrataFrame.Messaging.WaitWindow(Me.components)
        Me.grpMultiSelect = New System.Windows.Forms.GroupBox
        Me.cmdUncheck = New System.Windows.Forms.Button
        Me.cmdCheck = New System.Windows.Forms.Button
        Me.cboFieldGroup = New VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
        Me.grpFields = New System.Windows.Forms.GroupBox
        Me.tvItems = New System.Windows.Forms.TreeView
        Me.grpSettings = New System.Windows.Forms.GroupBox
        Me.chkSecurityKey = New System.Windows.Forms.CheckBox
        Me.grpSecurityKey = New System.Windows.Forms.GroupBox
        Me.txtSecurityKey = New System.Windows.Forms.TextBox
        Me.chkSetCustomDataType = New System.Windows.Forms.CheckBox
        Me.chkSetSerialized = New System.Windows.Forms.CheckBox
        Me.chkSetAllowDeletedRows = New System.Windows.Forms.CheckBox
        Me.chkSetReadOnly = New System.Windows.Forms.CheckBox
        Me.chkSetTrimOption = New System.Windows.Forms.CheckBox
        Me.chkClearAll = New System.Windows.Forms.CheckBox
        Me.chkSetNullValues = New System.Windows.Forms.CheckBox
        Me.grpTrimOption = New System.Windows.Forms.GroupBox
        Me.cboTrimOption = New VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
        Me.grpAllowDeletedRows = New System.Windows.Forms.GroupBox
        Me.chkAllowDeletedRows = New System.Windows.Forms.CheckBox
        Me.grpSerialized = New System.Windows.Forms.GroupBox
        Me.chkSerialized = New System.Windows.Forms.CheckBox
        Me.grpNullValueOptions = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtNullReplacementValue = New System.Windows.Forms.TextBox
        Me.cboNullValueOption = New VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
        Me.grpCustomDataType = New System.Windows.Forms.GroupBox
        Me.txtCustomDataType = New System.Windows.Forms.TextBox
        Me.grpReadOnly = New System.Windows.Forms.GroupBox
        Me.chkReadOnly = New System.Windows.Forms.CheckBox
        Me.cmdApply = New System.Windows.Forms.Button
        Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.grpMultiSelect.SuspendLayout()
        Me.grpFields.SuspendLayout()
        Me.grpSettings.SuspendLayout()
        Me.grpSecurityKey.SuspendLayout()
        Me.grpTrimOption.SuspendLayout()
        Me.grpAllowDeletedRows.SuspendLayout()
        Me.grpSerialized.SuspendLayout()
        Me.grpNullValueOptions.SuspendLayout()
        Me.grpCustomDataType.SuspendLayout()
        Me.grpReadOnly.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgTreeView
        '
        Me.imgTreeView.ImageStream = CType(resources.GetObject("imgTreeView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTreeView.TransparentColor = System.Drawing.Color.Transparent
        Me.imgTreeView.Images.SetKeyName(0, "table_sql.png")
        Me.imgTreeView.Images.SetKeyName(1, "key1.png")
        Me.imgTreeView.Images.SetKeyName(2, "element.png")
        Me.imgTreeView.Images.SetKeyName(3, "box.png")
        '
        'imgCheckStates
        '
        Me.imgCheckStates.ImageStream = CType(resources.GetObject("imgCheckStates.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgCheckStates.TransparentColor = System.Drawing.Color.Transparent
        Me.imgCheckStates.Images.SetKeyName(0, "Unchecked.png")
        Me.imgCheckStates.Images.SetKeyName(1, "Checked.png")
        Me.imgCheckStates.Images.SetKeyName(2, "Intermediate.png")
        '
        'wwLoad
        '
        Me.wwLoad.AutoSizeForm = True
        Me.wwLoad.DisplayTitle = True
        Me.wwLoad.Message = ""
        Me.wwLoad.MessageFont = New System.Drawing.Font("Arial", 9.0!)
        Me.wwLoad.ShowInScreen = False
        Me.wwLoad.SynchronizingObject = Me
        Me.wwLoad.Title = ""
        Me.wwLoad.TitleFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.wwLoad.WaitWindowLocation = VelmeNex.StrataFrame.Messaging.MessagingCardinalPosition.Center
        '
        'grpMultiSelect
        '
        Me.grpMultiSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpMultiSelect.Controls.Add(Me.cmdUncheck)
        Me.grpMultiSelect.Controls.Add(Me.cmdCheck)
        Me.grpMultiSelect.Controls.Add(Me.cboFieldGroup)
        Me.grpMultiSelect.Location = New System.Drawing.Point(12, 519)
        Me.grpMultiSelect.Name = "grpMultiSelect"
        Me.grpMultiSelect.Size = New System.Drawing.Size(298, 77)
        Me.grpMultiSelect.TabIndex = 2
        Me.grpMultiSelect.TabStop = False
        Me.grpMultiSelect.Text = "Multi-Select"
        '
        'cmdUncheck
        '
        Me.cmdUncheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUncheck.Location = New System.Drawing.Point(215, 46)
        Me.cmdUncheck.Name = "cmdUncheck"
        Me.cmdUncheck.Size = New System.Drawing.Size(75, 23)
        Me.cmdUncheck.TabIndex = 2
        Me.cmdUncheck.Text = "Uncheck"
        Me.cmdUncheck.UseVisualStyleBackColor = True
        '
        'cmdCheck
        '
        Me.cmdCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCheck.Location = New System.Drawing.Point(7, 46)
        Me.cmdCheck.Name = "cmdCheck"
        Me.cmdCheck.Size = New System.Drawing.Size(75, 23)
        Me.cmdCheck.TabIndex = 1
        Me.cmdCheck.Text = "Check"
        Me.cmdCheck.UseVisualStyleBackColor = True
        '
        'cboFieldGroup
        '
        Me.cboFieldGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFieldGroup.BusinessObjectEvaluated = True
        Me.cboFieldGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldGroup.FormattingEnabled = True
        Me.cboFieldGroup.Location = New System.Drawing.Point(8, 19)
        Me.cboFieldGroup.Name = "cboFieldGroup"
        Me.cboFieldGroup.ParentContainer = Me
        Me.cboFieldGroup.Size = New System.Drawing.Size(282, 21)
        Me.cboFieldGroup.TabIndex = 0
        '
        'grpFields
        '
        Me.grpFields.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFields.Controls.Add(Me.tvItems)
        Me.grpFields.Location = New System.Drawing.Point(12, 66)
        Me.grpFields.Name = "grpFields"
        Me.grpFields.Size = New System.Drawing.Size(298, 447)
        Me.grpFields.TabIndex = 1
        Me.grpFields.TabStop = False
        Me.grpFields.Text = "Fields to Customize"
        '
        'tvItems
        '
        Me.tvItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvItems.HideSelection = False
        Me.tvItems.ImageIndex = 0
        Me.tvItems.ImageList = Me.imgTreeView
        Me.tvItems.Location = New System.Drawing.Point(3, 16)
        Me.tvItems.Name = "tvItems"
        Me.tvItems.SelectedImageIndex = 0
        Me.tvItems.ShowNodeToolTips = True
        Me.tvItems.Size = New System.Drawing.Size(292, 428)
        Me.tvItems.StateImageList = Me.imgCheckStates
        Me.tvItems.TabIndex = 0
        '
        'grpSettings
        '
        Me.grpSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSettings.Controls.Add(Me.chkSecurityKey)
        Me.grpSettings.Controls.Add(Me.grpSecurityKey)
        Me.grpSettings.Controls.Add(Me.chkSetCustomDataType)
        Me.grpSettings.Controls.Add(Me.chkSetSerialized)
        Me.grpSettings.Controls.Add(Me.chkSetAllowDeletedRows)
        Me.grpSettings.Controls.Add(Me.chkSetReadOnly)
        Me.grpSettings.Controls.Add(Me.chkSetTrimOption)
        Me.grpSettings.Controls.Add(Me.chkClearAll)
        Me.grpSettings.Controls.Add(Me.chkSetNullValues)
        Me.grpSettings.Controls.Add(Me.grpTrimOption)
        Me.grpSettings.Controls.Add(Me.grpAllowDeletedRows)
        Me.grpSettings.Controls.Add(Me.grpSerialized)
        Me.grpSettings.Controls.Add(Me.grpNullValueOptions)
        Me.grpSettings.Controls.Add(Me.grpCustomDataType)
        Me.grpSettings.Controls.Add(Me.grpReadOnly)
        Me.grpSettings.Controls.Add(Me.cmdApply)
        Me.grpSettings.Location = New System.Drawing.Point(316, 66)
        Me.grpSettings.MinimumSize = New System.Drawing.Size(349, 451)
        Me.grpSettings.Name = "grpSettings"
        Me.grpSettings.Size = New System.Drawing.Size(349, 530)
        Me.grpSettings.TabIndex = 3
        Me.grpSettings.TabStop = False
        Me.grpSettings.Text = "Field Settings to Apply"
        '
        'chkSecurityKey
        '
        Me.chkSecurityKey.AutoSize = True
        Me.chkSecurityKey.Location = New System.Drawing.Point(12, 241)
        Me.chkSecurityKey.Name = "chkSecurityKey"
        Me.chkSecurityKey.Size = New System.Drawing.Size(138, 17)
        Me.chkSecurityKey.TabIndex = 14
        Me.chkSecurityKey.Text = "Set Security Key Option"
        Me.chkSecurityKey.UseVisualStyleBackColor = True
        '
        'grpSecurityKey
        '
        Me.grpSecurityKey.Controls.Add(Me.txtSecurityKey)
        Me.grpSecurityKey.Enabled = False
        Me.grpSecurityKey.Location = New System.Drawing.Point(6, 241)
        Me.grpSecurityKey.Name = "grpSecurityKey"
        Me.grpSecurityKey.Size = New System.Drawing.Size(337, 54)
        Me.grpSecurityKey.TabIndex = 15
        Me.grpSecurityKey.TabStop = False
        '
        'txtSecurityKey
        '
        Me.txtSecurityKey.Location = New System.Drawing.Point(6, 23)
        Me.txtSecurityKey.Name = "txtSecurityKey"
        Me.txtSecurityKey.Size = New System.Drawing.Size(325, 20)
        Me.txtSecurityKey.TabIndex = 3
        '
        'chkSetCustomDataType
        '
        Me.chkSetCustomDataType.AutoSize = True
        Me.chkSetCustomDataType.Location = New System.Drawing.Point(12, 16)
        Me.chkSetCustomDataType.Name = "chkSetCustomDataType"
        Me.chkSetCustomDataType.Size = New System.Drawing.Size(133, 17)
        Me.chkSetCustomDataType.TabIndex = 0
        Me.chkSetCustomDataType.Text = "Set Custom Data Type"
        Me.chkSetCustomDataType.UseVisualStyleBackColor = True
        '
        'chkSetSerialized
        '
        Me.chkSetSerialized.AutoSize = True
        Me.chkSetSerialized.Location = New System.Drawing.Point(12, 421)
        Me.chkSetSerialized.Name = "chkSetSerialized"
        Me.chkSetSerialized.Size = New System.Drawing.Size(124, 17)
        Me.chkSetSerialized.TabIndex = 10
        Me.chkSetSerialized.Text = "Set Serialized Option"
        Me.chkSetSerialized.UseVisualStyleBackColor = True
        '
        'chkSetAllowDeletedRows
        '
        Me.chkSetAllowDeletedRows.AutoSize = True
        Me.chkSetAllowDeletedRows.Location = New System.Drawing.Point(12, 361)
        Me.chkSetAllowDeletedRows.Name = "chkSetAllowDeletedRows"
        Me.chkSetAllowDeletedRows.Size = New System.Drawing.Size(174, 17)
        Me.chkSetAllowDeletedRows.TabIndex = 8
        Me.chkSetAllowDeletedRows.Text = "Set Allow Deleted Rows Option"
        Me.chkSetAllowDeletedRows.UseVisualStyleBackColor = True
        '
        'chkSetReadOnly
        '
        Me.chkSetReadOnly.AutoSize = True
        Me.chkSetReadOnly.Location = New System.Drawing.Point(12, 301)
        Me.chkSetReadOnly.Name = "chkSetReadOnly"
        Me.chkSetReadOnly.Size = New System.Drawing.Size(126, 17)
        Me.chkSetReadOnly.TabIndex = 6
        Me.chkSetReadOnly.Text = "Set ReadOnly Option"
        Me.chkSetReadOnly.UseVisualStyleBackColor = True
        '
        'chkSetTrimOption
        '
        Me.chkSetTrimOption.AutoSize = True
        Me.chkSetTrimOption.Location = New System.Drawing.Point(12, 78)
        Me.chkSetTrimOption.Name = "chkSetTrimOption"
        Me.chkSetTrimOption.Size = New System.Drawing.Size(99, 17)
        Me.chkSetTrimOption.TabIndex = 2
        Me.chkSetTrimOption.Text = "Set Trim Option"
        Me.chkSetTrimOption.UseVisualStyleBackColor = True
        '
        'chkClearAll
        '
        Me.chkClearAll.AutoSize = True
        Me.chkClearAll.Location = New System.Drawing.Point(6, 487)
        Me.chkClearAll.Name = "chkClearAll"
        Me.chkClearAll.Size = New System.Drawing.Size(137, 17)
        Me.chkClearAll.TabIndex = 12
        Me.chkClearAll.Text = "Clear All Customizations"
        Me.chkClearAll.UseVisualStyleBackColor = True
        '
        'chkSetNullValues
        '
        Me.chkSetNullValues.AutoSize = True
        Me.chkSetNullValues.Location = New System.Drawing.Point(12, 137)
        Me.chkSetNullValues.Name = "chkSetNullValues"
        Me.chkSetNullValues.Size = New System.Drawing.Size(142, 17)
        Me.chkSetNullValues.TabIndex = 4
        Me.chkSetNullValues.Text = "Set NULL Value Options"
        Me.chkSetNullValues.UseVisualStyleBackColor = True
        '
        'grpTrimOption
        '
        Me.grpTrimOption.Controls.Add(Me.cboTrimOption)
        Me.grpTrimOption.Enabled = False
        Me.grpTrimOption.Location = New System.Drawing.Point(6, 78)
        Me.grpTrimOption.Name = "grpTrimOption"
        Me.grpTrimOption.Size = New System.Drawing.Size(337, 54)
        Me.grpTrimOption.TabIndex = 3
        Me.grpTrimOption.TabStop = False
        '
        'cboTrimOption
        '
        Me.cboTrimOption.BusinessObjectEvaluated = True
        Me.cboTrimOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTrimOption.FormattingEnabled = True
        Me.cboTrimOption.Location = New System.Drawing.Point(6, 23)
        Me.cboTrimOption.Name = "cboTrimOption"
        Me.cboTrimOption.ParentContainer = Me
        Me.cboTrimOption.Size = New System.Drawing.Size(325, 21)
        Me.cboTrimOption.TabIndex = 0
        '
        'grpAllowDeletedRows
        '
        Me.grpAllowDeletedRows.Controls.Add(Me.chkAllowDeletedRows)
        Me.grpAllowDeletedRows.Enabled = False
        Me.grpAllowDeletedRows.Location = New System.Drawing.Point(6, 361)
        Me.grpAllowDeletedRows.Name = "grpAllowDeletedRows"
        Me.grpAllowDeletedRows.Size = New System.Drawing.Size(337, 54)
        Me.grpAllowDeletedRows.TabIndex = 9
        Me.grpAllowDeletedRows.TabStop = False
        '
        'chkAllowDeletedRows
        '
        Me.chkAllowDeletedRows.AutoSize = True
        Me.chkAllowDeletedRows.Location = New System.Drawing.Point(19, 23)
        Me.chkAllowDeletedRows.Name = "chkAllowDeletedRows"
        Me.chkAllowDeletedRows.Size = New System.Drawing.Size(121, 17)
        Me.chkAllowDeletedRows.TabIndex = 0
        Me.chkAllowDeletedRows.Text = "Allow Deleted Rows"
        Me.chkAllowDeletedRows.UseVisualStyleBackColor = True
        '
        'grpSerialized
        '
        Me.grpSerialized.Controls.Add(Me.chkSerialized)
        Me.grpSerialized.Enabled = False
        Me.grpSerialized.Location = New System.Drawing.Point(6, 421)
        Me.grpSerialized.Name = "grpSerialized"
        Me.grpSerialized.Size = New System.Drawing.Size(337, 54)
        Me.grpSerialized.TabIndex = 11
        Me.grpSerialized.TabStop = False
        '
        'chkSerialized
        '
        Me.chkSerialized.AutoSize = True
        Me.chkSerialized.Location = New System.Drawing.Point(19, 23)
        Me.chkSerialized.Name = "chkSerialized"
        Me.chkSerialized.Size = New System.Drawing.Size(113, 17)
        Me.chkSerialized.TabIndex = 0
        Me.chkSerialized.Text = "Serialized Property"
        Me.chkSerialized.UseVisualStyleBackColor = True
        '
        'grpNullValueOptions
        '
        Me.grpNullValueOptions.Controls.Add(Me.Label1)
        Me.grpNullValueOptions.Controls.Add(Me.txtNullReplacementValue)
        Me.grpNullValueOptions.Controls.Add(Me.cboNullValueOption)
        Me.grpNullValueOptions.Enabled = False
        Me.grpNullValueOptions.Location = New System.Drawing.Point(6, 137)
        Me.grpNullValueOptions.Name = "grpNullValueOptions"
        Me.grpNullValueOptions.Size = New System.Drawing.Size(337, 98)
        Me.grpNullValueOptions.TabIndex = 5
        Me.grpNullValueOptions.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "NULL Replacement Value:"
        '
        'txtNullReplacementValue
        '
        Me.txtNullReplacementValue.Location = New System.Drawing.Point(6, 67)
        Me.txtNullReplacementValue.Name = "txtNullReplacementValue"
        Me.txtNullReplacementValue.Size = New System.Drawing.Size(325, 20)
        Me.txtNullReplacementValue.TabIndex = 2
        '
        'cboNullValueOption
        '
        Me.cboNullValueOption.BusinessObjectEvaluated = True
        Me.cboNullValueOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNullValueOption.FormattingEnabled = True
        Me.cboNullValueOption.Location = New System.Drawing.Point(6, 23)
        Me.cboNullValueOption.Name = "cboNullValueOption"
        Me.cboNullValueOption.ParentContainer = Me
        Me.cboNullValueOption.Size = New System.Drawing.Size(325, 21)
        Me.cboNullValueOption.TabIndex = 0
        '
        'grpCustomDataType
        '
        Me.grpCustomDataType.Controls.Add(Me.txtCustomDataType)
        Me.grpCustomDataType.Enabled = False
        Me.grpCustomDataType.Location = New System.Drawing.Point(6, 16)
        Me.grpCustomDataType.Name = "grpCustomDataType"
        Me.grpCustomDataType.Size = New System.Drawing.Size(337, 54)
        Me.grpCustomDataType.TabIndex = 1
        Me.grpCustomDataType.TabStop = False
        '
        'txtCustomDataType
        '
        Me.txtCustomDataType.Location = New System.Drawing.Point(6, 23)
        Me.txtCustomDataType.Name = "txtCustomDataType"
        Me.txtCustomDataType.Size = New System.Drawing.Size(325, 20)
        Me.txtCustomDataType.TabIndex = 0
        '
        'grpReadOnly
        '
        Me.grpReadOnly.Controls.Add(Me.chkReadOnly)
        Me.grpReadOnly.Enabled = False
        Me.grpReadOnly.Location = New System.Drawing.Point(6, 301)
        Me.grpReadOnly.Name = "grpReadOnly"
        Me.grpReadOnly.Size = New System.Drawing.Size(337, 54)
        Me.grpReadOnly.TabIndex = 7
        Me.grpReadOnly.TabStop = False
        '
        'chkReadOnly
        '
        Me.chkReadOnly.AutoSize = True
        Me.chkReadOnly.Location = New System.Drawing.Point(19, 23)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Size = New System.Drawing.Size(115, 17)
        Me.chkReadOnly.TabIndex = 0
        Me.chkReadOnly.Text = "ReadOnly Property"
        Me.chkReadOnly.UseVisualStyleBackColor = True
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.Location = New System.Drawing.Point(268, 501)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(75, 23)
        Me.cmdApply.TabIndex = 13
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'GradientFormHeader1
        '
        Me.GradientFormHeader1.DetailText = "Select the fields you want to customize, select the properties you want to set on" & _
            " the selected fields, then click Apply."
        Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GradientFormHeader1.HeaderImage = CType(resources.GetObject("GradientFormHeader1.HeaderImage"), System.Drawing.Image)
        Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
        Me.GradientFormHeader1.Name = "GradientFormHeader1"
        Me.GradientFormHeader1.ParentContainer = Me
        Me.GradientFormHeader1.PropertyToLocalize = "Title"
        Me.GradientFormHeader1.Size = New System.Drawing.Size(677, 60)
        Me.GradientFormHeader1.TabIndex = 0
        Me.GradientFormHeader1.TabStop = False
        Me.GradientFormHeader1.Title = "Field Customization Wizard"
        '
        'PartialClassBuilderCustomizeWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(677, 607)
        Me.Controls.Add(Me.GradientFormHeader1)
        Me.Controls.Add(Me.grpSettings)
        Me.Controls.Add(Me.grpMultiSelect)
        Me.Controls.Add(Me.grpFields)
        Me.ErrorProviderBlinkStyle = System.Windows.Forms.ErrorBlinkStyle.BlinkIfDifferentError
        Me.ErrorProviderIconAlignment = System.Windows.Forms.ErrorIconAlignment.MiddleRight
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MinimumSize = New System.Drawing.Size(660, 561)
        Me.Name = "PartialClassBuilderCustomizeWizard"
        Me.ShowIcon = False
        Me.Text = ChrW(160)
        Me.grpMultiSelect.ResumeLayout(False)
        Me.grpFields.ResumeLayout(False)
        Me.grpSettings.ResumeLayout(False)
        Me.grpSettings.PerformLayout()
        Me.grpSecurityKey.ResumeLayout(False)
        Me.grpSecurityKey.PerformLayout()
        Me.grpTrimOption.ResumeLayout(False)
        Me.grpAllowDeletedRows.ResumeLayout(False)
        Me.grpAllowDeletedRows.PerformLayout()
        Me.grpSerialized.ResumeLayout(False)
        Me.grpSerialized.PerformLayout()
        Me.grpNullValueOptions.ResumeLayout(False)
        Me.grpNullValueOptions.PerformLayout()
        Me.grpCustomDataType.ResumeLayout(False)
        Me.grpCustomDataType.PerformLayout()
        Me.grpReadOnly.ResumeLayout(False)
        Me.grpReadOnly.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wwLoad As VelmeNex.StrataFrame.Messaging.WaitWindow
    Friend WithEvents imgTreeView As System.Windows.Forms.ImageList
    Friend WithEvents imgCheckStates As System.Windows.Forms.ImageList
    Friend WithEvents grpSettings As System.Windows.Forms.GroupBox
    Friend WithEvents grpMultiSelect As System.Windows.Forms.GroupBox
    Friend WithEvents cmdUncheck As System.Windows.Forms.Button
    Friend WithEvents cmdCheck As System.Windows.Forms.Button
    Friend WithEvents cboFieldGroup As VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
    Friend WithEvents grpFields As System.Windows.Forms.GroupBox
    Friend WithEvents tvItems As System.Windows.Forms.TreeView
    Friend WithEvents GradientFormHeader1 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents grpAllowDeletedRows As System.Windows.Forms.GroupBox
    Friend WithEvents chkSetAllowDeletedRows As System.Windows.Forms.CheckBox
    Friend WithEvents grpSerialized As System.Windows.Forms.GroupBox
    Friend WithEvents chkSetSerialized As System.Windows.Forms.CheckBox
    Friend WithEvents grpNullValueOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkSetNullValues As System.Windows.Forms.CheckBox
    Friend WithEvents grpCustomDataType As System.Windows.Forms.GroupBox
    Friend WithEvents chkSetCustomDataType As System.Windows.Forms.CheckBox
    Friend WithEvents grpReadOnly As System.Windows.Forms.GroupBox
    Friend WithEvents chkSetReadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents grpTrimOption As System.Windows.Forms.GroupBox
    Friend WithEvents chkSetTrimOption As System.Windows.Forms.CheckBox
    Friend WithEvents txtCustomDataType As System.Windows.Forms.TextBox
    Friend WithEvents cboTrimOption As VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNullReplacementValue As System.Windows.Forms.TextBox
    Friend WithEvents cboNullValueOption As VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
    Friend WithEvents chkReadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowDeletedRows As System.Windows.Forms.CheckBox
    Friend WithEvents chkSerialized As System.Windows.Forms.CheckBox
    Friend WithEvents chkClearAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkSecurityKey As System.Windows.Forms.CheckBox
    Friend WithEvents grpSecurityKey As System.Windows.Forms.GroupBox
    Friend WithEvents txtSecurityKey As System.Windows.Forms.TextBox
End Class
End Namespace
