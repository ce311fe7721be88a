' Loads, creates and deletes exception rows keyed by a project item primary key and a field name.
' Callers fill the object with either every row for one item or the single row for one item and
' field, and the single-row path leaves that row ready for changes, adding it when absent.
' Deletion runs its own SQL on the same pair of keys. Rule checking rejects a non-empty data type
' that fails the add-in variable-name test.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.Data
Imports VelmeNex.StrataFrame.UI.Windows.Forms

Namespace AddIns

Partial Public Class DTEproject_item_exceptionsBO
    Inherits BusinessLayer

#Region "Methods - Public"

    Public Sub GetExceptionsForProjectItem(ByVal ProjectItemPK As Integer)

        Dim oCommand As New SqlCommand

        oCommand.CommandText = "SELECT * FROM " & TableNameAndSchema & _
            " WHERE piex_pitem_pk = @pitem_pk"

        oCommand.Parameters.Add("@pitem_pk", SqlDbType.Int)
        oCommand.Parameters("@pitem_pk").Value = ProjectItemPK

        FillDataTable(oCommand)

    End Sub

    Public Sub GetOrCreateException(ByVal ProjectItemPK As Integer, _
       ByVal FieldName As String)

        Dim oCommand As New SqlCommand

        oCommand.CommandText = "SELECT * FROM " & TableNameAndSchema & _
            " WHERE piex_pitem_pk = @pitem_pk " & _
            " AND piex_fieldname = @piex_fieldname"

        oCommand.Parameters.Add("@pitem_pk", SqlDbType.Int)
        oCommand.Parameters("@pitem_pk").Value = ProjectItemPK

        oCommand.Parameters.Add("@piex_fieldname", SqlDbType.NVarChar)
        oCommand.Parameters("@piex_fieldname").Value = FieldName

        FillDataTable(oCommand)

        ' No stored row matched, so a new row is added and given both keys; Add must come first so
        ' that the assignments land on the new row.
        If Count < 1 Then

            Add()
            piex_fieldname = FieldName
            piex_pitem_pk = ProjectItemPK

        Else

            ' A match exists, so it is put into edit mode instead of a duplicate being created.
            Edit()

        End If

    End Sub

    Public Function DeleteException(ByVal ProjectItemPK As Integer, _
        ByVal FieldName As String) As Boolean

        Dim oCommand As New SqlClient.SqlCommand

        oCommand.CommandText = "DELETE FROM DTEproject_item_exceptions" & _
            " WHERE piex_pitem_pk = @pitem_pk" & _
            " AND piex_fieldname = @piex_fieldname"

        oCommand.Parameters.Add("@pitem_pk", SqlDbType.Int)
        oCommand.Parameters("@pitem_pk").Value = ProjectItemPK

        oCommand.Parameters.Add("@piex_fieldname", SqlDbType.NVarChar)
        oCommand.Parameters("@piex_fieldname").Value = FieldName

        ' True when at least one row was removed, False when no row matched.
        Return (ExecuteNonQuery(oCommand) > 0)

    End Function

#End Region

#Region "Event Handlers"

    'This is where the developer can add code to override the default 
    '  CheckRules behavior for the current row.
    Private Sub DTEproject_item_exceptionsBO_CheckRulesOnCurrentRow( _
      ByVal e As CheckRulesEventArgs) Handles MyBase.CheckRulesOnCurrentRow

        ' An empty data type is allowed; only a non-empty one is checked.
        If piex_datatype.Length > 0 AndAlso Not AddInBasics.IsValidVariableName(piex_datatype) Then

            AddBrokenRule("piex_datatype", "This does not appear to be a valid name for a .NET data type.")

        End If

    End Sub

#End Region

End Class

End Namespace
