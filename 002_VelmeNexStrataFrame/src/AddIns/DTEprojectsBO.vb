' Loads project records from SQL Server into this business object and validates that project names
' are unique. FillProjects builds a parameterized query that keeps only projects tied to the
' current computer's name whose stored path matches one of the given paths. GetAll loads every
' project ordered by name. During rule checking, GetProjectNameCount queries the database for
' another row with the current row's name. New rows get default schema and structure-type values.
Namespace AddIns
Partial Public Class DTEprojectsBO
    Inherits StrataFrame.Business.BusinessLayer

#Region "Methods"

    Public Sub FillProjects(ByVal ProjectPaths() As String)

        Dim Cmd As New System.Data.SqlClient.SqlCommand
        Dim CmdText As New System.Text.StringBuilder(1000)

        If ProjectPaths Is Nothing Then

            MsgBox("ProjectPaths is nothing: " & Microsoft.VisualBasic.vbCrLf & _
            System.Environment.StackTrace)

        End If

        If My.Computer Is Nothing Then

            MsgBox("My.Computer is nothing: " & Microsoft.VisualBasic.vbCrLf & _
            System.Environment.StackTrace)

        End If


        If My.Computer.Name Is Nothing Then

            MsgBox("My.Computer.Name is nothing: " & Microsoft.VisualBasic.vbCrLf & _
            System.Environment.StackTrace)

        End If

        ' The opening parenthesis groups the path conditions that follow, so the OR terms stay
        ' inside the computer-name filter.
        CmdText.Append("SELECT * FROM DTEprojects, DTEproject_computer_tie " & _
        "WHERE pct_proj_pk = proj_pk AND pct_computername = @name AND (")
        Cmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@name", System.Data.SqlDbType.NVarChar))
        Cmd.Parameters(0).Value = My.Computer.Name

        Dim I As Integer
        Dim PathAdded As Boolean = False

        For I = 0 To ProjectPaths.Length - 1

            ' Empty paths are skipped, and each kept path gets a parameter named by its array
            ' index, so paths {"a", "", "b"} produce @path0 and @path2. LIKE treats % and _ inside
            ' a path as wildcards.
            If ProjectPaths(I).Length > 0 Then

                CmdText.Append("pct_fullprojectpath LIKE @path")
                CmdText.Append(I.ToString)
                CmdText.Append(" OR ")
                Cmd.Parameters.Add("@path" & I.ToString, System.Data.SqlDbType.NVarChar)
                Cmd.Parameters("@path" & I.ToString).Value = ProjectPaths(I)
                PathAdded = True

            End If

        Next

        ' Each term ends with " OR ", which is four characters, so trimming 4 removes the last
        ' one. If every path was empty, "1 = 0" fills the parentheses, which keeps the SQL valid
        ' and returns no rows.
        If PathAdded Then
            'Remove last " OR "
            CmdText.Length -= 4
        Else
            CmdText.Append("1 = 0")
        End If
        CmdText.Append(")")

        Cmd.CommandText = CmdText.ToString

        FillDataTable(Cmd)

    End Sub

    Public Sub GetAll()

        FillDataTable("SELECT " & AllFieldNames & " FROM " & TableNameAndSchema & " ORDER BY proj_name")

    End Sub

#End Region


#Region "Data Access Methods"

    Public Function GetProjectNameCount() As Integer

        Dim Cmd As New System.Data.SqlClient.SqlCommand

        ' Excluding the current row's own key means saving an unchanged existing record does not
        ' count the record against itself.
        Cmd.CommandText = "SELECT COUNT(*) FROM DTEprojects " & _
          "WHERE proj_name = @proj_name AND proj_pk != @proj_pk"
        Cmd.Parameters.Add("@proj_name", System.Data.SqlDbType.NVarChar)
        Cmd.Parameters("@proj_name").Value = proj_name
        Cmd.Parameters.Add("@proj_pk", System.Data.SqlDbType.Int)
        Cmd.Parameters("@proj_pk").Value = proj_pk

        Return CType(ExecuteScalar(Cmd), Integer)

    End Function

    ''' <summary>
    ''' This runs a database query each time the current row's rules are checked.
    ''' </summary>
    Private Sub DTEprojectsBO_CheckRulesOnCurrentRow(ByVal e As StrataFrame.Business.CheckRulesEventArgs) Handles MyBase.CheckRulesOnCurrentRow

        If GetProjectNameCount() > 0 Then

            AddBrokenRule("proj_name", "A project already exists with this name.")

        End If

    End Sub

#End Region

#Region "New Row Defaults"

    Private Sub DTEprojectsBO_SetDefaultValues() Handles MyBase.SetDefaultValues

        proj_bodefaultschema = "dbo"
        proj_structuretypedefault = BusinessObjectMapperStructureType.DatabaseDeploymentToolkit

    End Sub

#End Region

End Class
End Namespace
