' Part of the partial-class builder dialog. It finds projects inside solution folders, keeps the
' project tree's selection across rebuilds, shows where a business object's data comes from, and
' writes generated partial-class code into project files through the Visual Studio automation
' model. Field data starts in a provider-specific schema reader (a deployment metadata table, OLE
' DB, Oracle, SQL Server or DB2). Each reader returns a DataTable with the CreateFieldsTableSchema
' columns. BuildFieldsCollection then applies per-field exceptions and primary-key overrides
' before wrapping the rows. Any solution or item change rebuilds the form through InitForm, and
' closing the form unhooks those handlers.
Imports System.Data
Imports System.Data.OleDb
Imports EnvDTE
Imports EnvDTE80
Imports VelmeNex.StrataFrame.DataDictionary
Imports VelmeNex.StrataFrame.Data
Imports VelmeNex.StrataFrame.Application
Imports VelmeNex.StrataFrame.Extensibility
Imports VelmeNex.StrataFrame.Business.Builders
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.Tools

Namespace AddIns
Partial Public Class PartialClassBuilderDialog
    Inherits VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm

#Region "Fields"

    'list of projects currently loaded in visual studio
    'increments with each sort so we can preserve the sort order for the items in the combobox

#End Region

#Region "Setup Form"

    ''' <summary>
    ''' Recursively collects the real projects below a solution folder node. An item whose Object is
    ''' a project with a code model and a non-empty FullName is kept. Any other item is treated as a
    ''' possible solution folder and searched in turn, and an item that fails either way is skipped
    ''' alone. Returns an empty array for a null folder or one without items, and Nothing after the
    ''' error dialog if enumeration itself fails, so callers must handle both results.
    ''' </summary>
    Private Function SearchWithinFolder(ByVal Folder As EnvDTE.Project) As EnvDTE.Project()
        If Folder Is Nothing OrElse Folder.ProjectItems Is Nothing Then Return New EnvDTE.Project() {}
        Try
            Dim ProjectList As New List(Of EnvDTE.Project)
            Dim PrjItem As EnvDTE.ProjectItem
            For Each PrjItem In Folder.ProjectItems
                Try
                    If PrjItem Is Nothing OrElse PrjItem.Object Is Nothing Then Continue For 'either not loaded or item is not supported
                    Dim CurrentProject As EnvDTE.Project = CType(PrjItem.Object, EnvDTE.Project)

                    ' Both conditions must hold for the item to count as a project; a solution
                    ' folder also comes back as a Project object, but it does not satisfy them.
                    If Not CurrentProject.CodeModel Is Nothing AndAlso CurrentProject.FullName.Length > 0 Then
                        'this is a project
                        ProjectList.Add(CurrentProject) 'add project directly
                    Else
                        'this is likely a folder, try searching within it for projects
                        Try
                            ' The cast works as a type test: when the item's object is not a
                            ' SolutionFolder it throws, the catch below swallows it, and the
                            ' recursive search is skipped for that item.
                            Dim Result As EnvDTE80.SolutionFolder = CType(CurrentProject.Object, EnvDTE80.SolutionFolder)
                            ProjectList.AddRange(SearchWithinFolder(CurrentProject))
                        Catch ex As Exception
                            'do nothing here since this call is a fallback
                        End Try
                    End If
                Catch ex As Exception
                    ' item is not useable, skip it
                End Try
            Next
            Return ProjectList.ToArray
        Catch ex As Exception
            ShowErrorDialog(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Depth-first search of the tree for the node whose NodeInfo.Index equals that of
    ''' NodeToSelect, selecting the first match in pre-order. A Nothing target leaves the selection
    ''' untouched.
    ''' </summary>
    Private Sub SelectNode(
     ByVal NodeCollection As TreeNodeCollection,
     ByVal NodeToSelect As TreeNode)

        If NodeToSelect Is Nothing Then Exit Sub

        Dim NodeInfo As NodeInfo = CType(NodeToSelect.Tag, NodeInfo)

        For Each Node As TreeNode In NodeCollection
            ' Nodes are matched by the Index stamped by SetIndex rather than by reference, so a
            ' node kept from before a rebuild still finds its counterpart if the rebuilt node
            ' carries the same Index.
            If CType(Node.Tag, NodeInfo).Index = NodeInfo.Index Then
                tvProjects.SelectedNode = Node
                Exit Sub
            Else
                SelectNode(Node.Nodes, NodeToSelect)
                ' A non-empty SelectedNode is how a recursive call reports a match. This needs the
                ' selection to be Nothing on entry; otherwise the search stops after the first
                ' subtree it descends into.
                If tvProjects.SelectedNode IsNot Nothing Then
                    Exit Sub
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Stamps each item with the next value of the shared counter, for example a counter at 4 gives
    ''' this item 5, so items stamped later always get higher numbers.
    ''' </summary>
    Private Sub SetIndex(ByVal Item As NodeInfo)

        _Index += 1
        Item.Index = _Index

    End Sub

    ''' <summary>
    ''' Fills the detail panel's source, database and table entries for the selected node; only
    ''' business-object nodes with a record carry real values.
    ''' </summary>
    Private Sub SetItemDescription(ByVal Info As NodeInfo)

        Try
            With tiDetail
                ' Reset first so that moving from a business object to a project or top node does
                ' not leave the previous object's values on screen.
                .Items("tiSource").Value = "..."
                .Items("tiDatabase").Value = "..."
                .Items("tiTable").Value = "..."

                Select Case Info.NodeType
                    Case NodeType.BusinessObject
                        ' A business-object node with BusinessObjectPK of -1 keeps the
                        ' placeholders reset above.
                        If Info.BusinessObjectPK = -1 Then
                            'do nothing
                        Else

                            Select Case Info.StructureType
                                Case BusinessObjectMapperStructureType.SqlServer
                                    .Items("tiSource").Value = "SQL Server"
                                Case BusinessObjectMapperStructureType.DatabaseDeploymentToolkit
                                    ' Only this structure type has its enum name passed through
                                    ' SplitAtCaps; SQL Server gets a fixed label and every other
                                    ' type shows the raw enum name.
                                    .Items("tiSource").Value = VelmeNex.StrataFrame.Tools.Common.SplitAtCaps(Info.StructureType.ToString)
                                Case Else
                                    .Items("tiSource").Value = Info.StructureType.ToString
                            End Select

                            .Items("tiDatabase").Value = Info.DatabaseName
                            .Items("tiTable").Value = Info.TableName

                        End If
                    Case NodeType.Project
                    Case NodeType.Top
                End Select
            End With
        Catch ex As Exception
            ShowErrorDialog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens and closes a blank connection from the data layer purely as a reachability test; a
    ''' failure shows the server connection warning rather than stopping the caller.
    ''' </summary>
    Private Sub ValidateConnection()

        Try
            Try
                ' The cast to SqlConnection means a data source that is not SQL Server throws here
                ' too, and it ends in the same warning as a failed Open.
                Dim Conn As SqlClient.SqlConnection = CType(DataLayer.DataSources("").CreateBlankDbConnection, SqlClient.SqlConnection)
                Conn.Open()
                Conn.Close()
            Catch ex As Exception
                ExtensibilityBasics.ShowServerConnectionWarning(True, ex)
            End Try
        Catch ex As Exception
            'dont block the operation, the exceptions occuring here are not important
            ShowErrorDialog(ex)
        End Try

    End Sub

