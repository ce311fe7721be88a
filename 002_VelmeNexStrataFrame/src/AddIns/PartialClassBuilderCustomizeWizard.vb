' Shows a Windows Forms dialog with a three-level tree of projects, business objects and fields,
' where the user marks fields and then writes per-field exception records for them. On load, the
' combo boxes are filled from enums and PopulateTreeView builds the tree through BuildProjectNode,
' BuildBusinessObjectNode and BuildFieldNode, storing a NodeInfo in each node's Tag. Check state
' lives in StateImageIndex: 0 is unchecked, 1 is checked and 2 is mixed. Clicks go through
' ChangeNodeState, and the Check and Uncheck buttons go through SetSelectedFields; both push state
' down with SetChildrenState and up with SetParentState. Apply runs ApplySelections, which saves
' an exception row for each checked field and then rebuilds the tree, so every mark is reset to 0.
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.Business.Builders
Imports VelmeNex.StrataFrame.Tools

Namespace AddIns
Public Class PartialClassBuilderCustomizeWizard
    Inherits UI.Windows.Forms.StandardForm

#Region " private classes "

    ''' <summary>
    ''' Field filter used by the Check and Uncheck buttons. OnLoad loads it into cboFieldGroup, and
    ''' SetSelectedFields casts the combo's SelectedValue back to this type. Members after
    ''' PrimaryKeys take implicit values counting up from 2, so IntegerFields is 2 and DecimalFields
    ''' is 12.
    ''' </summary>
    Private Enum FieldGroups
        <EnumDisplayValue("All Fields")> _
        AllFields = 0
        <EnumDisplayValue("Primary Key Fields")> _
        PrimaryKeys = 1
        <EnumDisplayValue("All Integer Fields")> _
        IntegerFields
        <EnumDisplayValue("System.String Fields")> _
        StringFields
        <EnumDisplayValue("Custom Code Fields")> _
        CustomCodeFields
        <EnumDisplayValue("System.DateTime Fields")> _
        DatetimeFields
        <EnumDisplayValue("Varchar or NVarchar Fields")> _
        VarcharOrNvarcharFields
        <EnumDisplayValue("Char or NChar Fields")> _
        CharOrNcharFields
        <EnumDisplayValue("System.Boolean Fields")> _
        BooleanFields
        <EnumDisplayValue("System.Guid Fields")> _
        GUIDFields
        <EnumDisplayValue("System.Double Fields")> _
        DoubleFields
        <EnumDisplayValue("System.Single Fields")> _
        SingleFields
        <EnumDisplayValue("System.Decimal Fields")> _
        DecimalFields
    End Enum

