' Helpers for the dialog that maps the solution's projects and business objects to stored
' partial-class settings. File events and InitForm start a background scan of the solution. Tree
' selections flow through HandleAfterSelect, which sets button and link states and calls
' PopulateFieldsList to fill lvList from _ProjItems and _ProjExceptions. Edits and deletions go
' through business objects or child dialogs and then call BuildTreeView to refresh the tree.
' Project-item lookups and text reads are routed through the WPF application dispatcher.
' _ProjectPKs, _SelectedNodeTag and _Projects are state shared across these methods.
Namespace AddIns
Partial Public Class PartialClassBuilderDialog
    Inherits VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm

#Region " Member Variables "

#End Region

#Region " Private Methods "

#Region " Delegated Methods "

#Region " Add "
    ''' <summary>
    ''' Rescans the solution whenever a miscellaneous file is added. Any exception from InitForm is
    ''' discarded without a dialog, for example the one BackgroundWorker raises when a scan is
    ''' already running.
    ''' </summary>
    Private Sub MiscFilesEvents_ItemAdded(ByVal ProjectItem As EnvDTE.ProjectItem)
        Try
            InitForm()

        Catch ex As System.Exception

        End Try
    End Sub
#End Region

#Region " Removed "
    ''' <summary>
    ''' Same rescan as ItemAdded, triggered by a miscellaneous file being removed.
    ''' </summary>
    Private Sub MiscFilesEvents_ItemRemoved(ByVal ProjectItem As EnvDTE.ProjectItem)
        Try
            InitForm()

        Catch ex As System.Exception

        End Try
    End Sub
#End Region

#Region " Renamed "
    ''' <summary>
    ''' Same rescan, triggered by a rename. OldName is not needed because the whole tree is rebuilt.
    ''' </summary>
    Private Sub MiscFilesEvents_ItemRenamed(ByVal ProjectItem As EnvDTE.ProjectItem, ByVal OldName As String)
        Try
            InitForm()

        Catch ex As System.Exception

        End Try
    End Sub
#End Region

#End Region

#Region " Configure Project "
    ''' <summary>
    ''' Opens the project picker for the project's full name and its stored key. If _ProjectPKs has
    ''' no entry for Prj, the lookup fails and the error dialog is shown.
    ''' </summary>
    Private Sub ConfigureProject(ByVal Prj As EnvDTE.Project)
        Try
            Dim x As New PartialClassBuilderProjectPicker(Prj.FullName, _ProjectPKs(Prj))
            ' The tree is rebuilt only on OK. The picker is disposed in either case.
            If x.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.BuildTreeView()
            End If
            x.Dispose()

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
        End Try
    End Sub
#End Region

#Region " Delete Configuration "
    ''' <summary>
    ''' Removes the stored configuration behind the selected tree node after the user confirms.
    ''' Project nodes delete a DTEprojectsBO row and business-object nodes delete a
    ''' DTEproject_itemsBO row. Any other node type deletes nothing.
    ''' </summary>
    Private Sub DeleteConfiguration()
        Try
            Dim n As NodeInfo = DirectCast(Me.tvProjects.SelectedNode.Tag, NodeInfo)
            Select Case n.NodeType
                Case NodeType.Project
                    Dim prj As New DTEprojectsBO
                    ' The project row is found through _ProjectPKs, keyed by the EnvDTE project
                    ' held in the node.
                    prj.FillByPrimaryKey(Me._ProjectPKs(n.Project))
                    If Messaging.MessageForm.ShowMessageByKey("DeleteProjectConfig", New Object() {prj.proj_name}) = Messaging.MessageFunctionType.Yes Then
                        prj.DeleteCurrentRow(False, False)
                        Me.BuildTreeView()
                    End If

                Case NodeType.BusinessObject
                    Dim bo As New DTEproject_itemsBO
                    bo.FillByPrimaryKey(n.BusinessObjectPK)
                    If Messaging.MessageForm.ShowMessageByKey("DeleteBusinessObjectConfig", New Object() {bo.pitem_classname}) = Messaging.MessageFunctionType.Yes Then
                        bo.DeleteCurrentRow(False, False)
                        Me.BuildTreeView()
                    End If

            End Select
            ' Runs with Force so that buttons and the field list refresh even when the selection
            ' lands on the same NodeInfo object. It runs whether or not anything was deleted.
            Me.HandleAfterSelect(Me.tvProjects.SelectedNode, True)

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
        End Try
    End Sub
