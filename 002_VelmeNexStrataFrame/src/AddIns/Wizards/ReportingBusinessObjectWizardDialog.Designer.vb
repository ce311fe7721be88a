Imports VelmeNex.StrataFrame.UI.Windows.Forms

Namespace AddIns.Wizards
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportingBusinessObjectWizardDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportingBusinessObjectWizardDialog))
        Me.ThemedPanel1 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel
        Me.cmdOK = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.Button1 = New VelmeNex.StrataFrame.UI.Windows.Forms.Button
        Me.ThemedGroupBox2 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
        Me.txtNamespace = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
        Me.Label2 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label
        Me.ThemedGroupBox4 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
        Me.chkBBS = New VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
        Me.chkReportBO = New VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
        Me.ThemedGroupBox1 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
        Me.Label1 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label
        Me.ThemedGroupBox3 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
        Me.cboBusiness = New VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
        Me.GradientFormHeader1 = New VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.MyRegistry = New VelmeNex.StrataFrame.Win32.RegistryRepository(Me.components)
        Me.WaitWindow1 = New VelmeNex.StrataFrame.Messaging.WaitWindow(Me.components)
        Me.tmLoad = New System.Windows.Forms.Timer(Me.components)
        Me.ThemedPanel1.SuspendLayout()
        CType(Me.ThemedGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ThemedGroupBox2.SuspendLayout()
        CType(Me.ThemedGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThemedGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ThemedGroupBox1.SuspendLayout()
        CType(Me.ThemedGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ThemedPanel1
        '
        Me.ThemedPanel1.Controls.Add(Me.cmdOK)
        Me.ThemedPanel1.Controls.Add(Me.Button1)
        Me.ThemedPanel1.Controls.Add(Me.ThemedGroupBox2)
        Me.ThemedPanel1.Controls.Add(Me.ThemedGroupBox1)
        Me.ThemedPanel1.Controls.Add(Me.GradientFormHeader1)
        Me.ThemedPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ThemedPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ThemedPanel1.Name = "ThemedPanel1"
        Me.ThemedPanel1.RenderAsSolidBackground = True
        Me.ThemedPanel1.Size = New System.Drawing.Size(524, 343)
        Me.ThemedPanel1.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(356, 307)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.ParentContainer = Me
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(437, 307)
        Me.Button1.Name = "Button1"
        Me.Button1.ParentContainer = Me
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "&Cancel"
        '
        'ThemedGroupBox2
        '
        Me.ThemedGroupBox2.Controls.Add(Me.txtNamespace)
        Me.ThemedGroupBox2.Controls.Add(Me.Label2)
        Me.ThemedGroupBox2.Controls.Add(Me.ThemedGroupBox4)
        Me.ThemedGroupBox2.Controls.Add(Me.chkBBS)
        Me.ThemedGroupBox2.Controls.Add(Me.chkReportBO)
        Me.ThemedGroupBox2.FillBody = False
        Me.ThemedGroupBox2.Location = New System.Drawing.Point(12, 183)
        Me.ThemedGroupBox2.Name = "ThemedGroupBox2"
        Me.ThemedGroupBox2.ParentContainer = Me
        Me.ThemedGroupBox2.Size = New System.Drawing.Size(500, 109)
        Me.ThemedGroupBox2.TabIndex = 2
        Me.ThemedGroupBox2.ThemeSupport = VelmeNex.StrataFrame.UI.Windows.Forms.ApplicationThemeSupport.Full
        Me.ThemedGroupBox2.Title = "Options"
        Me.ThemedGroupBox2.TitleStyle = VelmeNex.StrataFrame.UI.ThemedGroupBoxTitleType.FlatTop
        Me.ThemedGroupBox2.TransparentBackground = False
        '
        'txtNamespace
        '
        Me.txtNamespace.BindingEditable = True
        Me.txtNamespace.BusinessObjectEvaluated = True
        Me.txtNamespace.Location = New System.Drawing.Point(117, 79)
        Me.txtNamespace.Name = "txtNamespace"
        Me.txtNamespace.Size = New System.Drawing.Size(370, 20)
        Me.txtNamespace.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.IgnoreManageReadOnlyState = True
        Me.Label2.Location = New System.Drawing.Point(11, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.ParentContainer = Me
        Me.Label2.Size = New System.Drawing.Size(100, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Namespace:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ThemedGroupBox4
        '
        Me.ThemedGroupBox4.FillBody = False
        Me.ThemedGroupBox4.Location = New System.Drawing.Point(5, 70)
        Me.ThemedGroupBox4.Name = "ThemedGroupBox4"
        Me.ThemedGroupBox4.ParentContainer = Me
        Me.ThemedGroupBox4.Size = New System.Drawing.Size(490, 3)
        Me.ThemedGroupBox4.TabIndex = 4
        Me.ThemedGroupBox4.ThemeSupport = VelmeNex.StrataFrame.UI.Windows.Forms.ApplicationThemeSupport.Full
        Me.ThemedGroupBox4.Title = ""
        Me.ThemedGroupBox4.TitleStyle = VelmeNex.StrataFrame.UI.ThemedGroupBoxTitleType.None
        Me.ThemedGroupBox4.TransparentBackground = False
        '
        'chkBBS
        '
        Me.chkBBS.AutoSize = True
        Me.chkBBS.BusinessObjectEvaluated = True
        Me.chkBBS.Checked = True
        Me.chkBBS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBBS.Location = New System.Drawing.Point(14, 42)
        Me.chkBBS.Name = "chkBBS"
        Me.chkBBS.ParentContainer = Me
        Me.chkBBS.Size = New System.Drawing.Size(235, 17)
        Me.chkBBS.TabIndex = 1
        Me.chkBBS.Text = "Create a Reporting Business Binding Source"
        '
        'chkReportBO
        '
        Me.chkReportBO.AutoSize = True
        Me.chkReportBO.BusinessObjectEvaluated = True
        Me.chkReportBO.Checked = True
        Me.chkReportBO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkReportBO.Location = New System.Drawing.Point(14, 19)
        Me.chkReportBO.Name = "chkReportBO"
        Me.chkReportBO.ParentContainer = Me
        Me.chkReportBO.Size = New System.Drawing.Size(194, 17)
        Me.chkReportBO.TabIndex = 0
        Me.chkReportBO.Text = "Create a Reporting Business Object"
        '
        'ThemedGroupBox1
        '
        Me.ThemedGroupBox1.Controls.Add(Me.Label1)
        Me.ThemedGroupBox1.Controls.Add(Me.ThemedGroupBox3)
        Me.ThemedGroupBox1.Controls.Add(Me.cboBusiness)
        Me.ThemedGroupBox1.FillBody = False
        Me.ThemedGroupBox1.Location = New System.Drawing.Point(12, 66)
        Me.ThemedGroupBox1.Name = "ThemedGroupBox1"
        Me.ThemedGroupBox1.ParentContainer = Me
        Me.ThemedGroupBox1.Size = New System.Drawing.Size(500, 111)
        Me.ThemedGroupBox1.TabIndex = 1
        Me.ThemedGroupBox1.ThemeSupport = VelmeNex.StrataFrame.UI.Windows.Forms.ApplicationThemeSupport.Full
        Me.ThemedGroupBox1.Title = "Source Business Object"
        Me.ThemedGroupBox1.TitleStyle = VelmeNex.StrataFrame.UI.ThemedGroupBoxTitleType.FlatTop
        Me.ThemedGroupBox1.TransparentBackground = False
        '
        'Label1
        '
        Me.Label1.IgnoreManageReadOnlyState = True
        Me.Label1.Location = New System.Drawing.Point(11, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.ParentContainer = Me
        Me.Label1.Size = New System.Drawing.Size(476, 40)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "This is the source business object in which the reporting business object and busi" & _
            "ness binding source will be based.  Use the options below to make any changes to " & _
            "the inheritance."
        '
        'ThemedGroupBox3
        '
        Me.ThemedGroupBox3.FillBody = False
        Me.ThemedGroupBox3.Location = New System.Drawing.Point(5, 68)
        Me.ThemedGroupBox3.Name = "ThemedGroupBox3"
        Me.ThemedGroupBox3.ParentContainer = Me
        Me.ThemedGroupBox3.Size = New System.Drawing.Size(490, 3)
        Me.ThemedGroupBox3.TabIndex = 3
        Me.ThemedGroupBox3.ThemeSupport = VelmeNex.StrataFrame.UI.Windows.Forms.ApplicationThemeSupport.Full
        Me.ThemedGroupBox3.Title = ""
        Me.ThemedGroupBox3.TitleStyle = VelmeNex.StrataFrame.UI.ThemedGroupBoxTitleType.None
        Me.ThemedGroupBox3.TransparentBackground = False
        '
        'cboBusiness
        '
        Me.cboBusiness.BusinessObjectEvaluated = True
        Me.cboBusiness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusiness.FormattingEnabled = True
        Me.cboBusiness.Location = New System.Drawing.Point(14, 78)
        Me.cboBusiness.Name = "cboBusiness"
        Me.cboBusiness.ParentContainer = Me
        Me.cboBusiness.Size = New System.Drawing.Size(473, 21)
        Me.cboBusiness.TabIndex = 0
        '
        'GradientFormHeader1
        '
        Me.GradientFormHeader1.DetailText = "Choose the data source options below."
        Me.GradientFormHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GradientFormHeader1.HeaderImage = CType(resources.GetObject("GradientFormHeader1.HeaderImage"), System.Drawing.Image)
        Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
        Me.GradientFormHeader1.Name = "GradientFormHeader1"
        Me.GradientFormHeader1.ParentContainer = Me
        Me.GradientFormHeader1.PropertyToLocalize = "Title"
        Me.GradientFormHeader1.Size = New System.Drawing.Size(524, 60)
        Me.GradientFormHeader1.TabIndex = 0
        Me.GradientFormHeader1.Title = "Business Object Source Options"
        Me.GradientFormHeader1.UseAlternateThemeColors = True
        '
        'MyRegistry
        '
        Me.MyRegistry.RegistryKey = "HKEY_LOCAL_MACHINE\SOFTWARE\VelmeNex\StrataFrame\VSAddIns\ReportingWizards"
        '
        'WaitWindow1
        '
        Me.WaitWindow1.AutoSizeForm = True
        Me.WaitWindow1.DisplayTitle = True
        Me.WaitWindow1.Message = "Locating available business object types..."
        Me.WaitWindow1.MessageFont = New System.Drawing.Font("Arial", 9.0!)
        Me.WaitWindow1.ShowInScreen = False
        Me.WaitWindow1.SynchronizingObject = Me
        Me.WaitWindow1.Title = "Searching..."
        Me.WaitWindow1.TitleFont = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.WaitWindow1.WaitWindowLocation = VelmeNex.StrataFrame.Messaging.MessagingCardinalPosition.CenterMiddle
        '
        'tmLoad
        '
        Me.tmLoad.Interval = 250
        '
        'ReportingBusinessObjectWizardDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(524, 343)
        Me.ControlBox = False
        Me.Controls.Add(Me.ThemedPanel1)
        Me.Name = "ReportingBusinessObjectWizardDialog"
        Me.Text = ChrW(160)
        Me.ThemedPanel1.ResumeLayout(False)
        CType(Me.ThemedGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ThemedGroupBox2.ResumeLayout(False)
        Me.ThemedGroupBox2.PerformLayout()
        CType(Me.ThemedGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThemedGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ThemedGroupBox1.ResumeLayout(False)
        CType(Me.ThemedGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ThemedPanel1 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel
    Friend WithEvents ThemedGroupBox1 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
    Friend WithEvents GradientFormHeader1 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents ThemedGroupBox3 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
    Friend WithEvents ThemedGroupBox2 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
    Friend WithEvents cboBusiness As VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox
    Friend WithEvents Label1 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Button1 As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents chkBBS As VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
    Friend WithEvents chkReportBO As VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As VelmeNex.StrataFrame.UI.Windows.Forms.Button
    Friend WithEvents txtNamespace As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Label2 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents ThemedGroupBox4 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
    Friend WithEvents MyRegistry As VelmeNex.StrataFrame.Win32.RegistryRepository
    Friend WithEvents WaitWindow1 As VelmeNex.StrataFrame.Messaging.WaitWindow
    Friend WithEvents tmLoad As System.Windows.Forms.Timer
End Class
End Namespace
