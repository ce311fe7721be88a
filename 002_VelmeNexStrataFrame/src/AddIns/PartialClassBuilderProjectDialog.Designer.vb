Namespace AddIns
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartialClassBuilderProjectDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartialClassBuilderProjectDialog))
        Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.Projects = New VelmeNex.StrataFrame.AddIns.DTEprojectsBO(Me.components)
        Me.grpProjectName = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
        Me.txtProjectName = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
        Me.grpProjectDesc = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
        Me.txtProjectDesc = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
        Me.cmdCancel = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.cmdOK = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.grpDefaultSchema = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
        Me.RadioButtonGroup1 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButtonGroup
        Me.RadioButton1 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
        Me.RadioButton2 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
        Me.RadioButton3 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
        Me.RadioButton4 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
        Me.rdoDb2 = New VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
        Me.grpConnectionString = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
        Me.cmdDB2 = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDB2 = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
        Me.cmdSqlBrowse = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.cmdOleDbBrowse = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.cmdOracleBrowse = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtOracleConnString = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtOleDbConnString = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSqlConnString = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
        Me.ProjectItems = New VelmeNex.StrataFrame.AddIns.DTEproject_itemsBO(Me.components)
        Me.grpProjectName.SuspendLayout()
        Me.grpProjectDesc.SuspendLayout()
        Me.grpDefaultSchema.SuspendLayout()
        Me.RadioButtonGroup1.SuspendLayout()
        Me.grpConnectionString.SuspendLayout()
        Me.SuspendLayout()
        '
        'GradientFormHeader1
        '
        Me.GradientFormHeader1.DetailText = "Configure the project properties below."
        Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GradientFormHeader1.HeaderImage = CType(resources.GetObject("GradientFormHeader1.HeaderImage"), System.Drawing.Image)
        Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
        Me.GradientFormHeader1.Name = "GradientFormHeader1"
        Me.GradientFormHeader1.ParentContainer = Me
        Me.GradientFormHeader1.PropertyToLocalize = "Title"
        Me.GradientFormHeader1.Size = New System.Drawing.Size(626, 60)
        Me.GradientFormHeader1.TabIndex = 0
        Me.GradientFormHeader1.TabStop = False
        Me.GradientFormHeader1.Title = "Project Properties"
        '
        'Projects
        '
        Me.Projects.DeleteUsingStoredProcedure = True
        Me.Projects.InsertUsingStoredProcedure = True
        Me.Projects.ParentContainer = Me
        Me.Projects.RowVersionOrTimestampColumn = "proj_Version"
        Me.Projects.SynchronizingObject = Me
        Me.Projects.UpdateConcurrencyType = VelmeNex.StrataFrame.Data.ConcurrencyTypeOptions.OptimisticRowVersion
        Me.Projects.UpdateUsingStoredProcedure = True
        '
        'grpProjectName
        '
        Me.grpProjectName.Controls.Add(Me.txtProjectName)
        Me.grpProjectName.IgnoreManageReadOnlyState = True
        Me.grpProjectName.Location = New System.Drawing.Point(11, 66)
        Me.grpProjectName.Name = "grpProjectName"
        Me.grpProjectName.ParentContainer = Me
        Me.grpProjectName.Size = New System.Drawing.Size(299, 48)
        Me.grpProjectName.TabIndex = 1
        Me.grpProjectName.TabStop = False
        Me.grpProjectName.Text = "Project Name"
        '
        'txtProjectName
        '
        Me.txtProjectName.BindingEditable = True
        Me.txtProjectName.BindingField = "proj_name"
        Me.txtProjectName.BusinessObject = Me.Projects
        Me.txtProjectName.BusinessObjectEvaluated = True
        Me.txtProjectName.Location = New System.Drawing.Point(6, 19)
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Size = New System.Drawing.Size(285, 20)
        Me.txtProjectName.TabIndex = 0
        '
        'grpProjectDesc
        '
        Me.grpProjectDesc.Controls.Add(Me.txtProjectDesc)
        Me.grpProjectDesc.IgnoreManageReadOnlyState = True
        Me.grpProjectDesc.Location = New System.Drawing.Point(11, 122)
        Me.grpProjectDesc.Name = "grpProjectDesc"
        Me.grpProjectDesc.ParentContainer = Me
        Me.grpProjectDesc.Size = New System.Drawing.Size(299, 86)
        Me.grpProjectDesc.TabIndex = 4
        Me.grpProjectDesc.TabStop = False
        Me.grpProjectDesc.Text = "Project Description"
        '
        'txtProjectDesc
        '
        Me.txtProjectDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProjectDesc.BindingEditable = True
        Me.txtProjectDesc.BindingField = "proj_description"
        Me.txtProjectDesc.BusinessObject = Me.Projects
        Me.txtProjectDesc.BusinessObjectEvaluated = True
        Me.txtProjectDesc.Location = New System.Drawing.Point(6, 19)
        Me.txtProjectDesc.Multiline = True
        Me.txtProjectDesc.Name = "txtProjectDesc"
        Me.txtProjectDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtProjectDesc.Size = New System.Drawing.Size(287, 60)
        Me.txtProjectDesc.TabIndex = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(540, 475)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.ParentContainer = Me
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(459, 475)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.ParentContainer = Me
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "OK"
        '
        'grpDefaultSchema
        '
        Me.grpDefaultSchema.Controls.Add(Me.RadioButtonGroup1)
        Me.grpDefaultSchema.IgnoreManageReadOnlyState = True
        Me.grpDefaultSchema.Location = New System.Drawing.Point(316, 66)
        Me.grpDefaultSchema.Name = "grpDefaultSchema"
        Me.grpDefaultSchema.ParentContainer = Me
        Me.grpDefaultSchema.Size = New System.Drawing.Size(299, 119)
        Me.grpDefaultSchema.TabIndex = 3
        Me.grpDefaultSchema.TabStop = False
        Me.grpDefaultSchema.Text = "Default Structure Settings"
        '
        'RadioButtonGroup1
        '
        Me.RadioButtonGroup1.BindingField = "proj_structuretypedefault"
        Me.RadioButtonGroup1.BusinessObject = Me.Projects
        Me.RadioButtonGroup1.BusinessObjectEvaluated = True
        Me.RadioButtonGroup1.Controls.Add(Me.RadioButton1)
        Me.RadioButtonGroup1.Controls.Add(Me.RadioButton2)
        Me.RadioButtonGroup1.Controls.Add(Me.RadioButton3)
        Me.RadioButtonGroup1.Controls.Add(Me.RadioButton4)
        Me.RadioButtonGroup1.Controls.Add(Me.rdoDb2)
        Me.RadioButtonGroup1.Location = New System.Drawing.Point(6, 16)
        Me.RadioButtonGroup1.Name = "RadioButtonGroup1"
        Me.RadioButtonGroup1.Size = New System.Drawing.Size(285, 98)
        Me.RadioButtonGroup1.TabIndex = 0
        Me.RadioButtonGroup1.Value = 0
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(2, 2)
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
        Me.RadioButton2.Location = New System.Drawing.Point(2, 21)
        Me.RadioButton2.MyValue = 0
        Me.RadioButton2.MyValueInitialized = True
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.ParentContainer = Me
        Me.RadioButton2.Size = New System.Drawing.Size(80, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "SQL Server"
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(2, 40)
        Me.RadioButton3.MyValue = 2
        Me.RadioButton3.MyValueInitialized = True
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.ParentContainer = Me
        Me.RadioButton3.Size = New System.Drawing.Size(56, 17)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.Text = "Oracle"
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(2, 59)
        Me.RadioButton4.MyValue = 3
        Me.RadioButton4.MyValueInitialized = True
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.ParentContainer = Me
        Me.RadioButton4.Size = New System.Drawing.Size(61, 17)
        Me.RadioButton4.TabIndex = 3
        Me.RadioButton4.Text = "OLEDB"
        '
        'rdoDb2
        '
        Me.rdoDb2.AutoSize = True
        Me.rdoDb2.Location = New System.Drawing.Point(2, 78)
        Me.rdoDb2.MyValue = 4
        Me.rdoDb2.MyValueInitialized = True
        Me.rdoDb2.Name = "rdoDb2"
        Me.rdoDb2.ParentContainer = Me
        Me.rdoDb2.Size = New System.Drawing.Size(46, 17)
        Me.rdoDb2.TabIndex = 4
        Me.rdoDb2.Text = "DB2"
        '
        'grpConnectionString
        '
        Me.grpConnectionString.Controls.Add(Me.cmdDB2)
        Me.grpConnectionString.Controls.Add(Me.Label4)
        Me.grpConnectionString.Controls.Add(Me.txtDB2)
        Me.grpConnectionString.Controls.Add(Me.cmdSqlBrowse)
        Me.grpConnectionString.Controls.Add(Me.cmdOleDbBrowse)
        Me.grpConnectionString.Controls.Add(Me.cmdOracleBrowse)
        Me.grpConnectionString.Controls.Add(Me.TextBox4)
        Me.grpConnectionString.Controls.Add(Me.Label3)
        Me.grpConnectionString.Controls.Add(Me.txtOracleConnString)
        Me.grpConnectionString.Controls.Add(Me.Label2)
        Me.grpConnectionString.Controls.Add(Me.txtOleDbConnString)
        Me.grpConnectionString.Controls.Add(Me.Label1)
        Me.grpConnectionString.Controls.Add(Me.txtSqlConnString)
        Me.grpConnectionString.IgnoreManageReadOnlyState = True
        Me.grpConnectionString.Location = New System.Drawing.Point(11, 214)
        Me.grpConnectionString.Name = "grpConnectionString"
        Me.grpConnectionString.ParentContainer = Me
        Me.grpConnectionString.Size = New System.Drawing.Size(604, 249)
        Me.grpConnectionString.TabIndex = 5
        Me.grpConnectionString.TabStop = False
        Me.grpConnectionString.Text = "Default Connection Strings"
        '
        'cmdDB2
        '
        Me.cmdDB2.Location = New System.Drawing.Point(565, 160)
        Me.cmdDB2.Name = "cmdDB2"
        Me.cmdDB2.ParentContainer = Me
        Me.cmdDB2.Size = New System.Drawing.Size(31, 22)
        Me.cmdDB2.TabIndex = 12
        Me.cmdDB2.Text = "..."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "IBM DB2 Connection String:"
        '
        'txtDB2
        '
        Me.txtDB2.BindingEditable = True
        Me.txtDB2.BindingField = "proj_db2connstring"
        Me.txtDB2.BusinessObject = Me.Projects
        Me.txtDB2.BusinessObjectEvaluated = True
        Me.txtDB2.Location = New System.Drawing.Point(6, 161)
        Me.txtDB2.Name = "txtDB2"
        Me.txtDB2.Size = New System.Drawing.Size(553, 20)
        Me.txtDB2.TabIndex = 11
        '
        'cmdSqlBrowse
        '
        Me.cmdSqlBrowse.Location = New System.Drawing.Point(565, 34)
        Me.cmdSqlBrowse.Name = "cmdSqlBrowse"
        Me.cmdSqlBrowse.ParentContainer = Me
        Me.cmdSqlBrowse.Size = New System.Drawing.Size(31, 22)
        Me.cmdSqlBrowse.TabIndex = 9
        Me.cmdSqlBrowse.Text = "..."
        '
        'cmdOleDbBrowse
        '
        Me.cmdOleDbBrowse.Location = New System.Drawing.Point(565, 76)
        Me.cmdOleDbBrowse.Name = "cmdOleDbBrowse"
        Me.cmdOleDbBrowse.ParentContainer = Me
        Me.cmdOleDbBrowse.Size = New System.Drawing.Size(31, 22)
        Me.cmdOleDbBrowse.TabIndex = 8
        Me.cmdOleDbBrowse.Text = "..."
        '
        'cmdOracleBrowse
        '
        Me.cmdOracleBrowse.Location = New System.Drawing.Point(565, 118)
        Me.cmdOracleBrowse.Name = "cmdOracleBrowse"
        Me.cmdOracleBrowse.ParentContainer = Me
        Me.cmdOracleBrowse.Size = New System.Drawing.Size(31, 22)
        Me.cmdOracleBrowse.TabIndex = 7
        Me.cmdOracleBrowse.Text = "..."
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox4.Location = New System.Drawing.Point(6, 188)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(592, 57)
        Me.TextBox4.TabIndex = 6
        Me.TextBox4.Text = resources.GetString("TextBox4.Text")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Oracle Connection String:"
        '
        'txtOracleConnString
        '
        Me.txtOracleConnString.BindingEditable = True
        Me.txtOracleConnString.BindingField = "proj_oracleconnstring"
        Me.txtOracleConnString.BusinessObject = Me.Projects
        Me.txtOracleConnString.BusinessObjectEvaluated = True
        Me.txtOracleConnString.Location = New System.Drawing.Point(6, 119)
        Me.txtOracleConnString.Name = "txtOracleConnString"
        Me.txtOracleConnString.Size = New System.Drawing.Size(553, 20)
        Me.txtOracleConnString.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "OLE DB Connection String:"
        '
        'txtOleDbConnString
        '
        Me.txtOleDbConnString.BindingEditable = True
        Me.txtOleDbConnString.BindingField = "proj_oledbconnstring"
        Me.txtOleDbConnString.BusinessObject = Me.Projects
        Me.txtOleDbConnString.BusinessObjectEvaluated = True
        Me.txtOleDbConnString.Location = New System.Drawing.Point(6, 77)
        Me.txtOleDbConnString.Name = "txtOleDbConnString"
        Me.txtOleDbConnString.Size = New System.Drawing.Size(553, 20)
        Me.txtOleDbConnString.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "SQL Server Connection String:"
        '
        'txtSqlConnString
        '
        Me.txtSqlConnString.BindingEditable = True
        Me.txtSqlConnString.BindingField = "proj_connectionstring"
        Me.txtSqlConnString.BusinessObject = Me.Projects
        Me.txtSqlConnString.BusinessObjectEvaluated = True
        Me.txtSqlConnString.Location = New System.Drawing.Point(6, 35)
        Me.txtSqlConnString.Name = "txtSqlConnString"
        Me.txtSqlConnString.Size = New System.Drawing.Size(553, 20)
        Me.txtSqlConnString.TabIndex = 1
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
        'PartialClassBuilderProjectDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(626, 510)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpConnectionString)
        Me.Controls.Add(Me.grpDefaultSchema)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.grpProjectDesc)
        Me.Controls.Add(Me.grpProjectName)
        Me.Controls.Add(Me.GradientFormHeader1)
        Me.Name = "PartialClassBuilderProjectDialog"
        Me.PrimaryBusinessObject = Me.Projects
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ChrW(160)
        Me.grpProjectName.ResumeLayout(False)
        Me.grpProjectName.PerformLayout()
        Me.grpProjectDesc.ResumeLayout(False)
        Me.grpProjectDesc.PerformLayout()
        Me.grpDefaultSchema.ResumeLayout(False)
        Me.RadioButtonGroup1.ResumeLayout(False)
        Me.RadioButtonGroup1.PerformLayout()
        Me.grpConnectionString.ResumeLayout(False)
        Me.grpConnectionString.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GradientFormHeader1 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents txtProjectDesc As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents txtProjectName As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Projects As DTEprojectsBO
    Friend WithEvents RadioButtonGroup1 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButtonGroup
    Friend WithEvents txtSqlConnString As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents ProjectItems As DTEproject_itemsBO
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtOracleConnString As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOleDbConnString As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Private WithEvents grpProjectName As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Private WithEvents grpProjectDesc As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Private WithEvents cmdCancel As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Private WithEvents cmdOK As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Private WithEvents grpDefaultSchema As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Private WithEvents RadioButton1 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Private WithEvents RadioButton2 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Private WithEvents grpConnectionString As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Private WithEvents RadioButton3 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Private WithEvents RadioButton4 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Private WithEvents cmdOracleBrowse As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Private WithEvents cmdSqlBrowse As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Private WithEvents cmdOleDbBrowse As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents rdoDb2 As VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton
    Private WithEvents cmdDB2 As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDB2 As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox

End Class
End Namespace
