' A modal dialog that lets the user pick one Oracle table from a tree grouped by owner. On load it
' starts a timer, and the timer's tick shows a wait window and calls BuildTableTree.
' BuildTableTree opens the connection, collects the distinct owners of user tables and calls
' BuildDatabaseNode for each owner, which reuses the same open connection; the connection is
' closed afterwards. Each node carries a NodeInfo in its Tag. Selecting a table node stores that
' NodeInfo and enables OK, and callers read the Selected properties after an OK result.
Imports System

Namespace AddIns
Public Class PartialClassBuilderOracleDialog

#Region " Inner Classes "

    Private Enum NodeType As Integer
        Database = 0
        Table = 1
        Server = 2
    End Enum

    ''' <summary>
    ''' Kept in each TreeNode's Tag; for table nodes, Schema and Database both hold the owner name.
    ''' </summary>
    Private Class NodeInfo
        Public Property NodeType() As NodeType

        Public Property Database() As String


        Public Property TableName() As String
        Public Property Schema() As String
    End Class

#End Region

#Region " Instance Variables "
    Private _ConnectionString As String = String.Empty
    Private _Connection As System.Data.OracleClient.OracleConnection
    ''' <summary>
    ''' Nothing until a table node is selected, and set back to Nothing when another kind of node is
    ''' selected, so the Selected properties below are only usable after an OK result.
    ''' </summary>
    Private _SelectedNodeInfo As NodeInfo

#End Region

#Region " Properties "

    Public ReadOnly Property SelectedTableName() As String
        Get
            Return _SelectedNodeInfo.TableName
        End Get
    End Property
    Public ReadOnly Property SelectedDatabase() As String
        Get
            Return _SelectedNodeInfo.Database
        End Get
    End Property
    Public ReadOnly Property SelectedSchema() As String
        Get
            Return _SelectedNodeInfo.Schema
        End Get
    End Property
#End Region

#Region " Constuctors "

    Public Sub New(ByVal ConnString As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ConnectionString = ConnString
    End Sub

#End Region

#Region " Methods "

    Private Sub BuildTableTree()
        Dim oTable As DataTable
        Dim i As Integer
        Dim oRow As DataRow
        Dim oServerNode As TreeNode
        Dim ndInfo As NodeInfo
        Dim schemas As New List(Of String)

        oServerNode = New TreeNode
        oServerNode.Text = "SQL Server"
        oServerNode.ImageKey = "server.png"
        oServerNode.SelectedImageKey = "server.png"
        oServerNode.Expand()

        ndInfo = New NodeInfo
        ndInfo.NodeType = NodeType.Server
        oServerNode.Tag = ndInfo

        Try
            _Connection = New System.Data.OracleClient.OracleConnection(_ConnectionString)
            _Connection.Open()
        Catch ex As Exception
            VelmeNex.StrataFrame.Messaging.MessageForm.ShowMessageByKey("ConnectionStringInvalid", _ConnectionString, ex.Message)
            Exit Sub
        End Try


        Try
            oTable = _Connection.GetSchema("Tables")
            ' Only rows whose TYPE column equals 'User' are considered.
            oTable.DefaultView.RowFilter = "TYPE='User'"

            ' find all the databases
            For i = 0 To oTable.DefaultView.Count - 1
                oRow = oTable.DefaultView(i).Row

                ' Each owner is listed once, in first-seen row order; for example, rows owned by
                ' A, B, A give the nodes A, B.
                If Not (schemas.Contains(CStr(oRow.Item("OWNER")))) Then
                    schemas.Add(CStr(oRow.Item("OWNER")))
                End If
            Next

            For Each databaseName As String In schemas
                oServerNode.Nodes.Add(BuildDatabaseNode(databaseName))
            Next
            tvTables.Nodes.Add(oServerNode)

        Finally
            _Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Needs _Connection to be open already, and fetches the full table list again for each owner.
    ''' </summary>
    Private Function BuildDatabaseNode(ByVal Owner As String) As TreeNode
        Dim oDatabaseNode As New TreeNode
        Dim oDatabaseTable As DataTable
        Dim oDatabaseRow As DataRow
        Dim i As Integer
        Dim ndInfo As NodeInfo
        Dim oTable As TreeNode

        oDatabaseNode.Text = Owner
        oDatabaseNode.ImageKey = "data.png"
        oDatabaseNode.SelectedImageKey = "data.png"

        ndInfo = New NodeInfo
        ndInfo.NodeType = NodeType.Database
        ndInfo.Database = Owner
        oDatabaseNode.Tag = ndInfo

        oDatabaseTable = _Connection.GetSchema("Tables")
        ' Single quotes are doubled, so an owner such as O'NEIL becomes the filter literal
        ' 'O''NEIL'.
        oDatabaseTable.DefaultView.RowFilter = "OWNER='" & Replace(Owner, "'", "''") & "'"
        ' Tables under an owner are listed alphabetically by name.
        oDatabaseTable.DefaultView.Sort = "TABLE_NAME"

        For i = 0 To oDatabaseTable.DefaultView.Count - 1
            oDatabaseRow = oDatabaseTable.DefaultView(i).Row

            oTable = New TreeNode

            oTable.Text = CStr(oDatabaseRow.Item("TABLE_NAME"))
            oTable.ImageKey = "table_sql.png"
            oTable.SelectedImageKey = "table_sql.png"

            ndInfo = New NodeInfo
            ndInfo.NodeType = NodeType.Table
            ndInfo.TableName = CStr(oDatabaseRow.Item("TABLE_NAME"))
            ndInfo.Schema = Owner
            ndInfo.Database = Owner
            oTable.Tag = ndInfo

            oDatabaseNode.Nodes.Add(oTable)
        Next

        Return oDatabaseNode
    End Function

    Private Sub SetSelectedValue()
        ' Casts the Tag directly, relying on every node built here having a NodeInfo.
        If tvTables.SelectedNode IsNot Nothing AndAlso CType(tvTables.SelectedNode.Tag, NodeInfo).NodeType = NodeType.Table Then
            cmdOK.Enabled = True
            _SelectedNodeInfo = CType(tvTables.SelectedNode.Tag, NodeInfo)
        Else
            cmdOK.Enabled = False
            _SelectedNodeInfo = Nothing
        End If
    End Sub

#End Region

#Region " Event Handlers "

    Private Sub tvTables_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvTables.AfterSelect
        SetSelectedValue()
    End Sub

    Private Sub PartialClassBuilderSQLDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starting the timer pushes the slow table enumeration until after the Load handler
        ' returns.
        tmLoad.Enabled = True
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub tmLoad_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmLoad.Tick
        ' Disabled first so the tree is built only once.
        tmLoad.Enabled = False

        Try
            wwLoad.ShowWaitWindow("Please Wait...", "Enumerating Tables")
            Call BuildTableTree()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            wwLoad.HideWaitWindow()
            ' The wait window is disposed after this single use.
            wwLoad.Dispose()
        End Try

    End Sub
#End Region

End Class
End Namespace
