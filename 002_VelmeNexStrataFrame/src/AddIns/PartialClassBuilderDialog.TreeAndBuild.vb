' Scans the open solution for projects and business objects, shows them in a tree marked by
' whether each has matching configuration rows in the database, and generates partial class source
' files for them. CompileProjectItemCollection fills _Projects, BuildTreeView turns _Projects into
' nodes through BuildProjectNode, BuildBONode and BuildOrphanBONode, and those record keys with
' AddProjectKey and AddBOKey. The build entry points start a worker thread that walks the tree and
' calls BuildPartialClass per business object node while a results form is shown modally. _Proj
' and _ProjItems act as shared cursors: BuildBONode reads whatever row the latest Seek left
' current, so the order of fills, seeks and reads in these methods matters.
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Management
Imports EnvDTE
Imports EnvDTE80
Imports VelmeNex.StrataFrame.Extensibility
Imports VelmeNex.StrataFrame.Business.Builders
Imports System.Reflection
Imports VelmeNex.StrataFrame.Messaging
Imports VelmeNex.StrataFrame.UI.Windows.Forms

Namespace AddIns
    Partial Public Class PartialClassBuilderDialog
        Inherits StandardForm

#Region " Private Variables "

#End Region

#Region " Controls "

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Builds the node for one business object found in a project. The icon, context menu and
        ''' tooltip depend on two flags: whether the project is bound and whether a configuration
        ''' row exists for this class name. For example, with ProjectConfigured True and no matching
        ''' row, the node gets the delete icon, cmsBOUnconfigured and the "must be configured"
        ''' tooltip. With ProjectConfigured False, no context menu is attached in either case.
        ''' </summary>
        Private Function BuildBONode(ByVal BOItem As PartialClassBuilderProjectItem, ByVal ProjectConfigured As Boolean) As TreeNode
            Try
                Dim TN As New TreeNode
                TN.Text = BOItem.Name
                ' Single quotes are doubled so a name such as A'B becomes the filter value A''B. A
                ' successful Seek makes that row current in _ProjItems, and lines below read
                ' pitem_pk, pitem_filename and the database fields from it. _ProjItems holds only
                ' the rows BuildProjectNode loaded for the parent project, or nothing if that
                ' project is unbound.
                Dim BOConfigured As Boolean = _ProjItems.Seek("pitem_classname='" & BOItem.Name.Replace("'", "''") & "'")
                Dim PKey As Integer
                If BOConfigured Then
                    PKey = _ProjItems.pitem_pk
                Else
                    ' -1 is the marker for an unconfigured object. ConfigureBusinessObject tests
                    ' for it with > -1, and BuildPartialClass rejects any key below 1.
                    PKey = -1
                End If
                ' Registers full name to key. BuildProjectNode later uses these values to detect
                ' orphaned configuration rows, and ConfigureBusinessObject looks keys up by the
                ' full name.
                AddBOKey(BOItem.FullName, PKey)
                Dim S As String
                If ProjectConfigured AndAlso BOConfigured Then
                    TN.ImageKey = "table_sql.png"
                    TN.SelectedImageKey = "table_sql.png"
                    TN.ContextMenuStrip = cmsBOConfigured
                    S = BOItem.Name & vbCrLf
                    S &= _ProjItems.pitem_filename
                ElseIf Not ProjectConfigured AndAlso BOConfigured Then
                    TN.ImageKey = "table_sql.png"
                    TN.SelectedImageKey = "table_sql.png"
                    TN.ContextMenuStrip = Nothing
                    S = "The containing project must first be bound to a project in the database."
                ElseIf Not ProjectConfigured AndAlso Not BOConfigured Then
                    TN.ImageKey = "table_sql_delete.png"
                    TN.SelectedImageKey = "table_sql_delete.png"
                    TN.ContextMenuStrip = Nothing
                    S = "The containing project must first be bound to a project in the database."
                Else
                    TN.ImageKey = "table_sql_delete.png"
                    TN.SelectedImageKey = "table_sql_delete.png"
                    TN.ContextMenuStrip = cmsBOUnconfigured
                    S = "This business object must be configured before the partial class can be built."
                End If
                TN.ToolTipText = S
                Dim NI As New NodeInfo
                NI.NodeType = NodeType.BusinessObject
                NI.BusinessObjectName = BOItem.FullName
                NI.BusinessObjectPK = PKey
                SetIndex(NI)
                ' Database details are copied only from a real configuration row. Unconfigured
                ' nodes get empty strings and keep the default StructureType.
                If PKey <> -1 Then
                    With _ProjItems
                        NI.DatabaseName = .pitem_database
                        NI.TableName = .pitem_tablename
                        NI.StructureType = CType(.pitem_structuretype, BusinessObjectMapperStructureType)
                        NI.Namespace = .pitem_namespace
                    End With
                Else
                    NI.DatabaseName = ""
                    NI.TableName = ""
                    NI.Namespace = ""
                End If
                TN.Tag = NI
                ' Restores the selection after a refresh by matching on key alone. When the saved
                ' selection has key -1, the last unconfigured node built here becomes
                ' _NodeToSelect.
                If _SelectedNodeTag.NodeType = NodeType.BusinessObject _
                    AndAlso _SelectedNodeTag.BusinessObjectPK = PKey Then
                    _NodeToSelect = TN
                End If
                Return TN
            Catch ex As Exception
                ShowErrorDialog(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds a node for the configuration row that is current in _ProjItems when no business
        ''' object in the project has its key, so the caller must position the cursor first. The
        ''' node uses the stored class name rather than a full name. It has no context menu, and it
        ''' is not registered through AddBOKey.
        ''' </summary>
        Private Function BuildOrphanBONode() As TreeNode
            Try
                Dim TN As New TreeNode
                With TN
                    .Text = _ProjItems.pitem_classname
                    .ImageKey = "table_sql_delete.png"
                    .SelectedImageKey = "table_sql_delete.png"
                    .ToolTipText = "This business object is configured, but has been moved " & vbCrLf & _
                        "or deleted from the containing project."
                End With
                Dim NI As New NodeInfo
                NI.NodeType = NodeType.BusinessObject
                NI.BusinessObjectName = _ProjItems.pitem_classname
                NI.BusinessObjectPK = _ProjItems.pitem_pk
                SetIndex(NI)
                TN.Tag = NI
                Return TN
            Catch ex As Exception
                ShowErrorDialog(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Generates and writes one partial class, then reports the outcome through
        ''' Raise_BuildingBOComplete. Any failure inside the main Try becomes a Failure result
        ''' instead of an error dialog, so one bad business object does not stop a multi-object
        ''' build loop.
        ''' </summary>
        Private Sub BuildPartialClass(ByVal ClassName As String, ByVal ProjectItemPK As Integer, ByVal ParentProject As EnvDTE.Project)
            Try
                Dim BuildResults As New PartialClassBuildResult
                Dim PartialParameters As New PartialClassBuildParameters
                Dim PartialCode As String
                Dim OriginalItemEntries As New List(Of String)
                Dim OriginalItem As PartialClassBuilderFieldInfo
                Dim HasOrphans As Boolean = False
                Dim ProjNS As String = String.Empty
                Dim ClassNS As String = String.Empty
                Dim ItemExceptions As New DTEproject_item_exceptionsBO
                Raise_BuildingBOStarted(ClassName)
                ' Existence is checked before configuration. A missing object therefore reports
                ' "does not exist" even if it has a key, and any key below 1, including -1,
                ' reports "not configured".
                If Not IsValidBusinessObject(ClassName, ParentProject) Then
                    BuildResults.Result = BuildResult.Failure
                    BuildResults.ClassName = ClassName
                    BuildResults.Message = "The partial class could not be built for '" & ClassName & "' because the business object does not exist."
                ElseIf ProjectItemPK < 1 Then
                    BuildResults.Result = BuildResult.Failure
                    BuildResults.ClassName = ClassName
                    BuildResults.Message = "The partial class could not be built for '" & ClassName & "' because the business object has not been configured."
                Else
                    Try
                        ' Replaces the contents of the shared _ProjItems with this single row, so
                        ' every pitem_ read below refers to the object being built, not to
                        ' whatever the tree building left current.
                        _ProjItems.FillByPrimaryKey(ProjectItemPK)
                        For Each PCProj As PartialClassBuilderVSProject In _Projects
                            For Each PCBO As PartialClassBuilderProjectItem In PCProj.BusinessObjects
                                ' Finds the class namespace by matching short names across all
                                ' scanned projects, and the first match wins. For example, a full
                                ' name Acme.Data.CustomerBO gives Acme.Data. A full name without a
                                ' dot makes Substring(0, -1) throw, which the inner Catch reports
                                ' as a Failure.
                                If PCBO.Name.Equals(_ProjItems.pitem_classname) Then
                                    ClassNS = PCBO.FullName.Substring(0, PCBO.FullName.LastIndexOf("."))
                                    Exit For
                                End If
                            Next
                            ' The outer loop stops as soon as a namespace is found; ClassNS stays
                            ' empty if no project contains the class.
                            If ClassNS.Length > 0 Then Exit For
                        Next
                        PartialParameters.ClassName = _ProjItems.pitem_classname
                        PartialParameters.Database = _ProjItems.pitem_database
                        PartialParameters.NamespaceName = _ProjItems.pitem_namespace

                        ' Chooses the enum type used for native column types. Both the toolkit and
                        ' SQL Server structure types use SqlDbType, and any other structure type
                        ' leaves NativeDbType unset.
                        Select Case _ProjItems.pitem_structuretype
                            Case BusinessObjectMapperStructureType.DatabaseDeploymentToolkit
                                PartialParameters.NativeDbType = GetType(SqlDbType)
                            Case BusinessObjectMapperStructureType.SqlServer
                                PartialParameters.NativeDbType = GetType(SqlDbType)
                            Case BusinessObjectMapperStructureType.Oracle
                                PartialParameters.NativeDbType = GetType(OracleType)
                            Case BusinessObjectMapperStructureType.OLEDB
                                PartialParameters.NativeDbType = GetType(OleDbType)
                            Case BusinessObjectMapperStructureType.Db2
                                ' The DB2 type is read by reflection from the public DB2Type
                                ' property of a parameter object supplied by Db2DesignFactory, so
                                ' this code names no DB2 provider type directly.
                                Dim DB2Type As Type = Db2DesignFactory.GetDb2Parameter().GetType.GetProperty("DB2Type", BindingFlags.Instance Or BindingFlags.Public).PropertyType
                                PartialParameters.NativeDbType = DB2Type
                        End Select
                        PartialParameters.Fields = BuildFieldsCollection(_ProjItems.pitem_pk)
                        PartialParameters.ChangedEvents = _ProjItems.pitem_changedevents
                        PartialParameters.ChangingEvents = _ProjItems.pitem_changingevents
                        PartialParameters.AccessingEvents = _ProjItems.pitem_accessingevents
                        PartialParameters.TableName = _ProjItems.pitem_tablename
                        PartialParameters.TableSchema = _ProjItems.pitem_tableschema
                        ' Language comes from the project file extension. For VB, the namespace is
                        ' made relative to the project's default namespace because VB prefixes the
                        ' root namespace itself. For example, default Acme and ClassNS Acme.Data
                        ' give Data, while an equal or shorter ClassNS gives an empty namespace.
                        ' For C#, the full ClassNS is used. In both cases the stored
                        ' pitem_namespace from above is replaced, and it is kept only for other
                        ' project types.
                        If ParentProject.FullName.EndsWith("vbproj") Then
                            PartialParameters.Language = CodeLanguage.VB
                            ProjNS = ParentProject.Properties.Item("DefaultNamespace").Value.ToString
                            If ProjNS.Length < ClassNS.Length Then
                                PartialParameters.NamespaceName = ClassNS.Substring(ProjNS.Length + 1)
                            Else
                                PartialParameters.NamespaceName = String.Empty
                            End If
                        ElseIf ParentProject.FullName.EndsWith("csproj") Then
                            PartialParameters.Language = CodeLanguage.CSharp
                            PartialParameters.NamespaceName = ClassNS
                        End If
                        ' The existing contents of the target file are passed in as initial code
                        ' before generation.
                        PartialParameters.InitialCode = GetInitialCode(_ProjItems.pitem_filename, ParentProject)
                        Select Case PartialParameters.Language
                            Case CodeLanguage.VB
                                PartialCode = (New PartialClassCodeGeneratorVB(PartialParameters)).GeneratePartialClass
                            Case CodeLanguage.CSharp
                                PartialCode = (New PartialClassCodeGeneratorCS(PartialParameters)).GeneratePartialClass
                            ' Projects that are neither vbproj nor csproj leave Language at its
                            ' default and fall through to this generator.
                            Case Else
                                PartialCode = (New PartialClassCodeGeneratorCD(PartialParameters)).GeneratePartialClass
                        End Select
                        WritePartialToFile(PartialCode, _ProjItems.pitem_filename, ParentProject)
                        ' Collects the current field names so stored per-field customizations can
                        ' be checked against them.
                        For Each OriginalItem In PartialParameters.Fields
                            OriginalItemEntries.Add(OriginalItem.Name)
                        Next
                        ' Any stored exception whose field name is no longer among the generated
                        ' fields produces a Warning. For example, a customization for OldCol when
                        ' OldCol has left the source structure gives a Warning. The file has
                        ' already been written at this point, so a Warning still means the class
                        ' was generated.
                        ItemExceptions.FillByParentPrimaryKey(_ProjItems.pitem_pk)
                        If ItemExceptions.MoveFirst Then
                            Do
                                If Not OriginalItemEntries.Contains(ItemExceptions.piex_fieldname) Then
                                    HasOrphans = True
                                    Exit Do
                                End If
                            Loop While ItemExceptions.MoveNext
                        End If
                        If HasOrphans Then
                            BuildResults.Result = BuildResult.Warning
                            BuildResults.ClassName = ClassName
                            BuildResults.Message = "Customized fields exist that do not have matching fields in the business object's source structure."
                        Else
                            BuildResults.Result = BuildResult.Success
                            BuildResults.ClassName = ClassName
                            BuildResults.Message = "The partial class for '" & ClassName & "' was successfully built."
                        End If
                    Catch ex As Exception
                        BuildResults.Result = BuildResult.Failure
                        BuildResults.ClassName = ClassName
                        BuildResults.Message = ex.Message
                    End Try
                End If
                ' Raised on every path that reaches here, including validation failures, so the
                ' listener sees one completion per started object.
                Raise_BuildingBOComplete(BuildResults)
            Catch ex As Exception
                ShowErrorDialog(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Builds every project in the tree. The results form is created before the worker thread
        ''' starts. ShowDialog then blocks this method until the user closes the form, and the form
        ''' is disposed afterwards. _BuildThread keeps the running thread.
        ''' </summary>
        Private Sub BuildPartialClasses()
            Try
                Dim BRD As New PartialClassBuilderResultsForm(Me)
                _BuildThread = New Threading.Thread(New System.Threading.ThreadStart(AddressOf BuildPartialClassesThread))
                _BuildThread.Start()
                BRD.ShowDialog()
                BRD.Dispose()
            Catch ex As Exception
                ShowErrorDialog(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Same pattern as the whole-tree build, passing one project node to the worker thread as
        ''' its start argument.
        ''' </summary>
        Private Sub BuildPartialClasses(ByVal ProjectNode As TreeNode)
            Try
                Dim BRD As New PartialClassBuilderResultsForm(Me)
                _BuildThread = New Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf BuildPartialClassesForProjectThread))
                _BuildThread.Start(ProjectNode)
                BRD.ShowDialog()
                BRD.Dispose()
            Catch ex As Exception
                ShowErrorDialog(ex)
            End Try
        End Sub

        ' This method is not UI threaded!
        Private Sub BuildPartialClassesForProjectThread(ByVal ProjectNode As Object)
            ' Every child of the project node is passed on, including unconfigured nodes with key
            ' -1, which BuildPartialClass reports as Failure results rather than skipping.
            ' GetBusinessObjectName turns each stored name into the name passed to
            ' BuildPartialClass.
            Try
                Dim PN As TreeNode = CType(ProjectNode, TreeNode)
                Dim BON As TreeNode
                Dim BOName As String
                Dim BOPK As Integer
                Dim P As Project = CType(PN.Tag, NodeInfo).Project
                Raise_BuildStarted()
                Raise_BuildingProjectStarted(P.Name)

                For Each BON In PN.Nodes
                    BOName = GetBusinessObjectName(CType(BON.Tag, NodeInfo).BusinessObjectName)
                    BOPK = CType(BON.Tag, NodeInfo).BusinessObjectPK
                    BuildPartialClass(BOName, BOPK, P)
                Next
                Raise_BuildingProjectCompleted(P.Name)
                Raise_BuildComplete()
            Catch ex As Exception
                ShowErrorDialog(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Same pattern again for a single business object node, whose parent node supplies the
        ''' project.
        ''' </summary>
        Private Sub BuildPartialClassesSingle(ByVal BusinessObjectNode As TreeNode)
            Try
                Dim BRD As New PartialClassBuilderResultsForm(Me)
                _BuildThread = New Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf BuildPartialClassesSingleThread))
                _BuildThread.Start(BusinessObjectNode)
                BRD.ShowDialog()
                BRD.Dispose()
            Catch ex As Exception
                ShowErrorDialog(ex)
            End Try
        End Sub

        ' This method is not UI threaded!
        Private Sub BuildPartialClassesSingleThread(ByVal BusinessObjectNode As Object)
            Try
                Dim BO As TreeNode = CType(BusinessObjectNode, TreeNode)
                Dim BOName As String
                Dim BOPK As Integer
                ' The argument must be a business object node under a project node, since the
                ' project is read from the parent's tag.
                Dim P As Project = CType(BO.Parent.Tag, NodeInfo).Project
                Raise_BuildStarted()
                BOName = GetBusinessObjectName(CType(BO.Tag, NodeInfo).BusinessObjectName)
                BOPK = CType(BO.Tag, NodeInfo).BusinessObjectPK
                BuildPartialClass(BOName, BOPK, P)
                Raise_BuildComplete()
            Catch ex As Exception
                ShowErrorDialog(ex)
            End Try
        End Sub

        ' This method is not UI threaded!
        Private Sub BuildPartialClassesThread()
            Try
                Dim PN As TreeNode
                Dim BON As TreeNode
                Dim BOName As String
                Dim BOPK As Integer
                Dim P As Project
                Raise_BuildStarted()
                ' Walks the project nodes under the single root that BuildTreeView adds. Invalid
                ' projects have no child nodes, so they only raise the project start and
                ' completion events.
                For Each PN In tvProjects.Nodes(0).Nodes
                    P = CType(PN.Tag, NodeInfo).Project
                    Raise_BuildingProjectStarted(P.Name)
                    For Each BON In PN.Nodes
                        BOName = GetBusinessObjectName(CType(BON.Tag, NodeInfo).BusinessObjectName)
                        BOPK = CType(BON.Tag, NodeInfo).BusinessObjectPK
                        BuildPartialClass(BOName, BOPK, P)
                    Next
                    Raise_BuildingProjectCompleted(P.Name)
                Next
                Raise_BuildComplete()
            Catch ex As Exception
                ShowErrorDialog(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Builds one project node and its business object children. For a valid project, it first
        ''' loads the project's database binding into _Proj and its configuration rows into
        ''' _ProjItems, and BuildBONode depends on that state.
        ''' </summary>
        Private Function BuildProjectNode(ByVal Prj As PartialClassBuilderVSProject) As TreeNode
            Try
                Dim NP As New TreeNode
                NP.Text = Prj.Name
                Dim BO As PartialClassBuilderProjectItem
                Dim Avail As Boolean
                Dim NI As New NodeInfo
                NI.NodeType = NodeType.Project
                NI.Project = Prj.Object
                SetIndex(NI)
                NP.Tag = NI
                If Prj.IsValidProject Then
                    ' Loads only this project's row, so Count > 0 means the project is bound to a
                    ' database project.
                    _Proj.FillProjects(New String() {Prj.FullName})
                    If _ExpandedNodes.Contains(NI.Project) Then
                        NP.Expand()
                    End If
                    If _SelectedNodeTag.NodeType = NodeType.Project AndAlso _SelectedNodeTag.Project Is Prj.Object Then
                        _NodeToSelect = NP
                    End If
                    Avail = _Proj.Count > 0
                    If Avail Then
                        NP.ImageKey = "box.png"
                        NP.SelectedImageKey = "box.png"
                        NP.ToolTipText = Prj.FullName
                        NP.ContextMenuStrip = cmsPConfigured
                        AddProjectKey(Prj.Object, _Proj.proj_pk)
                        ' Loads this project's configuration rows for BuildBONode to Seek in. For
                        ' an unbound project, _ProjItems is cleared instead, so every business
                        ' object node is built as unconfigured.
                        _ProjItems.FillByParentPrimaryKey(_Proj.proj_pk)
                    Else
                        NP.ImageKey = "box_delete.png"
                        NP.SelectedImageKey = "box_delete.png"
                        NP.ToolTipText = "This project must be linked before creating partial classes for business objects within this project."
                        NP.ContextMenuStrip = cmsPUnconfigured
                        AddProjectKey(Prj.Object, -1)
                        _ProjItems.Clear()
                    End If
                    If Prj.BusinessObjects.Count > 0 Then
                        For Each BO In Prj.BusinessObjects
                            NP.Nodes.Add(BuildBONode(BO, Avail))
                        Next
                        ' Each BuildBONode call moved the cursor with Seek, so it is rewound here.
                        ' Any row whose key was not registered as a business object key gets an
                        ' orphan node. ContainsValue checks every key recorded so far, not just
                        ' this project's.
                        If _ProjItems.MoveFirst Then
                            Do
                                If Not _BusinessObjectPKs.ContainsValue(_ProjItems.pitem_pk) Then
                                    NP.Nodes.Add(BuildOrphanBONode)
                                End If
                            Loop While _ProjItems.MoveNext
                        End If
                    Else
                        If _ProjItems.Count = 0 Then
                            Dim NT As New TreeNode
                            NT.Text = "No available business objects"
                        End If
                    End If
                Else
                    ' A project without a code model gets no context menu and no children.
                    NP.ImageKey = "box_delete.png"
                    NP.SelectedImageKey = "box_delete.png"
                    NP.ToolTipText = "This project cannot be evaluated because it is not a valid project type to contain business objects."
                End If
                Return NP
            Catch ex As Exception
                ShowErrorDialog(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Rebuilds the whole tree from _Projects, restores the previous selection when possible,
        ''' updates the count labels, and afterwards reloads _Proj and _ProjItems for all valid
        ''' projects.
        ''' </summary>
        Private Sub BuildTreeView()
            Try
                Dim ProjectPaths As New List(Of String)
                Dim PC As PartialClassBuilderVSProject
                Dim NI As NodeInfo
                Dim CP As Int32 = 0
                Dim CBO As Int32 = 0
                ' find the currently selected node and select it again
                ' during refresh
                Try
                    ' Keeps the selected node so SelectNode can find the matching node after the
                    ' rebuild; a failure to read it is ignored.
                    _SelectedNode = tvProjects.SelectedNode
                Catch ex As Exception
                End Try
                tvProjects.SuspendLayout()
                tvProjects.BeginUpdate()
                tvProjects.Nodes.Clear()
                Dim NS As New TreeNode
                NS.Text = "Avaliable Projects"
                NS.ImageKey = "StrataFrame.png"
                NS.SelectedImageKey = "StrataFrame.png"
                NS.Expand()
                ' _Index is reset before the top node's SetIndex call, so every rebuild starts
                ' from the same value.
                _Index = -1
                NI = New NodeInfo
                NI.NodeType = NodeType.Top
                SetIndex(NI)
                NS.Tag = NI
                For Each PC In _Projects
                    NS.Nodes.Add(BuildProjectNode(PC))
                    If PC.IsValidProject Then
                        ProjectPaths.Add(PC.FullName)
                    End If
                    CP += 1
                    ' Counts the children of the node just added, including orphan nodes. For
                    ' example, projects with 3 and 2 child nodes give CP = 2 and CBO = 5.
                    CBO += NS.Nodes(NS.Nodes.Count - 1).Nodes.Count
                Next
                lblProjects.Text = CP.ToString("n0")
                lblBOs.Text = CBO.ToString("n0")
                ' The tree is cleared again and receives only the finished root, so the collection
                ' holds exactly one top node when SelectNode runs.
                tvProjects.Nodes.Clear()
                tvProjects.Nodes.Add(NS)
                Try
                    SelectNode(tvProjects.Nodes, _SelectedNode)
                Catch ex2 As Exception
                End Try
                ' If the earlier selection could not be restored, the root node is selected so a
                ' selection always exists.
                If tvProjects.SelectedNode Is Nothing Then tvProjects.SelectedNode = tvProjects.Nodes(0)
                If tvProjects.SelectedNode IsNot Nothing Then tvProjects.SelectedNode.EnsureVisible()
                tvProjects.EndUpdate()
                tvProjects.ResumeLayout()
                ' BuildProjectNode left _Proj and _ProjItems holding only the last project's data,
                ' so both are reloaded here for all valid project paths together.
                If ProjectPaths.Count > 0 Then
                    _Proj.FillProjects(ProjectPaths.ToArray)
                    _ProjItems.FillItemsForProjects(_Proj)
                End If
            Catch ex As Exception
                ShowErrorDialog(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Collects the solution's projects. A top-level item with a code model and a path is taken
        ''' directly. Otherwise the cast to SolutionFolder decides whether to recurse with
        ''' SearchWithinFolder, and a failed cast is ignored, dropping the item. If reading
        ''' CodeModel or FullName throws, the project is still added, and
        ''' CompileProjectItemCollection marks it invalid.
        ''' </summary>
        Private Function CompileProjectCollection() As Project()
            Try
                Dim Projects As New List(Of Project)
                If _DTE.Solution.Projects.Count > 0 Then
                    For Each Prj As Project In _DTE.Solution.Projects
                        Try
                            If Prj.CodeModel IsNot Nothing AndAlso Prj.FullName.Length > 0 Then
                                Projects.Add(Prj)
                            Else
                                Try
                                    Dim SF As SolutionFolder = Prj.Object
                                    Projects.AddRange(SearchWithinFolder(Prj))
                                Catch ex2 As Exception
                                End Try
                            End If
                        Catch ex1 As Exception
                            Projects.Add(Prj)
                        End Try
                    Next
                End If
                Return Projects.ToArray
            Catch ex As Exception
                ShowErrorDialog(ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Rebuilds _Projects for the scan worker, reporting progress 0 once and then 1 with each
        ''' project name. Projects without a code model, or whose code model cannot be read, are
        ''' added as invalid and without FullName, so BuildTreeView leaves their paths out of the
        ''' reload.
        ''' </summary>
        Private Sub CompileProjectItemCollection()
            Try
                _Projects.Clear()
                bwScanProjects.ReportProgress(0, "Checking solution...")
                Dim Projects() As Project = CompileProjectCollection()
                ' An empty solution is turned into an exception so the Catch below shows the
                ' message in the error dialog.
                If Projects.Length < 1 Then Throw New Exception("You must have at least one project in the solution to use the Business Object Mapper.")
                For Each P As Project In Projects
                    bwScanProjects.ReportProgress(1, P.Name)
                    Dim V As PartialClassBuilderVSProject
                    Try
                        If P.CodeModel Is Nothing Then
                            V = New PartialClassBuilderVSProject
                            V.IsValidProject = False
                            V.Name = P.Name
                            V.Object = P
                            _Projects.Add(V)
                            Continue For
                        End If
                    Catch ex1 As Exception
                        V = New PartialClassBuilderVSProject
                        V.IsValidProject = False
                        V.Name = P.Name
                        V.Object = P
                        _Projects.Add(V)
                        Continue For
                    End Try
                    MyWaitWindow.Message = "Searching through '" & P.Name & "'"
                    V = New PartialClassBuilderVSProject
                    V.FullName = P.FullName
                    V.Name = P.Name
                    V.Object = P
                    _Projects.Add(V)
                    ' Only valid projects are searched for business objects. Each full name is
                    ' kept alongside a short Name produced by SystemTypeStringConverter, and
                    ' BuildBONode and BuildPartialClass match against that Name.
                    Dim ProjBOs() As String = ExtensibilityBasics.GetAvailableBusinessObjects(P, False, False)
                    Dim ProjBO As PartialClassBuilderProjectItem
                    Dim ProjBOFullname As String
                    For Each ProjBOFullname In ProjBOs
                        ProjBO = New PartialClassBuilderProjectItem
                        ProjBO.FullName = ProjBOFullname
                        ProjBO.Name = New SystemTypeStringConverter().ConvertToString(ProjBOFullname)
                        V.BusinessObjects.Add(ProjBO)
                    Next
                Next
            Catch ex As Exception
                ShowErrorDialog(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the configuration dialog for a business object node and rebuilds the tree when a
        ''' dialog returns OK. A configured object edits its existing row. Otherwise, the user may
        ''' pick one of the project's orphaned configuration rows to reuse, or create a new one with
        ''' key -1.
        ''' </summary>
        Private Sub ConfigureBusinessObject(ByVal SelectedNode As TreeNode)
            Try
                Dim PCBoMain As PartialClassBuilderBODialog = Nothing
                Dim PCBoPick As PartialClassBuilderBOPicker = Nothing
                Dim ExistingClassNames As New List(Of String)
                Dim BOName As String = CType(SelectedNode.Tag, NodeInfo).BusinessObjectName
                Dim BONameNoNS As String = GetBusinessObjectName(BOName)
                Dim ProjectPK As Integer
                ' The project key comes from the parent project node, and _Proj is positioned on
                ' it because the dialogs receive _Proj.
                ProjectPK = _ProjectPKs(CType(SelectedNode.Parent.Tag, NodeInfo).Project)
                _Proj.SeekToPrimaryKey(New Object() {ProjectPK})
                If _BusinessObjectPKs(BOName) > -1 Then
                    ' Go to existing BO
                    PCBoMain = New PartialClassBuilderBODialog(_BusinessObjectPKs(BOName), BONameNoNS, _Proj)
                    If PCBoMain.ShowDialog() = DialogResult.OK Then
                        BuildTreeView()
                    End If
                Else
                    ' Find orphaned BO or configure new BO
                    Dim BOO As New DTEproject_itemsBO
                    Dim BOP As NodeInfo
                    ' Collects the short names of sibling nodes that have registered keys, which
                    ' excludes orphan nodes. GetOrphanClasses is given these names and the project
                    ' key.
                    For Each BON As TreeNode In SelectedNode.Parent.Nodes
                        BOP = CType(BON.Tag, NodeInfo)
                        If _BusinessObjectPKs.ContainsKey(BOP.BusinessObjectName) Then
                            ExistingClassNames.Add(GetBusinessObjectName(BOP.BusinessObjectName))
                        End If
                        BOP = Nothing
                    Next
                    BOO.GetOrphanClasses(ExistingClassNames.ToArray, ProjectPK)
                    If BOO.Count > 0 Then
                        ' When orphaned rows exist, Yes opens the picker over them, and any other
                        ' answer falls back to creating a new configuration.
                        If MessageForm.ShowMessage(GetOrphansExistMessageItem) = MessageFunctionType.Yes Then
                            PCBoPick = New PartialClassBuilderBOPicker(BOO, BONameNoNS)
                            If PCBoPick.ShowDialog = DialogResult.OK Then
                                BuildTreeView()
                            End If
                        Else
                            PCBoMain = New PartialClassBuilderBODialog(-1, BONameNoNS, _Proj)
                            If PCBoMain.ShowDialog = DialogResult.OK Then
                                BuildTreeView()
                            End If
                        End If
                    Else
                        PCBoMain = New PartialClassBuilderBODialog(-1, BONameNoNS, _Proj)
                        If PCBoMain.ShowDialog = DialogResult.OK Then
                            BuildTreeView()
                        End If
                    End If
                End If
                ' Whichever dialogs were created are closed and disposed here, after any tree
                ' rebuild, and then the handler for the selected node is run again.
                If PCBoMain IsNot Nothing Then
                    PCBoMain.Close()
                    PCBoMain.Dispose()
                End If
                If PCBoPick IsNot Nothing Then
                    PCBoPick.Close()
                    PCBoPick.Dispose()
                End If
                Me.HandleAfterSelect(tvProjects.SelectedNode, True)
            Catch ex As Exception
                ShowErrorDialog(ex)
            End Try
        End Sub

#End Region

    End Class

End Namespace
