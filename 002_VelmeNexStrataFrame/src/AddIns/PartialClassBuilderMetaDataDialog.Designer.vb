Namespace AddIns
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartialClassBuilderMetaDataDialog
    Inherits System.Windows.Forms.Form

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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartialClassBuilderMetaDataDialog))
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.tvTables = New System.Windows.Forms.TreeView()
		Me.imgList = New System.Windows.Forms.ImageList(Me.components)
		Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.Enabled = False
		Me.cmdOK.Location = New System.Drawing.Point(336, 492)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(75, 23)
		Me.cmdOK.TabIndex = 7
		Me.cmdOK.Text = "OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.Location = New System.Drawing.Point(417, 492)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "Cancel"
		'
		'tvTables
		'
		Me.tvTables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tvTables.ImageIndex = 0
		Me.tvTables.ImageList = Me.imgList
		Me.tvTables.Location = New System.Drawing.Point(0, 60)
		Me.tvTables.Name = "tvTables"
		Me.tvTables.SelectedImageIndex = 0
		Me.tvTables.Size = New System.Drawing.Size(504, 415)
		Me.tvTables.StateImageList = Me.imgList
		Me.tvTables.TabIndex = 5
		'
		'imgList
		'
		Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.imgList.TransparentColor = System.Drawing.Color.Transparent
		Me.imgList.Images.SetKeyName(0, "data.png")
		Me.imgList.Images.SetKeyName(1, "table_sql.png")
		Me.imgList.Images.SetKeyName(2, "component.png")
		Me.imgList.Images.SetKeyName(3, "StrataFrame.png")
		Me.imgList.Images.SetKeyName(4, "view.png")
		Me.imgList.Images.SetKeyName(5, "views.png")
		Me.imgList.Images.SetKeyName(6, "tables.png")
		Me.imgList.Images.SetKeyName(7, "folder.png")
		Me.imgList.Images.SetKeyName(8, "folder_closed.png")
		'
		'GradientFormHeader1
		'
		Me.GradientFormHeader1.DetailText = "Select the table below that will be the source of the structure for the business " &
	"object."
		Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
		Me.GradientFormHeader1.HeaderImage = CType(resources.GetObject("GradientFormHeader1.HeaderImage"), System.Drawing.Image)
		Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
		Me.GradientFormHeader1.Name = "GradientFormHeader1"
		Me.GradientFormHeader1.ParentContainer = Nothing
		Me.GradientFormHeader1.PropertyToLocalize = "Title"
		Me.GradientFormHeader1.Size = New System.Drawing.Size(504, 60)
		Me.GradientFormHeader1.TabIndex = 4
		Me.GradientFormHeader1.TabStop = False
		Me.GradientFormHeader1.Title = "Select Meta-Data Table"
		'
		'PartialClassBuilderMetaDataDialog
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(504, 528)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.tvTables)
		Me.Controls.Add(Me.GradientFormHeader1)
		Me.Name = "PartialClassBuilderMetaDataDialog"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = ChrW(160)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents tvTables As System.Windows.Forms.TreeView
	Friend WithEvents GradientFormHeader1 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
	Friend WithEvents imgList As System.Windows.Forms.ImageList
End Class
End Namespace
