' Windows Forms dialog that collects a connection string, object name, SQL table name and a
' read-only flag, and exposes them as read-only properties. The connection string is remembered
' across uses under a fixed key in the DTE Globals store. Load restores the saved value, and
' Create saves it and closes the dialog with OK.
Namespace AddIns
Public Class DataRowWrapperDialog

    Public ReadOnly Property ConnectionString() As String
        Get
            Return Me.txtConnectionString.Text
        End Get
    End Property

    Public ReadOnly Property DataRowObjectName() As String
        Get
            Return Me.txtDrObjectName.Text
        End Get
    End Property

    Public ReadOnly Property TableName() As String
        Get
            Return Me.txtSqlTable.Text
        End Get
    End Property

    Public ReadOnly Property MakeReadOnly() As Boolean
        Get
            Return Me.chkReadOnly.Checked
        End Get
    End Property

    ''' <summary>
    ''' Host automation object passed to the constructor; it is used only for the Globals store that
    ''' holds the saved connection string.
    ''' </summary>
    Dim _Dte As EnvDTE80.DTE2

    Public Sub New(ByVal DteObject As EnvDTE80.DTE2)
        InitializeComponent()
        _Dte = DteObject
    End Sub

    Private Sub DataRowWrapperDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If _Dte.Globals.VariableExists("DataRowWrapper_ConnectionString") Then
            txtConnectionString.Text = CType(_Dte.Globals.VariableValue("DataRowWrapper_ConnectionString"), String)
        End If

    End Sub

    Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        ' The value is stored before DialogResult is set, because setting DialogResult on a modal
        ' form closes it.
        _Dte.Globals.VariableValue("DataRowWrapper_ConnectionString") = txtConnectionString.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
End Namespace