#End Region

#Region " Delete Exception "
    ''' <summary>
    ''' The field list for the item is rebuilt only when _ProjExceptions reports that an exception
    ''' was actually deleted.
    ''' </summary>
    Private Sub DeleteException(ByVal ProjectItemPK As Integer, ByVal FieldName As String)
        Try
            If _ProjExceptions.DeleteException(ProjectItemPK, FieldName) Then
                Me.PopulateFieldsList(ProjectItemPK)
            End If

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
        End Try
    End Sub
#End Region

#Region " Edit Project "
    ''' <summary>
    ''' Shows the project settings dialog for the given key and rebuilds the tree only when it
    ''' returns OK. The dialog is closed and disposed whatever the result.
    ''' </summary>
    Private Sub EditProject(ByVal ProjectPK As Integer)
        Try
            Dim frm As New PartialClassBuilderProjectDialog(ProjectPK)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.BuildTreeView()
            End If
            frm.Close()
            frm.Dispose()

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
        End Try
    End Sub
#End Region

#Region " Enable Field Buttons "
    ''' <summary>
    ''' Field-level buttons and their context-menu items need both a selected row and a visible
    ''' list. When the message panel has replaced the list, they stay disabled even if a row is
    ''' selected.
    ''' </summary>
    Private Sub EnableFieldButtons()
        Try
            Dim bOk As Boolean = Me.lvList.SelectedItems.Count > 0

            If Not Me.lvList.Visible Then
                bOk = False
            End If

            Me.cmdCustomize.Enabled = bOk
            Me.cmdClearCustomize.Enabled = bOk
            Me.cmsi_fl_Clear.Enabled = bOk
            Me.cmsi_fl_Customize.Enabled = bOk

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
        End Try
    End Sub
#End Region

#Region " Get Actual File Name "
    ''' <summary>
    ''' Replaces the last character of FileName with an extension chosen from the project file's
    ''' suffix, defaulting to "vb". Example: "Order." in a .csproj project becomes "Order.cs". An
    ''' error shows a dialog and returns an empty string.
    ''' </summary>
    Private Function GetActualFileName(ByVal FileName As String, ByVal ParentProject As EnvDTE.Project) As String
        Try
            If ParentProject.FullName.EndsWith("vbproj") Then
                Return FileName.Substring(0, FileName.Length - 1) & "vb"
            ElseIf ParentProject.FullName.EndsWith("csproj") Then
                Return FileName.Substring(0, FileName.Length - 1) & "cs"
            ElseIf ParentProject.FullName.EndsWith("cpproj") Then
                Return FileName.Substring(0, FileName.Length - 1) & "cpp"
            Else
                Return FileName.Substring(0, FileName.Length - 1) & "vb"
            End If

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
            Return String.Empty
        End Try
    End Function
#End Region

