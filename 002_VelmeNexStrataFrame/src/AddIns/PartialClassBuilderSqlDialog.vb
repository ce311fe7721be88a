' Lets the user pick one table from the SQL Server instance named by a connection string. Load
' enables a timer. Its tick shows a wait window while BuildTableTree opens the connection and adds
' one node per database. Through BuildDatabaseNode, each database node then gets one child node
' per table. Every node carries a NodeInfo in its Tag. Selecting a table node stores that NodeInfo
' and enables OK, and the Selected properties read it after the dialog closes.
Imports VelmeNex.StrataFrame.UI.Windows.Forms
Imports VelmeNex.StrataFrame.Messaging
Imports System.Data.SqlClient

Namespace AddIns
Public Class PartialClassBuilderSqlDialog


    Private _ConnectionString As String = String.Empty
    Private _Connection As SqlConnection

    ''' <summary>
    ''' Set only by SetSelectedValue, and Nothing unless a table node is selected. The three
    ''' properties below throw NullReferenceException if read without a table selection.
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

    ''' <summary>
    ''' Only stores the string; nothing connects until the load timer fires.
    ''' </summary>
    Public Sub New(ByVal ConnString As String)
        InitializeComponent()
        _ConnectionString = ConnString
    End Sub


    Private Enum NodeType
        Database
        Table
        Server
    End Enum

    ''' <summary>
    ''' Kept in each tree node's Tag. The server node sets only NodeType, database nodes add
    ''' Database, and only table nodes also fill TableName and Schema.
    ''' </summary>
    Private Class NodeInfo
        Public Property NodeType As NodeType
        Public Property Database As String
        Public Property TableName As String
        Public Property Schema As String
    End Class

    Private Sub BuildTableTree()

        Dim ServerNode As New TreeNode
        ServerNode.Text = "SQL Server"
        ServerNode.ImageKey = "server.png"
        ServerNode.SelectedImageKey = "server.png"
        ServerNode.Expand()

        Dim ServerNodeInfo As New NodeInfo
        ServerNodeInfo.NodeType = NodeType.Server
        ServerNode.Tag = ServerNodeInfo

        ' If the open fails, the message form shows the connection string and error text and the
        ' tree stays empty. The Finally below is not reached, because it belongs to the separate
        ' Try that follows.
        Try
            _Connection = New SqlConnection(_ConnectionString)
            _Connection.Open()
        Catch ex As Exception
            MessageForm.ShowMessageByKey("ConnectionStringInvalid", _ConnectionString, ex.Message)
            Exit Sub
        End Try

        Try
            ' The first column of the Databases schema collection is used as the database name.
            Dim Databases As DataTable = _Connection.GetSchema("Databases")
            Dim rRow As DataRow

            ' One open connection serves every database, because BuildDatabaseNode switches it
            ' with ChangeDatabase. The Finally closes it even if a later step throws.
            For Each rRow In Databases.Rows
                ServerNode.Nodes.Add(BuildDatabaseNode(CStr(rRow(0))))
            Next

            tvTables.TreeViewNodeSorter = New TreeNodeComparer(True)

            tvTables.Sort()
            tvTables.Nodes.Add(ServerNode)

        Finally
            _Connection.Close()
        End Try

    End Sub

    Private Function BuildDatabaseNode(ByVal DatabaseName As String) As TreeNode
        Dim Tree As New TreeNode

        Tree.Text = DatabaseName
        Try
            Tree.ImageKey = "data.png"
            Tree.SelectedImageKey = "data.png"
            Dim NodeInfo As New NodeInfo
            NodeInfo.NodeType = NodeType.Database
            NodeInfo.Database = DatabaseName
            Tree.Tag = NodeInfo

            ' Switching the connection makes the Tables schema query below list this database. Any
            ' failure from here on marks the node with the error image and puts the message in its
            ' tooltip. Table nodes added before the failure are kept.
            _Connection.ChangeDatabase(DatabaseName)

            Dim SchemaTables As DataTable = _Connection.GetSchema("Tables")
            Dim rRow As DataRow

            ' Sorting the default view orders child nodes by schema, then by table name.
            SchemaTables.DefaultView.Sort = "TABLE_SCHEMA, TABLE_NAME"
            Dim i As Integer
            For i = 0 To SchemaTables.DefaultView.Count - 1
                rRow = SchemaTables.DefaultView.Item(i).Row

                Dim TableNode As New TreeNode
                ' For schema dbo and table Orders the node shows dbo.Orders. NodeInfo keeps both
                ' parts separately, so callers never split the text.
                TableNode.Text = CStr(rRow.Item("TABLE_SCHEMA")) & "." & CStr(rRow.Item("TABLE_NAME"))
                TableNode.ImageKey = "table_sql.png"
                TableNode.SelectedImageKey = "table_sql.png"

                NodeInfo = New NodeInfo
                NodeInfo.NodeType = NodeType.Table
                NodeInfo.TableName = CStr(rRow.Item("TABLE_NAME"))
                NodeInfo.Schema = CStr(rRow.Item("TABLE_SCHEMA"))
                NodeInfo.Database = DatabaseName
                TableNode.Tag = NodeInfo
                Tree.Nodes.Add(TableNode)
            Next
        Catch Ex As Exception
            Tree.ImageKey = "data_error.png"
            Tree.SelectedImageKey = "data_error.png"
            Tree.ToolTipText = "Error Occurred:" & vbCrLf & Ex.Message
        End Try


        Return Tree

    End Function

    Private Sub SetSelectedValue()
        ' Every node built here has a NodeInfo Tag, so the cast holds. Only table nodes enable OK,
        ' while the server node or a database node clears the selection.
        If tvTables.SelectedNode IsNot Nothing AndAlso CType(tvTables.SelectedNode.Tag, NodeInfo).NodeType = NodeType.Table Then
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
        ' The tree is built from the timer tick, after Load has returned, rather than inside Load.
        tmLoad.Enabled = True
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub tmLoad_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmLoad.Tick
        ' Turning the timer off first makes the load run once. The wait window is disposed in
        ' Finally, so it cannot be shown again for this dialog.
        tmLoad.Enabled = False
        Try
            wwLoad.ShowWaitWindow("Please wait...", "Enumerating SQL Server Databases")
            Me.BuildTableTree()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            wwLoad.HideWaitWindow()
            wwLoad.Dispose()
        End Try



    End Sub
End Class
End Namespace
