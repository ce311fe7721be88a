' Lets the user choose a stored project record to link with a project path, and lets them add,
' edit or delete those records. On load the list is filled from the projects business object, each
' item's Tag carrying its primary key. Selection changes copy that key into _ProjectPK, which OK
' and double-click pass to OpenProject. OpenProject updates or creates the link row for the path,
' saves, and on success sets DialogResult to OK, closing the modal form.
Imports System
Imports System.Windows.Forms
Imports VelmeNex.StrataFrame.Application
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.Data
Imports VelmeNex.StrataFrame.Logging
Imports VelmeNex.StrataFrame.Utility

Namespace AddIns
Public Class PartialClassBuilderProjectPicker

    ''' <summary>
    ''' Starts as the key passed to the constructor, so the Activated handler can preselect it, and
    ''' afterwards follows the list selection.
    ''' </summary>
    Private _ProjectPK As Integer
    Private _ProjectFullName As String

    Public Sub New(ByVal ProjectFullName As String, ByVal ProjectPK As Integer)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ProjectPK = ProjectPK
        _ProjectFullName = ProjectFullName

    End Sub

    Private Sub AddProject()
        ' -1 makes the dialog start a new record; after OK its ProjectPK is linked at once through
        ' OpenProject.
        Dim myForm As PartialClassBuilderProjectDialog = New PartialClassBuilderProjectDialog(-1)

        If myForm.ShowDialog() = DialogResult.OK Then

            OpenProject(myForm.ProjectPK)

        End If
        myForm.Close()
        myForm.Dispose()
    End Sub

    Private Sub DeleteProject(ByVal PK As Integer)
        ' Delete the selected project.
        Projects.FillByPrimaryKey(PK)
        ' The list is refreshed only when at least one row was reported deleted.
        If Projects.DeleteCurrentRow(False) > 0 Then
            PopulateList()
        End If
    End Sub

    Private Sub EditProject(ByVal PK As Integer)
        Dim myForm As PartialClassBuilderProjectDialog = New PartialClassBuilderProjectDialog(PK)

        If myForm.ShowDialog() = DialogResult.OK Then
            PopulateList()
        End If
        myForm.Close()
        myForm.Dispose()
    End Sub

    Private Sub SetButtonsEnabled()
        ' Edit, Delete and OK all need a selected item, since their handlers read
        ' SelectedItems(0).
        Dim bolEnabled As Boolean = (lvProjects.SelectedItems.Count > 0)

        cmdEdit.Enabled = bolEnabled
        cmdDelete.Enabled = bolEnabled
        cmdOK.Enabled = bolEnabled
    End Sub

    Private Sub SetProjectPK()
        ' When the selection is cleared the previous key is kept, not reset.
        If lvProjects.SelectedItems.Count > 0 Then
            _ProjectPK = CType(lvProjects.SelectedItems(0).Tag, Integer)
        End If
    End Sub

    Private Sub SetSelectedProject()
        ' Keys of zero or less select nothing, for example when the constructor received 0.
        If _ProjectPK > 0 Then
            For Each Item As ListViewItem In lvProjects.Items
                If CType(Item.Tag, Integer) = _ProjectPK Then
                    Item.Selected = True
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub PopulateList()
        Dim colProjects As New DTEprojectsBO()
        colProjects.GetAll()

        lvProjects.Items.Clear()

        If colProjects.MoveFirst() Then

            Do
                Dim Item As New ListViewItem
                ' The item's own text stays empty, so the name shows in the second column.
                Item.SubItems.Add(colProjects.proj_name)
                Item.ImageIndex = 0
                Item.Tag = colProjects.proj_pk

                lvProjects.Items.Add(Item)

            Loop While colProjects.MoveNext()
        End If
    End Sub

    Private Sub OpenProject(ByVal ProjectPrimaryKey As Integer)

        Try
            ' Fills the link rows matching either the path or the key; an existing row is
            ' repointed, otherwise a new one is stamped with this computer's name.
            ComputerTie.FillByProjectNameOrPK(_ProjectFullName, ProjectPrimaryKey)
            If ComputerTie.Count > 0 Then
                ComputerTie.pct_fullprojectpath = _ProjectFullName
                ComputerTie.pct_proj_pk = ProjectPrimaryKey
            Else
                ComputerTie.NewRow()
                ComputerTie.pct_proj_pk = ProjectPrimaryKey
                ComputerTie.pct_fullprojectpath = _ProjectFullName
                ComputerTie.pct_computername = My.Computer.Name
            End If

            ' Only a successful save closes the form with OK; on any other result it stays open.
            If Me.Save() = SaveUndoResult.Success Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            Try
                ' Falls back to a plain message box if the exception dialog itself throws.
                Application.StrataFrameApplication.ShowRedExceptionDialog(ex)
            Catch ex2 As Exception
                MsgBox(ex2.Message)
            End Try
        End Try

    End Sub

#Region " Event Handlers "

    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        AddProject()
        SetButtonsEnabled()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        EditProject(CType(lvProjects.SelectedItems(0).Tag, Integer))
        SetButtonsEnabled()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        DeleteProject(CType(lvProjects.SelectedItems(0).Tag, Integer))
        SetButtonsEnabled()
    End Sub

    Private Sub lvProjects_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvProjects.DoubleClick
        If lvProjects.SelectedItems.Count > 0 Then
            ' Uses the key stored by the last selection change, not the clicked item directly.
            OpenProject(_ProjectPK)
        End If
    End Sub

    Private Sub lvProjects_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvProjects.SelectedIndexChanged
        SetButtonsEnabled()

        SetProjectPK()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        OpenProject(Me._ProjectPK)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub PartialClassBuilderProjectPicker_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs on every activation, so the initial key is reselected whenever the form regains
        ' focus.
        SetSelectedProject()
    End Sub

#End Region

    Private Sub PartialClassBuilderProjectPicker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateList()

    End Sub
End Class
End Namespace
