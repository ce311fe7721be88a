' Shows a modal form where the user picks three business object types, each from a combo box
' listing every type that ExtensibilityBasics.GetAvailableBusinessObjects returns, and exposes the
' chosen full type names through three read-only properties. On load, PopulateLists builds one
' two-column table of full names and binds a separate copy of it to each combo box. OK closes the
' form with an OK result only when all three selections are non-blank; otherwise a message is
' shown and the form stays open. Callers should read the properties only after ShowDialog returns
' OK.
Imports VelmeNex.StrataFrame.Extensibility

Namespace AddIns.Wizards

''' <summary>
''' The dialog that is used for the Link Table Code Wizard
''' </summary>
Public Class LinkBusinessLayerDialog

#Region " Properties - Public "
    ''' <summary>
    ''' Gets the type selected for Table 1
    ''' </summary>
    Public ReadOnly Property Table1Type() As String
        Get
            ' The combo text equals the full type name because the display and value columns hold
            ' the same string.
            Return cboTable1.Text
        End Get
    End Property

    ''' <summary>
    ''' Gets the type selected for Table 2
    ''' </summary>
    Public ReadOnly Property Table2Type() As String
        Get
            Return cboTable2.Text
        End Get
    End Property

    ''' <summary>
    ''' Gets the type selected for TableLink
    ''' </summary>
    Public ReadOnly Property TableLinkType() As String
        Get
            Return cboTableLink.Text
        End Get
    End Property

#End Region

#Region " Private Methods "

    Private Sub PopulateLists()
        Dim tableTypes As New DataTable
        Dim tabTypes() As Type
        Dim row As DataRow

        ' Only the FullName of each returned type is used, so the list holds plain strings rather
        ' than Type objects.
        tabTypes = ExtensibilityBasics.GetAvailableBusinessObjects(True, GetService(GetType(IServiceProvider)))

        tableTypes.Columns.Add("disp", GetType(String))
        tableTypes.Columns.Add("value", GetType(String))

        For Each tabType As Type In tabTypes
            row = tableTypes.NewRow
            row("disp") = tabType.FullName
            row("value") = tabType.FullName

            tableTypes.Rows.Add(row)
        Next

        cboTable1.DisplayMember = "disp"
        cboTable1.ValueMember = "value"
        ' Each combo box gets its own copy because controls bound to one shared table share a
        ' position, so picking in one box would change the other two.
        cboTable1.DataSource = tableTypes.Copy

        cboTable2.DisplayMember = "disp"
        cboTable2.ValueMember = "value"
        cboTable2.DataSource = tableTypes.Copy

        cboTableLink.DisplayMember = "disp"
        cboTableLink.ValueMember = "value"
        cboTableLink.DataSource = tableTypes.Copy
    End Sub

    Private Function ValidateSelections() As Boolean
        Dim allGood As Boolean = True

        ' Trimming makes a whitespace-only entry count as empty: "  " trims to length 0, which
        ' fails the check.
        If cboTable1.Text.Trim.Length < 1 Then allGood = False
        If cboTable2.Text.Trim.Length < 1 Then allGood = False
        If cboTableLink.Text.Trim.Length < 1 Then allGood = False

        Return allGood
    End Function

#End Region

#Region " Event Handlers "
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If ValidateSelections() Then
            ' If we passed validation, then set our dialog result.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            ' DialogResult is left unset here, so the form stays open and the user can correct the
            ' selections.
            MsgBox("You must select values for all 3 table types.", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub LinkBusinessLayerDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateLists()
    End Sub

#End Region

End Class

End Namespace
