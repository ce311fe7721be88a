' Supplies the dialog's nested types, its event and callback delegate signatures, two shared
' routines that read a table's column schema, and the form's event handlers. On startup, Load only
' enables tmLoad. Its first tick adds the solution handlers and runs InitForm. bwScanProjects then
' runs CompileProjectItemCollection on a worker thread, reports progress to lblProject and
' prgScan, and on completion builds the tree view. Each tree node carries a NodeInfo in its Tag,
' and handlers read tvProjects.SelectedNode.Tag to choose the project or business object to
' configure, build or customize. _ExpandedNodes and _ProjectPKs are shared form state keyed by
' EnvDTE.Project.
Imports VelmeNex.StrataFrame.CodeSmith
Imports VelmeNex.StrataFrame.UI.Windows.Forms.TreeView
Imports VelmeNex.StrataFrame.UI.Windows.Forms

Imports EnvDTE
Imports VSLangProj
Imports System.ComponentModel
Imports VelmeNex.StrataFrame.Messaging
Imports System.Reflection
Imports VelmeNex.StrataFrame.CodeSmith.Shared
Imports VelmeNex.StrataFrame.Business
Imports System.Data.SqlClient
Imports System.Data.Common
Imports VelmeNex.StrataFrame.CommandLine
Imports VelmeNex.StrataFrame.UI.Menus
Imports VelmeNex.StrataFrame.CodeSmith.Builder
Imports System.Threading
Imports VelmeNex.StrataFrame.Resources

Namespace AddIns

    Partial Public Class PartialClassBuilderDialog
        Inherits StandardForm



#Region " NodeType Enumeration "

        ''' <summary>
        ''' Classifies a tree node through its NodeInfo; the expand, collapse and Properties
        ''' handlers switch on this value to decide whether a node is a project or a business
        ''' object.
        ''' </summary>
        Private Enum NodeType

            Project
            BusinessObject
            Top

        End Enum

#End Region

#Region " PartialClassBuildResult Class "

        ''' <summary>
        ''' Holds the result of building a partial class for a business object.
        ''' </summary>
        Friend Class PartialClassBuildResult

            ''' <summary>
            ''' Backing fields: ClassName reads and writes _ObjectName, and Message reads and writes
            ''' _ResultMessage.
            ''' </summary>
            Private _Result As BuildResult
            Private _ResultMessage As String
            Private _ObjectName As String

            Public Property Result() As BuildResult
                Get
                    Return _Result
                End Get
                Set(ByVal value As BuildResult)
                    _Result = value
                End Set
            End Property

            Public Property Message() As String
                Get
                    Return _ResultMessage
                End Get
                Set(ByVal value As String)
                    _ResultMessage = value
                End Set
            End Property

            Public Property ClassName() As String
                Get
                    Return _ObjectName
                End Get
                Set(ByVal value As String)
                    _ObjectName = value
                End Set
            End Property


        End Class

#End Region

