Imports System
Imports System.ComponentModel
Imports VelmeNex.StrataFrame.Application
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.Data
Imports VelmeNex.StrataFrame.Security
Imports VelmeNex.StrataFrame.UI
Imports VelmeNex.StrataFrame.UI.Windows.Forms

Namespace AddIns
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1014", Justification:="Control Template does not have a need for CLSCompliant set to different assemblies.")> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartialClassBuilderProjectPicker
    Inherits VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm


    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()> _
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
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartialClassBuilderProjectPicker))
        Me.lvProjects = New VelmeNex.StrataFrame.UI.Windows.Forms.ListView
        Me.colIcon = New System.Windows.Forms.ColumnHeader
        Me.colProjectName = New System.Windows.Forms.ColumnHeader
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.grpProjects = New VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
        Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.cmdAdd = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.cmdEdit = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.cmdDelete = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.cmdCancel = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.cmdOK = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.Projects = New VelmeNex.StrataFrame.AddIns.DTEprojectsBO(Me.components)
        Me.ComputerTie = New VelmeNex.StrataFrame.AddIns.DTEproject_computer_tieBO(Me.components)
        Me.grpProjects.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvProjects
        '
        Me.lvProjects.CausesValidation = False
        Me.lvProjects.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIcon, Me.colProjectName})
        Me.lvProjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvProjects.FullRowSelect = True
        Me.lvProjects.HideSelection = False
        Me.lvProjects.Location = New System.Drawing.Point(3, 16)
        Me.lvProjects.MultiSelect = False
        Me.lvProjects.Name = "lvProjects"
        Me.lvProjects.ParentContainer = Me
        Me.lvProjects.Size = New System.Drawing.Size(371, 246)
        Me.lvProjects.SmallImageList = Me.imgList
        Me.lvProjects.TabIndex = 0
        Me.lvProjects.UseCompatibleStateImageBehavior = False
        Me.lvProjects.View = System.Windows.Forms.View.Details
        '
        'colIcon
        '
        Me.colIcon.Text = ""
        Me.colIcon.Width = 24
        '
        'colProjectName
        '
        Me.colProjectName.Text = "Project Name"
        Me.colProjectName.Width = 318
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "box.png")
        '
        'grpProjects
        '
        Me.grpProjects.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpProjects.Controls.Add(Me.lvProjects)
        Me.grpProjects.IgnoreManageReadOnlyState = True
        Me.grpProjects.Location = New System.Drawing.Point(7, 63)
        Me.grpProjects.Name = "grpProjects"
        Me.grpProjects.ParentContainer = Me
        Me.grpProjects.Size = New System.Drawing.Size(377, 265)
        Me.grpProjects.TabIndex = 0
        Me.grpProjects.TabStop = False
        Me.grpProjects.Text = "Available Projects"
        '
        'GradientFormHeader1
        '
        Me.GradientFormHeader1.DetailText = "Select the StrataFrame Project below to link to your local .NET Project."
        Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GradientFormHeader1.HeaderImage = CType(resources.GetObject("GradientFormHeader1.HeaderImage"), System.Drawing.Image)
        Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
        Me.GradientFormHeader1.Name = "GradientFormHeader1"
        Me.GradientFormHeader1.ParentContainer = Me
        Me.GradientFormHeader1.PropertyToLocalize = "Title"
        Me.GradientFormHeader1.Size = New System.Drawing.Size(483, 60)
        Me.GradientFormHeader1.TabIndex = 2
        Me.GradientFormHeader1.TabStop = False
        Me.GradientFormHeader1.Title = "Choose Project"
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAdd.Location = New System.Drawing.Point(396, 68)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.ParentContainer = Me
        Me.cmdAdd.Size = New System.Drawing.Size(75, 23)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.Text = "New..."
        '
        'cmdEdit
        '
        Me.cmdEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEdit.Enabled = False
        Me.cmdEdit.Location = New System.Drawing.Point(396, 97)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.ParentContainer = Me
        Me.cmdEdit.Size = New System.Drawing.Size(75, 23)
        Me.cmdEdit.TabIndex = 4
        Me.cmdEdit.Text = "Edit..."
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Enabled = False
        Me.cmdDelete.Location = New System.Drawing.Point(396, 126)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.ParentContainer = Me
        Me.cmdDelete.Size = New System.Drawing.Size(75, 23)
        Me.cmdDelete.TabIndex = 5
        Me.cmdDelete.Text = "Delete"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(396, 305)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.ParentContainer = Me
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(396, 276)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.ParentContainer = Me
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Select"
        '
        'Projects
        '
        Me.Projects.ParentContainer = Me
        Me.Projects.SynchronizingObject = Me
        '
        'ComputerTie
        '
        Me.ComputerTie.ParentContainer = Me
        Me.ComputerTie.SynchronizingObject = Me
        '
        'PartialClassBuilderProjectPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(483, 335)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.GradientFormHeader1)
        Me.Controls.Add(Me.grpProjects)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "PartialClassBuilderProjectPicker"
        Me.PrimaryBusinessObject = Me.Projects
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "" & Global.Microsoft.VisualBasic.ChrW(160)
        Me.grpProjects.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvProjects As VelmeNex.StrataFrame.UI.Windows.Forms.ListView
    Friend WithEvents grpProjects As VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox
    Friend WithEvents GradientFormHeader1 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents cmdAdd As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents cmdEdit As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents cmdDelete As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents cmdCancel As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents cmdOK As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents colIcon As System.Windows.Forms.ColumnHeader
    Friend WithEvents colProjectName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Projects As DTEprojectsBO
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents ComputerTie As DTEproject_computer_tieBO
End Class
End Namespace
