' Presents a searchable dialog for picking a type name. The first search loads the available type
' names once, behind a wait window, and caches them in _AvailableClasses. Each search filters that
' cache by a case-insensitive substring, adds one row per distinct tag, and sorts the rows by
' display name. Selecting a row copies its Tag into _SelectedValue, which the caller reads through
' SelectedValue once the dialog closes. OK and a double-click on a selected row return
' DialogResult.OK, and Cancel returns Cancel.
Namespace AddIns
Public Class PartialClassTypeFinder
    Inherits VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm

#Region "Declarations"
    Private _SelectedValue As String
    ''' <summary>
    ''' Sorts rows by column 1 (the converted type name) ascending. Column clicks change its sort
    ''' settings, and each search replaces it with a new sorter.
    ''' </summary>
    Private _Sorter As New VelmeNex.StrataFrame.UI.Windows.Forms.ListViewColumnSorter(SortOrder.Ascending, 1)
    ''' <summary>
    ''' Set after the first search, so the type list is loaded only once per form instance.
    ''' </summary>
    Private _TypesFound As Boolean = False
    ''' <summary>
    ''' Cache of every type name from GetAvailableTypes, which searches filter instead of reloading.
    ''' </summary>
    Private _AvailableClasses As New List(Of String)

#Region "Enums"
    ''' <summary>
    ''' Member values double as image indexes and as the column 3 sort key: StrataFrame = 0, Other =
    ''' 1, Microsoft = 2.
    ''' </summary>
    Private Enum AssemblyType
        StrataFrame
        Other
        Microsoft
    End Enum
#End Region

#End Region 'Declarations