#Region " NodeInfo Class "

        ''' <summary>
        ''' Payload stored in each TreeNode.Tag; handlers cast SelectedNode.Tag straight to
        ''' NodeInfo, so a node whose Tag is Nothing or another type makes those casts fail.
        ''' </summary>
        Private Class NodeInfo

            Private _NodeType As PartialClassBuilderDialog.NodeType
            Private _Project As EnvDTE.Project
            Private _BusinessObjectName As String
            ''' <summary>
            ''' Key passed to AddEditException and DeleteException to identify which business object
            ''' a field customization belongs to.
            ''' </summary>
            Private _BusinessObjectPK As Integer
            ''' <summary>
            ''' These three strings start empty rather than Nothing, so the Length test in the
            ''' Namespace getter has a value to read until a setter runs.
            ''' </summary>
            Private _TableName As String = ""
            Private _DatabaseName As String = ""
            Private _Namespace As String = ""
            ''' <summary>
            ''' A new node reports DatabaseDeploymentToolkit as its structure type until
            ''' StructureType is assigned.
            ''' </summary>
            Private _StructureType As BusinessObjectMapperStructureType = BusinessObjectMapperStructureType.DatabaseDeploymentToolkit
            ''' <summary>
            ''' Starts at -1 until Index is assigned.
            ''' </summary>
            Private _Index As Integer = -1
            Private _FilePath As String

            Public Property FilePath() As String
                Get
                    Return _FilePath
                End Get
                Set(ByVal value As String)
                    _FilePath = value
                End Set
            End Property

            ''' <summary>
            ''' An empty stored namespace reads back as the text "(root)"; the stored field itself
            ''' stays empty, so the substitution happens on every read.
            ''' </summary>
            Public Property [Namespace]() As String
                Get
                    If _Namespace.Length = 0 Then
                        Return "(root)"
                    Else
                        Return _Namespace
                    End If
                End Get
                Set(ByVal value As String)
                    _Namespace = value
                End Set
            End Property

            Public Property Index() As Integer
                Get
                    Return _Index
                End Get
                Set(ByVal value As Integer)
                    _Index = value
                End Set
            End Property

            Public Property StructureType() As BusinessObjectMapperStructureType
                Get
                    Return _StructureType
                End Get
                Set(ByVal value As BusinessObjectMapperStructureType)
                    _StructureType = value
                End Set
            End Property

            Public Property TableName() As String
                Get
                    Return _TableName
                End Get
                Set(ByVal value As String)
                    _TableName = value
                End Set
            End Property

            Public Property DatabaseName() As String
                Get
                    Return _DatabaseName
                End Get
                Set(ByVal value As String)
                    _DatabaseName = value
                End Set
            End Property

            Public Property NodeType() As PartialClassBuilderDialog.NodeType
                Get
                    Return _NodeType
                End Get
                Set(ByVal value As PartialClassBuilderDialog.NodeType)
                    _NodeType = value
                End Set
            End Property

            Public Property Project() As EnvDTE.Project
                Get
                    Return _Project
                End Get
                Set(ByVal value As EnvDTE.Project)
                    _Project = value
                End Set
            End Property

            Public Property BusinessObjectName() As String
                Get
                    Return _BusinessObjectName
                End Get
                Set(ByVal value As String)
                    _BusinessObjectName = value
                End Set
            End Property

            Public Property BusinessObjectPK() As Integer
                Get
                    Return _BusinessObjectPK
                End Get
                Set(ByVal value As Integer)
                    _BusinessObjectPK = value
                End Set
            End Property

        End Class

#End Region

#Region " BuildResult Enumeration "

        ''' <summary>
        ''' Determines the result from building a partial class on a business object.
        ''' </summary>
        Friend Enum BuildResult

            Success
            Failure
            Warning

        End Enum

#End Region

