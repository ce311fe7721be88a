Namespace AddIns
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartialClassBuilderBOPicker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartialClassBuilderBOPicker))
        Me.lvBOs = New VelmeNex.StrataFrame.UI.Windows.Forms.ListView()
        Me.colIcon = New System.Windows.Forms.ColumnHeader()
        Me.colBusinessObjectName = New System.Windows.Forms.ColumnHeader()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.grpBOs = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox()
        Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.cmdCancel = New VelmeNex.StrataFrame.UI.Windows.Forms.Button()
        Me.cmdOK = New VelmeNex.StrataFrame.UI.Windows.Forms.Button()
        Me.grpBOs.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvBOs
        '
        Me.lvBOs.CausesValidation = False
        Me.lvBOs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIcon, Me.colBusinessObjectName})
        Me.lvBOs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvBOs.FullRowSelect = True
        Me.lvBOs.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvBOs.HideSelection = False
        Me.lvBOs.Location = New System.Drawing.Point(3, 16)
        Me.lvBOs.MultiSelect = False
        Me.lvBOs.Name = "lvBOs"
        Me.lvBOs.ParentContainer = Me
        Me.lvBOs.Size = New System.Drawing.Size(368, 229)
        Me.lvBOs.SmallImageList = Me.imgList
        Me.lvBOs.TabIndex = 0
        Me.lvBOs.UseCompatibleStateImageBehavior = False
        Me.lvBOs.View = System.Windows.Forms.View.Details
        '
        'colIcon
        '
        Me.colIcon.Text = ""
        Me.colIcon.Width = 24
        '
        'colBusinessObjectName
        '
        Me.colBusinessObjectName.Text = "Business Object Name"
        Me.colBusinessObjectName.Width = 318
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "table_sql.png")
        '
        'grpBOs
        '
        Me.grpBOs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpBOs.Controls.Add(Me.lvBOs)
        Me.grpBOs.IgnoreManageReadOnlyState = True
        Me.grpBOs.Location = New System.Drawing.Point(7, 63)
        Me.grpBOs.Name = "grpBOs"
        Me.grpBOs.ParentContainer = Me
        Me.grpBOs.Size = New System.Drawing.Size(374, 248)
        Me.grpBOs.TabIndex = 1
        Me.grpBOs.TabStop = False
        Me.grpBOs.Text = "Orphaned Business Objects"
        '
        'GradientFormHeader1
        '
        Me.GradientFormHeader1.DetailText = "Select the orphaned business object that corresponds to your business object"
        Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GradientFormHeader1.HeaderImage = CType(resources.GetObject("GradientFormHeader1.HeaderImage"), System.Drawing.Image)
        Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
        Me.GradientFormHeader1.Name = "GradientFormHeader1"
        Me.GradientFormHeader1.ParentContainer = Me
        Me.GradientFormHeader1.PropertyToLocalize = "Title"
        Me.GradientFormHeader1.Size = New System.Drawing.Size(480, 60)
        Me.GradientFormHeader1.TabIndex = 2
        Me.GradientFormHeader1.TabStop = False
        Me.GradientFormHeader1.Title = "Choose Business Object"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(393, 288)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.ParentContainer = Me
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(393, 259)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.ParentContainer = Me
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "OK"
        '
        'PartialClassBuilderBOPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 318)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GradientFormHeader1)
        Me.Controls.Add(Me.grpBOs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "PartialClassBuilderBOPicker"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " "
        Me.grpBOs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvBOs As VelmeNex.StrataFrame.UI.Windows.Forms.ListView
    Friend WithEvents grpBOs As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Friend WithEvents GradientFormHeader1 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents cmdCancel As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents cmdOK As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents colIcon As System.Windows.Forms.ColumnHeader
    Friend WithEvents colBusinessObjectName As System.Windows.Forms.ColumnHeader

    Friend WithEvents imgList As System.Windows.Forms.ImageList
End Class
End Namespace
