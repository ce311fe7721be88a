' Shows a modal picker that lists a DB2 server's tables as a tree of server, database, schema and
' table nodes, and exposes the database, schema and name of the table the user chose. Loading is
' deferred: the Load handler only starts a timer, and the timer's first tick creates the
' connection, opens it once and builds the whole tree eagerly by walking the schema metadata level
' by level. Each node carries a NodeInfo in its Tag, and selecting a table node is the only way to
' enable OK and fill the state that the Selected properties read.
Namespace AddIns
Public Class PartialClassBuilderDb2Dialog

    ''' <summary>
    ''' Created by ConfigureConnection on the first timer tick, not in the constructor, so it stays
    ''' Nothing until then.
    ''' </summary>
    Private _Connection As System.Data.Common.DbConnection
    Private _ConnectionString As String = String.Empty
    ''' <summary>
    ''' Set only while a table node is selected and Nothing otherwise, so the three Selected
    ''' properties below are only valid after the dialog returns OK.
    ''' </summary>
    Private _SelectedNodeInfo As NodeInfo

#Region "Constructors, Shared Methods, Properties"

    ''' <summary>
    ''' Only stores the connection string; it is not checked or used until the load timer fires.
    ''' </summary>
    Public Sub New(ByVal ConnString As String)
        MyBase.New()
        InitializeComponent()
        _ConnectionString = ConnString
    End Sub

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

#Region "Private Methods"

    ''' <summary>
    ''' On an open failure this reports the connection string and error and exits before adding any
    ''' node. Otherwise the Finally block closes the connection whether or not building the tree
    ''' throws.
    ''' </summary>
    Private Sub BuildTableTree()

        Dim DatabaseStrings As New List(Of String)
        Dim NewServerNode As New System.Windows.Forms.TreeNode
        With NewServerNode
            .Text = "DB2 Server"
            .ImageKey = "server.png"
            .SelectedImageKey = "server.png"
            .Expand()
            Dim NewNodeInfo As New NodeInfo
            With NewNodeInfo
                .NodeType = NodeType.Server
            End With
            .Tag = NewNodeInfo
        End With

        Try
            Me._Connection.Open()
        Catch ex As System.Exception
            VelmeNex.StrataFrame.Messaging.MessageForm.ShowMessageByKey("ConnectionStringInvalid", Me._ConnectionString, ex.Message)
            Exit Sub
        End Try

        Try
            Dim Databases As System.Data.DataTable
            Databases = Me._Connection.GetSchema("Tables")

            'pull all Databaserows 
            Dim DatabaseRow As System.Data.DataRow
            ' GetSchema returns one row per table, so catalogs repeat; for example, rows for T1
            ' and T2 in catalog A and T3 in catalog B reduce to the list A, B.
            For Each DatabaseRow In Databases.Rows
                'build a List of Database objects to sort and add to the tree
                If Not DatabaseStrings.Contains(CType(DatabaseRow.Item("TABLE_CATALOG"), String)) Then
                    DatabaseStrings.Add(CType(DatabaseRow.Item("TABLE_CATALOG"), String))
                End If
            Next

            'enumerate databases
            DatabaseStrings.Sort()
            Dim DatabaseString As String
            For Each DatabaseString In DatabaseStrings
                ' Each database node opens its own schema and table queries on the same open
                ' connection, so the whole tree is built before Finally closes it.
                NewServerNode.Nodes.Add(BuildDatabaseNode(DatabaseString))
            Next

            Me.tvTables.TreeViewNodeSorter = New VelmeNex.StrataFrame.UI.Windows.Forms.TreeNodeComparer(True)
            Me.tvTables.Sort()
            Me.tvTables.Nodes.Add(NewServerNode)
        Finally
            Me._Connection.Close()
        End Try

        Return
    End Sub

    ''' <summary>
    ''' Any failure while listing schemas is caught here, so one unreachable database still appears,
    ''' with an error icon and the message in its tooltip, and does not stop the others. Schema
    ''' nodes added before the failure stay attached.
    ''' </summary>
    Private Function BuildDatabaseNode(ByVal DatabaseName As String) As System.Windows.Forms.TreeNode

        Dim SchemaStrings As New List(Of String)

        Dim DatabaseNode As New System.Windows.Forms.TreeNode
        Dim DatabaseSchemas As System.Data.DataTable
        With DatabaseNode
            .Text = DatabaseName
            Try

                .ImageKey = "data.png"
                .SelectedImageKey = "data.png"

                Dim DatabaseInfo As New NodeInfo
                DatabaseInfo.NodeType = NodeType.Database
                DatabaseInfo.Database = DatabaseName
                .Tag = DatabaseInfo

                ' Switches the shared connection to this database before querying it; later
                ' database nodes switch it again, so the queries depend on this call order.
                Me._Connection.ChangeDatabase(DatabaseName)
                ' The restriction array filters by catalog only, with schema and table left open.
                DatabaseSchemas = Me._Connection.GetSchema("TABLES", New String() {DatabaseName, Nothing, Nothing})

                'pull all schemarows 
                Dim SchemaRow As System.Data.DataRow
                For Each SchemaRow In DatabaseSchemas.Rows
                    'build a List of schema objects to sort and add to the tree
                    If Not SchemaStrings.Contains(CType(SchemaRow.Item("TABLE_SCHEMA"), String)) Then
                        SchemaStrings.Add(CType(SchemaRow.Item("TABLE_SCHEMA"), String))
                    End If
                Next

                'enumerate Schema Names
                SchemaStrings.Sort()
                For Each SchemaString As String In SchemaStrings
                    .Nodes.Add(BuildSchemaNode(DatabaseName, SchemaString))
                Next

            Catch ex As System.Exception
                .ImageKey = "data_error.png"
                .SelectedImageKey = "data_error.png"
                .ToolTipText = "Error Occurred:" & vbCrLf & ex.Message
            End Try

        End With

        Return DatabaseNode

    End Function
    ''' <summary>
    ''' Expects the connection to already be switched to Database by BuildDatabaseNode; it adds the
    ''' schema to the restriction so only that schema's tables come back. Errors are handled the
    ''' same way as for database nodes.
    ''' </summary>
    Private Function BuildSchemaNode(ByVal Database As String, ByVal SchemaName As String) As System.Windows.Forms.TreeNode

        Dim TableStrings As New List(Of String)

        Dim SchemaNode As New System.Windows.Forms.TreeNode
        Dim DatabaseTables As System.Data.DataTable
        With SchemaNode
            .Text = SchemaName
            Try

                .ImageKey = "data_table.png"
                .SelectedImageKey = "data_table.png"

                Dim SchemaInfo As New NodeInfo
                SchemaInfo.NodeType = NodeType.Schema
                SchemaInfo.Database = Database
                SchemaInfo.Schema = SchemaName
                .Tag = SchemaInfo

                DatabaseTables = Me._Connection.GetSchema("TABLES", New String() {Database, SchemaName, Nothing})

                'pull all TableRows
                Dim TableRow As System.Data.DataRow
                For Each TableRow In DatabaseTables.Rows
                    'build a List of Table objects to sort and add to the Schema
                    If Not TableStrings.Contains(CType(TableRow.Item("TABLE_NAME"), String)) Then
                        TableStrings.Add(CType(TableRow.Item("TABLE_NAME"), String))
                    End If
                Next

                'enumerate Tables
                TableStrings.Sort()
                For Each TableString As String In TableStrings
                    .Nodes.Add(BuildTableNode(Database, SchemaName, TableString))
                Next
            Catch ex As System.Exception
                .ImageKey = "data_error.png"
                .SelectedImageKey = "data_error.png"
                .ToolTipText = "Error Occurred:" & vbCrLf & ex.Message
            End Try

        End With

        Return SchemaNode

    End Function
    ''' <summary>
    ''' A leaf node; it is the only node type whose NodeInfo has all four fields set, which
    ''' SetSelectedValue relies on.
    ''' </summary>
    Private Function BuildTableNode(ByVal Database As String, ByVal Schema As String, ByVal TableName As String) As System.Windows.Forms.TreeNode

        Dim TableNode As New System.Windows.Forms.TreeNode
        With TableNode
            .Text = TableName
            .ImageKey = "table_sql.png"
            .SelectedImageKey = "table_sql.png"
            Dim TableInfo As New NodeInfo
            With TableInfo
                .NodeType = NodeType.Table
                .TableName = TableName
                .Schema = Schema
                .Database = Database
            End With
            .Tag = TableInfo
        End With

        Return TableNode

    End Function

    ''' <summary>
    ''' Returns False without creating a connection when the DB2 provider is unavailable, and the
    ''' timer handler then closes the dialog.
    ''' </summary>
    Private Function ConfigureConnection() As Boolean


        If Not Db2DesignFactory.IsDb2Available Then
            VelmeNex.StrataFrame.Messaging.MessageForm.ShowMessageByKey("Db2Unavailable", Db2DesignFactory.DB2ProviderName)
            Return False
        End If

        Me._Connection = Db2DesignFactory.GetDb2Connection(Me._ConnectionString)

        Return True

    End Function

    Private Sub SetSelectedValue()

        ' Every node built here has a NodeInfo tag, so the cast holds for any selected node; only
        ' a table node enables OK.
        If Not Me.tvTables.SelectedNode Is Nothing Then
            If CType(Me.tvTables.SelectedNode.Tag, NodeInfo).NodeType = NodeType.Table Then
                Me.cmdOK.Enabled = True
                Me._SelectedNodeInfo = CType(Me.tvTables.SelectedNode.Tag, NodeInfo)
                Exit Sub
            End If
        End If

        Me.cmdOK.Enabled = False
        Me._SelectedNodeInfo = Nothing

        Return

    End Sub