#Region " Delegates "

        ''' <summary>
        ''' Signatures for the dialog's build progress events; the BuildComplete handler below uses
        ''' the parameterless form.
        ''' </summary>
        Public Delegate Sub BuildCompleteEventHandler()
        Public Delegate Sub BuildErrorEventHandler(ByVal Message As String)
        Public Delegate Sub BuildStartedEventHandler()
        Public Delegate Sub BuildWarningEventHandler(ByVal Message As String)
        ''' <summary>
        ''' Declared Friend rather than Public because its parameter type PartialClassBuildResult is
        ''' Friend, and a Public delegate cannot expose a less accessible type.
        ''' </summary>
        Friend Delegate Sub BuildingBOCompleteEventHandler(ByVal Results As PartialClassBuildResult)
        Public Delegate Sub BuildingBOStartedEventHandler(ByVal ClassName As String)
        Public Delegate Sub BuildingProjectCompletedEventHandler(ByVal ProjectName As String)
        Public Delegate Sub BuildingProjectStartedEventHandler(ByVal ProjectName As String)

        ''' <summary>
        ''' Private counterparts that match the eight public event signatures one for one, giving
        ''' the same shapes under private names.
        ''' </summary>
        Private Delegate Sub Delegate_BuildComplete()
        Private Delegate Sub Delegate_BuildError(ByVal Message As String)
        Private Delegate Sub Delegate_BuildStarted()
        Private Delegate Sub Delegate_BuildWarning(ByVal Message As String)
        Private Delegate Sub Delegate_BuildingBOComplete(ByVal Results As PartialClassBuildResult)
        Private Delegate Sub Delegate_BuildingBOStarted(ByVal ClassName As String)
        Private Delegate Sub Delegate_BuildingProjectCompleted(ByVal ProjectName As String)
        Private Delegate Sub Delegate_BuildingProjectStarted(ByVal ProjectName As String)

        ''' <summary>
        ''' Callback shapes for work against an EnvDTE project; note the argument order differs:
        ''' FindProjectItemCallback takes the project first, while the other two take the file name
        ''' before the project.
        ''' </summary>
        Private Delegate Function FindProjectItemCallback(ByVal parentProject As EnvDTE.Project, ByVal filename As String) As EnvDTE.ProjectItem
        Private Delegate Function GetInitialCodeCallback(ByVal FileName As String, ByVal ParentProject As EnvDTE.Project) As String
        Private Delegate Sub WritePartialToFileCallback(ByVal Code As String, ByVal FileName As String, ByVal ParentProject As EnvDTE.Project)

#End Region


#Region " GetFieldsFromSqlServer "

        ''' <summary>
        ''' Returns a DataTable named Fields, with the columns from CreateFieldsTableSchema and one
        ''' row per table column in ordinal order. It reads the Columns schema collection restricted
        ''' to catalog, schema and table, maps each DATA_TYPE through the DataTypes collection, then
        ''' flags key columns found among the IndexColumns rows. A table with no matching columns
        ''' yields an empty Fields table. Errors from opening the connection or reading schema
        ''' propagate to the caller after the connection is closed.
        ''' </summary>
        Public Shared Function GetFieldsFromSqlServer(ByVal Database As String, ByVal TableName As String, ByVal TableSchema As String, ByVal ConnectionString As String) As DataTable


            Dim FieldsTable As New DataTable("Fields")
            Dim sqlConn As SqlConnection
            Dim MyFieldRow As DataRow
            Dim FieldsDataTable As New DataTable

            Dim x As Integer = 1
            Dim FieldInfo As DataRow

            Dim FieldType As String
            Dim DataTypesTable As DataTable
            Dim FieldRow As DataRow
            ' One parameter is reused for every column purely as a type converter: assigning
            ' SqlDbType makes the parameter report the matching general DbType.
            Dim sqlParam As New SqlParameter

            Dim PrimaryKeyName As String


            'CREATE SCHEMA FOR FIELDS TABLE
            FieldsTable.Columns.AddRange(CreateFieldsTableSchema())

            'CONNECT TO DATABASE AND OPEN CONNECTION
            sqlConn = New SqlConnection(ConnectionString)
            Try
                ' The open happens inside the Try so the Finally closes the connection even when
                ' opening, switching database or reading schema throws.
                sqlConn.Open()

                ' CHANGE THE DATABASE
                sqlConn.ChangeDatabase(Database)

                'LOAD FIELD DETAILS
                FieldsDataTable = sqlConn.GetSchema("Columns", New String() {Database, TableSchema, TableName, Nothing})

                ' The DataTypes collection lists each provider type name with its .NET DataType
                ' and numeric ProviderDbType, which the loop below looks up by name.
                DataTypesTable = sqlConn.GetSchema("DataTypes")

                ' Iterating the sorted DefaultView instead of Rows makes the Fields rows follow
                ' the table's column order.
                FieldsDataTable.DefaultView.Sort = "ORDINAL_POSITION"

                For x = 0 To FieldsDataTable.DefaultView.Count - 1

                    FieldInfo = FieldsDataTable.DefaultView.Item(x).Row

                    MyFieldRow = FieldsTable.NewRow

                    MyFieldRow("fld_name") = FieldInfo("COLUMN_NAME")
                    ' The SQL Server path has no column description source here, so the
                    ' description simply repeats the column name.
                    MyFieldRow("fld_desc") = FieldInfo("COLUMN_NAME")
                    MyFieldRow("fld_comment") = ""

                    ' DATA_TYPE holds the SQL Server type name, for example "int" or "nvarchar",
                    ' which is matched against TypeName below.
                    FieldType = CStr(FieldInfo("DATA_TYPE"))

                    Try

                        ' Select returns an empty array when no TypeName matches, so indexing (0)
                        ' throws and the Catch records the column as System.Object.
                        FieldRow = DataTypesTable.Select("TypeName='" & FieldType & "'")(0)

                        MyFieldRow("fld_dotnettype") = CStr(FieldRow("DataType"))

                        ' Any type reported as System.SByte is stored as System.Byte instead; the
                        ' comparison ignores case.
                        If CStr(MyFieldRow("fld_dotnettype")).Equals("System.SByte", _
                                StringComparison.OrdinalIgnoreCase) Then

                            MyFieldRow("fld_dotnettype") = "System.Byte"

                        End If

                        ' The ProviderDbType integer is cast to SqlDbType and pushed through the
                        ' parameter, so for example SqlDbType.NVarChar comes back as
                        ' DbType.String.
                        sqlParam.SqlDbType = CType(CInt(FieldRow("ProviderDbType")), SqlDbType)
                        MyFieldRow("fld_type") = sqlParam.DbType
                        ' Keeps the raw provider type number alongside the general DbType.
                        MyFieldRow("fld_nativedbtype") = FieldRow("ProviderDbType")

                    Catch ex As Exception
                        ' Fallback for any lookup or conversion failure; the Db2 loader uses the
                        ' same three values, so both sources produce identical rows for unmapped
                        ' types.
                        MyFieldRow("fld_dotnettype") = "System.Object"
                        MyFieldRow("fld_type") = DbType.Object
                        MyFieldRow("fld_nativedbtype") = 1

                    End Try

                    ' Rank comes straight from ORDINAL_POSITION, matching the sort order used for
                    ' the loop.
                    MyFieldRow("fld_rank") = FieldInfo("ORDINAL_POSITION")
                    ' Every column starts as non-key; key flags are applied only after all rows
                    ' exist.
                    MyFieldRow("fld_primarykey") = False

                    ' Non-character types such as int have DBNull here and get size 0; character
                    ' types keep their declared length, and (max) types report -1, which is stored
                    ' as is.
                    If FieldInfo("CHARACTER_MAXIMUM_LENGTH") Is DBNull.Value Then
                        MyFieldRow("fld_size") = 0
                    Else
                        MyFieldRow("fld_size") = FieldInfo("CHARACTER_MAXIMUM_LENGTH")
                    End If


                    ' The row is added only after every column value is set, so a failure in the
                    ' inner Try still leaves a complete row using the fallback types.
                    FieldsTable.Rows.Add(MyFieldRow)

                Next

                ' IndexColumns restrictions are catalog, owner, table, constraint and column. The
                ' catalog, owner and table are given, so every index column of this table is
                ' returned, not just key columns.
                FieldsDataTable = sqlConn.GetSchema("IndexColumns", New String() {Database, TableSchema, TableName, Nothing, Nothing})
                ' Must run while the connection is still open, before the Finally closes it; the
                ' helper reduces the index rows to the key column names.
                Dim PrimaryKeyArray() As String = GetPrimaryKeyFieldsFromSqlServer(sqlConn, FieldsDataTable)

                For Each PrimaryKeyName In PrimaryKeyArray

                    ' Single quotes in the name are doubled so the Select filter still parses; a
                    ' column named A'B becomes the filter fld_name='A''B'.
                    Dim DataRows As DataRow() = FieldsTable.Select("fld_name='" & Replace(PrimaryKeyName, "'", "''") & "'")

                    ' Key names with no matching field row are skipped silently.
                    If DataRows.Length > 0 Then

                        ' Only the first match is flagged; column names are unique within one
                        ' table, so at most one row matches.
                        CType(DataRows.GetValue(0), DataRow)("fld_primarykey") = True

                    End If

                    DataRows = Nothing

                Next PrimaryKeyName

                'CLOSE CONNECTION
            Finally
                ' Runs on success and on failure, so the connection is never left open by this
                ' method.
                sqlConn.Close()
            End Try

            FieldsTable.TableName = "Fields"

            Return FieldsTable

        End Function

#End Region

#Region " GetFieldsFromDb2 "

        ''' <summary>
        ''' Builds the same Fields table shape as the SQL Server version, but works through base
        ''' DbConnection and DbParameter objects supplied by Db2DesignFactory. It differs in four
        ''' ways: it takes the description from REMARKS, maps types by the numeric PROVIDER_TYPE,
        ''' reads size from COLUMN_SIZE and takes key columns directly from the PrimaryKeys
        ''' collection. The connection is closed in a Finally, and errors propagate to the caller.
        ''' </summary>
        Public Shared Function GetFieldsFromDb2(ByVal Database As String, _
                                    ByVal TableName As String, _
                                    ByVal TableSchema As String, _
                                    ByVal ConnectionString As String) As DataTable


            ' Created before the Try, so a failure in the factory leaves nothing to close.
            Dim DBConnection As DbConnection = Db2DesignFactory.GetDb2Connection(ConnectionString)
            Dim DBParameter As DbParameter = Db2DesignFactory.GetDb2Parameter()
            Dim FieldsTable As New DataTable("Fields")
            Dim MyFieldRow As DataRow
            Dim FieldsDataTable As New DataTable

            Dim x As Integer = 1
            Dim FieldInfo As DataRow

            Dim FieldType As Integer

            Dim DataTypesTable As DataTable
            Dim FieldRow As DataRow
            ' The code only holds a DbParameter, so the provider-specific DB2Type property is
            ' reached through reflection. If the property is absent, GetProperty returns Nothing
            ' and the SetValue call below throws inside the inner Try, sending every column to the
            ' System.Object fallback.
            Dim DBParameterNativeType As PropertyInfo = DBParameter.GetType.GetProperty("DB2Type", _
                    BindingFlags.Instance Or BindingFlags.Public)

            Dim PrimaryKeyRow As DataRow

            'CREATE SCHEMA FOR FIELDS TABLE
            FieldsTable.Columns.AddRange(CreateFieldsTableSchema())

            'OPEN CONNECTION
            Try
                DBConnection.Open()

                ' CHANGE THE DATABASE
                DBConnection.ChangeDatabase(Database)

                'LOAD FIELD DETAILS
                FieldsDataTable = DBConnection.GetSchema("Columns", New String() {Database, TableSchema, TableName, Nothing})

                DataTypesTable = DBConnection.GetSchema("DataTypes")

                FieldsDataTable.DefaultView.Sort = "ORDINAL_POSITION"

                For x = 0 To FieldsDataTable.DefaultView.Count - 1

                    FieldInfo = FieldsDataTable.DefaultView.Item(x).Row

                    MyFieldRow = FieldsTable.NewRow

                    MyFieldRow("fld_name") = FieldInfo("COLUMN_NAME")
                    ' IsNull is tested first so CStr never sees DBNull; a null or empty remark
                    ' falls back to the column name as the description.
                    If FieldInfo.IsNull("REMARKS") OrElse String.IsNullOrEmpty(CStr(FieldInfo("REMARKS"))) Then

                        MyFieldRow("fld_desc") = FieldInfo("COLUMN_NAME")

                    Else

                        MyFieldRow("fld_desc") = FieldInfo("REMARKS")

                    End If

                    MyFieldRow("fld_comment") = ""

                    ' The type is matched by provider number rather than by name, unlike the SQL
                    ' Server loader.
                    FieldType = CInt(FieldInfo("PROVIDER_TYPE"))

                    Try

                        ' The numeric filter needs no quotes; no match gives an empty array, and
                        ' indexing it throws into the fallback Catch.
                        FieldRow = DataTypesTable.Select("PROVIDER_TYPE=" & CStr(FieldType) & "")(0)

                        ' If anything after this assignment throws, the Catch overwrites this
                        ' value with System.Object.
                        MyFieldRow("fld_dotnettype") = CStr(FieldRow("FRAMEWORK_TYPE"))

                        ' Setting DB2Type on the parameter makes its DbType reflect the mapped
                        ' general type, which is read on the next line.
                        DBParameterNativeType.SetValue(DBParameter, FieldRow("PROVIDER_TYPE"), Nothing)

                        MyFieldRow("fld_type") = DBParameter.DbType
                        MyFieldRow("fld_nativedbtype") = FieldRow("PROVIDER_TYPE")


                    Catch ex As Exception

                        MyFieldRow("fld_dotnettype") = "System.Object"
                        MyFieldRow("fld_type") = DbType.Object
                        MyFieldRow("fld_nativedbtype") = 1

                    End Try

                    MyFieldRow("fld_rank") = FieldInfo("ORDINAL_POSITION")
                    MyFieldRow("fld_primarykey") = False

                    ' A null COLUMN_SIZE is stored as 0, mirroring the SQL Server loader's
                    ' handling of a missing length.
                    If FieldInfo.IsNull("COLUMN_SIZE") Then

                        MyFieldRow("fld_size") = 0

                    Else

                        MyFieldRow("fld_size") = FieldInfo("COLUMN_SIZE")

                    End If


                    FieldsTable.Rows.Add(MyFieldRow)

                Next

                ' The restriction of catalog, schema and table returns one row per key column,
                ' each carrying COLUMN_NAME.
                FieldsDataTable = DBConnection.GetSchema("PrimaryKeys", New String() {Database, TableSchema, TableName})

                ' Same marking rule as the SQL Server path: quotes in names are escaped, unmatched
                ' names are ignored and only the first match is flagged.
                For Each PrimaryKeyRow In FieldsDataTable.Rows

                    Dim DataRows As DataRow() = FieldsTable.Select("fld_name='" & _
                                    Replace(CStr(PrimaryKeyRow("COLUMN_NAME")), "'", "''") & "'")

                    If DataRows.Length > 0 Then

                        CType(DataRows.GetValue(0), DataRow)("fld_primarykey") = True

                    End If

                    DataRows = Nothing

                Next PrimaryKeyRow

                'CLOSE CONNECTION
            Finally
                ' Closes the connection on both success and failure.
                DBConnection.Close()
            End Try

            FieldsTable.TableName = "Fields"

            Return FieldsTable

        End Function