#Region " node info specific types "

    ''' <summary>
    ''' Tells which tree level a node belongs to; GetNodesToMultiChange switches on it to gather
    ''' field nodes.
    ''' </summary>
    Private Enum NodeType
        Project
        BusinessObject
        Field
    End Enum

    ''' <summary>
    ''' Payload kept in each TreeNode.Tag. Project and business object nodes use the key constructor
    ''' and have FieldInfo set to Nothing. Field nodes use the FieldInfo constructor and have NodePK
    ''' 0, so code must read the member that matches the node's NodeType.
    ''' </summary>
    Private Class NodeInfo
        Public Sub New(ByVal NodeType As NodeType, ByVal NodePK As Integer)
            _NodeType = NodeType
            _NodePK = NodePK
            _FieldInfo = Nothing
        End Sub
        Public Sub New(ByVal NodeType As NodeType, ByVal FieldInfo As PartialClassBuilderFieldInfo)
            _NodeType = NodeType
            _FieldInfo = FieldInfo
            _NodePK = 0
        End Sub
        Private _NodeType As NodeType
        Private _NodePK As Integer
        Private _FieldInfo As PartialClassBuilderFieldInfo

        Public ReadOnly Property NodeType() As NodeType
            Get
                Return _NodeType
            End Get
        End Property
        Public ReadOnly Property NodePK() As Integer
            Get
                Return _NodePK
            End Get
        End Property
        Public ReadOnly Property FieldInfo() As PartialClassBuilderFieldInfo
            Get
                Return _FieldInfo
            End Get
        End Property
    End Class

#End Region

#End Region

#Region " private fields "

    ''' <summary>
    ''' Node whose expand or collapse is under way. The Before* handlers set it, and ChangeNodeState
    ''' skips its check toggle when it is the clicked node, so a plus/minus click does not also tick
    ''' the node. ChangeNodeState always clears it afterwards.
    ''' </summary>
    Private _ChangingNode As TreeNode
    ''' <summary>
    ''' Project list supplied by the caller; PopulateTreeView reads it again on every rebuild.
    ''' </summary>
    Private _Projects As List(Of PartialClassBuilderVSProject)

#End Region

    Friend Sub New(ByVal Projects As List(Of PartialClassBuilderVSProject))
        MyBase.New()
        InitializeComponent()
        _Projects = Projects
    End Sub

#Region " private methods "

    ''' <summary>
    ''' Walks project, business object and field nodes. For each business object it loads that
    ''' item's existing exception rows, handles every field in state 1, and saves once per business
    ''' object. With Clear All ticked, the matching row is deleted. Otherwise an existing row is
    ''' found or a new one is created, and only the options whose "Set" box is ticked are written,
    ''' so other stored values are kept. The security key, like every other option, is ignored in
    ''' Clear All mode.
    ''' </summary>
    Private Sub ApplySelections()
        Dim projNode, bNode, fNode As TreeNode
        Dim fInfo As PartialClassBuilderFieldInfo
        Dim itemExceptions As New DTEproject_item_exceptionsBO

        For Each projNode In Me.tvItems.Nodes
            For Each bNode In projNode.Nodes
                ' The business object's NodeInfo holds the project item key, which links exception
                ' rows to this item.
                Dim pk As Integer = DirectCast(bNode.Tag, NodeInfo).NodePK

                'get all the existing exception records for this business object
                itemExceptions.GetExceptionsForProjectItem(pk)

                For Each fNode In bNode.Nodes
                    ' Only fully checked fields are processed; the mixed state 2 is only ever set
                    ' on parent nodes by SetParentState.
                    If fNode.StateImageIndex = 1 Then
                        fInfo = DirectCast(fNode.Tag, NodeInfo).FieldInfo
                        If Me.chkClearAll.Checked Then
                            ' Seek filters the loaded rows by field name and makes the match the
                            ' current row, so DeleteCurrentRow removes that field's record.
                            If itemExceptions.Seek("piex_fieldname='" & fInfo.Name & "'") Then
                                itemExceptions.DeleteCurrentRow()
                            End If
                        Else
                            ' A row is found or created only when at least one option is chosen.
                            ' If none is chosen, none of the guarded assignments below run either.
                            If Me.chkSetAllowDeletedRows.Checked OrElse _
                                    Me.chkSetCustomDataType.Checked OrElse _
                                    Me.chkSetNullValues.Checked OrElse _
                                    Me.chkSetReadOnly.Checked OrElse _
                                    Me.chkSetSerialized.Checked OrElse _
                                    Me.chkSecurityKey.Checked OrElse _
                                    Me.chkSetTrimOption.Checked Then
                                ' When Seek fails, NewRow becomes the current row and receives the
                                ' item key and field name, so the assignments below go to it;
                                ' otherwise they update the found row.
                                If Not itemExceptions.Seek("piex_fieldname='" & fInfo.Name & "'") Then
                                    itemExceptions.NewRow()
                                    itemExceptions.piex_pitem_pk = pk
                                    itemExceptions.piex_fieldname = fInfo.Name
                                End If
                            End If

                            'set the appropriate value on the exception table
                            If Me.chkSetAllowDeletedRows.Checked Then itemExceptions.piex_allowdeleted = Me.chkAllowDeletedRows.Checked
                            If Me.chkSetCustomDataType.Checked Then itemExceptions.piex_datatype = Me.txtCustomDataType.Text
                            If Me.chkSetNullValues.Checked Then
                                ' The combo was built from AllowNullTypeOptions, so CInt stores
                                ' the enum's integer value. The replacement text is saved together
                                ' with the option.
                                itemExceptions.piex_allownulls = CInt(Me.cboNullValueOption.SelectedValue)
                                itemExceptions.piex_nullvalue = Me.txtNullReplacementValue.Text
                            End If
                            If Me.chkSetReadOnly.Checked Then itemExceptions.piex_readonly = Me.chkReadOnly.Checked
                            If Me.chkSetSerialized.Checked Then itemExceptions.piex_serialized = Me.chkSerialized.Checked
                            ' The combo was built from PropertyTrimOptions, so its integer value
                            ' is stored.
                            If Me.chkSetTrimOption.Checked Then itemExceptions.piex_trimoption = CInt(Me.cboTrimOption.SelectedValue)
                            If Me.chkSecurityKey.Checked Then
                                itemExceptions.piex_securitykey = Me.txtSecurityKey.Text
                            End If
                        End If
                    End If
                Next
                ' One save per business object commits both the deletions and the edits made for
                ' its fields.
                itemExceptions.Save()
            Next
        Next

        'repopulate the treeview
        PopulateTreeView()
    End Sub

    ''' <summary>
    ''' Returns Nothing when no record has this class name, and the caller then leaves the item out
    ''' of the tree. BObjects must already hold the project's items (see BuildProjectNode). Fields
    ''' are built from the current row's key.
    ''' </summary>
    Private Function BuildBusinessObjectNode(ByVal ProjectItem As PartialClassBuilderProjectItem, ByVal BObjects As DTEproject_itemsBO) As TreeNode
        Dim bNode As TreeNode = Nothing
        Dim fNode As TreeNode
        Dim found As Boolean
        Dim NI As NodeInfo
        Dim fInfo As PartialClassBuilderFieldInfo
        Dim fields As PartialClassBuilderFieldInfoCollection = Nothing
        Dim errorInBuildingFieldsCollection As Boolean = False

        found = BObjects.Seek("pitem_classname='" & ProjectItem.Name & "'")

        Try
            ' Any failure while building the fields is swallowed. The business object node is
            ' still created, but it gets no field children.
            fields = PartialClassBuilderDialog.BuildFieldsCollection(BObjects.pitem_pk)
        Catch ex As Exception
            errorInBuildingFieldsCollection = True
        End Try

        If found Then
            bNode = New TreeNode
            bNode.Text = ProjectItem.Name
            bNode.ImageKey = "table_sql.png"
            bNode.SelectedImageKey = "table_sql.png"
            bNode.StateImageIndex = 0
            bNode.Checked = False
            bNode.ToolTipText = ProjectItem.FullName
            NI = New NodeInfo(NodeType.BusinessObject, BObjects.pitem_pk)
            bNode.Tag = NI

            If Not errorInBuildingFieldsCollection Then
                For Each fInfo In fields
                    fNode = BuildFieldNode(fInfo)
                    If fNode IsNot Nothing Then bNode.Nodes.Add(fNode)
                Next
            End If
        End If

        Return bNode
    End Function

    ''' <summary>
    ''' Always returns a node. Primary keys get the key icon and all other fields get the element
    ''' icon; every node starts unchecked with state 0.
    ''' </summary>
    Private Function BuildFieldNode(ByVal Field As PartialClassBuilderFieldInfo) As TreeNode
        Dim fNode As TreeNode = Nothing

        fNode = New TreeNode
        fNode.Text = Field.Name
        If Field.IsPrimaryKey Then
            fNode.ImageKey = "key1.png"
            fNode.SelectedImageKey = "key1.png"
        Else
            fNode.ImageKey = "element.png"
            fNode.SelectedImageKey = "element.png"
        End If
        fNode.StateImageIndex = 0
        fNode.Checked = False
        fNode.ToolTipText = BuildFieldToolTip(Field)
        Dim NI As New NodeInfo(NodeType.Field, Field)
        fNode.Tag = NI

        Return fNode
    End Function

    ''' <summary>
    ''' Builds a multi-line tooltip with one "Label:  value" line per setting. Enum values print by
    ''' member name. For example, a field set to ReturnAlternateOnNull with the replacement value 0
    ''' shows "NULL Options:  ReturnAlternateOnNull / 0". The 1024 passed to the StringBuilder is
    ''' only its starting capacity.
    ''' </summary>
    Private Function BuildFieldToolTip(ByVal Field As PartialClassBuilderFieldInfo) As String
        Dim s As New System.Text.StringBuilder(1024)

        s.Append("Has Customizations:  ")
        If Field.HasCustomizations Then
            s.AppendLine("YES")
        Else
            s.AppendLine("NO")
        End If

        s.Append("Is Custom Code:  ")
        If Field.IsCustomCode Then
            s.AppendLine("YES")
        Else
            s.AppendLine("NO")
        End If

        s.Append("Return Type:  ")
        s.AppendLine(Field.DataType)

        s.Append("NULL Options:  ")
        If Field.AllowNullType = AllowNullTypeOptions.ReturnAlternateOnNull Then
            s.Append(Field.AllowNullType.ToString)
            s.Append(" / ")
            s.AppendLine(Field.NullReplacementValue)
        Else
            s.AppendLine(Field.AllowNullType.ToString)
        End If

        s.Append("IsReadOnly:  ")
        If Field.IsReadOnly Then
            s.AppendLine("YES")
        Else
            s.AppendLine("NO")
        End If

        s.Append("IsSerialized:  ")
        If Field.IsSerialized Then
            s.AppendLine("YES")
        Else
            s.AppendLine("NO")
        End If

        s.Append("Allow Deleted Rows:  ")
        If Field.AllowDeleted Then
            s.AppendLine("YES")
        Else
            s.AppendLine("NO")
        End If

        s.Append("Trim Option:  ")
        s.AppendLine(Field.TrimType.ToString)

        s.Append("Description:  ")
        s.AppendLine(Field.Description)

        Return s.ToString
    End Function

    ''' <summary>
    ''' Returns Nothing when the project has no stored record, which leaves it out of the tree.
    ''' Otherwise it adds child nodes only for business objects that BuildBusinessObjectNode can
    ''' match.
    ''' </summary>
    Private Function BuildProjectNode(ByVal Project As PartialClassBuilderVSProject) As TreeNode
        Dim pNode, bNode As TreeNode
        Dim p As New DTEprojectsBO
        Dim bo As New DTEproject_itemsBO
        Dim NI As NodeInfo
        Dim b As PartialClassBuilderProjectItem

        pNode = Nothing

        ' Loads the project record by full name, passed as a one-element array.
        p.FillProjects(New String() {Project.FullName})

        If p.Count > 0 Then
            pNode = New TreeNode
            pNode.Text = Project.Name
            pNode.Checked = False
            pNode.ImageKey = "box.png"
            pNode.SelectedImageKey = "box.png"
            pNode.StateImageIndex = 0
            pNode.ToolTipText = Project.FullName
            NI = New NodeInfo(NodeType.Project, p.proj_pk)
            pNode.Tag = NI

            ' Loads all of the project's items once; BuildBusinessObjectNode then searches this
            ' same set for each business object.
            bo.FillByParentPrimaryKey(p.proj_pk)

            For Each b In Project.BusinessObjects
                bNode = BuildBusinessObjectNode(b, bo)
                If bNode IsNot Nothing Then pNode.Nodes.Add(bNode)
            Next
        End If

        Return pNode
    End Function

    ''' <summary>
    ''' A node in state 1 becomes 0; a node in state 0 or 2 becomes 1, so clicking a mixed node
    ''' checks it fully. The new state is copied to every descendant. The ancestors are then
    ''' recomputed even when the toggle was skipped for an expanding node.
    ''' </summary>
    Private Sub ChangeNodeState(ByVal Node As TreeNode)
        If Node IsNot _ChangingNode Then
            'set the current node based on the current status
            If Node.StateImageIndex = 1 Then
                Node.StateImageIndex = 0
                ' The second argument means deselect, so True clears the children.
                SetChildrenState(Node, True)
            Else
                Node.StateImageIndex = 1
                SetChildrenState(Node, False)
            End If
        End If
        'then set the state of the parent node
        SetParentState(Node)
        _ChangingNode = Nothing
    End Sub

    ''' <summary>
    ''' Collects the field nodes affected by the selection: a business object gives its fields, a
    ''' field gives itself, and a project gives all fields of all its business objects. The list is
    ''' empty when nothing is selected.
    ''' </summary>
    Private Function GetNodesToMultiChange() As List(Of TreeNode)
        Dim nodes As New List(Of TreeNode)

        If Me.tvItems.SelectedNode IsNot Nothing Then

            Select Case DirectCast(Me.tvItems.SelectedNode.Tag, NodeInfo).NodeType

                Case NodeType.BusinessObject

                    For Each fNode As TreeNode In Me.tvItems.SelectedNode.Nodes
                        nodes.Add(fNode)
                    Next

                Case NodeType.Field

                    nodes.Add(Me.tvItems.SelectedNode)

                Case NodeType.Project

                    For Each bNode As TreeNode In Me.tvItems.SelectedNode.Nodes
                        For Each fNode As TreeNode In bNode.Nodes
                            nodes.Add(fNode)
                        Next
                    Next

            End Select

        End If

        Return nodes
    End Function

    ''' <summary>
    ''' State 1 checks and 0 unchecks. Each candidate field is tested against the chosen group;
    ''' matched fields get the new state and their ancestors are recomputed, while unmatched fields
    ''' keep their current state. BeginUpdate and EndUpdate suppress repainting during the loop.
    ''' </summary>
    Private Sub SetSelectedFields(ByVal State As Integer)

        Dim fInfo As PartialClassBuilderFieldInfo
        Dim Matched As Boolean = False

        Me.tvItems.BeginUpdate()

        For Each tNode As TreeNode In GetNodesToMultiChange()
            Matched = False
            fInfo = DirectCast(tNode.Tag, NodeInfo).FieldInfo
            ' The group is read again from the combo for every node.
            Select Case CType(Me.cboFieldGroup.SelectedValue, FieldGroups)

                Case FieldGroups.AllFields

                    tNode.StateImageIndex = State
                    Matched = True

                Case FieldGroups.CustomCodeFields

                    If fInfo.IsCustomCode Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

                Case FieldGroups.IntegerFields

                    ' Only these four type names count as integers, so other integer types are not
                    ' matched.
                    If fInfo.DotNetDataType.Equals("System.Int32") OrElse _
                        fInfo.DotNetDataType.Equals("System.Int16") OrElse _
                        fInfo.DotNetDataType.Equals("System.Int64") OrElse _
                        fInfo.DotNetDataType.Equals("System.Byte") Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

                Case FieldGroups.StringFields

                    If fInfo.DotNetDataType.Equals("System.String") Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

                Case FieldGroups.PrimaryKeys

                    If fInfo.IsPrimaryKey Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

                Case FieldGroups.DatetimeFields

                    ' Date and time matching checks the DbType rather than the .NET type name, so
                    ' Date, DateTime and Time columns all match.
                    If fInfo.DbType = DbType.Date OrElse fInfo.DbType = DbType.DateTime OrElse fInfo.DbType = DbType.Time Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

                Case FieldGroups.VarcharOrNvarcharFields

                    ' Variable-length text is told apart from fixed-length text (next group) only
                    ' by DbType.
                    If fInfo.DbType = DbType.AnsiString OrElse fInfo.DbType = DbType.String Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

                Case FieldGroups.CharOrNcharFields

                    If fInfo.DbType = DbType.AnsiStringFixedLength OrElse fInfo.DbType = DbType.StringFixedLength Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

                Case FieldGroups.BooleanFields

                    If fInfo.DotNetDataType.Equals("System.Boolean") Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

                Case FieldGroups.DecimalFields

                    If fInfo.DotNetDataType.Equals("System.Decimal") Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

                Case FieldGroups.DoubleFields

                    If fInfo.DotNetDataType.Equals("System.Double") Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

                Case FieldGroups.GUIDFields

                    ' Only this comparison ignores case; the other type-name tests use the default
                    ' ordinal, case-sensitive Equals.
                    If fInfo.DotNetDataType.Equals("System.Guid", StringComparison.OrdinalIgnoreCase) Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

                Case FieldGroups.SingleFields

                    If fInfo.DotNetDataType.Equals("System.Single") Then
                        tNode.StateImageIndex = State
                        Matched = True
                    End If

            End Select
            ' Ancestors are recomputed only when this field's state was set.
            If Matched Then
                SetParentState(tNode)
            End If
        Next

        Me.tvItems.EndUpdate()
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the whole tree from _Projects while a wait window is shown, which resets
    ''' all marks to 0. Projects without a stored record are skipped.
    ''' </summary>
    Private Sub PopulateTreeView()

        Me.wwLoad.ShowWaitWindow("Populating Tree View")

        Me.tvItems.SuspendLayout()
        Me.tvItems.BeginUpdate()
        Me.tvItems.Nodes.Clear()

        For Each proj As PartialClassBuilderVSProject In _Projects
            Dim node As TreeNode = BuildProjectNode(proj)
            If node IsNot Nothing Then Me.tvItems.Nodes.Add(node)
        Next

        Me.tvItems.EndUpdate()
        Me.tvItems.ResumeLayout()

        Me.wwLoad.HideWaitWindow()

    End Sub

    ''' <summary>
    ''' Recursively sets every descendant to 0 when Deselect is True, or to 1 otherwise.
    ''' </summary>
    Private Sub SetChildrenState(ByVal Node As TreeNode, ByVal Deselect As Boolean)
        For Each n As TreeNode In Node.Nodes
            If Deselect Then
                n.StateImageIndex = 0
            Else
                n.StateImageIndex = 1
            End If
            SetChildrenState(n, Deselect)
        Next
    End Sub

    ''' <summary>
    ''' Derives the parent's state from its children, then recurses up to the root. The scan stops
    ''' early once both 0 and 1 have been seen, or once any child is 2. For example, children 1,1,0
    ''' make the parent 2, children 1,1 make it 1, and children 0,0 make it 0.
    ''' </summary>
    Private Sub SetParentState(ByVal Node As TreeNode)
        Dim parentIsChecked As Boolean = False
        Dim parentIsUnCHecked As Boolean = False
        Dim parentIsIntermediate As Boolean = False

        If Node.Parent IsNot Nothing Then
            For Each node1 As TreeNode In Node.Parent.Nodes
                Select Case node1.StateImageIndex
                    Case 0
                        parentIsUnCHecked = True
                    Case 1
                        parentIsChecked = True
                    Case 2
                        parentIsIntermediate = True
                End Select

                If parentIsChecked AndAlso parentIsUnCHecked Then Exit For
                If parentIsIntermediate Then Exit For
            Next

            If (parentIsChecked AndAlso parentIsUnCHecked) OrElse parentIsIntermediate Then
                Node.Parent.StateImageIndex = 2
            ElseIf (parentIsChecked) Then
                Node.Parent.StateImageIndex = 1
            Else
                Node.Parent.StateImageIndex = 0
            End If
            SetParentState(Node.Parent)
        End If
    End Sub

