' Shows a modal picker for StrataFrame meta-data tables, built from the profile, database and
' table rows returned by the DTEproject_itemsBO passed to the constructor. On Load, BuildTreeView
' creates a tree of category folders, then profiles, then databases, then tables. Each node
' carries a NodeInfo in its Tag that records its kind and, for tables, the table's primary key.
' Each selection change rechecks the chosen node, and OK is enabled only while a table node is
' selected. After OK, the caller reads SelectedTablePK.
Namespace AddIns
Public Class PartialClassBuilderMetaDataDialog

#Region " Private NodeInfo Class "
    ''' <summary>
    ''' Stored in every node's Tag so selection can tell node kinds apart. Only table nodes set
    ''' TablePK, so other kinds keep the default of 0.
    ''' </summary>
    Private Class NodeInfo
        Private _NodeType As NodeType
        Private _TablePK As Integer = 0

        Public Property NodeType() As NodeType
            Get
                Return _NodeType
            End Get
            Set(ByVal Value As NodeType)
                _NodeType = Value
            End Set
        End Property
        Public Property TablePK() As Integer
            Get
                Return _TablePK
            End Get
            Set(ByVal Value As Integer)
                _TablePK = Value
            End Set
        End Property
    End Class
#End Region

#Region " Private NodeType Enum "
    Private Enum NodeType
        Top
        Profile
        Database
        Table
        CategoryFolder
    End Enum
#End Region

#Region " Private Member Variables "
    Private _ProjectItems As DTEproject_itemsBO
    ''' <summary>
    ''' Holds the selected table's NodeInfo, and is Nothing whenever the current selection is not a
    ''' table.
    ''' </summary>
    Private _SelectedNodeInfo As NodeInfo
#End Region

#Region " Constructors "
    Public Sub New(ByVal ProjectItems As DTEproject_itemsBO)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _ProjectItems = ProjectItems
    End Sub
#End Region

#Region " Public Properties "
    Public ReadOnly Property SelectedTablePK() As Integer
        Get
            ' Valid only after the dialog closed with OK. If no table is selected,
            ' _SelectedNodeInfo is Nothing and this line throws.
            Return _SelectedNodeInfo.TablePK
        End Get
    End Property
#End Region