#End Region

#Region " PartialClassBuilderDialog_BuildComplete "

        ''' <summary>
        ''' After any build finishes, the tree is rebuilt so node text and state reflect the new
        ''' results.
        ''' </summary>
        Private Sub PartialClassBuilderDialog_BuildComplete() Handles Me.BuildComplete

            BuildTreeView()

        End Sub

#End Region

#Region " PartialClassBuilderDialog_Load "

        ''' <summary>
        ''' Load only starts the timer; the real initialization runs on the first tick, after Load
        ''' has returned.
        ''' </summary>
        Private Sub PartialClassBuilderDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

            tmLoad.Enabled = True

        End Sub

#End Region

#Region " cmsi_puc_Configure_Click "

        ''' <summary>
        ''' Requires a selected node tagged with a NodeInfo; its Project is the one passed on to
        ''' ConfigureProject.
        ''' </summary>
        Private Sub cmsi_puc_Configure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsi_puc_Configure.Click

            ConfigureProject(CType(tvProjects.SelectedNode.Tag, NodeInfo).Project)

        End Sub

#End Region

#Region " cmsi_bouc_Configure_Click "

        Private Sub cmsi_bouc_Configure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsi_bouc_Configure.Click

            ConfigureBusinessObject(tvProjects.SelectedNode)

        End Sub

