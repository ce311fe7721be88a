<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StrataFrameVersion
	Inherits VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
           Me.components = New System.ComponentModel.Container()
           Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
           Me.ThemedPanel1 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel()
           Me.ThemedGroupBox1 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox()
           Me.lstFiles = New VelmeNex.StrataFrame.UI.Windows.Forms.ListView()
           Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
           Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
           Me.ThemedPanel1.SuspendLayout()
           CType(Me.ThemedGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
           Me.ThemedGroupBox1.SuspendLayout()
           Me.SuspendLayout()
           '
           'GradientFormHeader1
           '
           Me.GradientFormHeader1.DetailText = "View the file version details below to determine your current StrataFrame version" & _
               "."
           Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
           Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
           Me.GradientFormHeader1.Name = "GradientFormHeader1"
           Me.GradientFormHeader1.ParentContainer = Me
           Me.GradientFormHeader1.PropertyToLocalize = "Title"
           Me.GradientFormHeader1.Size = New System.Drawing.Size(585, 60)
           Me.GradientFormHeader1.TabIndex = 0
           Me.GradientFormHeader1.Title = "StrataFrame Version"
           Me.GradientFormHeader1.UseAlternateThemeColors = True
           '
           'ThemedPanel1
           '
           Me.ThemedPanel1.Controls.Add(Me.ThemedGroupBox1)
           Me.ThemedPanel1.Dock = System.Windows.Forms.DockStyle.Fill
           Me.ThemedPanel1.Location = New System.Drawing.Point(0, 60)
           Me.ThemedPanel1.Name = "ThemedPanel1"
           Me.ThemedPanel1.Size = New System.Drawing.Size(585, 360)
           Me.ThemedPanel1.TabIndex = 1
           '
           'ThemedGroupBox1
           '
           Me.ThemedGroupBox1.Controls.Add(Me.lstFiles)
           Me.ThemedGroupBox1.FillBody = False
           Me.ThemedGroupBox1.Location = New System.Drawing.Point(12, 6)
           Me.ThemedGroupBox1.Name = "ThemedGroupBox1"
           Me.ThemedGroupBox1.ParentContainer = Me
           Me.ThemedGroupBox1.Size = New System.Drawing.Size(561, 342)
           Me.ThemedGroupBox1.TabIndex = 0
           Me.ThemedGroupBox1.ThemeSupport = VelmeNex.StrataFrame.UI.Windows.Forms.ApplicationThemeSupport.Drawing
           Me.ThemedGroupBox1.Title = "File Versions"
           Me.ThemedGroupBox1.TitleStyle = VelmeNex.StrataFrame.UI.ThemedGroupBoxTitleType.Plain
           '
           'lstFiles
           '
           Me.lstFiles.CausesValidation = False
           Me.lstFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
           Me.lstFiles.Dock = System.Windows.Forms.DockStyle.Fill
           Me.lstFiles.FullRowSelect = True
           Me.lstFiles.HideSelection = False
           Me.lstFiles.Location = New System.Drawing.Point(2, 16)
           Me.lstFiles.MultiSelect = False
           Me.lstFiles.Name = "lstFiles"
           Me.lstFiles.ParentContainer = Me
           Me.lstFiles.Size = New System.Drawing.Size(557, 324)
           Me.lstFiles.TabIndex = 0
           Me.lstFiles.UseCompatibleStateImageBehavior = False
           Me.lstFiles.View = System.Windows.Forms.View.Details
           '
           'ColumnHeader1
           '
           Me.ColumnHeader1.Text = "Assembly Name"
           Me.ColumnHeader1.Width = 400
           '
           'ColumnHeader2
           '
           Me.ColumnHeader2.Text = "Version"
           Me.ColumnHeader2.Width = 100
           '
           'StrataFrameVersion
           '
           Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
           Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
           Me.ClientSize = New System.Drawing.Size(585, 420)
           Me.Controls.Add(Me.ThemedPanel1)
           Me.Controls.Add(Me.GradientFormHeader1)
           Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
           Me.Name = "StrataFrameVersion"
           Me.Text = ChrW(160)
           Me.ThemedPanel1.ResumeLayout(False)
           CType(Me.ThemedGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
           Me.ThemedGroupBox1.ResumeLayout(False)
           Me.ResumeLayout(False)

       End Sub
       Friend WithEvents GradientFormHeader1 As UI.Windows.Forms.GradientFormHeader
       Friend WithEvents ThemedPanel1 As UI.Windows.Forms.ThemedPanel
       Friend WithEvents ThemedGroupBox1 As UI.Windows.Forms.ThemedGroupBox
       Friend WithEvents lstFiles As UI.Windows.Forms.ListView
       Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
       Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
   End Class