#Region " Get Business Object Name "
    ''' <summary>
    ''' Takes the type name after the last "+" (the nested-type separator), or else after the last
    ''' ".". "Ns.Outer+Inner" gives "Inner", and "Ns.Customer" gives "Customer". With no separator,
    ''' LastIndexOf returns -1, so the whole string is returned.
    ''' </summary>
    Private Function GetBusinessObjectName(ByVal BOFullName As String) As String
        Try
            If BOFullName.Contains("+") Then
                Return BOFullName.Substring(BOFullName.LastIndexOf("+"c) + 1)
            Else
                Return BOFullName.Substring(BOFullName.LastIndexOf("."c) + 1)
            End If

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
            Return String.Empty
        End Try
    End Function
#End Region

#Region " Find Project Item "
    ''' <summary>
    ''' Runs the recursive search synchronously on the WPF application's dispatcher and casts the
    ''' boxed result back to a ProjectItem.
    ''' </summary>
    Private Function FindProjectItem(ByVal parentProject As EnvDTE.Project, ByVal filename As String) As EnvDTE.ProjectItem
        Return DirectCast(Windows.Application.Current.Dispatcher.Invoke(New FindProjectItemCallback(AddressOf FindProjectItemInternal), System.Windows.Threading.DispatcherPriority.Normal, New Object() {parentProject, filename}), EnvDTE.ProjectItem)
    End Function
#End Region

#Region " Find Project Item Internal "
    ''' <summary>
    ''' Depth-first search of the project tree by bare file name, ignoring directories and case.
    ''' Each item's own files are checked before its children, and the first match wins. Returns
    ''' Nothing when nothing matches.
    ''' </summary>
    Private Function FindProjectItemInternal(ByVal parentProject As EnvDTE.Project, ByVal filename As String) As EnvDTE.ProjectItem
        Dim pi As EnvDTE.ProjectItem = Nothing

        For Each parentProjectItem As EnvDTE.ProjectItem In parentProject.ProjectItems
            ' FileNames is read with indices from 1 through FileCount.
            For x As Short = 1 To parentProjectItem.FileCount
                If System.IO.Path.GetFileName(parentProjectItem.FileNames(x)).Equals(filename, StringComparison.OrdinalIgnoreCase) Then
                    Return parentProjectItem
                End If
            Next

            If Me.FindProjectItemInternal(parentProjectItem, filename, pi) Then
                Return pi
            End If
        Next

        Return Nothing
    End Function
#End Region

#Region " Find Project Item Internal "
    ''' <summary>
    ''' Recursive step for nested items. It reports success through the return value and hands back
    ''' the match in foundItem, which is left untouched when nothing is found.
    ''' </summary>
    Private Function FindProjectItemInternal(ByVal parentItem As EnvDTE.ProjectItem, ByVal filename As String, ByRef foundItem As EnvDTE.ProjectItem) As Boolean
        Dim pi As EnvDTE.ProjectItem = Nothing

        For Each parentProjectItem As EnvDTE.ProjectItem In parentItem.ProjectItems
            For x As Short = 1 To parentProjectItem.FileCount
                If System.IO.Path.GetFileName(parentProjectItem.FileNames(x)).Equals(filename, StringComparison.OrdinalIgnoreCase) Then
                    foundItem = parentProjectItem
                    Return True
                End If
            Next
            If Me.FindProjectItemInternal(parentProjectItem, filename, pi) Then
                foundItem = pi
                Return True
            End If

        Next

        Return False
    End Function
#End Region

#Region " Get Initial Code "
    Private Function GetInitialCode(ByVal FileName As String, ByVal ParentProject As EnvDTE.Project) As String
        ' Marshals the read onto the WPF dispatcher thread and returns its text. Reading a file
        ' that is not in the project yields an empty string.
        Return CStr(Windows.Application.Current.Dispatcher.Invoke(New GetInitialCodeCallback(AddressOf GetInitialCodeInternal), System.Windows.Threading.DispatcherPriority.Normal, New Object() {FileName, ParentProject}))
    End Function
#End Region