#End Region

#Region " tvProjects_AfterCollapse "

        ''' <summary>
        ''' Only project nodes are tracked, so _ExpandedNodes holds just the projects that are
        ''' currently expanded; this handler is paired with AfterExpand.
        ''' </summary>
        Private Sub tvProjects_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvProjects.AfterCollapse

            If CType(e.Node.Tag, NodeInfo).NodeType = NodeType.Project Then

                _ExpandedNodes.Remove(CType(e.Node.Tag, NodeInfo).Project)

            End If

        End Sub

#End Region

#Region " tvProjects_AfterExpand "

        Private Sub tvProjects_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvProjects.AfterExpand

            If CType(e.Node.Tag, NodeInfo).NodeType = NodeType.Project Then

                _ExpandedNodes.Add(CType(e.Node.Tag, NodeInfo).Project)

            End If

        End Sub

#End Region

#Region " tvProjects_AfterSelect "

        Private Sub tvProjects_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvProjects.AfterSelect

            ' Ignores selections raised by code (Unknown) or by expanding or collapsing, so
            ' HandleAfterSelect runs only for user mouse or keyboard selections and for a non-null
            ' node.
            If Not e.Action = TreeViewAction.Unknown AndAlso _
                        Not e.Action = TreeViewAction.Expand AndAlso _
                        Not e.Action = TreeViewAction.Collapse AndAlso _
                        Not e.Node Is Nothing Then

                HandleAfterSelect(e.Node, False)

            End If

        End Sub