#End Region

#Region "Private Class for holding data"

    Private Enum NodeType
        Database
        Schema
        Table
        Server
    End Enum

    ''' <summary>
    ''' Fields are filled by depth: a server node sets only NodeType, a database node adds Database,
    ''' a schema node adds Schema, and a table node adds TableName.
    ''' </summary>
    Private Class NodeInfo

        Public Property NodeType() As NodeType
        Public Property Database() As String
        Public Property TableName() As String
        Public Property Schema() As String

    End Class

#End Region

#Region "Private Event Handlers"

    Private Sub tvTables_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvTables.AfterSelect

        SetSelectedValue()

        Return

    End Sub
    ''' <summary>
    ''' Starts the timer instead of loading here, so the form can appear before the slow enumeration
    ''' runs.
    ''' </summary>
    Private Sub PartialClassBuilderSQLDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.tmLoad.Enabled = True


        Return

    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Return

    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Return

    End Sub
    ''' <summary>
    ''' The timer is disabled first so later ticks cannot repeat the load. Whatever happens, the
    ''' Finally block hides and disposes the wait window, so this handler must not run twice.
    ''' </summary>
    Private Sub tmLoad_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmLoad.Tick

        Me.tmLoad.Enabled = False
        Try
            wwLoad.ShowWaitWindow("Please wait...", "Enumerating SQL Server Databases")
            If ConfigureConnection() Then
                BuildTableTree()
            Else
                Me.Close()
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message)
        Finally
            wwLoad.HideWaitWindow()
            wwLoad.Dispose()
        End Try

        Return

    End Sub

#End Region

End Class
End Namespace