#Region " Get Initial Code Internal "
    ''' <summary>
    ''' Reads a project file's full text through the editor. It opens the file if needed, selects
    ''' all of it, copies the selection, and closes the window again only if it was closed to begin
    ''' with.
    ''' </summary>
    Private Function GetInitialCodeInternal(ByVal FileName As String, ByVal ParentProject As EnvDTE.Project) As String
        Dim code As String = String.Empty
        Dim bWasClosed As Boolean = False
        Dim wsp As EnvDTE.Window = Nothing
        Dim recordFile As EnvDTE.ProjectItem = Nothing
        Dim recordDoc As EnvDTE.TextDocument = Nothing

        Try
            ' The name is first converted with GetActualFileName, so the search looks for the
            ' language-specific file name.
            recordFile = Me.FindProjectItem(ParentProject, GetActualFileName(FileName, ParentProject))
            If Not (recordFile Is Nothing) Then
                ' The open state is recorded before Open, because Open changes it.
                If Not recordFile.IsOpen(EnvDTE.Constants.vsViewKindAny) Then
                    bWasClosed = True
                End If

                wsp = recordFile.Open(EnvDTE.Constants.vsViewKindPrimary)

                recordDoc = DirectCast(recordFile.Document.Object("TextDocument"), EnvDTE.TextDocument)
                ' This leaves the whole document selected when the file was already open in an
                ' editor.
                recordDoc.Selection.SelectAll()
                code = recordDoc.Selection.Text

                'Put back the way it was
                If bWasClosed Then
                    ' The window is closed without saving, so reading has no effect on disk.
                    wsp.Close(EnvDTE.vsSaveChanges.vsSaveChangesNo)
                End If
            End If

            Return code

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
            Return String.Empty
        End Try
    End Function
#End Region

#Region " Get Orphans Exist Message Item "
    ''' <summary>
    ''' Builds the prompt shown when stored business objects have no match in the project. It uses
    ''' Yes/No functionality with both button captions given in one semicolon-separated string. An
    ''' error returns Nothing.
    ''' </summary>
    Private Function GetOrphansExistMessageItem() As Messaging.MessageItem
        Try
            Dim msg As New Messaging.MessageItem

            msg.Title = "Choose Orphan"
            msg.Text = "Business objects exist in the database that do not match up to any business objects in this project (possibly due to a local business object being renamed).  Would you like to choose one of these business objects or create a new one?"
            msg.MessageFunctionality = Messaging.MessageFunction.YesNo
            msg.ButtonCaptions = "Choose Existing;Create New"
            msg.MessageIcon = Messaging.MessagingIcon.Question
            msg.MessageSound = Messaging.MessagingSounds.Question
            msg.EventID = ""

            Return msg

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
            Return Nothing
        End Try
    End Function
#End Region

#Region " Get Primary Key Fields from SQL Server "
    ''' <summary>
    ''' Gets the list of primary key columns from SQL Server
    ''' </summary>
    ''' <returns>String array containing the list of primary keys.  If an error occurs null is returned</returns>
    Private Shared Function GetPrimaryKeyFieldsFromSqlServer(ByVal Connection As SqlClient.SqlConnection, ByVal IndexColumns As DataTable) As String()
        ' IndexColumns must have "index_name" and "column_name" columns. Each index name is
        ' checked against sysobjects to find the one that is the table's primary key, and the
        ' columns in that index are returned. An empty IndexColumns gives an empty array.
        Try
            Dim keys As New List(Of String)

            'SqlServer does not tie the PK index to the column so we will have to run a second query
            Dim da As New SqlClient.SqlDataAdapter
            Dim dt As New DataTable
            Dim dr As DataRow
            Dim sql As New Text.StringBuilder(1024)
            Dim x As Integer
            Dim comm As New SqlClient.SqlCommand

            ' Example: index rows IX_A and PK_T produce the WHERE clause "([name] = @name0 OR
            ' [name] = @name1)", with one parameter per row.
            If IndexColumns.Rows.Count > 0 Then
                sql.Append("SELECT * FROM [sysobjects] WHERE xtype = N'PK' AND (")
                For x = 0 To IndexColumns.Rows.Count - 1
                    dr = IndexColumns.Rows(x)
                    sql.Append("[name] = @name")
                    sql.Append(x.ToString)
                    sql.Append(" OR ")

                    comm.Parameters.Add("@name" + x.ToString, SqlDbType.NVarChar)
                    ' Parameters(x) is valid here because exactly one parameter is added per row,
                    ' in order, so index x matches @name x.
                    comm.Parameters(x).Value = dr("index_name")
                Next
                ' Removes the trailing " OR " (four characters) left by the final loop pass.
                sql.Length -= 4
                sql.Append(")")
                comm.CommandText = sql.ToString
                comm.CommandType = CommandType.Text

                comm.Connection = Connection
                da.SelectCommand = comm
                da.Fill(dt)

                If dt.Rows.Count > 0 Then
                    'Get the primary key index name
                    Dim sPrimaryKeyIndexName As String
                    ' Only the first returned row is used as the primary key index name.
                    sPrimaryKeyIndexName = CStr(dt.Rows(0)("name"))

                    'Now find all the primary key columns
                    Dim drs As DataRow()
                    ' Apostrophes are doubled so the name is read correctly inside the DataTable
                    ' filter's quoted literal. Every index row with that name contributes its
                    ' column, in table order.
                    drs = IndexColumns.Select("index_name='" & sPrimaryKeyIndexName.Replace("'", "''") & "'")
                    For Each dr In drs
                        keys.Add(CStr(dr("column_name")))
                    Next
                End If
            End If

            Return keys.ToArray

        Catch ex As System.Exception
            ' Because this method is Shared, it cannot call the instance ShowErrorDialog. It
            ' reports through the application-wide dialog instead, and callers receive Nothing.
            StrataFrame.Application.StrataFrameApplication.ShowRedExceptionDialog(ex)
            Return Nothing
        End Try
    End Function