#End Region

#Region " tvProjects_MouseDown "

        Private Sub tvProjects_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvProjects.MouseDown

            ' A right-click selects the node under the pointer first, so the context menu handlers
            ' that read SelectedNode act on the clicked node. Over empty space, GetNodeAt returns
            ' Nothing, and Nothing is passed on.
            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                tvProjects.SelectedNode = tvProjects.GetNodeAt(New Point(e.X, e.Y))

                ' Called directly because setting SelectedNode in code raises AfterSelect with the
                ' Unknown action, which the AfterSelect handler ignores.
                HandleAfterSelect(tvProjects.SelectedNode, False)

            End If

        End Sub

#End Region

#Region " lvList_ColumnClick "

        Private Sub lvList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvList.ColumnClick


            ' Determine whether the column is the same as the last column clicked.
            ' If so, toggle sort order.
            ' If new column, sort in ascending order.
            _ListSorter.ListAutoInvertSortOrder = True
            ' With auto-invert on, clicking the same column again flips the order instead of
            ' keeping ascending.
            _ListSorter.SetSort(System.Windows.Forms.SortOrder.Ascending, e.Column)
            ' Asign the ListViewItemSorter property to the ListViewColumnSorter 
            ' class created to sort the ListView.
            lvList.ListViewItemSorter = _ListSorter

            ' Finally, sort the ListView
            lvList.Sort()


        End Sub

