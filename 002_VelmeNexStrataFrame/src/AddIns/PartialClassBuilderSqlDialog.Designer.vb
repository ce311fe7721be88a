Namespace AddIns
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartialClassBuilderSqlDialog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartialClassBuilderSqlDialog))
        Me.tvTables = New System.Windows.Forms.TreeView
        Me.imgTreeView = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.wwLoad = New VelmeNex.StrataFrame.Messaging.WaitWindow(Me.components)
        Me.tmLoad = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'tvTables
        '
        Me.tvTables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvTables.ImageIndex = 0
        Me.tvTables.ImageList = Me.imgTreeView
        Me.tvTables.Location = New System.Drawing.Point(0, 60)
        Me.tvTables.Name = "tvTables"
        Me.tvTables.SelectedImageIndex = 0
        Me.tvTables.ShowNodeToolTips = True
        Me.tvTables.Size = New System.Drawing.Size(470, 415)
        Me.tvTables.StateImageList = Me.imgTreeView
        Me.tvTables.TabIndex = 1
        '
        'imgTreeView
        '
        Me.imgTreeView.ImageStream = CType(resources.GetObject("imgTreeView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTreeView.TransparentColor = System.Drawing.Color.Transparent
        Me.imgTreeView.Images.SetKeyName(0, "data_error.png")
        Me.imgTreeView.Images.SetKeyName(1, "data.png")
        Me.imgTreeView.Images.SetKeyName(2, "table_sql.png")
        Me.imgTreeView.Images.SetKeyName(3, "server.png")
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(383, 490)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(302, 490)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        '
        'GradientFormHeader1
        '
        Me.GradientFormHeader1.DetailText = "Select the table that will be the source of the structure for the business object." & _
            ""
        Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GradientFormHeader1.HeaderImage = CType(resources.GetObject("GradientFormHeader1.HeaderImage"), System.Drawing.Image)
        Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
        Me.GradientFormHeader1.Name = "GradientFormHeader1"
        Me.GradientFormHeader1.PropertyToLocalize = "Title"
        Me.GradientFormHeader1.Size = New System.Drawing.Size(470, 60)
        Me.GradientFormHeader1.TabIndex = 0
        Me.GradientFormHeader1.TabStop = False
        Me.GradientFormHeader1.Title = "Select SQL Server Table"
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
        Me.wwLoad.WaitWindowLocation = VelmeNex.StrataFrame.Messaging.MessagingCardinalPosition.South
        '
        'tmLoad
        '
        Me.tmLoad.Interval = 25
        '
        'PartialClassBuilderSQLDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(470, 528)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.tvTables)
        Me.Controls.Add(Me.GradientFormHeader1)
        Me.Name = "PartialClassBuilderSqlDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ChrW(&HA0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GradientFormHeader1 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents tvTables As System.Windows.Forms.TreeView
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents imgTreeView As System.Windows.Forms.ImageList
    Friend WithEvents wwLoad As VelmeNex.StrataFrame.Messaging.WaitWindow
    Friend WithEvents tmLoad As System.Windows.Forms.Timer
End Class
End Namespace
