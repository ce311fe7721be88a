' Drives a dialog that creates or edits one business object mapping record held in ProjectItems
' and lets the user pick its source table from one of several database kinds. The constructor
' either adds a new record or loads an existing one for editing, and the Load handler then fills
' the detail window from that record. Choosing a source through GetSource opens a picker for the
' record's database kind, copies its selection into the record and redraws the detail window
' through SetDetailWindow. OK closes only when the save succeeds, and Cancel undoes pending edits.
' The advanced options are shown by resizing the form, and whether they are open is kept in the
' registry between openings.
Imports VelmeNex.StrataFrame.Data
Imports VelmeNex.StrataFrame.Tools

Namespace AddIns
Public Class PartialClassBuilderBODialog
    ''' <summary>
    ''' Initializes a new instance of the PartialClassBuilderBODialog class.
    ''' </summary>
    ''' <param name="BusinessObjectPK">The primary key for the existing business object mapping, or -1 if creating a new mapping.</param>
    ''' <param name="BusinessObjectName">The name of the business object class.</param>
    Public Sub New(ByVal BusinessObjectPK As Integer, ByVal BusinessObjectName As String, ByVal ProjectsBO As DTEprojectsBO)

        InitializeComponent()

        'HACK: Fix so form comes out the correct height each time
        If Common.IsRunningThemes() Then
            ' The collapsed height depends on whether themes are running: 276 with themes, 270
            ' without.
            _FormMinHeight = 276
        Else
            _FormMinHeight = 270
        End If

        ' Height is set to the opposite of the stored state because ToggleWindowSize below flips
        ' it. A stored true sets the minimum here, then the toggle expands the form to 563 and
        ' writes true back.
        If ShowAdvancedOptionsOnOpen() Then
            'Show extra properties
            Me.Height = _FormMinHeight
        Else
            Me.Height = _FormMaxHeight
        End If

        'call this sub for set position of advance option under form load 
        ToggleWindowSize()

        tdWindow.Items("tdiClass").Value = BusinessObjectName

        ProjectItems.ParentBusinessObject = ProjectsBO
        ' Any negative key, such as -1, means a new mapping. The new record takes the class name
        ' and a file pattern, so a class named Customer gets Customer.Designer.*.
        If BusinessObjectPK < 0 Then
            'Adding new business object
            ProjectItems.Add()
            ProjectItems.pitem_classname = BusinessObjectName

            ProjectItems.pitem_filename = BusinessObjectName & ".Designer.*"
        Else
            'Editing existing business object
            ProjectItems.FillByPrimaryKey(BusinessObjectPK)
            ' Edit puts the loaded record into edit mode, so the Save in cmdOK or the Undo in
            ' cmdCancel acts on it.
            ProjectItems.Edit()
        End If

        'Fill the event option combos from the enum
        Common.BuildDataTableFromEnum(GetType(FieldEventsOptions), SortOrder.Ascending, cboAccessingEvents, New String() {}, True, False, 0)
        ' Each event combo is filled from the same enum, and each keeps its own data source.
        Common.BuildDataTableFromEnum(GetType(FieldEventsOptions), SortOrder.Ascending, cboChangingEvents, New String() {}, True, False, 0)
        Common.BuildDataTableFromEnum(GetType(FieldEventsOptions), SortOrder.Ascending, cboChangedEvents, New String() {}, True, False, 0)

        'Verify that the DB2 provider is available.
        VerifyDB2Provider()

    End Sub

#Region " Handlers "
    ''' <summary>
    ''' Resets every item in the detail window, by index, to the "..." placeholder.
    ''' </summary>
    Private Sub ClearDisplay()
        Dim currentIndex As Integer
        For currentIndex = 0 To tdWindow.Items.Count - 1
            tdWindow.Items(currentIndex).Value = "..."
        Next
    End Sub

    ''' <summary>
    ''' Sends the metadata kind to SetMDSource and every other kind to SetNonMetaDataSource. Only
    ''' Oracle asks that method to swap database and schema.
    ''' </summary>
    Private Sub SetDetailWindow(ByVal DatabaseType As BusinessObjectMapperStructureType, ByVal ChangeTableName As Boolean)
        Select Case DatabaseType
            Case BusinessObjectMapperStructureType.DatabaseDeploymentToolkit
                SetMDSource(ChangeTableName)
            Case BusinessObjectMapperStructureType.Oracle
                SetNonMetaDataSource(ChangeTableName, True)
            Case Else
                SetNonMetaDataSource(ChangeTableName, False)
        End Select
    End Sub

    Private Sub GetSource()
        Dim metaPartial As PartialClassBuilderMetaDataDialog
        Dim sqlPartial As PartialClassBuilderSqlDialog
        Dim db2Partial As PartialClassBuilderDb2Dialog
        Dim oraclePartial As PartialClassBuilderOracleDialog
        Dim oleDbPartial As PartialClassBuilderOleDbDialog

        ' A structure type with no matching case does nothing. Each picker is disposed once it
        ' closes, whether or not the user confirmed.
        Select Case ProjectItems.pitem_structuretype
            Case BusinessObjectMapperStructureType.DatabaseDeploymentToolkit
                ' The metadata picker takes the whole record instead of a connection string and
                ' returns only a table key. SetMDSource then resolves that key through
                ' GetProfileInfo.
                metaPartial = New PartialClassBuilderMetaDataDialog(ProjectItems)
                If metaPartial.ShowDialog = DialogResult.OK Then
                    ProjectItems.pitem_mdtablepk = metaPartial.SelectedTablePK
                    SetDetailWindow(BusinessObjectMapperStructureType.DatabaseDeploymentToolkit, True)
                End If
                metaPartial.Dispose()
            Case BusinessObjectMapperStructureType.OLEDB
                oleDbPartial = New PartialClassBuilderOleDbDialog(ProjectItems.GetConnectionString)
                If oleDbPartial.ShowDialog = DialogResult.OK Then
                    ProjectItems.pitem_sfdatabase = oleDbPartial.SelectedDatabase
                    ProjectItems.pitem_sftable = oleDbPartial.SelectedTableName
                    ProjectItems.pitem_tablename = oleDbPartial.SelectedTableName
                    ProjectItems.pitem_tableschema = oleDbPartial.SelectedSchema

                    SetDetailWindow(BusinessObjectMapperStructureType.OLEDB, True)
                End If
                oleDbPartial.Dispose()

            Case BusinessObjectMapperStructureType.Oracle
                oraclePartial = New PartialClassBuilderOracleDialog(ProjectItems.GetConnectionString)
                If oraclePartial.ShowDialog = DialogResult.OK Then
                    ProjectItems.pitem_sfdatabase = oraclePartial.SelectedDatabase
                    ProjectItems.pitem_sftable = oraclePartial.SelectedTableName
                    ProjectItems.pitem_tablename = oraclePartial.SelectedTableName
                    ' For Oracle the selected database also fills the schema field, which
                    ' SetNonMetaDataSource then shows under Schema.
                    ProjectItems.pitem_tableschema = oraclePartial.SelectedDatabase

                    SetDetailWindow(BusinessObjectMapperStructureType.Oracle, True)
                End If
                oraclePartial.Dispose()
            Case BusinessObjectMapperStructureType.SqlServer ' SQL Server
                sqlPartial = New PartialClassBuilderSqlDialog(ProjectItems.GetConnectionString)
                If sqlPartial.ShowDialog = DialogResult.OK Then
                    ProjectItems.pitem_sfdatabase = sqlPartial.SelectedDatabase
                    ProjectItems.pitem_sftable = sqlPartial.SelectedTableName
                    ProjectItems.pitem_tablename = sqlPartial.SelectedTableName
                    ProjectItems.pitem_tableschema = sqlPartial.SelectedSchema

                    SetDetailWindow(BusinessObjectMapperStructureType.SqlServer, True)
                End If
                sqlPartial.Dispose()
            Case BusinessObjectMapperStructureType.Db2
                db2Partial = New PartialClassBuilderDb2Dialog(ProjectItems.GetConnectionString)
                If db2Partial.ShowDialog = DialogResult.OK Then
                    ProjectItems.pitem_sfdatabase = db2Partial.SelectedDatabase
                    ProjectItems.pitem_sftable = db2Partial.SelectedTableName
                    ProjectItems.pitem_tablename = db2Partial.SelectedTableName
                    ProjectItems.pitem_tableschema = db2Partial.SelectedSchema

                    SetDetailWindow(BusinessObjectMapperStructureType.Db2, True)
                End If
                db2Partial.Dispose()
        End Select
    End Sub

    ''' <summary>
    ''' Fills the detail window from the record's fields. When ChangeTableName is set, it also
    ''' copies the chosen database and table into the names the record keeps.
    ''' </summary>
    Private Sub SetNonMetaDataSource(ByVal ChangeTableName As Boolean, ByVal IsOracle As Boolean)
        tdWindow.Items("tdiDatabase").Value = ProjectItems.pitem_sfdatabase
        tdWindow.Items("tdiTable").Value = ProjectItems.pitem_sftable
        tdWindow.Items("tdiProfile").Value = "..."
        tdWindow.Items("tdiSchema").Value = ProjectItems.pitem_tableschema

        If IsOracle Then
            'HACK: Oracle does not fit the database.table.schema model.
            'Instead, we need to swap database and schema.
            tdWindow.Items("tdiDatabase").Value = "N/A"
            tdWindow.Items("tdiSchema").Value = ProjectItems.pitem_sfdatabase
        End If

        ' Load passes False so that opening the dialog shows the stored source without overwriting
        ' the record's database or table name. GetSource passes True after a new pick.
        If ChangeTableName = True Then
            ProjectItems.pitem_database = ProjectItems.pitem_sfdatabase
            ProjectItems.pitem_tablename = ProjectItems.pitem_sftable
        End If

        ProjectItems.Refresh()
    End Sub

    ''' <summary>
    ''' Reads only the first row of GetProfileInfo, so that call must return at least one row or the
    ''' Rows(0) lookups throw.
    ''' </summary>
    Private Sub SetMDSource(ByVal ChangeTableName As Boolean)
        Dim tableSchema As String = String.Empty
        Dim profileInfo As DataTable

        'Get the table info...
        profileInfo = ProjectItems.GetProfileInfo

        'Set window items
        tdWindow.Items("tdiProfile").Value = profileInfo.Rows(0).Item("Profile_Name")
        tdWindow.Items("tdiDatabase").Value = profileInfo.Rows(0).Item("Database_Name")
        tdWindow.Items("tdiTable").Value = profileInfo.Rows(0).Item("Table_Name")
        tdWindow.Items("tdiSchema").Value = profileInfo.Rows(0).Item("Table_Schema")

        'Set values on business object
        If ChangeTableName = True Then
            ' Profile values are written back only after a new pick, the same rule
            ' SetNonMetaDataSource follows.
            ProjectItems.pitem_tablename = profileInfo.Rows(0).Item("Table_Name")
            ProjectItems.pitem_database = profileInfo.Rows(0).Item("Database_Name")
            ProjectItems.pitem_tableschema = profileInfo.Rows(0).Item("Table_Schema")
        End If

        ProjectItems.Refresh()
    End Sub

    Private Sub VerifyDB2Provider()
        'The DB2 option is only available when the DB2 client assembly can be loaded.
        Dim dll As System.Reflection.Assembly

        ' Any failure to load the client assembly counts as the provider being absent.
        Try
            dll = System.Reflection.Assembly.Load("VelmeNex StrataFrame DB2 Client, Version=1.6.0.0, Culture=neutral,PublicKeyToken=99fe9917f71608a7")
        Catch ex As Exception
            dll = Nothing
        End Try

        ' The DB2 option stays enabled only when the assembly loaded.
        opDB2.Enabled = Not (dll Is Nothing)
    End Sub