#End Region

#Region " lvList_DoubleClick "

        Private Sub lvList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvList.DoubleClick


            ' The double-click is ignored when no row is selected. The second column's text names
            ' the field whose customization is added or edited for the selected business object.
            If lvList.SelectedItems.Count > 0 Then

                AddEditException(CType(tvProjects.SelectedNode.Tag, NodeInfo).BusinessObjectPK, _
                                     lvList.SelectedItems(0).SubItems(1).Text)

            End If


        End Sub

#End Region

#Region " lvList_SelectedIndexChanged "

        Private Sub lvList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvList.SelectedIndexChanged

            ' Keeps the field buttons' enabled state in step with the list selection; the
            ' Customize and Clear handlers read SelectedItems(0) directly and depend on that
            ' state.
            EnableFieldButtons()

        End Sub

#End Region

#Region " cmdCustomize_Click "

        Private Sub cmdCustomize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCustomize.Click

            ' Needs a selected business object node and a selected list row; the field is
            ' identified by the row's second column.
            AddEditException(CType(tvProjects.SelectedNode.Tag, NodeInfo).BusinessObjectPK, _
                                        lvList.SelectedItems(0).SubItems(1).Text)

        End Sub

#End Region

#Region " cmdClearCustomize_Click "

        Private Sub cmdClearCustomize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearCustomize.Click

            ' Removes the customization for the selected field of the selected business object,
            ' with the same selection requirements as Customize.
            DeleteException(CType(tvProjects.SelectedNode.Tag, NodeInfo).BusinessObjectPK, _
                               lvList.SelectedItems(0).SubItems(1).Text)

        End Sub

#End Region


#Region " cmsi_boc_BuildPartial_Click "

        Private Sub cmsi_boc_BuildPartial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsi_boc_BuildPartial.Click

            ' Builds the partial class for the single selected business object node only.
            BuildPartialClassesSingle(tvProjects.SelectedNode)

        End Sub

#End Region

#Region " cmsi_pc_RebuildAll_Click "

        Private Sub cmsi_pc_RebuildAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsi_pc_RebuildAll.Click

            ' Rebuilds every partial class under the selected project node.
            BuildPartialClasses(tvProjects.SelectedNode)

        End Sub

#End Region

#Region " cmdRebuildAll_Click "

        Private Sub cmdRebuildAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRebuildAll.Click

            ' With no node argument, the rebuild covers all projects rather than just the
            ' selection.
            BuildPartialClasses()

        End Sub

#End Region


#Region " cmsi_fl_Clear_Click "

        Private Sub cmsi_fl_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsi_fl_Clear.Click

            ' The context-menu equivalent of cmdClearCustomize, with the same key and field text.
            DeleteException(CType(tvProjects.SelectedNode.Tag, NodeInfo).BusinessObjectPK, _
                              lvList.SelectedItems(0).SubItems(1).Text)

        End Sub

#End Region

#Region " cmsi_fl_Customize_Click "

        Private Sub cmsi_fl_Customize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsi_fl_Customize.Click

            AddEditException(CType(tvProjects.SelectedNode.Tag, NodeInfo).BusinessObjectPK, _
                                          lvList.SelectedItems(0).SubItems(1).Text)

        End Sub

#End Region

#Region " tvProjects_MouseMove "

        Private Sub tvProjects_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvProjects.MouseMove

        End Sub

#End Region

#Region " cmdDeleteConfiguration_Click "

        Private Sub cmdDeleteConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteConfiguration.Click

            ' Delegates directly to DeleteConfiguration; the selection is not read here.
            DeleteConfiguration()

        End Sub


#End Region


#Region " lnkProject_LinkClicked "

        Private Sub lnkProject_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkProject.LinkClicked

            ' Same action as the project context menu's Configure item.
            ConfigureProject(CType(tvProjects.SelectedNode.Tag, NodeInfo).Project)

        End Sub

#End Region

