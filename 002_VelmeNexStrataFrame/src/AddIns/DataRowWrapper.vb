Imports EnvDTE
Imports EnvDTE80

Namespace AddIns
    ''' <summary>
    ''' Writes strong-typed properties over the fields of a DataRow. The user names a connection,
    ''' a table and the DataRow member of the class being edited; one property per column of the
    ''' table is inserted at the caret of the active document. For a column "cust_name" (String)
    ''' and a DataRow member "_Row" the property reads
    ''' <code>
    ''' Public Property cust_name() As String
    '''     Get
    '''         Return CType(Me._Row.Item("cust_name"), String)
    '''     End Get
    '''     Set(ByVal value As String)
    '''         Me._Row.Item("cust_name") = value
    '''     End Set
    ''' End Property
    ''' </code>
    ''' or has only the Get, as a ReadOnly property, when the dialog asks for read-only properties.
    ''' </summary>
    Public Class DataRowWrapper

        ''' <summary>
        ''' The key of the data source item made for the schema query; it is not added to the
        ''' DataSources collection.
        ''' </summary>
        Private Const DATA_SOURCE_KEY As String = "DataRowWrapper"

        ''' <summary>
        ''' Shows the DataRowWrapperDialog and, on Create, reads the table's columns and inserts
        ''' the properties at the caret. Nothing is written when the dialog is cancelled, when the
        ''' table cannot be read (the connection message is shown) or when it has no columns.
        ''' Other failures are shown in the framework's exception dialog.
        ''' </summary>
        Public Shared Sub CreateDataRowWrapper(ByVal DteObject As DTE2)
            Try
                CreateDataRowWrapperInternal(DteObject)
            Catch ex As Exception
                VelmeNex.StrataFrame.Application.StrataFrameApplication.ShowRedExceptionDialog(ex)
            End Try
        End Sub

#Region " Private Methods "

        Private Shared Sub CreateDataRowWrapperInternal(ByVal DteObject As DTE2)
            Dim txtDoc As TextDocument = AddInBasics.GetActiveTextDocument(DteObject)
            If txtDoc Is Nothing Then Return

            Using dlg As New DataRowWrapperDialog(DteObject)
                If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                    Return
                End If

                Dim rowName As String = GetRowObjectName(dlg.DataRowObjectName)
                If dlg.TableName.Trim().Length = 0 OrElse rowName.Length = 0 Then
                    MsgBox("Both the SQL table and the DataRow object name are needed to create the wrapper.")
                    Return
                End If

                Dim schema As DataTable
                Try
                    schema = GetTableSchema(dlg.ConnectionString, dlg.TableName.Trim())
                Catch ex As Exception
                    VelmeNex.StrataFrame.Messaging.MessageForm.ShowMessageByKey("ConnectionStringInvalid", dlg.ConnectionString, ex.Message)
                    Return
                End Try

                If schema.Columns.Count = 0 Then
                    MsgBox("The table " & dlg.TableName & " has no columns.")
                    Return
                End If

                InsertAtCaret(txtDoc, CreateProperties(schema, rowName, dlg.MakeReadOnly))
            End Using
        End Sub

        ''' <summary>
        ''' Reads the columns of the table, without rows, through the framework's data layer.
        ''' </summary>
        Private Shared Function GetTableSchema(ByVal ConnectionString As String, ByVal TableName As String) As DataTable
            Dim source As New VelmeNex.StrataFrame.Data.SqlDataSourceItem(DATA_SOURCE_KEY, ConnectionString)

            Using cmd As New System.Data.SqlClient.SqlCommand()
                cmd.CommandText = "SELECT * FROM " & QuoteTableName(TableName) & " WHERE 1=0"
                Return source.GetDataTable(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Brackets each part of the table name: "Customers" gives "[Customers]" and
        ''' "dbo.Customers" gives "[dbo].[Customers]". A name that already holds a bracket is used
        ''' as written.
        ''' </summary>
        Private Shared Function QuoteTableName(ByVal TableName As String) As String
            If TableName.Contains("[") Then
                Return TableName
            End If

            Dim parts() As String = TableName.Split("."c)
            For i As Integer = 0 To parts.Length - 1
                parts(i) = "[" & parts(i).Trim() & "]"
            Next
            Return String.Join(".", parts)
        End Function

        ''' <summary>
        ''' The generated code writes "Me." itself, so a leading "Me." typed in the dialog is
        ''' dropped: "Me._Row" and "_Row" both give "_Row".
        ''' </summary>
        Private Shared Function GetRowObjectName(ByVal Name As String) As String
            Dim result As String = Name.Trim()
            If result.StartsWith("Me.", StringComparison.OrdinalIgnoreCase) Then
                result = result.Substring(3).Trim()
            End If
            Return result
        End Function

        ''' <summary>
        ''' One property per column, in the table's column order, each followed by a blank line.
        ''' The text has no indentation; SmartFormat indents it once inserted.
        ''' </summary>
        Private Shared Function CreateProperties(ByVal Schema As DataTable, ByVal RowName As String, ByVal MakeReadOnly As Boolean) As String
            Dim builder As New Text.StringBuilder(4096)

            For Each col As DataColumn In Schema.Columns
                Dim typeName As String = GetVbTypeName(col.DataType)
                Dim fieldText As String = "Me." & RowName & ".Item(""" & col.ColumnName.Replace("""", """""") & """)"

                builder.AppendLine("''' <summary>")
                builder.Append("''' Gets")
                If Not MakeReadOnly Then
                    builder.Append(" or sets")
                End If
                builder.Append(" the ")
                builder.Append(col.ColumnName)
                builder.AppendLine(" field of the wrapped DataRow.")
                builder.AppendLine("''' </summary>")

                If MakeReadOnly Then
                    builder.Append("Public ReadOnly Property ")
                Else
                    builder.Append("Public Property ")
                End If
                builder.Append(GetPropertyName(col.ColumnName))
                builder.Append("() As ")
                builder.AppendLine(typeName)

                builder.AppendLine("Get")
                builder.Append("Return CType(")
                builder.Append(fieldText)
                builder.Append(", ")
                builder.Append(typeName)
                builder.AppendLine(")")
                builder.AppendLine("End Get")

                If Not MakeReadOnly Then
                    builder.Append("Set(ByVal value As ")
                    builder.Append(typeName)
                    builder.AppendLine(")")
                    builder.Append(fieldText)
                    builder.AppendLine(" = value")
                    builder.AppendLine("End Set")
                End If

                builder.AppendLine("End Property")
                builder.AppendLine()
            Next

            Return builder.ToString()
        End Function

        ''' <summary>
        ''' The column name when it is a valid name; otherwise every character that cannot be in a
        ''' name becomes "_", with a leading "_" when the name would start with a digit
        ''' ("Order Date" gives "Order_Date", "2ndLine" gives "_2ndLine").
        ''' </summary>
        Private Shared Function GetPropertyName(ByVal ColumnName As String) As String
            If AddInBasics.IsValidVariableName(ColumnName) Then
                Return ColumnName
            End If

            Dim builder As New Text.StringBuilder(ColumnName.Length + 1)
            For Each c As Char In ColumnName
                If Char.IsLetterOrDigit(c) OrElse c = "_"c Then
                    builder.Append(c)
                Else
                    builder.Append("_"c)
                End If
            Next
            If builder.Length = 0 OrElse Char.IsDigit(builder(0)) OrElse builder.ToString() = "_" Then
                builder.Insert(0, "_"c)
            End If
            Return builder.ToString()
        End Function

        ''' <summary>
        ''' The Visual Basic name of a column's type: the language keyword where there is one,
        ''' otherwise the full .NET name ("System.Guid").
        ''' </summary>
        Private Shared Function GetVbTypeName(ByVal ColumnType As Type) As String
            Select Case ColumnType.FullName
                Case "System.String" : Return "String"
                Case "System.Boolean" : Return "Boolean"
                Case "System.Byte" : Return "Byte"
                Case "System.SByte" : Return "SByte"
                Case "System.Char" : Return "Char"
                Case "System.Int16" : Return "Short"
                Case "System.UInt16" : Return "UShort"
                Case "System.Int32" : Return "Integer"
                Case "System.UInt32" : Return "UInteger"
                Case "System.Int64" : Return "Long"
                Case "System.UInt64" : Return "ULong"
                Case "System.Single" : Return "Single"
                Case "System.Double" : Return "Double"
                Case "System.Decimal" : Return "Decimal"
                Case "System.DateTime" : Return "Date"
                Case "System.Object" : Return "Object"
                Case "System.Byte[]" : Return "Byte()"
                Case Else : Return ColumnType.FullName
            End Select
        End Function

        ''' <summary>
        ''' Inserts the text where the caret is, the way ThreadSafeEvent does: the new text replaces
        ''' any selection, is then selected from its start and formatted.
        ''' </summary>
        Private Shared Sub InsertAtCaret(ByVal txtDoc As TextDocument, ByVal Code As String)
            Dim intCurLoc As Integer = txtDoc.Selection.TopPoint.AbsoluteCharOffset

            txtDoc.Selection.Insert(Code, CInt(vsInsertFlags.vsInsertFlagsCollapseToEnd))
            txtDoc.Selection.MoveToAbsoluteOffset(intCurLoc, True)
            txtDoc.Selection.SmartFormat()
        End Sub

#End Region

    End Class
End Namespace
