' Opens an OleDb connection from the connection string it is given, lists the data source's tables
' and views in a tree, and lets the user pick one table. Load only enables a timer, whose single
' tick shows a wait window and calls BuildTableTree, so the tree is filled after the form appears.
' BuildTableTree opens the connection, BuildDatabaseNode reads the "Tables" schema through it
' while it is open, and the connection is closed afterwards. Every node carries a NodeInfo in its
' Tag; selecting a table node stores it in _SelectedNodeInfo and enables OK, and the Selected
' properties read from it.
Imports System.Data.OleDb
Imports VelmeNex.StrataFrame.Messaging

Namespace AddIns
Public Class PartialClassBuilderOleDbDialog

    ''' <summary>
    ''' Stored in each tree node's Tag to tell what the node stands for; only table nodes fill
    ''' TableName and Schema, and the server node fills none of the strings.
    ''' </summary>
    Private Class NodeInfo
        Public Property NodeType() As NodeType

        Public Property Database() As String

        Public Property TableName() As String

        Public Property Schema() As String
    End Class

    Private Enum NodeType
        Database
        Table
        Server
    End Enum

    Private _ConnectionString As String = String.Empty
    ''' <summary>
    ''' Open only inside BuildTableTree; BuildDatabaseNode relies on it being open when called.
    ''' </summary>
    Private _Connection As OleDb.OleDbConnection
    ''' <summary>
    ''' Nothing unless a table node is selected, so the Selected properties below should be read
    ''' only after OK was enabled by such a selection.
    ''' </summary>
    Private _SelectedNodeInfo As NodeInfo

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

    Public Sub New(ByVal ConnString As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ConnectionString = ConnString

    End Sub

    Private Sub BuildTableTree()

        ' Tries to create an OleDB connection by using OleDb connections
        ' and access the schema through generic mechanisms

        Dim nodServer As TreeNode = New TreeNode
        nodServer.Text = "SQL Server"
        nodServer.ImageKey = "server.png"
        nodServer.SelectedImageKey = "server.png"
        nodServer.Expand()

        Dim ndiNode As NodeInfo = New NodeInfo
        ndiNode.NodeType = NodeType.Server
        nodServer.Tag = ndiNode

        ' If opening fails, a keyed message shows the connection string and error text and the sub
        ' returns, leaving the tree empty.
        Try

            _Connection = New System.Data.OleDb.OleDbConnection(_ConnectionString)
            _Connection.Open()

        Catch ex As Exception
            MessageForm.ShowMessageByKey("ConnectionStringInvalid", _ConnectionString, ex.Message)
            Exit Sub
        End Try

        ' Finally closes the connection even if reading the schema throws; that exception still
        ' reaches tmLoad_Tick, and the server node is then never added to the tree.
        Try
            nodServer.Nodes.Add(BuildDatabaseNode)
        Finally
            _Connection.Close()
        End Try

        tvTables.Nodes.Add(nodServer)


    End Sub


    Private Function BuildDatabaseNode() As TreeNode

        ' DataSource holds the path, and GetFileName keeps only its last part, e.g.
        ' C:\Data\Orders.mdb gives Orders.mdb.
        Dim dbFullPath As String = New System.Data.OleDb.OleDbConnectionStringBuilder(_Connection.ConnectionString).DataSource
        Dim nodDatabase As TreeNode
        Dim dtbTables As DataTable
        Dim drwTable As DataRow
        Dim i As Integer
        Dim nodTable As TreeNode
        Dim ndiNode As NodeInfo

        Dim dbName As String = System.IO.Path.GetFileName(dbFullPath)
        nodDatabase = New TreeNode
        nodDatabase.Text = dbName
        nodDatabase.ImageKey = "data.png"
        nodDatabase.SelectedImageKey = "data.png"

        ndiNode = New NodeInfo
        ndiNode.NodeType = NodeType.Database
        ndiNode.Database = dbName
        nodDatabase.Tag = ndiNode

        dtbTables = _Connection.GetSchema("Tables")

        ' Keeps rows whose TABLE_TYPE is TABLE or VIEW, sorted by name; the loop walks this
        ' filtered view rather than dtbTables.Rows.
        dtbTables.DefaultView.RowFilter = "TABLE_TYPE='TABLE' OR TABLE_TYPE='VIEW'"
        dtbTables.DefaultView.Sort = "TABLE_NAME"

        For i = 0 To dtbTables.DefaultView.Count - 1


            drwTable = dtbTables.DefaultView(i).Row

            nodTable = New TreeNode
            nodTable.Text = CType(drwTable("TABLE_NAME"), String)
            nodTable.ImageKey = "table_sql.png"
            nodTable.SelectedImageKey = "table_sql.png"

            ndiNode = New NodeInfo
            ndiNode.NodeType = NodeType.Table
            ndiNode.TableName = CType(drwTable("TABLE_NAME"), String)
            ' Every listed table gets the schema "dbo", whatever the source reports.
            ndiNode.Schema = "dbo"
            ndiNode.Database = dbName
            nodTable.Tag = ndiNode

            nodDatabase.Nodes.Add(nodTable)

        Next

        Return nodDatabase

    End Function


    Private Sub SetSelectedValue()

        ' AndAlso skips the Tag cast when nothing is selected; the cast holds because every node
        ' built here carries a NodeInfo.
        If tvTables.SelectedNode IsNot Nothing AndAlso _
            CType(tvTables.SelectedNode.Tag, NodeInfo).NodeType = NodeType.Table Then
            cmdOK.Enabled = True
            _SelectedNodeInfo = CType(tvTables.SelectedNode.Tag, NodeInfo)
        Else
            cmdOK.Enabled = False
            _SelectedNodeInfo = Nothing
        End If

    End Sub

    Private Sub tvTables_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvTables.AfterSelect
        SetSelectedValue()
    End Sub

    Private Sub PartialClassBuilderSQLDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tmLoad.Enabled = True
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub tmLoad_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmLoad.Tick

        ' Disabled first so the tree is built on one tick only.
        tmLoad.Enabled = False

        Try

            wwLoad.ShowWaitWindow("Please Wait...", "Enumerating Tables")

            BuildTableTree()

        Catch ex As Exception

            MsgBox(ex.Message)

        Finally

            ' The wait window is hidden and disposed in Finally, whether or not building
            ' succeeded.
            wwLoad.HideWaitWindow()
            wwLoad.Dispose()

        End Try

    End Sub

End Class
End Namespace