#Region " lnkBO_LinkClicked "

        Private Sub lnkBO_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBO.LinkClicked

            ConfigureBusinessObject(tvProjects.SelectedNode)

        End Sub

#End Region

#Region " cmdProperties_Click "

        Private Sub cmdProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProperties.Click

            ' Dispatches on node type; a Top node matches neither case, so nothing happens for it.
            Select Case CType(tvProjects.SelectedNode.Tag, NodeInfo).NodeType

                Case NodeType.BusinessObject

                    ConfigureBusinessObject(tvProjects.SelectedNode)

                Case NodeType.Project

                    ConfigureProject(CType(tvProjects.SelectedNode.Tag, NodeInfo).Project)

            End Select


        End Sub

#End Region

#Region " cmsi_boc_properties_Click "

        Private Sub cmsi_boc_properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsi_boc_properties.Click

            ConfigureBusinessObject(tvProjects.SelectedNode)

        End Sub

#End Region

#Region " cmsi_pc_Properties_Click "

        Private Sub cmsi_pc_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsi_pc_Properties.Click

            ' Looks up the selected project's key in _ProjectPKs and opens that project's
            ' properties.
            EditProject(_ProjectPKs(CType(tvProjects.SelectedNode.Tag, NodeInfo).Project))

        End Sub

#End Region

#Region " lnkProjectProperties_LinkClicked "

        Private Sub lnkProjectProperties_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkProjectProperties.LinkClicked

            EditProject(_ProjectPKs(CType(tvProjects.SelectedNode.Tag, NodeInfo).Project))

        End Sub

#End Region

#Region " tmLoad_Tick "

        ''' <summary>
        ''' The timer is disabled first so it fires only once, even if InitForm takes longer than
        ''' the interval. Solution handlers are attached before the form is initialized.
        ''' </summary>
        Private Sub tmLoad_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmLoad.Tick

            tmLoad.Enabled = False

            AddSolutionHandlers()

            InitForm()

        End Sub

#End Region

#Region " cmdWizard_Click "

        Private Sub cmdWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWizard.Click

            ShowWizard()

        End Sub

#End Region

#Region " cmdRefresh_Click "

        Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click

            Try

                ' Refresh re-runs the full initialization; any exception is shown to the user
                ' instead of propagating out of the click.
                InitForm()

            Catch ex As Exception

                MessageForm.ShowMessage("An error occurred while trying to refresh the Business Object Mapper.  " & _
                         "It is recommended that you close and re-open the Business Object Mapper to correct the problem." & vbNewLine & vbNewLine & _
                            ex.Message)

            End Try

        End Sub

#End Region

#Region " bwScanProjects_DoWork "

        ''' <summary>
        ''' Runs on the worker thread. The Finally hides and disposes the wait window whether the
        ''' scan succeeds or throws.
        ''' </summary>
        Private Sub bwScanProjects_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwScanProjects.DoWork

            Try

                CompileProjectItemCollection()

            Catch ex As Exception

                ShowErrorDialog(ex)

            Finally

                MyWaitWindow.HideWaitWindow()
                MyWaitWindow.Dispose()

            End Try

        End Sub

#End Region

#Region " bwScanProjects_RunWorkerCompleted "

        ''' <summary>
        ''' Runs after DoWork returns. It builds the tree from the scanned items, resets the field
        ''' buttons, shows the prompt and hides the loading panel; a failure in any step goes to the
        ''' error dialog.
        ''' </summary>
        Private Sub bwScanProjects_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwScanProjects.RunWorkerCompleted

            Try

                BuildTreeView()
                EnableFieldButtons()
                SetTextMessage("Make a selection from the tree view.")
                ShowMessagePanel(True)
                pnlLoading.Visible = False

            Catch ex As Exception

                ShowErrorDialog(ex)

            End Try

        End Sub

#End Region

#Region " bwScanProjects_ProgressChanged "

        Private Sub bwScanProjects_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwScanProjects.ProgressChanged

            ' A percentage of 0 only updates the label. Any other value advances the bar by
            ' exactly one step regardless of the number; for example, ReportProgress(1, name) adds
            ' 1 to prgScan.Value and shows name.
            If e.ProgressPercentage = 0 Then

                lblProject.Text = CStr(e.UserState)

            Else

                prgScan.Value += 1
                lblProject.Text = CStr(e.UserState)

            End If

        End Sub

#End Region

    End Class

End Namespace