#End Region

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Undo discards pending edits to the record before the dialog reports Cancel.
        Me.Undo()
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' On any result other than Success the dialog stays open, so the user can correct the data
        ' and try again.
        If Me.Save() = SaveUndoResult.Success Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub cmdSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSource.Click
        GetSource()
    End Sub

    Private Sub PartialClassBuilderBODialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only a record with a positive key has a stored source to show. New records leave the
        ' detail window as it was.
        If ProjectItems.pitem_pk > 0 Then
            Select Case CType(ProjectItems.pitem_structuretype, BusinessObjectMapperStructureType)
                Case BusinessObjectMapperStructureType.DatabaseDeploymentToolkit
                    SetMDSource(False)
                Case BusinessObjectMapperStructureType.Oracle
                    SetNonMetaDataSource(False, True)
                Case Else
                    SetNonMetaDataSource(False, False)
            End Select
        End If

        ' A missing license flag reads as False, so RadioButton1 is disabled unless the flag is
        ' present and true.
        If Licensing.LicenseInfo.GetBoolean("StrataFrame_IsDdtActivated", False) = False Then
            Me.RadioButton1.Enabled = False
        End If
    End Sub

    Private Sub lnkAdvanced_LinkClicked(ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
            Handles lnkAdvanced.LinkClicked

        ToggleWindowSize()

    End Sub

    ''' <summary>
    ''' Compares exactly against the minimum, so any other height, including the maximum, collapses
    ''' the form. Each toggle also saves the new state for the next opening.
    ''' </summary>
    Private Sub ToggleWindowSize()
        If Me.Height = _FormMinHeight Then
            Me.Height = _FormMaxHeight
            lnkAdvanced.Text = "< Hide Advanced Options"
            SaveFormStateToRegistry(True)
        Else
            Me.Height = _FormMinHeight
            lnkAdvanced.Text = "Show Advanced Options >"
            SaveFormStateToRegistry(False)
        End If

        ' Recentres the form after its height changes, so it stays centred on its parent.
        MyBase.CenterToParent()
    End Sub

    Private Sub SaveFormStateToRegistry(ByVal ShowOptions As Boolean)
        Dim RegKey As Microsoft.Win32.RegistryKey

        RegKey = GetMapperRegistryKey()
        ' CInt(True) in Visual Basic is -1, so an open state is stored as the DWORD -1.
        ' ShowAdvancedOptionsOnOpen treats any nonzero value as true.
        RegKey.SetValue("ShowAdvancedOptionsOnOpen", CInt(ShowOptions), Microsoft.Win32.RegistryValueKind.DWord)
        RegKey.Close()
    End Sub

    Private Function ShowAdvancedOptionsOnOpen() As Boolean
        Dim RegValue As Integer = 0
        Dim RegKey As Microsoft.Win32.RegistryKey

        RegKey = GetMapperRegistryKey()
        ' A missing value defaults to 0, so a first run opens with the options hidden.
        RegValue = RegKey.GetValue("ShowAdvancedOptionsOnOpen", 0)
        RegKey.Close()

        Return (RegValue <> 0)
    End Function

    ''' <summary>
    ''' The constructor replaces this starting value according to the theme state before any height
    ''' comparison runs.
    ''' </summary>
    Private _FormMinHeight As Integer = 276
    Private _FormMaxHeight As Integer = 563
    ''' <summary>
    ''' Returns a writable Mapper key, creating it under LocalMachine if it is absent. When access
    ''' is denied by a security or authorization error, it uses CurrentUser instead. Callers close
    ''' the key.
    ''' </summary>
    Private Function GetMapperRegistryKey() As Microsoft.Win32.RegistryKey
        Dim RegKey As Microsoft.Win32.RegistryKey

        Try
            RegKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\VelmeNex\Mapper", True)
            If RegKey Is Nothing Then
                RegKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\VelmeNex\Mapper")
            End If
        Catch ex As Exception When TypeOf ex Is System.Security.SecurityException OrElse TypeOf ex Is UnauthorizedAccessException
            RegKey = My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\VelmeNex\Mapper")
        End Try
        Return RegKey
    End Function

    Private Sub chkOverridePK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOverridePK.CheckedChanged
        ' The field picker can be opened only while the override box is checked.
        cmdOverridePK.Enabled = chkOverridePK.Checked
    End Sub

    Private Sub cmdOverridePK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOverridePK.Click
        Dim selectDialog As PartialClassBuilderOverridePkDialog

        selectDialog = New PartialClassBuilderOverridePkDialog(ProjectItems)

        ' Finally disposes the picker even if ShowDialog throws. The selected fields reach
        ' txtOverridePK only on OK.
        Try
            If selectDialog.ShowDialog() = DialogResult.OK Then
                txtOverridePK.Text = selectDialog.SelectedFields
            End If
        Finally
            selectDialog.Dispose()
        End Try
    End Sub
End Class
End Namespace