#End Region

#Region " Handle After Select "
    ''' <summary>
    ''' Updates the field list, links and command buttons for a tree node. Work tied to node type
    ''' runs only when the node's NodeInfo differs by reference from _SelectedNodeTag, or when Force
    ''' is set. The delete and properties states are recomputed every time.
    ''' </summary>
    Private Sub HandleAfterSelect(ByVal SelectedNode As TreeNode, Optional ByVal Force As Boolean = False)
        Try
            Dim selectedNodeInfo As NodeInfo

            If SelectedNode Is Nothing Then Return

            selectedNodeInfo = DirectCast(SelectedNode.Tag, NodeInfo)

            ' Both links start disabled, and only the branches below turn them back on.
            Me.lnkProject.Enabled = False
            Me.lnkBO.Enabled = False

            If (Force) OrElse (Not selectedNodeInfo Is Me._SelectedNodeTag) Then
                'Save the tag
                Me._SelectedNodeTag = selectedNodeInfo

                Select Case selectedNodeInfo.NodeType
                    Case NodeType.BusinessObject
                        'Populate the fields list
                        Me.PopulateFieldsList(selectedNodeInfo.BusinessObjectPK)

                        'Enable
                        If SelectedNode.ContextMenuStrip IsNot Nothing Then
                            Me.lnkBO.Enabled = True
                            Me.cmdProperties.Enabled = True
                        Else
                            Me.lnkBO.Enabled = False
                            Me.cmdProperties.Enabled = False
                        End If

                        'Show the BO desc
                        Me.SetItemDescription(selectedNodeInfo)


                    Case NodeType.Project
                        ' A key of -1 is passed so PopulateFieldsList finds no row and shows its
                        ' empty-list message.
                        Me.PopulateFieldsList(-1)
                        Me.lnkProject.Enabled = True
                        Me.cmdProperties.Enabled = True

                    Case NodeType.Top
                        Me.PopulateFieldsList(-1)
                        Me.cmdProperties.Enabled = False

                    Case Else
                        Me.cmdProperties.Enabled = False

                End Select
            End If

            ' This reads the tree's current selection rather than the parameter, so callers that
            ' force a refresh after BuildTreeView get states that match the current selection.
            If Not tvProjects.SelectedNode Is Nothing Then
                Dim tagInfo As NodeInfo = DirectCast(tvProjects.SelectedNode.Tag, NodeInfo)
                ' A business object with a stored key enables delete but not project properties. A
                ' project enables both only when its stored key is positive.
                If tagInfo.BusinessObjectPK > 0 Then
                    Me.cmdDeleteConfiguration.Enabled = True
                    Me.lnkProjectProperties.Enabled = False
                ElseIf Not tagInfo.Project Is Nothing AndAlso Me._ProjectPKs(tagInfo.Project) > 0 Then
                    Me.cmdDeleteConfiguration.Enabled = True
                    Me.lnkProjectProperties.Enabled = True
                    Me.lnkProject.Enabled = True
                Else
                    Me.cmdDeleteConfiguration.Enabled = False
                    Me.lnkProjectProperties.Enabled = False
                End If
                tagInfo = Nothing
            Else
                Me.cmdDeleteConfiguration.Enabled = False
            End If

            'Enable the BO link
            If (Not selectedNodeInfo Is Nothing) AndAlso (Not SelectedNode.ContextMenuStrip Is Nothing) AndAlso selectedNodeInfo.NodeType = NodeType.BusinessObject Then
                Me.lnkBO.Enabled = True
            End If

            'Show the description
            Me.SetItemDescription(selectedNodeInfo)

        Catch ex As System.Collections.Generic.KeyNotFoundException
            ' An unconfigured project disables every configuration action but still shows the
            ' node's description.
            Me.cmdDeleteConfiguration.Enabled = False
            Me.lnkProjectProperties.Enabled = False
            Me.lnkProject.Enabled = False
            Me.lnkBO.Enabled = False
            Me.SetItemDescription(DirectCast(SelectedNode.Tag, NodeInfo))

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
        End Try
    End Sub
#End Region

#Region " Init Form "
    ''' <summary>
    ''' Resets the scan progress bar to one step per solution project, shows the loading panel and
    ''' starts the background scan. RunWorkerAsync throws if a scan is already in progress.
    ''' </summary>
    Private Sub InitForm()
        Me.prgScan.Value = 0
        Me.prgScan.Maximum = Me._DTE.Solution.Projects.Count
        Me.lblProject.Text = "..."
        Me.pnlLoading.Visible = True
        Me.bwScanProjects.RunWorkerAsync()
    End Sub
#End Region

#Region " Is Meta Data Installed "
    Private Function IsMetaDataInstalled() As Boolean
        ' Returns True unconditionally.
        Return (True)
    End Function
#End Region

#Region " Is Valid Business Object "
    ''' <summary>
    ''' True only when the project in _Projects that is the same object as Prj (reference equality)
    ''' has a business object with exactly this name. Errors show a dialog and return False.
    ''' </summary>
    Private Function IsValidBusinessObject(ByVal BoName As String, ByVal Prj As EnvDTE.Project) As Boolean
        Try
            For Each v As PartialClassBuilderVSProject In _Projects
                If v.Object Is Prj Then
                    For Each bo As PartialClassBuilderProjectItem In v.BusinessObjects
                        If bo.Name = BoName Then
                            Return True
                        End If
                    Next
                End If
            Next

            'Not found
            Return False

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
            Return False
        End Try
    End Function
#End Region

#Region " Load Images "
    Private Sub LoadImages()
        ' These string keys are the values later assigned to ListViewItem.ImageKey, for example
        ' "key1.png" and "element_delete.png" in PopulateFieldsList.
        imgList.Images.Add("table_sql.png", My.Resources.CommonImages.Table_16)
        imgList.Images.Add("table_sql_delete.png", My.Resources.CommonImages.TableDelete_16)
        imgList.Images.Add("box_delete.png", My.Resources.CommonImages.Box_Delete_16)
        imgList.Images.Add("box.png", My.Resources.CommonImages.Box_16)
        imgList.Images.Add("element.png", My.Resources.CommonImages.Field_16)
        imgList.Images.Add("strataframe.png", My.Resources.CommonImages.StrataFrame_16)
        imgList.Images.Add("element_stop.png", My.Resources.CommonImages.Field_Stop_16)
        imgList.Images.Add("element_play.png", My.Resources.CommonImages.Field_Play_16)
        imgList.Images.Add("element_into.png", My.Resources.CommonImages.Field_Into_16)
        imgList.Images.Add("element_delete.png", My.Resources.CommonImages.Field_Delete_16)
        imgList.Images.Add("key1.png", My.Resources.CommonImages.Primary_Key_16)
    End Sub
#End Region

#Region " Remove Solution Handlers "
    ''' <summary>
    ''' Detaches the solution, solution-item and miscellaneous-file event handlers. RemoveHandler
    ''' needs the same method references that were attached, and removing one that was never
    ''' attached is a no-op.
    ''' </summary>
    Private Sub RemoveSolutionHandlers()
        Try
            RemoveHandler Me._DTE.Events.SolutionEvents.AfterClosing, AddressOf Me.SolutionEvents_AfterClosing
            RemoveHandler Me._DTE.Events.SolutionEvents.ProjectAdded, AddressOf Me.SolutionEvents_ProjectAdded
            RemoveHandler Me._DTE.Events.SolutionEvents.ProjectRemoved, AddressOf Me.SolutionEvents_ProjectRemoved
            RemoveHandler Me._DTE.Events.SolutionEvents.ProjectRenamed, AddressOf Me.SolutionEvents_ProjectRenamed

            RemoveHandler Me._DTE.Events.SolutionItemsEvents.ItemAdded, AddressOf Me.SolutionItemsEvents_ItemAdded
            RemoveHandler Me._DTE.Events.SolutionItemsEvents.ItemRemoved, AddressOf Me.SolutionItemEvents_ItemRemoved
            RemoveHandler Me._DTE.Events.SolutionItemsEvents.ItemRenamed, AddressOf Me.SolutionItemEvents_ItemRenamed
            RemoveHandler Me._DTE.Events.MiscFilesEvents.ItemAdded, AddressOf Me.MiscFilesEvents_ItemAdded
            RemoveHandler Me._DTE.Events.MiscFilesEvents.ItemRemoved, AddressOf Me.MiscFilesEvents_ItemRemoved
            RemoveHandler Me._DTE.Events.MiscFilesEvents.ItemRenamed, AddressOf Me.MiscFilesEvents_ItemRenamed

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
        End Try
    End Sub
