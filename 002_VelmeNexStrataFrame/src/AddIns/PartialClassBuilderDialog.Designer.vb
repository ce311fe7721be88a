Namespace AddIns
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartialClassBuilderDialog
    Inherits VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm

    Private components As System.ComponentModel.IContainer

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents GradientFormHeader2 As VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents _Proj As DTEprojectsBO
    Friend WithEvents _ProjItems As DTEproject_itemsBO
    Friend WithEvents _ProjExceptions As DTEproject_item_exceptionsBO
    Friend WithEvents _ProjComputerTie As DTEproject_computer_tieBO
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents cmsBOConfigured As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsBOUnconfigured As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsi_boc_BuildPartial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsi_boc_properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsi_bouc_Configure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPUnconfigured As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsPConfigured As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsi_puc_Configure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsi_pc_RebuildAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsi_pc_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFieldsList As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsi_fl_Customize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsi_fl_Clear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tvProjects As System.Windows.Forms.TreeView
    Friend WithEvents lvList As System.Windows.Forms.ListView
    Friend WithEvents cmdCustomize As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdClearCustomize As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsProjects As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdRebuildAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdDeleteConfiguration As System.Windows.Forms.ToolStripButton
    Friend WithEvents colIcon As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFieldName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFieldType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSerialized As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCustom As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlFieldMessage As System.Windows.Forms.Panel
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdProperties As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lnkProject As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkBO As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblProjects As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblBOs As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lnkProjectProperties As System.Windows.Forms.LinkLabel
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tiDetail As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedDetailWindow
    Friend WithEvents MyWaitWindow As VelmeNex.StrataFrame.Messaging.WaitWindow
    Friend WithEvents colDeleted As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNullType As System.Windows.Forms.ColumnHeader
    Friend WithEvents tmLoad As System.Windows.Forms.Timer
    Friend WithEvents colTrimType As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdWizard As System.Windows.Forms.ToolStripButton
    Friend WithEvents colReadOnly As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents colSecurityKey As System.Windows.Forms.ColumnHeader
    Friend WithEvents bwScanProjects As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlLoading As VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel
    Friend WithEvents Label1 As VelmeNex.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents prgScan As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProject As VelmeNex.StrataFrame.UI.Windows.Forms.Label

    Private _AddIn As EnvDTE.AddIn

    Private _BuildThread As System.Threading.Thread

    Private _DTE As EnvDTE80.DTE2
    Private _NodeToSelect As System.Windows.Forms.TreeNode
    Private _SelectedNode As System.Windows.Forms.TreeNode

    Public Event BuildStarted As BuildStartedEventHandler
    Public Event BuildingBOStarted As BuildingBOStartedEventHandler
    Public Event BuildingProjectStarted As BuildingProjectStartedEventHandler
    Friend Event BuildingBOComplete As BuildingBOCompleteEventHandler
    Public Event BuildingProjectCompleted As BuildingProjectCompletedEventHandler
    Public Event BuildComplete As BuildCompleteEventHandler
    Public Event BuildWarning As BuildWarningEventHandler
    Public Event BuildError As BuildErrorEventHandler

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
