Namespace AddIns.Wizards
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportingCriteriaAndDataSourceWizardDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportingCriteriaAndDataSourceWizardDialog))
        Me.MyRegistry = New VelmeNex.StrataFrame.Win32.RegistryRepository(Me.components)
        Me.WaitWindow1 = New VelmeNex.StrataFrame.Messaging.WaitWindow(Me.components)
        Me.tmLoad = New System.Windows.Forms.Timer(Me.components)
        Me.ReportWizard = New VelmeNex.StrataFrame.UI.Windows.Forms.WizardControl()
        Me.PageSearch = New VelmeNex.StrataFrame.UI.Windows.Forms.WizardPage()
        Me.ThemedPanel3 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel()
        Me.ThemedGroupBox5 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblScanMsg = New VelmeNex.StrataFrame.UI.Windows.Forms.Label()
        Me.PageDetails = New VelmeNex.StrataFrame.UI.Windows.Forms.WizardPage()
        Me.ThemedPanel1 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel()
        Me.ThemedGroupBox1 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox()
        Me.Label2 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label()
        Me.txtNamespace = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox()
        Me.ThemedGroupBox2 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox()
        Me.txtReportName = New VelmeNex.StrataFrame.UI.Windows.Forms.Textbox()
        Me.Label1 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label()
        Me.PageBBS = New VelmeNex.StrataFrame.UI.Windows.Forms.WizardPage()
        Me.ThemedPanel2 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel()
        Me.ThemedGroupBox4 = New VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox()
        Me.lstBBS = New VelmeNex.StrataFrame.UI.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label3 = New VelmeNex.StrataFrame.UI.Windows.Forms.Label()
        Me.bwSearch = New System.ComponentModel.BackgroundWorker()
        CType(Me.ReportWizard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReportWizard.SuspendLayout()
        CType(Me.PageSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageSearch.SuspendLayout()
        Me.ThemedPanel3.SuspendLayout()
        CType(Me.ThemedGroupBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ThemedGroupBox5.SuspendLayout()
        CType(Me.PageDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageDetails.SuspendLayout()
        Me.ThemedPanel1.SuspendLayout()
        CType(Me.ThemedGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ThemedGroupBox1.SuspendLayout()
        CType(Me.ThemedGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ThemedGroupBox2.SuspendLayout()
        CType(Me.PageBBS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageBBS.SuspendLayout()
        Me.ThemedPanel2.SuspendLayout()
        CType(Me.ThemedGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ThemedGroupBox4.SuspendLayout()
        Me.SuspendLayout()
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
        Me.WaitWindow1.WaitWindowLocation = VelmeNex.StrataFrame.Messaging.MessagingCardinalPosition.Center
        '
        'tmLoad
        '
        Me.tmLoad.Interval = 250
        '
        'ReportWizard
        '
        Me.ReportWizard.Controls.Add(Me.PageSearch)
        Me.ReportWizard.Controls.Add(Me.PageDetails)
        Me.ReportWizard.Controls.Add(Me.PageBBS)
        Me.ReportWizard.DefaultHeaderDetailText = "This wizard will aide in the creation of the report criteria and data sources."
        Me.ReportWizard.DefaultHeaderImage = CType(resources.GetObject("ReportWizard.DefaultHeaderImage"), System.Drawing.Image)
        Me.ReportWizard.DefaultHeaderTitle = "Report Critera and Data Source Wizard"
        Me.ReportWizard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportWizard.FooterGradientBegin = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.ReportWizard.FooterGradientEnd = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.ReportWizard.HeaderDetailFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ReportWizard.HeaderTitleFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ReportWizard.Location = New System.Drawing.Point(0, 0)
        Me.ReportWizard.Name = "ReportWizard"
        Me.ReportWizard.PageCollection.AddRange(New VelmeNex.StrataFrame.UI.Windows.Forms.WizardPage() {Me.PageDetails, Me.PageSearch, Me.PageBBS})
        Me.ReportWizard.ParentContainer = Me
        Me.ReportWizard.SeparatorGradientBegin = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.ReportWizard.SeparatorGradientEnd = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(136, Byte), Integer))
        Me.ReportWizard.ShowHelpButton = False
        Me.ReportWizard.ShowPageNumbersInDesigner = True
        Me.ReportWizard.Size = New System.Drawing.Size(574, 400)
        Me.ReportWizard.TabIndex = 5
        '
        'PageSearch
        '
        Me.PageSearch.Controls.Add(Me.ThemedPanel3)
        Me.PageSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PageSearch.GradientBegin = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PageSearch.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PageSearch.Location = New System.Drawing.Point(0, 60)
        Me.PageSearch.Name = "PageSearch"
        Me.PageSearch.PageDescription = "PageSearching"
        Me.PageSearch.ParentContainer = Me
        Me.PageSearch.PropertyToLocalize = "HeaderTitle"
        Me.PageSearch.SeparatorGradientBegin = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.PageSearch.SeparatorGradientEnd = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.PageSearch.Size = New System.Drawing.Size(574, 295)
        Me.PageSearch.TabIndex = 0
        Me.PageSearch.WelcomePageImage = CType(resources.GetObject("PageSearch.WelcomePageImage"), System.Drawing.Image)
        '
        'ThemedPanel3
        '
        Me.ThemedPanel3.Controls.Add(Me.ThemedGroupBox5)
        Me.ThemedPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ThemedPanel3.Location = New System.Drawing.Point(0, 0)
        Me.ThemedPanel3.Name = "ThemedPanel3"
        Me.ThemedPanel3.RenderAsSolidBackground = True
        Me.ThemedPanel3.Size = New System.Drawing.Size(574, 295)
        Me.ThemedPanel3.TabIndex = 4
        '
        'ThemedGroupBox5
        '
        Me.ThemedGroupBox5.Controls.Add(Me.ProgressBar1)
        Me.ThemedGroupBox5.Controls.Add(Me.lblScanMsg)
        Me.ThemedGroupBox5.FillBody = False
        Me.ThemedGroupBox5.Location = New System.Drawing.Point(12, 6)
        Me.ThemedGroupBox5.Name = "ThemedGroupBox5"
        Me.ThemedGroupBox5.ParentContainer = Me
        Me.ThemedGroupBox5.Size = New System.Drawing.Size(550, 79)
        Me.ThemedGroupBox5.TabIndex = 2
        Me.ThemedGroupBox5.ThemeSupport = VelmeNex.StrataFrame.UI.Windows.Forms.ApplicationThemeSupport.UseVisualStudioColorScheme
        Me.ThemedGroupBox5.Title = "Scanning Solution"
        Me.ThemedGroupBox5.TitleStyle = VelmeNex.StrataFrame.UI.ThemedGroupBoxTitleType.StandardFont
        Me.ThemedGroupBox5.TransparentBackground = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(14, 46)
        Me.ProgressBar1.MarqueeAnimationSpeed = 60
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(523, 21)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 8
        '
        'lblScanMsg
        '
        Me.lblScanMsg.AutoEllipsis = True
        Me.lblScanMsg.IgnoreManageReadOnlyState = True
        Me.lblScanMsg.Location = New System.Drawing.Point(11, 23)
        Me.lblScanMsg.Name = "lblScanMsg"
        Me.lblScanMsg.ParentContainer = Me
        Me.lblScanMsg.Size = New System.Drawing.Size(526, 17)
        Me.lblScanMsg.TabIndex = 7
        Me.lblScanMsg.Text = "Scanning solution for reporting binding sources, please wait..."
        '
        'PageDetails
        '
        Me.PageDetails.Controls.Add(Me.ThemedPanel1)
        Me.PageDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PageDetails.GradientBegin = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PageDetails.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PageDetails.Location = New System.Drawing.Point(0, 60)
        Me.PageDetails.Name = "PageDetails"
        Me.PageDetails.PageDescription = "Report Specifics"
        Me.PageDetails.ParentContainer = Me
        Me.PageDetails.PropertyToLocalize = "HeaderTitle"
        Me.PageDetails.SeparatorGradientBegin = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.PageDetails.SeparatorGradientEnd = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.PageDetails.Size = New System.Drawing.Size(574, 295)
        Me.PageDetails.TabIndex = 0
        Me.PageDetails.WelcomePageImage = CType(resources.GetObject("PageDetails.WelcomePageImage"), System.Drawing.Image)
        '
        'ThemedPanel1
        '
        Me.ThemedPanel1.Controls.Add(Me.ThemedGroupBox1)
        Me.ThemedPanel1.Controls.Add(Me.ThemedGroupBox2)
        Me.ThemedPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ThemedPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ThemedPanel1.Name = "ThemedPanel1"
        Me.ThemedPanel1.RenderAsSolidBackground = True
        Me.ThemedPanel1.Size = New System.Drawing.Size(574, 295)
        Me.ThemedPanel1.TabIndex = 3
        '
        'ThemedGroupBox1
        '
        Me.ThemedGroupBox1.Controls.Add(Me.Label2)
        Me.ThemedGroupBox1.Controls.Add(Me.txtNamespace)
        Me.ThemedGroupBox1.FillBody = False
        Me.ThemedGroupBox1.Location = New System.Drawing.Point(12, 91)
        Me.ThemedGroupBox1.Name = "ThemedGroupBox1"
        Me.ThemedGroupBox1.ParentContainer = Me
        Me.ThemedGroupBox1.Size = New System.Drawing.Size(550, 78)
        Me.ThemedGroupBox1.TabIndex = 3
        Me.ThemedGroupBox1.ThemeSupport = VelmeNex.StrataFrame.UI.Windows.Forms.ApplicationThemeSupport.UseVisualStudioColorScheme
        Me.ThemedGroupBox1.Title = "Namespace"
        Me.ThemedGroupBox1.TitleStyle = VelmeNex.StrataFrame.UI.ThemedGroupBoxTitleType.StandardFont
        Me.ThemedGroupBox1.TransparentBackground = False
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.IgnoreManageReadOnlyState = True
        Me.Label2.Location = New System.Drawing.Point(11, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.ParentContainer = Me
        Me.Label2.Size = New System.Drawing.Size(526, 21)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Provide the namespace in which the created classes will belong. (i.e. Reports.Prov" & _
    "iderListing)"
        '
        'txtNamespace
        '
        Me.txtNamespace.BindingEditable = True
        Me.txtNamespace.BusinessObjectEvaluated = True
        Me.txtNamespace.Location = New System.Drawing.Point(14, 47)
        Me.txtNamespace.Name = "txtNamespace"
        Me.txtNamespace.Size = New System.Drawing.Size(523, 20)
        Me.txtNamespace.TabIndex = 8
        '
        'ThemedGroupBox2
        '
        Me.ThemedGroupBox2.Controls.Add(Me.txtReportName)
        Me.ThemedGroupBox2.Controls.Add(Me.Label1)
        Me.ThemedGroupBox2.FillBody = False
        Me.ThemedGroupBox2.Location = New System.Drawing.Point(12, 6)
        Me.ThemedGroupBox2.Name = "ThemedGroupBox2"
        Me.ThemedGroupBox2.ParentContainer = Me
        Me.ThemedGroupBox2.Size = New System.Drawing.Size(550, 79)
        Me.ThemedGroupBox2.TabIndex = 2
        Me.ThemedGroupBox2.ThemeSupport = VelmeNex.StrataFrame.UI.Windows.Forms.ApplicationThemeSupport.UseVisualStudioColorScheme
        Me.ThemedGroupBox2.Title = "Report Name"
        Me.ThemedGroupBox2.TitleStyle = VelmeNex.StrataFrame.UI.ThemedGroupBoxTitleType.StandardFont
        Me.ThemedGroupBox2.TransparentBackground = False
        '
        'txtReportName
        '
        Me.txtReportName.BindingEditable = True
        Me.txtReportName.BusinessObjectEvaluated = True
        Me.txtReportName.Location = New System.Drawing.Point(14, 46)
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.Size = New System.Drawing.Size(523, 20)
        Me.txtReportName.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.IgnoreManageReadOnlyState = True
        Me.Label1.Location = New System.Drawing.Point(11, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.ParentContainer = Me
        Me.Label1.Size = New System.Drawing.Size(526, 21)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Enter the name of the report.  For example, ""Provider Listing"" without the quotes" & _
    "."
        '
        'PageBBS
        '
        Me.PageBBS.Controls.Add(Me.ThemedPanel2)
        Me.PageBBS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PageBBS.GradientBegin = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PageBBS.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PageBBS.Location = New System.Drawing.Point(0, 60)
        Me.PageBBS.Name = "PageBBS"
        Me.PageBBS.PageDescription = "Report BBS Selection"
        Me.PageBBS.ParentContainer = Me
        Me.PageBBS.PropertyToLocalize = "HeaderTitle"
        Me.PageBBS.SeparatorGradientBegin = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.PageBBS.SeparatorGradientEnd = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.PageBBS.Size = New System.Drawing.Size(574, 295)
        Me.PageBBS.TabIndex = 0
        Me.PageBBS.WelcomePageImage = CType(resources.GetObject("PageBBS.WelcomePageImage"), System.Drawing.Image)
        '
        'ThemedPanel2
        '
        Me.ThemedPanel2.Controls.Add(Me.ThemedGroupBox4)
        Me.ThemedPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ThemedPanel2.Location = New System.Drawing.Point(0, 0)
        Me.ThemedPanel2.Name = "ThemedPanel2"
        Me.ThemedPanel2.RenderAsSolidBackground = True
        Me.ThemedPanel2.Size = New System.Drawing.Size(574, 295)
        Me.ThemedPanel2.TabIndex = 4
        '
        'ThemedGroupBox4
        '
        Me.ThemedGroupBox4.Controls.Add(Me.lstBBS)
        Me.ThemedGroupBox4.Controls.Add(Me.Label3)
        Me.ThemedGroupBox4.FillBody = False
        Me.ThemedGroupBox4.Location = New System.Drawing.Point(12, 6)
        Me.ThemedGroupBox4.Name = "ThemedGroupBox4"
        Me.ThemedGroupBox4.ParentContainer = Me
        Me.ThemedGroupBox4.Size = New System.Drawing.Size(550, 278)
        Me.ThemedGroupBox4.TabIndex = 2
        Me.ThemedGroupBox4.ThemeSupport = VelmeNex.StrataFrame.UI.Windows.Forms.ApplicationThemeSupport.UseVisualStudioColorScheme
        Me.ThemedGroupBox4.Title = "Report Business Binding Source Selection"
        Me.ThemedGroupBox4.TitleStyle = VelmeNex.StrataFrame.UI.ThemedGroupBoxTitleType.StandardFont
        Me.ThemedGroupBox4.TransparentBackground = False
        '
        'lstBBS
        '
        Me.lstBBS.CausesValidation = False
        Me.lstBBS.CheckBoxes = True
        Me.lstBBS.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstBBS.FullRowSelect = True
        Me.lstBBS.HideSelection = False
        Me.lstBBS.Location = New System.Drawing.Point(15, 67)
        Me.lstBBS.MultiSelect = False
        Me.lstBBS.Name = "lstBBS"
        Me.lstBBS.ParentContainer = Me
        Me.lstBBS.Size = New System.Drawing.Size(523, 191)
        Me.lstBBS.TabIndex = 9
        Me.lstBBS.UseCompatibleStateImageBehavior = False
        Me.lstBBS.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 24
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Report BBS Name"
        Me.ColumnHeader2.Width = 450
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.IgnoreManageReadOnlyState = True
        Me.Label3.Location = New System.Drawing.Point(12, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.ParentContainer = Me
        Me.Label3.Size = New System.Drawing.Size(526, 45)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Select the report business binding sources below that should be included as part " & _
    "of the report data source.  Each BBS selected below will be automatically added " & _
    "to the report data source."
        '
        'bwSearch
        '
        Me.bwSearch.WorkerReportsProgress = True
        Me.bwSearch.WorkerSupportsCancellation = True
        '
        'ReportingCriteriaAndDataSourceWizardDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(574, 400)
        Me.ControlBox = False
        Me.Controls.Add(Me.ReportWizard)
        Me.Name = "ReportingCriteriaAndDataSourceWizardDialog"
        Me.Text = ChrW(160)
        CType(Me.ReportWizard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReportWizard.ResumeLayout(False)
        CType(Me.PageSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageSearch.ResumeLayout(False)
        Me.ThemedPanel3.ResumeLayout(False)
        CType(Me.ThemedGroupBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ThemedGroupBox5.ResumeLayout(False)
        CType(Me.PageDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageDetails.ResumeLayout(False)
        Me.ThemedPanel1.ResumeLayout(False)
        CType(Me.ThemedGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ThemedGroupBox1.ResumeLayout(False)
        Me.ThemedGroupBox1.PerformLayout()
        CType(Me.ThemedGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ThemedGroupBox2.ResumeLayout(False)
        Me.ThemedGroupBox2.PerformLayout()
        CType(Me.PageBBS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageBBS.ResumeLayout(False)
        Me.ThemedPanel2.ResumeLayout(False)
        CType(Me.ThemedGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ThemedGroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MyRegistry As VelmeNex.StrataFrame.Win32.RegistryRepository
    Friend WithEvents WaitWindow1 As VelmeNex.StrataFrame.Messaging.WaitWindow
    Friend WithEvents tmLoad As System.Windows.Forms.Timer
    Friend WithEvents ReportWizard As VelmeNex.StrataFrame.UI.Windows.Forms.WizardControl
    Friend WithEvents PageDetails As VelmeNex.StrataFrame.UI.Windows.Forms.WizardPage
    Friend WithEvents ThemedPanel1 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel
    Friend WithEvents ThemedGroupBox2 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
    Friend WithEvents txtReportName As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Label1 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents ThemedGroupBox1 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
    Friend WithEvents Label2 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents txtNamespace As VelmeNex.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents PageBBS As VelmeNex.StrataFrame.UI.Windows.Forms.WizardPage
    Friend WithEvents ThemedPanel2 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel
    Friend WithEvents ThemedGroupBox4 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
    Friend WithEvents lstBBS As VelmeNex.StrataFrame.UI.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents PageSearch As VelmeNex.StrataFrame.UI.Windows.Forms.WizardPage
    Friend WithEvents ThemedPanel3 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel
    Friend WithEvents ThemedGroupBox5 As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblScanMsg As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents bwSearch As System.ComponentModel.BackgroundWorker
End Class
End Namespace