#End Region

#Region "Miscellaneous Helper Routines"

    Private Sub SetTextMessage(ByVal Message As String)
        Me.txtMessage.Text = Message
    End Sub

    Private Sub ShowErrorDialog(ByVal Ex As Exception)
        StrataFrameApplication.ShowRedExceptionDialog(Ex)
    End Sub

    ''' <summary>
    ''' The message panel and the field list share the same space, so exactly one of them is visible
    ''' after each call.
    ''' </summary>
    Private Sub ShowMessagePanel(ByVal ShowPanel As Boolean)

        Try
            Me.pnlFieldMessage.Visible = ShowPanel
            Me.lvList.Visible = Not ShowPanel
        Catch ex As Exception
            ShowErrorDialog(ex)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Runs the customize wizard modally over the loaded projects, then reloads the field list of
    ''' the selected business object so the list reflects anything saved while the wizard was open.
    ''' </summary>
    Private Sub ShowWizard()

        Try

            Dim frmPartialClassWizard As New PartialClassBuilderCustomizeWizard(_Projects)

            frmPartialClassWizard.ShowDialog()
            ' ShowDialog does not dispose the form, so it is closed and disposed explicitly once
            ' the dialog returns.
            frmPartialClassWizard.Close()
            frmPartialClassWizard.Dispose()

            If tvProjects.SelectedNode IsNot Nothing Then
                ' Only business-object nodes carry a BusinessObjectPK worth loading; project and
                ' top nodes leave the list as it is.
                If CType(tvProjects.SelectedNode.Tag, NodeInfo).NodeType = NodeType.BusinessObject Then PopulateFieldsList(CType(tvProjects.SelectedNode.Tag, NodeInfo).BusinessObjectPK)
            End If

        Catch ex As Exception
            ShowErrorDialog(ex)
        End Try

    End Sub