#End Region

#Region " Control Events "

    ''' <summary>
    ''' The security key text box is usable only while its "Set" box is ticked.
    ''' </summary>
    Private Sub chkSecurityKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSecurityKey.CheckedChanged
        Me.grpSecurityKey.Enabled = Me.chkSecurityKey.Checked
    End Sub

    ''' <summary>
    ''' While Clear All is ticked, every "Set" box and value group is disabled. When it is unticked,
    ''' each group is enabled again only if its own "Set" box is still ticked.
    ''' </summary>
    Private Sub chkClearAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkClearAll.CheckedChanged
        Dim clear As Boolean = Me.chkClearAll.Checked

        Me.grpNullValueOptions.Enabled = Not clear AndAlso Me.chkSetNullValues.Checked
        Me.grpAllowDeletedRows.Enabled = Not clear AndAlso Me.chkSetAllowDeletedRows.Checked
        Me.grpCustomDataType.Enabled = Not clear AndAlso Me.chkSetCustomDataType.Checked
        Me.grpReadOnly.Enabled = Not clear AndAlso Me.chkSetReadOnly.Checked
        Me.grpSerialized.Enabled = Not clear AndAlso Me.chkSetSerialized.Checked
        Me.grpTrimOption.Enabled = Not clear AndAlso Me.chkSetTrimOption.Checked

        Me.chkSetAllowDeletedRows.Enabled = Not clear
        Me.chkSetCustomDataType.Enabled = Not clear
        Me.chkSetNullValues.Enabled = Not clear
        Me.chkSetReadOnly.Enabled = Not clear
        Me.chkSetSerialized.Enabled = Not clear
        Me.chkSetTrimOption.Enabled = Not clear
    End Sub

    ''' <summary>
    ''' Each "Set" checkbox here and below enables the group that holds its value.
    ''' </summary>
    Private Sub chkSetAllowDeletedRows_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetAllowDeletedRows.CheckedChanged
        Me.grpAllowDeletedRows.Enabled = Me.chkSetAllowDeletedRows.Checked
    End Sub

    Private Sub chkSetCustomDataType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetCustomDataType.CheckedChanged
        Me.grpCustomDataType.Enabled = Me.chkSetCustomDataType.Checked
    End Sub

    Private Sub chkSetNullValues_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetNullValues.CheckedChanged
        Me.grpNullValueOptions.Enabled = Me.chkSetNullValues.Checked
    End Sub

    Private Sub chkSetReadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetReadOnly.CheckedChanged
        Me.grpReadOnly.Enabled = Me.chkSetReadOnly.Checked
    End Sub

    Private Sub chkSetSerialized_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetSerialized.CheckedChanged
        Me.grpSerialized.Enabled = Me.chkSetSerialized.Checked
    End Sub

    Private Sub chkSetTrimOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetTrimOption.CheckedChanged
        Me.grpTrimOption.Enabled = Me.chkSetTrimOption.Checked
    End Sub

    ''' <summary>
    ''' Applies only after the user answers Yes to the confirmation message looked up by key.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        If Messaging.MessageForm.ShowMessageByKey("CustomizeWizardApplySettings") = VelmeNex.StrataFrame.Messaging.MessageFunctionType.Yes Then
            ApplySelections()
        End If
    End Sub

    Private Sub cmdCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheck.Click
        SetSelectedFields(1)
    End Sub

    Private Sub cmdUncheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUncheck.Click
        SetSelectedFields(0)
    End Sub

    ''' <summary>
    ''' The combo boxes are filled before the tree is built, and the base OnLoad raises Load only
    ''' after the controls are populated.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        'populate the combo boxes
        Common.BuildDataTableFromEnum(GetType(FieldGroups), SortOrder.None, Me.cboFieldGroup)
        Common.BuildDataTableFromEnum(GetType(PropertyTrimOptions), SortOrder.None, Me.cboTrimOption)
        Common.BuildDataTableFromEnum(GetType(AllowNullTypeOptions), SortOrder.None, Me.cboNullValueOption)

        PopulateTreeView()

        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' Records the node being collapsed so the click that caused the collapse does not also toggle
    ''' it.
    ''' </summary>
    Private Sub tvItems_BeforeCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvItems.BeforeCollapse
        _ChangingNode = e.Node
    End Sub

    ''' <summary>
    ''' Records the node being expanded, for the same reason as the collapse handler.
    ''' </summary>
    Private Sub tvItems_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvItems.BeforeExpand
        _ChangingNode = e.Node
    End Sub

    ''' <summary>
    ''' A click that is not on the plus/minus glyph forgets any recorded node. The first click on a
    ''' node only selects it; clicking the already selected node toggles its check state.
    ''' </summary>
    Private Sub tvItems_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvItems.NodeMouseClick
        If Me.tvItems.HitTest(e.Location).Location <> TreeViewHitTestLocations.PlusMinus Then _ChangingNode = Nothing
        If e.Node Is Me.tvItems.SelectedNode Then
            ChangeNodeState(e.Node)
        Else
            Me.tvItems.SelectedNode = e.Node
        End If
    End Sub

    ''' <summary>
    ''' A double-click works the same way: it toggles the node if it is selected, and otherwise
    ''' selects it.
    ''' </summary>
    Private Sub tvItems_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvItems.NodeMouseDoubleClick
        If e.Node Is Me.tvItems.SelectedNode Then
            ChangeNodeState(e.Node)
        Else
            Me.tvItems.SelectedNode = e.Node
        End If
    End Sub

#End Region

End Class
End Namespace
