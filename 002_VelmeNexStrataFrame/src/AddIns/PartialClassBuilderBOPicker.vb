' Lets the user pick one business object record from a supplied DTEproject_itemsBO and renames it
' to a supplied class name. The constructor stores the business object and the new name, and the
' Load handler fills the list view from its rows, storing each row's pitem_pk in the item's Tag.
' Changing the selection enables OK and records the chosen key. OK seeks to that key, rewrites the
' class and file names, saves, and closes with OK only when the save succeeds.
Imports VelmeNex.StrataFrame.Data

Namespace AddIns
Public Class PartialClassBuilderBOPicker

    Private _OrphanedBOs As DTEproject_itemsBO

    Private Sub SetButtonsEnabled()
        ' OK stays disabled while nothing is selected, so cmdOK_Click only runs after a key has
        ' been recorded.
        Dim Enabled As Boolean = lvBOs.SelectedItems.Count > 0
        cmdOK.Enabled = Enabled
    End Sub

    Private Sub SetBusinessObjectPK()
        If lvBOs.SelectedItems.Count > 0 Then
            ' Only the first selected item counts, and its Tag holds the pitem_pk value that
            ' PopulateList stored. Clearing the selection keeps the previous key, but OK is
            ' disabled then.
            _SelectedPK = CType(lvBOs.SelectedItems(0).Tag, Integer)
        End If
    End Sub

    Private Sub PopulateList()

        Dim newItem As ListViewItem

        ' MoveFirst returns False when there are no rows, which leaves the list empty. The
        ' Do...Loop While shape adds the current row before MoveNext is tested.
        If _OrphanedBOs.MoveFirst() Then

            Do
                newItem = New ListViewItem
                ' The item's own text is left empty and the class name is added as a subitem, so
                ' it shows in the second column.
                newItem.SubItems.Add(_OrphanedBOs.pitem_classname)
                newItem.ImageIndex = 0
                newItem.Tag = _OrphanedBOs.pitem_pk


                lvBOs.Items.Add(newItem)
            Loop While _OrphanedBOs.MoveNext

        End If
    End Sub

    Private _SelectedPK As Integer
    Private _NewClassName As String

    Private Sub lvProjects_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvBOs.SelectedIndexChanged
        SetButtonsEnabled()
        SetBusinessObjectPK()
    End Sub
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Edits apply to the current row, so seeking to the picked key must come before the field
        ' assignments.
        _OrphanedBOs.SeekToPrimaryKey(New Object() {_SelectedPK})


        _OrphanedBOs.pitem_classname = _NewClassName
        ' For a new class name "Customer" this stores "Customer.Designer.*".
        _OrphanedBOs.pitem_filename = _NewClassName & ".Designer.*"

        Dim result As SaveUndoResult = _OrphanedBOs.Save()
        ' On any other save result DialogResult stays unset and the dialog remains open.
        If result = SaveUndoResult.Success Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub PartialClassBuilderBOPicker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateList()
    End Sub

    Public Sub New(ByVal OrphanedBOs As DTEproject_itemsBO, ByVal NewClassName As String)
        InitializeComponent()

        _OrphanedBOs = OrphanedBOs

        _NewClassName = NewClassName

    End Sub
End Class
End Namespace
