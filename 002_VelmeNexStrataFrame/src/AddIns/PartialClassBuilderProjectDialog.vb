' Runs a dialog that creates a new project record or edits an existing one, and collects the
' connection strings used to read data-source structure at design time. The constructor either
' starts a new record or loads and opens an existing one for editing, then enables the DB2
' controls only if the DB2 client assembly can be loaded. OK saves the record and exposes its key
' through ProjectPK, while Cancel undoes pending changes. Each browse button runs the connection
' wizard for one provider and copies a non-empty result into the matching text box.
Imports System.Reflection

Namespace AddIns
Public Class PartialClassBuilderProjectDialog

#Region " Properties "
    ''' <summary>
    ''' Set only after a successful save through OK, so it stays 0 if the dialog is cancelled or the
    ''' save fails, even when editing an existing project.
    ''' </summary>
    Private _ProjectPK As Integer
    Public ReadOnly Property ProjectPK() As Integer
        Get
            Return _ProjectPK
        End Get
    End Property

    ''' <summary>
    ''' The default namespace as loaded, before any edits. It stays empty for a new project.
    ''' </summary>
    Private _OrgNamespace As String = ""
#End Region

#Region " Constructors "
    Public Sub New(ByVal ProjectPK As Integer)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' A key of -1 means create a new project. Any other key is loaded and put into edit mode,
        ' so Save or Undo later applies to that record.
        If ProjectPK = -1 Then
            Projects.Add()
        Else
            Projects.FillByPrimaryKey(ProjectPK)
            Projects.Edit()
            _OrgNamespace = Projects.proj_bodefaultnamespace
        End If

        VerifyDB2Provider()
    End Sub
#End Region


#Region " EventHandlers "
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Only a Success result records the key and sets DialogResult, which closes the modal
        ' form. Any other result leaves the dialog open for correction.
        If Me.Save() = Data.SaveUndoResult.Success Then
            _ProjectPK = Projects.proj_pk
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Discards changes from the Add or Edit started in the constructor before closing.
        Projects.Undo()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdSqlBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSqlBrowse.Click
        Dim ReturnConnString As String
        Dim RequiredDataSource As New Data.RequiredDataSource
        ' The project name is offered to the wizard as the default database name.
        RequiredDataSource.DefaultDatabase = txtProjectName.Text
        RequiredDataSource.Explanation = "This connection is used by the Business Object Mapper to " & _
        "connect to the data source to retrieve the structure information for business objects mapped to this " & _
        "data source.  This connection is NOT used for any runtime portions of the application."
        RequiredDataSource.Provider = Data.DataSourceTypeOptions.SqlServer
        RequiredDataSource.Title = "SQL Server Connection"
        ReturnConnString = Data.ConnectionManager.GetStringFromWizard(RequiredDataSource)
        ' An empty string from the wizard is treated as cancelled, so the existing connection
        ' string is kept.
        If ReturnConnString.Length > 0 Then txtSqlConnString.Text = ReturnConnString
    End Sub

    Private Sub cmdOleDbBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOleDbBrowse.Click

        Dim ReturnConnString As String
        Dim RequiredDataSource As New Data.RequiredDataSource
        RequiredDataSource.DefaultDatabase = txtProjectName.Text
        RequiredDataSource.Explanation = "This connection is used by the Business Object Mapper to " & _
        "connect to the data source to retrieve the structure information for business objects mapped to this " & _
        "data source.  This connection is NOT used for any runtime portions of the application."
        RequiredDataSource.Provider = Data.DataSourceTypeOptions.OleDb
        RequiredDataSource.Title = "OLE DB Connection"
        ReturnConnString = Data.ConnectionManager.GetStringFromWizard(RequiredDataSource)
        If ReturnConnString.Length > 0 Then txtOleDbConnString.Text = ReturnConnString

    End Sub

    Private Sub cmdOracleBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOracleBrowse.Click
        Dim ReturnConnString As String
        Dim RequiredDataSource As New Data.RequiredDataSource
        RequiredDataSource.DefaultDatabase = txtProjectName.Text
        RequiredDataSource.Explanation = "This connection is used by the Business Object Mapper to " & _
        "connect to the data source to retrieve the structure information for business objects mapped to this " & _
        "data source.  This connection is NOT used for any runtime portions of the application."
        RequiredDataSource.Provider = Data.DataSourceTypeOptions.Oracle
        RequiredDataSource.Title = "Oracle Connection"
        ReturnConnString = Data.ConnectionManager.GetStringFromWizard(RequiredDataSource)
        If ReturnConnString.Length > 0 Then txtOracleConnString.Text = ReturnConnString
    End Sub
#End Region

    Private Sub PartialClassBuilderProjectDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A missing license flag defaults to False, which disables this option.
        If Licensing.LicenseInfo.GetBoolean("StrataFrame_IsDdtActivated", False) = False Then
            RadioButton1.Enabled = False
        End If
    End Sub

    Private Sub VerifyDB2Provider()
        Dim loadedAssembly As Assembly

        Try
            ' Assembly.Load throws if the assembly cannot be found or loaded. The catch turns any
            ' such failure into Nothing rather than an error.
            loadedAssembly = Assembly.Load("VelmeNex StrataFrame DB2 Client, Version=1.6.0.0, Culture=neutral," _
              & "PublicKeyToken=99fe9917f71608a7")
            rdoDb2.Text += " (" & Db2DesignFactory.DB2ProviderName & ")"
        Catch ex As Exception
            loadedAssembly = Nothing
        End Try

        ' The DB2 radio button, text box and button are enabled or disabled together, depending
        ' only on whether the load succeeded.
        rdoDb2.Enabled = (Not loadedAssembly Is Nothing)
        txtDB2.Enabled = (Not loadedAssembly Is Nothing)
        cmdDB2.Enabled = (Not loadedAssembly Is Nothing)
    End Sub
End Class
End Namespace