#Region "Event Handlers"

    'This event occurs when a solution is closed in VS.
    Private Sub SolutionEvents_AfterClosing()
        Try
            ' Closing raises OnFormClosed, which unhooks the solution handlers, so no later
            ' solution event reaches this form.
            Me.Close() 'close this window
        Catch ex As Exception
            ShowErrorDialog(ex)
        End Try
    End Sub

    'This event occurs when a project is added to a solution in VS
    Private Sub SolutionEvents_ProjectAdded(ByVal Project As EnvDTE.Project)
        Try
            ' Any structural change to the solution rebuilds the whole form rather than patching
            ' the tree. Failures are swallowed so that a Visual Studio event is never interrupted
            ' by this dialog.
            InitForm()
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    'This event occurs when a project is renamed.
    Private Sub SolutionEvents_ProjectRenamed(ByVal Project As EnvDTE.Project, ByVal OldName As String)
        Try
            InitForm()
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    'This event occurs when a project is removed from a solution in VS.
    Private Sub SolutionEvents_ProjectRemoved(ByVal Project As EnvDTE.Project)
        Try
            InitForm()
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Item-level events follow the same rule as the project events: rebuild through InitForm and
    ''' ignore errors.
    ''' </summary>
    Private Sub SolutionItemsEvents_ItemAdded(ByVal ProjectItem As EnvDTE.ProjectItem)
        Try
            InitForm()
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub SolutionItemEvents_ItemRenamed(ByVal ProjectItem As EnvDTE.ProjectItem, ByVal OldName As String)
        Try
            InitForm()
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub SolutionItemEvents_ItemRemoved(ByVal ProjectItem As EnvDTE.ProjectItem)
        Try
            InitForm()
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

#End Region

