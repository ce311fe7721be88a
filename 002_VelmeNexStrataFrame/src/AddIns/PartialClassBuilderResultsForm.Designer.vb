Imports VelmeNex.StrataFrame.UI.Windows.Forms

Namespace AddIns
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartialClassBuilderResultsForm
    Inherits StandardForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartialClassBuilderResultsForm))
        Me.lvResults = New System.Windows.Forms.ListView()
        Me.colIcon = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDetails = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.lblCloseTimer = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lvResults
        '
        Me.lvResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvResults.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIcon, Me.colDetails})
        Me.lvResults.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvResults.Location = New System.Drawing.Point(0, 60)
        Me.lvResults.Name = "lvResults"
        Me.lvResults.Size = New System.Drawing.Size(492, 317)
        Me.lvResults.SmallImageList = Me.imgList
        Me.lvResults.TabIndex = 0
        Me.lvResults.UseCompatibleStateImageBehavior = False
        Me.lvResults.View = System.Windows.Forms.View.Details
        '
        'colIcon
        '
        Me.colIcon.Width = 24
        '
        'colDetails
        '
        Me.colDetails.Width = 441
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "check.png")
        Me.imgList.Images.SetKeyName(1, "error.png")
        Me.imgList.Images.SetKeyName(2, "warning.png")
        Me.imgList.Images.SetKeyName(3, "information.png")
        Me.imgList.Images.SetKeyName(4, "nav_right_blue.png")
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(405, 386)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        '
        'GradientFormHeader1
        '
        Me.GradientFormHeader1.DetailText = "Select an item from the list below to view the complete message."
        Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GradientFormHeader1.HeaderImage = CType(resources.GetObject("GradientFormHeader1.HeaderImage"), System.Drawing.Image)
        Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
        Me.GradientFormHeader1.Name = "GradientFormHeader1"
        Me.GradientFormHeader1.ParentContainer = Me
        Me.GradientFormHeader1.PropertyToLocalize = "Title"
        Me.GradientFormHeader1.Size = New System.Drawing.Size(492, 60)
        Me.GradientFormHeader1.TabIndex = 1
        Me.GradientFormHeader1.TabStop = False
        Me.GradientFormHeader1.Title = "Business Object Mapping Results"
        '
        'lblCloseTimer
        '
        Me.lblCloseTimer.AutoSize = True
        Me.lblCloseTimer.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblCloseTimer.Location = New System.Drawing.Point(12, 391)
        Me.lblCloseTimer.Name = "lblCloseTimer"
        Me.lblCloseTimer.Size = New System.Drawing.Size(94, 13)
        Me.lblCloseTimer.TabIndex = 3
        Me.lblCloseTimer.Text = "Form closing in: 0s"
        Me.lblCloseTimer.Visible = False
        '
        'PartialClassBuilderResultsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 418)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblCloseTimer)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lvResults)
        Me.Controls.Add(Me.GradientFormHeader1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "PartialClassBuilderResultsForm"
        Me.RegistryRepositoryKey = "HKEY_LOCAL_MACHINE\Software\VelmeNex\StrataFrame\BOMapper\ResultsForm"
        Me.RememberFormMaximizedState = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ChrW(160)
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvResults As System.Windows.Forms.ListView
    Friend WithEvents colIcon As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDetails As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents GradientFormHeader1 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents lblCloseTimer As System.Windows.Forms.Label

End Class
End Namespace