#Region "Properties"
    ''' <summary>
    ''' Keeps the value passed to the constructor until a row selection changes it.
    ''' </summary>
    Public Property SelectedValue() As String
        Get
            Return _SelectedValue
        End Get
        Set(ByVal value As String)
            _SelectedValue = value
        End Set
    End Property
#End Region 'Properties

#Region "Constructor"
    Public Sub New(ByVal Value As String)
        ' This method call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _SelectedValue = Value
    End Sub
#End Region 'Constructor

#Region "EventHandlers"
    Private Sub txtSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyUp
        ' Enter runs a search and does not confirm the dialog.
        If e.KeyCode = Keys.Enter Then
            SearchForTypes()
        End If
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        SearchForTypes()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Setting DialogResult on a modal form closes it with that result.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub lvEnums_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvEnums.ColumnClick
        ' Column 0 shows only an icon, so clicking it sorts by column 3 instead, the numeric
        ' category, which groups StrataFrame, Other and Microsoft rows.
        If e.Column = 0 Then
            _Sorter.SetSort(SortOrder.Ascending, 3)
        Else
            _Sorter.SetSort(SortOrder.Ascending, e.Column)
        End If

        lvEnums.ListViewItemSorter = _Sorter
        lvEnums.Sort()
    End Sub

    Private Sub lvEnums_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvEnums.DoubleClick
        ' Double-clicking empty space does nothing, so OK is returned only when a row is selected.
        If lvEnums.SelectedItems.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub lvEnums_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvEnums.SelectedIndexChanged
        If lvEnums.SelectedIndices.Count > 0 Then
            ' The Tag holds the type name built in SearchForTypes, not the displayed text.
            _SelectedValue = lvEnums.SelectedItems(0).Tag
        Else
            ' Clearing the selection empties the value, so OK with nothing selected yields an
            ' empty string.
            _SelectedValue = ""
        End If
    End Sub

    Private Sub PartialClassTypeFinder_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the wait window used while loading and searching.
        _WaitWindow.Dispose()
    End Sub
#End Region 'EventHandlers

#Region "Methods"
    Private Function GetAvailableTypes() As String()
        ' The wait window covers the load, which runs only on the first search.
        _WaitWindow.ShowWaitWindow("Compiling list of available types...")
        Dim retval As String() = Extensibility.ExtensibilityBasics.GetAvailableTypes(True, False)
        _WaitWindow.HideWaitWindow()
        Return retval
    End Function

    Private Sub SearchForTypes()
        Dim TotalFound As Integer = 0
        Dim item As ListViewItem
        Dim AssemblyType As PartialClassTypeFinder.AssemblyType
        Dim Searchstring As String = txtSearch.Text
        Dim c As New VelmeNex.StrataFrame.Extensibility.SystemTypeStringConverter
        Dim searchValue As String
        Dim position As Integer
        Dim addedTags As New Dictionary(Of String, Boolean)

        ' An empty search is rejected before the type list is loaded.
        If txtSearch.Text.Length = 0 Then
            MsgBox("Please enter a search string.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Invalid Search String")
            Exit Sub
        End If

        If _TypesFound = False Then
            _AvailableClasses.AddRange(GetAvailableTypes)
            _TypesFound = True
        End If


        ' BeginUpdate and SuspendLayout stop redrawing while the list is cleared and refilled, and
        ' both are undone after sorting.
        lvEnums.BeginUpdate()
        lvEnums.SuspendLayout()
        lvEnums.Items.Clear()

        _WaitWindow.ShowWaitWindow("Searching...", "Checking Assemblies", VelmeNex.StrataFrame.Messaging.MessagingCardinalPosition.Center)
        lblResults.Text = "Searching..."

        For Each searchValue In _AvailableClasses
            ' Case-insensitive substring match, so "file" matches "System.IO.File".
            If searchValue.ToLower.Contains(Searchstring.ToLower) Then
                AssemblyType = GetAssemblyType(searchValue)
                item = New ListViewItem("")
                item.ImageIndex = AssemblyType
                ' Column 2 takes the part before the last dot. With no dot, LastIndexOf returns -1
                ' and Math.Max turns it into 0, so the column is empty rather than Substring
                ' throwing. For "System.IO.File", position is 9 and the column reads "System.IO".
                position = searchValue.LastIndexOf("."c)

                item.SubItems.Add(c.ConvertToString(searchValue))
                item.SubItems.Add(searchValue.Substring(0, Math.Max(position, 0)))
                ' Stored as text so the sorter can order rows by category when column 0 is
                ' clicked.
                item.SubItems.Add(CInt(AssemblyType).ToString())

                ' For names containing "+", the tag is everything up to and including the last
                ' dot, followed by the converted name.
                If searchValue.Contains("+") Then
                    searchValue = searchValue.Substring(0, searchValue.LastIndexOf(".") + 1) + c.ConvertToString(searchValue)
                End If

                ' Tags are keys in addedTags, so a match whose tag was already added is not listed
                ' twice.
                item.Tag = searchValue
                'Make sure it isn't there
                If Not addedTags.ContainsKey(searchValue) Then
                    addedTags.Add(searchValue, True)
                    lvEnums.Items.Add(item)
                End If

                ' Counts every match, including rows skipped as duplicates, so the reported total
                ' can exceed the visible rows.
                TotalFound += 1
            End If
        Next

        _WaitWindow.HideWaitWindow()

        ' A fresh sorter restores name order and discards any column the user clicked earlier.
        _Sorter = New VelmeNex.StrataFrame.UI.Windows.Forms.ListViewColumnSorter(SortOrder.Ascending, 1)
        lvEnums.ListViewItemSorter = _Sorter
        lvEnums.Sort()

        lvEnums.EndUpdate()
        lvEnums.ResumeLayout()

        If (TotalFound > 0) Then
            lblResults.Text = TotalFound.ToString() & " results found"
        Else
            lblResults.Text = "No types match your search criteria"
        End If
    End Sub

    Private Function GetAssemblyType(ByVal TypeToCheck As String) As AssemblyType
        Dim retval As AssemblyType
        Dim typeName As String

        ' Names that match none of the checks below stay Other.
        retval = AssemblyType.Other
        ' Lowercasing makes every check case-insensitive. The checks run in order and the first
        ' hit wins, so a name containing both "strataframe" and "microsoft" is StrataFrame.
        ' "system" and "envdte" must start the name, so "MySystem.Foo" stays Other while
        ' "System.String" is Microsoft.
        typeName = TypeToCheck.ToLower()

        'Run a special check
        If typeName.Contains("strataframe") Then
            retval = AssemblyType.StrataFrame
        Else
            If typeName.Contains("microsoft") Then
                retval = AssemblyType.Microsoft
            Else
                If typeName.StartsWith("system") Then
                    retval = AssemblyType.Microsoft
                Else
                    If typeName.StartsWith("envdte") Then
                        retval = AssemblyType.Microsoft
                    Else
                        If typeName.Contains("mscorlib") Then
                            retval = AssemblyType.Microsoft
                        End If
                    End If
                End If
            End If
        End If


        Return retval
    End Function
#End Region 'Methods


End Class
End Namespace