#Region " Other Methods "

    ''' <summary>
    ''' Marshals the write onto the WPF application's dispatcher thread. Invoke is synchronous, so
    ''' the caller waits until the file has been written, formatted and saved.
    ''' </summary>
    Private Sub WritePartialToFile(ByVal Code As String, ByVal FileName As String, ByVal ParentProject As EnvDTE.Project)
        System.Windows.Application.Current.Dispatcher.Invoke(
            New WritePartialToFileCallback(AddressOf WritePartialToFileInternal), System.Windows.Threading.DispatcherPriority.Normal, Code, FileName, ParentProject)
    End Sub

    ''' <summary>
    ''' Writes generated code into the named file of the project. An existing project item has its
    ''' whole text replaced in the editor. A missing one is written to disk beside the project file,
    ''' added to the project, then opened only to format and save it. Any failure goes to the error
    ''' dialog and leaves the file in whatever state it reached.
    ''' </summary>
    Private Sub WritePartialToFileInternal(ByVal Code As String, ByVal FileName As String, ByVal ParentProject As EnvDTE.Project)

        Try
            ' The resolved file name is used both to look up an existing item and to name a new
            ' file, so both paths agree on the same file.
            Dim FileNameNoPath As String = GetActualFileName(FileName, ParentProject)
            Dim CodeFileProjectItem As ProjectItem = Nothing
            Dim ItemWasAlreadyOpen As Boolean = False
            Dim EditItemWindow As Window = Nothing
            Dim PathName As String = String.Empty

            CodeFileProjectItem = FindProjectItem(ParentProject, FileNameNoPath)

            If CodeFileProjectItem IsNot Nothing Then

                'sets if the item was already open before the program ran
                ItemWasAlreadyOpen = CodeFileProjectItem.IsOpen(EnvDTE.Constants.vsViewKindAny)

                'open the item; a failure ends in the error dialog below
                EditItemWindow = CodeFileProjectItem.Open(EnvDTE.Constants.vsViewKindPrimary)

                ' Editing through the TextDocument keeps the change inside the editor's undo
                ' history and formatting engine instead of overwriting the file on disk behind an
                ' open window.
                Dim NewDoc As TextDocument = CType(CodeFileProjectItem.Document.Object("TextDocument"), TextDocument)
                Dim Sp As EditPoint2 = CType(NewDoc.CreateEditPoint(), EditPoint2)
                Dim Ep As EditPoint2 = CType(NewDoc.CreateEditPoint(), EditPoint2)

                ' replace code of whole document with new code
                Sp.StartOfDocument()
                Ep.EndOfDocument()
                ' Deleting between the start and end points clears the document, and the insert
                ' then places the full generated text at the start.
                Sp.Delete(Ep)
                Sp.Insert(Code)

                ' format code within file
                Ep = CType(NewDoc.CreateEditPoint(), EditPoint2)
                ' After the delete and insert the two points no longer span the document, so fresh
                ' bounds are taken before formatting the whole text.
                Ep.EndOfDocument()
                Sp.StartOfDocument()
                Sp.SmartFormat(Ep)

                'save changed project item
                CodeFileProjectItem.Save()

                ' The window is closed only if this method opened it; a document the user already
                ' had open stays open with the new text.
                If ItemWasAlreadyOpen = False Then EditItemWindow.Close(vsSaveChanges.vsSaveChangesNo)
            Else

                'add file
                PathName = IO.Path.GetDirectoryName(ParentProject.FullName)
                ' The new file always goes into the directory holding the project file, whatever
                ' folder FileName named.
                IO.File.WriteAllText(PathName & "\" & FileNameNoPath, Code)
                ' AddFromFile adds the file already on disk to the project instead of copying it
                ' elsewhere.
                CodeFileProjectItem = ParentProject.ProjectItems.AddFromFile(PathName & "\" & FileNameNoPath)

                'open and reformat file
                EditItemWindow = CodeFileProjectItem.Open(EnvDTE.Constants.vsViewKindPrimary)
                Dim NewDoc As TextDocument = CType(CodeFileProjectItem.Document.Object("TextDocument"), TextDocument)

                ' format code within file
                NewDoc.Selection.SelectAll()
                NewDoc.Selection.SmartFormat()

                'save changed project item
                CodeFileProjectItem.Save()
                ' The item was saved just above, so closing without saving loses nothing; it only
                ' avoids a save prompt.
                EditItemWindow.Close(vsSaveChanges.vsSaveChangesNo)

            End If

        Catch ex As Exception
            ShowErrorDialog(ex)
        End Try

    End Sub

#End Region

#Region "Form Behavior Overrides"

    ''' <summary>
    ''' Handlers are removed before base processing so that solution events arriving during or after
    ''' teardown cannot call InitForm on a closed form.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        Try
            RemoveSolutionHandlers()
            MyBase.OnFormClosed(e)
        Catch ex As Exception
            ShowErrorDialog(ex)
        End Try
    End Sub

#End Region

#Region "Builder Methods"

    ''' <summary>
    ''' Loads the project item record by primary key and builds its fields with stored exceptions
    ''' applied.
    ''' </summary>
    Public Shared Function BuildFieldsCollection(ByVal ProjectItemPK As Integer) As PartialClassBuilderFieldInfoCollection
        Dim ProjectItem As DTEproject_itemsBO

        ProjectItem = New DTEproject_itemsBO
        ProjectItem.FillByPrimaryKey(ProjectItemPK)
        Return BuildFieldsCollection(ProjectItem, False)
    End Function

    ''' <summary>
    ''' Reads the table's fields from the source named by the item's structure type, overlays
    ''' per-field exception settings unless SkipExceptions is True, and applies a primary-key
    ''' override when one is set. Each resulting row is wrapped by the collection's Add in source
    ''' order.
    ''' </summary>
    Public Shared Function BuildFieldsCollection(
     ByVal ProjectItem As DTEproject_itemsBO,
     ByVal SkipExceptions As Boolean) As PartialClassBuilderFieldInfoCollection

        Dim Fields As PartialClassBuilderFieldInfoCollection
        Dim FieldsTable As DataTable = Nothing
        Dim FieldsRow As DataRow
        Dim ExceptionCollection As New DTEproject_item_exceptionsBO
        Dim PrimaryKeyCollection As Specialized.StringCollection

        Fields = New PartialClassBuilderFieldInfoCollection

        Select Case CType(ProjectItem.pitem_structuretype, BusinessObjectMapperStructureType)
            Case BusinessObjectMapperStructureType.DatabaseDeploymentToolkit
                FieldsTable = ProjectItem.GetFieldsFromMetaData
                ' The deployment metadata table lacks the override columns that the other readers
                ' get from CreateFieldsTableSchema. They are added here so that the exception
                ' values below have somewhere to go.
                FieldsTable.Columns.Add("fld_serialized", GetType(Boolean))
                FieldsTable.Columns.Add("fld_customcode", GetType(String))
                FieldsTable.Columns.Add("fld_customtype", GetType(String))
                FieldsTable.Columns.Add("fld_allowdeleted", GetType(Boolean))
                FieldsTable.Columns.Add("fld_nullvalue", GetType(String))
                FieldsTable.Columns.Add("fld_allownulls", GetType(Int32))
                FieldsTable.Columns.Add("fld_trimtype", GetType(Int32))
                FieldsTable.Columns.Add("fld_readonly", GetType(Boolean))
                FieldsTable.Columns.Add("fld_createdescriptor", GetType(Boolean))
                FieldsTable.Columns.Add("fld_securitykey", GetType(String))

                FieldsTable.Columns.Add("fld_FieldPropertyName", GetType(String))
                FieldsTable.Columns.Add("fld_IsCustomDescription", GetType(Boolean))
            Case BusinessObjectMapperStructureType.OLEDB
                FieldsTable = GetFieldsFromOleDb(ProjectItem.pitem_sftable, ProjectItem.GetConnectionString)
            Case BusinessObjectMapperStructureType.Oracle
                FieldsTable = GetFieldsFromOracle(ProjectItem.pitem_tableschema, ProjectItem.pitem_sftable, ProjectItem.GetConnectionString)
            Case BusinessObjectMapperStructureType.SqlServer
                FieldsTable = GetFieldsFromSqlServer(ProjectItem.pitem_sfdatabase, ProjectItem.pitem_sftable, ProjectItem.pitem_tableschema, ProjectItem.GetConnectionString)
            Case BusinessObjectMapperStructureType.Db2
                FieldsTable = GetFieldsFromDb2(ProjectItem.pitem_sfdatabase, ProjectItem.pitem_sftable, ProjectItem.pitem_tableschema, ProjectItem.GetConnectionString)
        End Select

        ' When SkipExceptions is True the exception object is never filled, so every Seek below
        ' fails and each row keeps its source values.
        If SkipExceptions = False Then
            ExceptionCollection.GetExceptionsForProjectItem(ProjectItem.pitem_pk)
        End If

        For Each FieldsRow In FieldsTable.Rows

            ' Exceptions are matched by field name. A field with no exception row is added with
            ' the values its reader gave it.
            If ExceptionCollection.Seek("piex_fieldname='" & CStr(FieldsRow("fld_name")) & "'") = True Then
                FieldsRow("fld_serialized") = ExceptionCollection.piex_serialized
                FieldsRow("fld_customcode") = ExceptionCollection.piex_customcode
                FieldsRow("fld_customtype") = ExceptionCollection.piex_datatype
                FieldsRow("fld_allownulls") = ExceptionCollection.piex_allownulls
                FieldsRow("fld_allowdeleted") = ExceptionCollection.piex_allowdeleted
                FieldsRow("fld_nullvalue") = ExceptionCollection.piex_nullvalue
                FieldsRow("fld_trimtype") = ExceptionCollection.piex_trimoption
                FieldsRow("fld_readonly") = ExceptionCollection.piex_readonly
                FieldsRow("fld_createdescriptor") = ExceptionCollection.piex_createdescriptor
                FieldsRow("fld_securitykey") = ExceptionCollection.piex_securitykey

                ' A blank or whitespace-only exception description leaves the source description
                ' in place and marks it as not custom.
                If ExceptionCollection.piex_FieldDescription.Trim.Length > 0 Then
                    FieldsRow("fld_desc") = ExceptionCollection.piex_FieldDescription
                    FieldsRow("fld_IsCustomDescription") = True
                Else
                    FieldsRow("fld_IsCustomDescription") = False
                End If

            End If

            Fields.Add(FieldsRow)
        Next

        ' With the override on, the stored key definition replaces whatever key the schema reader
        ' detected, for every field.
        If ProjectItem.pitem_overridepk = True Then
            PrimaryKeyCollection = New Specialized.StringCollection
            ' The definition is split on a comma followed by a space, so a definition of "OrderID,
            ' LineNo" yields the names OrderID and LineNo.
            PrimaryKeyCollection.AddRange(ProjectItem.pitem_primarykeydefinition.Split(New String() {", "}, StringSplitOptions.RemoveEmptyEntries))

            For Each Field As PartialClassBuilderFieldInfo In Fields
                ' Every field is overwritten, so a field the schema marked as key but that is
                ' missing from the definition becomes non-key. The name comparison is
                ' case-sensitive.
                Field.IsPrimaryKey = PrimaryKeyCollection.Contains(Field.Name)
            Next

        End If

        Return Fields
    End Function

    ''' <summary>
    ''' Returns new DataColumn instances on each call; a column can belong to only one table, so
    ''' each fields table needs its own set.
    ''' </summary>
    Public Shared Function CreateFieldsTableSchema() As DataColumn()
        Return New DataColumn() _
         {
           New DataColumn("fld_name", GetType(System.String)),
           New DataColumn("fld_desc", GetType(System.String)),
           New DataColumn("fld_comment", GetType(System.String)),
           New DataColumn("fld_type", GetType(System.Int32)),
           New DataColumn("fld_rank", GetType(System.Int32)),
           New DataColumn("fld_primarykey", GetType(System.Boolean)),
           New DataColumn("fld_size", GetType(System.Int32)),
           New DataColumn("fld_customcode", GetType(System.String)),
           New DataColumn("fld_serialized", GetType(System.Boolean)),
           New DataColumn("fld_customtype", GetType(System.String)),
           New DataColumn("fld_dotnettype", GetType(System.String)),
           New DataColumn("fld_nativedbtype", GetType(System.Int32)),
           New DataColumn("fld_allowdeleted", GetType(System.Boolean)),
           New DataColumn("fld_nullvalue", GetType(System.String)),
           New DataColumn("fld_allownulls", GetType(System.Int32)),
           New DataColumn("fld_trimtype", GetType(System.Int32)),
           New DataColumn("fld_readonly", GetType(System.Boolean)),
           New DataColumn("fld_securitykey", GetType(System.String)),
           New DataColumn("fld_createdescriptor", GetType(System.Boolean)),
           New DataColumn("fld_FieldPropertyName", GetType(String)),
           New DataColumn("fld_IsCustomDescription", GetType(Boolean))
         }
    End Function

    ''' <summary>
    ''' Reads a table's columns through OLE DB schema collections into a fields table ordered by
    ''' ordinal position. Each column's provider type is mapped to a DbType through the provider's
    ''' DataTypes collection, and one primary-key column is marked when an index reports it.
    ''' </summary>
    Public Shared Function GetFieldsFromOleDb(ByVal TableName As String, ByVal ConnectionString As String) As DataTable

        Dim FieldTable As New DataTable("Fields")
        Dim FieldRow As DataRow
        Dim SchemaTable As New DataTable
        Dim XRefRow As DataRow
        Dim XRefTable As DataTable
        Dim i As Int32
        Dim PrimaryKey As String = String.Empty
        Dim ColumnRow As DataRow
        Dim OleType As New OleDb.OleDbParameter

        'setup table structure
        FieldTable.Columns.AddRange(CreateFieldsTableSchema)

        'open connection
        Dim DbConn As New OleDb.OleDbConnection(ConnectionString)
        ' The connection is opened before the Try, so an Open failure propagates to the caller and
        ' the Finally only ever closes an opened connection.
        DbConn.Open()
        Try

            'pull type xref table from metadata
            XRefTable = DbConn.GetSchema("DataTypes")

            'get columns table
            SchemaTable = DbConn.GetSchema("Columns", New String() {Nothing, Nothing, TableName, Nothing})

            'sort by field/column number
            SchemaTable.DefaultView.Sort = "ORDINAL_POSITION"

            ' The loop walks the sorted view, not the table rows, so fld_rank follows
            ' ORDINAL_POSITION regardless of the order the provider returned.
            For i = 0 To SchemaTable.DefaultView.Count - 1

                ColumnRow = SchemaTable.DefaultView.Item(i).Row 'get column schema from meta table

                'setup field row
                FieldRow = FieldTable.NewRow
                FieldRow("fld_name") = ColumnRow("COLUMN_NAME")
                FieldRow("fld_desc") = ColumnRow("COLUMN_NAME")
                FieldRow("fld_comment") = ""

                'setup type
                Dim SqlType As Int32 = CInt(ColumnRow("DATA_TYPE"))
                Try
                    ' The first DataTypes row whose NativeDataType equals the column's DATA_TYPE
                    ' supplies the .NET type and provider type. When no row matches, indexing the
                    ' empty result throws and the fallback below is used.
                    XRefRow = XRefTable.Select("NativeDataType='" & SqlType.ToString & "'")(0)
                    FieldRow("fld_dotnettype") = XRefRow("DataType")
                    ' The OleDbParameter is only a converter: setting OleDbType makes the
                    ' parameter report the matching DbType.
                    OleType.OleDbType = CType(XRefRow("ProviderDbType"), OleDb.OleDbType)
                    FieldRow("fld_type") = OleType.DbType
                    FieldRow("fld_nativedbtype") = XRefRow("ProviderDbType")
                Catch ex As Exception
                    'in case we encounter a data type we cant match up
                    FieldRow("fld_dotnettype") = "System.Object"
                    FieldRow("fld_type") = DbType.Object
                    ' Unmatched types become System.Object with DbType.Object and a native type of
                    ' 1, so a single unknown column does not stop the read.
                    FieldRow("fld_nativedbtype") = 1
                End Try

                Select Case CType(FieldRow("fld_type"), DbType)
                    ' Only string and binary types get a size; for every other type fld_size stays
                    ' null.
                    Case DbType.AnsiString, DbType.Binary, DbType.String, DbType.AnsiStringFixedLength, DbType.StringFixedLength
                        FieldRow("fld_size") = ColumnRow("CHARACTER_MAXIMUM_LENGTH")
                End Select

                FieldRow("fld_rank") = ColumnRow("ORDINAL_POSITION")
                FieldRow("fld_primarykey") = False

                FieldTable.Rows.Add(FieldRow)
            Next

            'locate primary key
            SchemaTable = DbConn.GetSchema("Indexes", New String() {Nothing, Nothing, Nothing, Nothing, TableName})

            'locate primary key
            If SchemaTable.Rows.Count > 0 Then
                Try
                    ' Takes the column of the first index row flagged as primary key. A table
                    ' without such a row throws here and is left with no key marked.
                    PrimaryKey = CStr(SchemaTable.Select("PRIMARY_KEY=1")(0)("COLUMN_NAME"))

                    Dim Cols() As DataRow = FieldTable.Select("fld_name='" & PrimaryKey & "'")
                    If Cols.Length > 0 Then
                        'mark field as primary key
                        CType(Cols.GetValue(0), DataRow)("fld_primarykey") = True
                    End If
                    Cols = Nothing

                Catch ex As Exception
                    'unable to get primary key for this table, so give up
                End Try
            End If

        Finally
            'clean up
            DbConn.Close()
        End Try
        ' The name is set again so the returned table is always named Fields, whatever happened to
        ' it above.
        FieldTable.TableName = "Fields"

        Return FieldTable
    End Function

    ''' <summary>
    ''' Reads an Oracle table's columns through OracleClient schema collections, ordered by column
    ''' ID. Type names are mapped through DataTypes, and the first column of the primary-key index
    ''' is marked as key.
    ''' </summary>
    Public Shared Function GetFieldsFromOracle(ByVal TableSchemaName As String,
                                             ByVal TableName As String,
                                             ByVal ConnectionString As String) As DataTable

        Dim FieldTable As New DataTable("Fields")
        Dim FieldRow As DataRow
        Dim SchemaTable As New DataTable
        Dim XRefRow As DataRow
        Dim XRefTable As DataTable
        Dim i As Int32
        Dim PrimaryKey As String = String.Empty
        Dim PrimaryKeyIndex As String = String.Empty
        Dim ColumnRow As DataRow
        Dim OracType As New OracleClient.OracleParameter

        'setup table structure
        FieldTable.Columns.AddRange(CreateFieldsTableSchema)

        'open connection
        Dim DbConn As New OracleClient.OracleConnection(ConnectionString)
        ' As with OLE DB, Open sits outside the Try, so a connection failure reaches the caller
        ' directly.
        DbConn.Open()
        Try

            'pull type xref table from metadata
            XRefTable = DbConn.GetSchema("DataTypes")

            'get columns table
            SchemaTable = DbConn.GetSchema("Columns", New String() {TableSchemaName, TableName, Nothing})

            'sort by field/column number
            SchemaTable.DefaultView.Sort = "ID"

            For i = 0 To SchemaTable.DefaultView.Count - 1

                ColumnRow = SchemaTable.DefaultView.Item(i).Row 'get column schema from meta table

                'setup field row
                FieldRow = FieldTable.NewRow
                FieldRow("fld_name") = ColumnRow("COLUMN_NAME")
                FieldRow("fld_desc") = ColumnRow("COLUMN_NAME")
                FieldRow("fld_comment") = ""

                Dim DataType As String = CStr(ColumnRow("DATATYPE")) 'get type name from source table
                ' Length suffixes are stripped so the name matches a DataTypes entry, for example
                ' NUMBER(10) becomes NUMBER.
                DataType = System.Text.RegularExpressions.Regex.Replace(DataType, "\([0-9]+\)", "") 'remove length from type

                'setup type
                Try
                    ' Oracle columns are matched on the type name, unlike the OLE DB reader, which
                    ' matches on the native type number.
                    XRefRow = XRefTable.Select("TypeName='" & DataType & "'")(0)
                    FieldRow("fld_dotnettype") = XRefRow("DataType")
                    OracType.OracleType = CType(XRefRow("ProviderDbType"), OracleClient.OracleType)
                    FieldRow("fld_type") = OracType.DbType
                    FieldRow("fld_nativedbtype") = XRefRow("ProviderDbType")
                Catch ex As Exception
                    'In case we encounter a data type we cant match up
                    FieldRow("fld_dotnettype") = "System.Object"
                    FieldRow("fld_type") = DbType.Object
                    FieldRow("fld_nativedbtype") = 1
                End Try

                ' Size is chosen by the provider's Oracle type, so it is recorded only for the
                ' four character types.
                Select Case CType(FieldRow("fld_nativedbtype"), OracleClient.OracleType)
                    Case OracleClient.OracleType.VarChar, OracleClient.OracleType.NVarChar, OracleClient.OracleType.Char, OracleClient.OracleType.NChar
                        FieldRow("fld_size") = ColumnRow("LENGTH")
                End Select

                ' Rank comes from the same ID column used to sort the view, so rank and row order
                ' agree.
                FieldRow("fld_rank") = ColumnRow("ID")
                FieldRow("fld_primarykey") = False

                FieldTable.Rows.Add(FieldRow)
            Next

            'Locate primary key
            SchemaTable = DbConn.GetSchema("PrimaryKeys", New String() {TableSchemaName, TableName, Nothing})
            If SchemaTable.Rows.Count > 0 Then
                ' The key is found in two steps: the first primary-key row gives the index name,
                ' and the first column of that index gives the field.
                PrimaryKeyIndex = CStr(SchemaTable.Rows(0)("INDEX_NAME"))
                SchemaTable = DbConn.GetSchema("IndexColumns", New String() {Nothing, PrimaryKeyIndex, Nothing, Nothing, Nothing})
                If SchemaTable.Rows.Count > 0 Then
                    PrimaryKey = CStr(SchemaTable.Rows(0)("COLUMN_NAME"))
                End If
            End If

            'mark field as primary key
            Dim Cols() As DataRow = FieldTable.Select("fld_name='" & PrimaryKey & "'")
            ' At most one field is marked, the first one whose name matches the key found above.
            If Cols.Length > 0 Then CType(Cols.GetValue(0), DataRow)("fld_primarykey") = True
            Cols = Nothing

        Finally
            'clean up
            DbConn.Close()
        End Try
        ' Reasserts the Fields name on the returned table, matching the OLE DB reader.
        FieldTable.TableName = "Fields"

        Return FieldTable

    End Function

#End Region

End Class
End Namespace