#Region " Private TreeView Builder "
    Private Sub BuildTreeView()
		Dim topNode As TreeNode
		Dim entry As NodeInfo
		Dim Profiles As DataTable
		Dim Profile As DataRow
		Dim StartCat As String = ""
		Dim CatNode As TreeNode = Nothing

		' Suspends painting and layout while the whole tree is rebuilt. They resume only after the
		' root has been added.
		tvTables.BeginUpdate()
		tvTables.SuspendLayout()

		tvTables.Nodes.Clear()

		topNode = New TreeNode
		topNode.Text = "StrataFrame Meta-Data"
		topNode.ImageKey = "StrataFrame.png"
		topNode.SelectedImageKey = "StrataFrame.png"
		topNode.Expand()

		entry = New NodeInfo
		entry.NodeType = NodeType.Top
		topNode.Tag = entry

		Profiles = _ProjectItems.GetProfiles
		For Each Profile In Profiles.Rows
			StartCat = Profile.Item("Profile_Category")
            If (StartCat.Trim.Length) = 0 Then
                StartCat = "Uncategorized Profiles"
            End If
            ' A new folder starts whenever the category differs from the previous row's category,
            ' so grouping depends on the order of the rows. For example, categories A, A, B, A
            ' give three folders: A with two profiles, then B, then A again.
            If (CatNode Is Nothing) OrElse (Not CatNode.Text.Equals(StartCat)) Then
                ' A finished folder is attached only when the next one starts, so the last folder
                ' must be added after the loop.
                If (CatNode IsNot Nothing) Then
                    topNode.Nodes.Add(CatNode)
                End If
                entry = New NodeInfo
                entry.NodeType = NodeType.CategoryFolder
                entry.TablePK = 0
                CatNode = New TreeNode(StartCat)
                CatNode.SelectedImageKey = "folder.png"
                CatNode.ImageKey = "folder_closed.png"
                CatNode.Tag = entry
            End If
            ' Each profile node is built completely, with its databases and their tables, before
            ' it is placed in the current folder.
            CatNode.Nodes.Add(CreateProfileNode(Profile.Item("Profile_Name"), Profile.Item("Profile_PK")))
        Next
        If (CatNode IsNot Nothing) Then
            topNode.Nodes.Add(CatNode)
        End If
        tvTables.Nodes.Add(topNode)

        tvTables.ResumeLayout()
		tvTables.EndUpdate()
    End Sub

	Private Function CreateProfileNode(ByVal ProfileName As String, ByVal ProfilePK As Integer) As TreeNode
		Dim profileNode As TreeNode
		Dim entry As NodeInfo
		Dim Databases As DataTable
		Dim Database As DataRow

		profileNode = New TreeNode
		profileNode.Text = ProfileName
		profileNode.ImageKey = "component.png"
		profileNode.SelectedImageKey = "component.png"

		entry = New NodeInfo
		entry.NodeType = NodeType.Profile
		profileNode.Tag = entry

		' Loads the databases for this profile's key, and each one adds a database node that holds
		' its own tables.
		Databases = _ProjectItems.GetDatabases(ProfilePK)
		For Each Database In Databases.Rows
			profileNode.Nodes.Add(CreateDatabaseNode(Database.Item("Database_Name"), Database.Item("Database_PK")))
		Next

		Return profileNode
	End Function

	Private Function CreateDatabaseNode(ByVal DatabaseName As String, ByVal DatabasePK As Integer) As TreeNode
		Dim dbNode As TreeNode
		Dim tableNode As TreeNode
		Dim entry As NodeInfo
		Dim Tables As DataTable
		Dim Table As DataRow

		dbNode = New TreeNode
		dbNode.Text = DatabaseName
		dbNode.ImageKey = "data.png"
		dbNode.SelectedImageKey = "data.png"

		entry = New NodeInfo
		entry.NodeType = NodeType.Database
		dbNode.Tag = entry

		Tables = _ProjectItems.GetTables(DatabasePK)
		For Each Table In Tables.Rows
			tableNode = New TreeNode
			' Table nodes show the schema and name joined by a dot, such as "dbo.Customers".
			tableNode.Text = CStr(Table("Table_Schema")) & "." & CStr(Table("Table_Name"))
			tableNode.ImageKey = "table_sql.png"
			tableNode.SelectedImageKey = "table_sql.png"

			entry = New NodeInfo
			entry.NodeType = NodeType.Table
			' This is the only place a nonzero TablePK can be set, which is how SelectedTablePK
			' gets its value.
			entry.TablePK = Table("Table_PK")
			tableNode.Tag = entry

			dbNode.Nodes.Add(tableNode)
		Next

		Return dbNode
	End Function
#End Region

#Region " Private Node Selection Methods "
	Private Sub SetSelectedInfo()
		' AndAlso skips the Tag cast when nothing is selected. The DirectCast relies on every node
		' carrying a NodeInfo Tag, which the builder methods always provide.
		If ((Not tvTables.SelectedNode Is Nothing) AndAlso (DirectCast(tvTables.SelectedNode.Tag, NodeInfo).NodeType = NodeType.Table)) Then
			_SelectedNodeInfo = DirectCast(tvTables.SelectedNode.Tag, NodeInfo)
			cmdOK.Enabled = True
		Else
			_SelectedNodeInfo = Nothing
			cmdOK.Enabled = False
		End If
	End Sub
#End Region

#Region " Event Handlers "
	Private Sub PartialClassBuilderMetaDataDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		BuildTreeView()
	End Sub

	Private Sub tvTables_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvTables.AfterSelect
		SetSelectedInfo()
	End Sub

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		' Setting DialogResult on a modal form closes it and returns OK to the code that showed
		' it.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
	End Sub
#End Region

End Class
End Namespace