#End Region

#Region " Populate Fields List "
    ''' <summary>
    ''' Rebuilds lvList for a business-object key: one row per current field, then one red row per
    ''' stored exception whose field no longer exists. A key not found in _ProjItems, such as -1,
    ''' produces a placeholder row and the message panel instead.
    ''' </summary>
    Private Sub PopulateFieldsList(ByVal BOPK As Integer)
        Try
            Dim lvi As ListViewItem
            Dim fields As Business.Builders.PartialClassBuilderFieldInfoCollection
            Dim field As Business.Builders.PartialClassBuilderFieldInfo
            Dim fieldsList As New List(Of String)

            Me.lvList.SuspendLayout()
            Me.lvList.BeginUpdate()
            ' Each row leaves the item text empty. The sub-items added afterwards are the name,
            ' data type, serialized, custom code, allow deleted, null handling, trim, read-only
            ' and security key columns, so their order must match the list columns.
            Me.lvList.Items.Clear()

            ' This inner try turns a loading failure into a message in the panel. It also lets
            ' EndUpdate and ResumeLayout run, so the list is not left frozen.
            Try
                If Me._ProjItems.SeekToPrimaryKey(BOPK) Then

                    'Load any exceptions
                    Me._ProjExceptions.GetExceptionsForProjectItem(Me._ProjItems.pitem_pk)

                    'Get a list of fields
                    fields = Me.BuildFieldsCollection(Me._ProjItems.pitem_pk)

                    'Add an item for each
                    For Each field In fields
                        lvi = New ListViewItem
                        ' The icon is chosen by priority: primary key first, then customized
                        ' (navy), then a plain field.
                        If field.IsPrimaryKey Then
                            lvi.ImageKey = "key1.png"
                        ElseIf field.HasCustomizations Then
                            lvi.ImageKey = "element_into.png"
                            lvi.ForeColor = Color.Navy
                        Else
                            lvi.ImageKey = "element.png"
                        End If

                        lvi.SubItems.Add(field.Name)
                        lvi.SubItems.Add(field.DataType)
                        If field.IsSerialized Then
                            lvi.SubItems.Add("yes")
                        Else
                            lvi.SubItems.Add("no")
                        End If
                        If field.IsCustomCode Then
                            lvi.SubItems.Add("yes")
                        Else
                            lvi.SubItems.Add("no")
                        End If
                        If field.AllowDeleted Then
                            lvi.SubItems.Add("yes")
                        Else
                            lvi.SubItems.Add("no")
                        End If
                        ' Enum values are rendered with SplitAtCaps so that the enum names display
                        ' as separate words.
                        lvi.SubItems.Add(Tools.Common.SplitAtCaps(field.AllowNullType.ToString))
                        lvi.SubItems.Add(Tools.Common.SplitAtCaps(field.TrimType.ToString))
                        If field.IsReadOnly Then
                            lvi.SubItems.Add("yes")
                        Else
                            lvi.SubItems.Add("no")
                        End If
                        lvi.SubItems.Add(field.SecurityKey)
                        Me.lvList.Items.Add(lvi)
                        ' Field names are collected so the orphan pass can find exceptions that
                        ' refer to missing fields.
                        fieldsList.Add(field.Name)
                    Next

                    'Now add the orphaned fields
                    If Me._ProjExceptions.MoveFirst Then
                        Do
                            ' Contains is case-sensitive, so an exception whose name differs from
                            ' a field only in case is listed as an orphan.
                            If Not fieldsList.Contains(Me._ProjExceptions.piex_fieldname) Then
                                'This is an orphan
                                lvi = New ListViewItem
                                lvi.ImageKey = "element_delete.png"
                                lvi.ForeColor = Color.DarkRed
                                lvi.SubItems.Add(Me._ProjExceptions.piex_fieldname)
                                lvi.SubItems.Add("(broken)")
                                If Me._ProjExceptions.piex_serialized Then
                                    lvi.SubItems.Add("yes")
                                Else
                                    lvi.SubItems.Add("no")
                                End If
                                ' A non-empty custom code string counts as "yes".
                                If Me._ProjExceptions.piex_customcode.Length > 0 Then
                                    lvi.SubItems.Add("yes")
                                Else
                                    lvi.SubItems.Add("no")
                                End If
                                If Me._ProjExceptions.piex_allowdeleted Then
                                    lvi.SubItems.Add("yes")
                                Else
                                    lvi.SubItems.Add("no")
                                End If
                                lvi.SubItems.Add(Tools.Common.SplitAtCaps(Me._ProjExceptions.piex_allownulls.ToString))
                                lvi.SubItems.Add(Tools.Common.SplitAtCaps(Me._ProjExceptions.piex_trimoption.ToString))
                                If Me._ProjExceptions.piex_readonly Then
                                    lvi.SubItems.Add("yes")
                                Else
                                    lvi.SubItems.Add("no")
                                End If
                                lvi.SubItems.Add(Me._ProjExceptions.piex_securitykey)
                                lvi.ToolTipText = "This is no longer a valid field for this busines object." & vbNewLine & "The field has been deleted/renamed from the structure source."
                                Me.lvList.Items.Add(lvi)
                            End If
                        Loop While Me._ProjExceptions.MoveNext
                    End If

                    ' The message panel is hidden again only when it is currently showing instead
                    ' of the list.
                    If Not Me.lvList.Visible Then
                        ShowMessagePanel(False)
                    End If

                Else
                    'Empty list
                    lvi = New ListViewItem
                    lvi.SubItems.Add("(No fields to display)")
                    Me.lvList.Items.Add(lvi)

                    Me.SetTextMessage("There are currently no fields to display.  Select a business object from the tree view on the left to view the field information.")
                    ShowMessagePanel(True)

                End If

            Catch ex As System.Exception
                Me.SetTextMessage("Error: The fields could not be displayed." & vbNewLine & vbNewLine & Tools.Exceptions.CreateExceptionDetails(ex))
                ShowMessagePanel(True)
            End Try


            Me.lvList.EndUpdate()
            Me.lvList.ResumeLayout()

            ' Sorting happens after EndUpdate with whatever sorter the list already has.
            ' EnableFieldButtons then runs on the rebuilt list, where Clear has removed any prior
            ' selection.
            Me.lvList.Sort()
            Me.EnableFieldButtons()

        Catch ex As System.Exception
            Me.ShowErrorDialog(ex)
        End Try
    End Sub
#End Region

#End Region

End Class
End Namespace
