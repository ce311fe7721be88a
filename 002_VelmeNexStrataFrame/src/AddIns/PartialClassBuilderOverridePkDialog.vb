' Lists the fields of the given project item in a tree and lets the user mark the ones to use as
' primary key, returning them as a comma-separated string. The constructor fills the tree from
' PartialClassBuilderDialog.BuildFieldsCollection. Each node's StateImageIndex records the mark, 1
' for chosen and 0 otherwise, and fields that are already primary keys start chosen.
Imports System.Text
Imports VelmeNex.StrataFrame.Business.Builders

Namespace AddIns
Public Class PartialClassBuilderOverridePkDialog
    Inherits VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm

    Public Sub New(ByVal ProjectItem As DTEproject_itemsBO)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        BuildTreeView(ProjectItem)

    End Sub

    ''' <summary>
    ''' Rebuilt on every read, so it reflects the marks at that moment.
    ''' </summary>
    Public ReadOnly Property SelectedFields() As String
        Get
            Return CreateSelectedString()
        End Get
    End Property

    Private Sub BuildTreeView(ByVal ProjectItem As DTEproject_itemsBO)

        Dim nodFieldItem As TreeNode

        For Each eleFieldInfo As PartialClassBuilderFieldInfo In PartialClassBuilderDialog.BuildFieldsCollection(ProjectItem, True)

            nodFieldItem = New TreeNode(eleFieldInfo.Name)

            If eleFieldInfo.IsPrimaryKey Then
                nodFieldItem.ImageKey = "key1.png"
                nodFieldItem.StateImageIndex = 1
            Else
                nodFieldItem.ImageKey = "element.png"
                nodFieldItem.StateImageIndex = 0
            End If
            nodFieldItem.SelectedImageKey = nodFieldItem.ImageKey
            tvFields.Nodes.Add(nodFieldItem)

        Next


    End Sub

    Private Function CreateSelectedString() As String

        Dim strItems As StringBuilder = New StringBuilder(256)

        For Each nodFieldItem As TreeNode In tvFields.Nodes
            ' Only the state index decides inclusion, not the key image.
            If nodFieldItem.StateImageIndex = 1 Then
                strItems.Append(nodFieldItem.Text)
                strItems.Append(", ")
            End If
        Next

        ' Removes the trailing ", ", e.g. "OrderId, LineNo, " becomes "OrderId, LineNo"; with
        ' nothing marked the result is an empty string.
        If strItems.Length > 0 Then
            strItems.Length -= 2
        End If

        Return strItems.ToString

    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
End Namespace
