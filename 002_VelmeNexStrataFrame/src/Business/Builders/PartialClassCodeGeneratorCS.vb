Imports System.Text
Imports VelmeNex.StrataFrame.AddIns
Imports VelmeNex.StrataFrame.Business

Namespace Business.Builders

    ''' <summary>
    ''' Emits the C# text of the generated partial class. Each Build method returns one fragment,
    ''' and most fragments refer to names created by others: {ClassName}FieldNames, the event args
    ''' types, and the static lookups. A name changed in one fragment has to change in every
    ''' fragment that uses it.
    ''' </summary>
    Public Class PartialClassCodeGeneratorCS
        Inherits PartialClassCodeGenerator

        Public Sub New(ByVal BuildParameters As PartialClassBuildParameters)
            MyBase.New(BuildParameters)
        End Sub

#Region " Overridden Declarations "

        Protected Overrides ReadOnly Property _DocCommentsDelimiter() As String
            Get
                ' The C# XML doc comment prefix.
                Return "///"
            End Get
        End Property

#End Region

#Region " Private Declarations "

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Private Method:   GetTrim
        '
        ' Arguments:       The field definition information
        ' Returns:         String representing the trim text
        '                  for C#
        ' Description:     Returns the proper .Trim procedure that
        '                  will trim a given string.
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Private Function GetTrim(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String
            ' None, and any value not listed, leave the string empty. Callers test its Length to
            ' decide whether to emit the extra parentheses around the cast.
            Dim lcReturn As String = String.Empty

            Select Case FieldInfo.TrimType
                Case PropertyTrimOptions.TrimLeft
                    lcReturn = ".TrimStart()"
                Case PropertyTrimOptions.TrimLeftAndRight
                    lcReturn = ".Trim()"
                Case PropertyTrimOptions.TrimRight
                    lcReturn = ".TrimEnd()"
                Case PropertyTrimOptions.None
                    'leave empty string
            End Select

            Return lcReturn

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Private Method:   BuildFieldGet
        '
        ' Arguments:       The field definition information
        ' Returns:         String containing the get
        '                  portion of the property
        ' Description:     Provides the code for the get
        '                  of a property
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Private Function BuildFieldGet(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String

            ' Emits a property getter body. Every branch writes either "return ..." or "loReturn =
            ' ..." through lcReturnReference. With accessing events on, the value is held in
            ' loReturn, passed through the event args, and the getter returns e.ValueToReturn
            ' instead.
            Dim lcReturn As New StringBuilder(1024)
            Dim lcReturnReference As String = String.Empty
            Dim lcReturnDeclaration As New StringBuilder(128)
            Dim lcTrim As String = Me.GetTrim(FieldInfo)

            '-- if we can return nulls, then set a declaration
            '   for the temporary variable we will use to 
            '   determine if the value is null
            If FieldInfo.AllowNullType <> AllowNullTypeOptions.DoNotAllowNulls Then
                ' loValue is needed only by branches that test for DBNull. DoNotAllowNulls casts
                ' the row value directly, so a DBNull in that column surfaces as an
                ' InvalidCastException from the generated cast.
                lcReturn.AppendLine("object loValue;")
            End If

            '-- if we are raising events, we need to declare  
            '   datatype of a variable to use to
            '   return the value through the events
            If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                ' lcReturnDeclaration stays empty when there are no accessing events. Each branch
                ' below appends it anyway, so the same branch code serves both cases.
                lcReturnReference = "loReturn = "

                '-- if we are using NULLABLE, set the loReturn
                '   to be a nullable variable
                If FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                    ' With UseNullableGeneric, loReturn has to be Nullable<T>, because the
                    ' branches below assign both a null and a new Nullable to it.
                    lcReturnDeclaration.Append("Nullable<")
                    lcReturnDeclaration.Append(FieldInfo.DataType)
                    lcReturnDeclaration.AppendLine("> loReturn;")
                Else
                    lcReturnDeclaration.Append(FieldInfo.DataType)
                    lcReturnDeclaration.AppendLine(" loReturn;")
                End If

                '-- we need to declare a variable to use for the
                '   accessing event arguments
                lcReturn.Append(Me._ClassName)
                ' For a class named Customer this writes "CustomerFieldAccessingEventArgs e;".
                ' That args type comes from BuildNestedTypes, which emits it under the same two
                ' accessing modes.
                lcReturn.AppendLine("FieldAccessingEventArgs e;")
            Else
                lcReturnReference = "return "
            End If

            '-- based on the null type build the
            '   code
            Select Case FieldInfo.AllowNullType

                Case AllowNullTypeOptions.DoNotAllowNulls
                    lcReturn.Append(lcReturnDeclaration)
                    lcReturn.Append(lcReturnReference)

                    '-- start trim logic if necessary
                    If lcTrim.Length > 0 Then
                        ' The extra opening parenthesis makes the trim call apply to the cast
                        ' result. Without it, the method would bind to the indexer's object value,
                        ' which has no trim methods. For DataType string, field Code and
                        ' TrimRight, the line becomes: return ((string)
                        ' this.CurrentRow["Code"]).TrimEnd();
                        lcReturn.Append("(")
                    End If

                    lcReturn.Append("(")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(") this.CurrentRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.Append("""]")

                    '-- end trim logic if necessary
                    If lcTrim.Length > 0 Then
                        lcReturn.Append(")")
                        lcReturn.Append(lcTrim)
                    End If

                    lcReturn.AppendLine(";")

                ' Both ReturnAndSet options read the same way as ReturnAlternateOnNull. They
                ' differ only in the setter, which writes DBNull when the replacement value is
                ' assigned.
                Case AllowNullTypeOptions.ReturnAlternateOnNull, AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    '-- place value in temp area to examine
                    lcReturn.Append(lcReturnDeclaration)
                    lcReturn.Append("loValue = this.CurrentRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""];")

                    '-- determine if is a null in the database
                    lcReturn.AppendLine("if (loValue == DBNull.Value)")
                    lcReturn.AppendLine("{")

                    '-- We have stored an alternative value that needs to 
                    '   be returned
                    lcReturn.Append(lcReturnReference)
                    ' NullReplacementValue is pasted in as C# source text, not as a value. It has
                    ' to be a valid expression of DataType, such as 0 or String.Empty.
                    lcReturn.Append(FieldInfo.NullReplacementValue)
                    lcReturn.AppendLine(";")

                    '-- no need for setting to the DB as the core code will
                    '   do that only if they set the value and the value set on the 
                    '   business object is different from the value in the database


                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    '-- We have a good value in the database
                    lcReturn.Append(lcReturnReference)

                    '-- start trim logic if necessary
                    If lcTrim.Length > 0 Then
                        lcReturn.Append("(")
                    End If

                    ' Trim applies only to a value read from the row, never to the replacement
                    ' text returned above.
                    lcReturn.Append("(")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(") loValue")

                    '-- end trim logic if necessary
                    If lcTrim.Length > 0 Then
                        lcReturn.Append(")")
                        lcReturn.Append(lcTrim)
                    End If

                    lcReturn.AppendLine(";")
                    lcReturn.AppendLine("}")

                ' Here the property type is Nullable<T>. DBNull becomes a null Nullable, and any
                ' other value is cast to T and wrapped.
                Case AllowNullTypeOptions.UseNullableGeneric

                    '-- place value in temp area to examine
                    lcReturn.Append(lcReturnDeclaration)
                    lcReturn.Append("loValue = this.CurrentRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""];")

                    '-- determine if is a null in the database
                    lcReturn.AppendLine("if (loValue == DBNull.Value)")
                    lcReturn.AppendLine("{")

                    '-- We have a null value, return null
                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("(Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(">) null;")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    '-- Create a new nullable type to return
                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("new Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(">((")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(")loValue);")

                    lcReturn.AppendLine("}")

            End Select

            '-- add in the ability to raise the field property accessing
            '   event if requested
            If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then

                '-- create the event arguments
                lcReturn.Append("e = new ")
                ' The args carry the field's enum member and loReturn. The member exists because
                ' BuildFieldNamesEnum lists every field in _Fields.
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldAccessingEventArgs(")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames.")
                lcReturn.Append(FieldInfo.Name)
                lcReturn.AppendLine(", loReturn);")

                '-- raise the event
                If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties Then
                    ' Single mode routes every field through OnFieldPropertyAccessing. Unique mode
                    ' calls On{Name}Accessing, which is emitted for every field, read-only ones
                    ' included, because every property has a getter.
                    lcReturn.AppendLine("this.OnFieldPropertyAccessing(this, e);")
                ElseIf Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                    lcReturn.Append("this.On")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("Accessing(this, e);")
                End If

                '-- lastly return the value
                If FieldInfo.AllowNullType <> AllowNullTypeOptions.UseNullableGeneric Then
                    ' The getter returns e.ValueToReturn rather than loReturn. A handler that
                    ' replaces the value in the args therefore changes what the caller receives.
                    lcReturn.Append("return (")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(") e.ValueToReturn;")
                Else
                    lcReturn.Append("return new Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(">((")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(")(e.ValueToReturn));")
                End If

            End If


            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Private Method:   BuildFieldGetWithDeleted
        '
        ' Arguments:       The field definition information
        ' Returns:         String containing the get
        '                  portion of the property
        ' Description:     Provides the code for the get
        '                  of a property.
        ' Special Note:    This routine supports the AllowDeleted
        '                  property
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Private Function BuildFieldGetWithDeleted(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String

            ' Same shape as BuildFieldGet, except every read goes through loRow so a deleted row
            ' can be read from its Original version.
            Dim lcReturn As New StringBuilder(1024)
            Dim lcReturnReference As String = String.Empty
            Dim lcReturnDeclaration As New StringBuilder(128)
            Dim lcTrim As String = Me.GetTrim(FieldInfo)

            '-- declare a temporary row to use examining the current row
            '   yet allow us to also update the original row data
            lcReturn.AppendLine("DataRow loRow;")

            '-- if we can return nulls, then set a declaration
            '   for the temporary variable we will use to 
            '   determine if the value is null
            If FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAlternateOnNull OrElse FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric OrElse FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType OrElse FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType Then
                ' The condition lists every option except DoNotAllowNulls, which is the only
                ' option that casts the row value without a DBNull test.
                lcReturn.AppendLine("object loValue;")
            End If

            '-- if we are raising events, we need to declare  
            '   datatype of a variable to use to
            '   return the value through the events
            If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                lcReturnReference = "loReturn = "

                '-- if we are using NULLABLE, set the loReturn
                '   to be a nullable variable
                If FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                    lcReturnDeclaration.Append("Nullable<")
                    lcReturnDeclaration.Append(FieldInfo.DataType)
                    lcReturnDeclaration.AppendLine("> loReturn;")
                Else
                    lcReturnDeclaration.Append(FieldInfo.DataType)
                    lcReturnDeclaration.AppendLine(" loReturn;")
                End If

                '-- we need to declare a variable to use for the
                '   accessing event arguments
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldAccessingEventArgs e;")
            Else
                lcReturnReference = "return "
            End If

            '-- based on the null type set and the value of the row,
            '   resolve the value
            Select Case FieldInfo.AllowNullType
                Case AllowNullTypeOptions.DoNotAllowNulls
                    lcReturn.Append(lcReturnDeclaration)

                    '-- assign current row to temp variable
                    '-- We do this specifically so we can pull orig
                    '   values from the database when examining data
                    lcReturn.AppendLine("loRow = this.CurrentRow;")

                    '-- if a deleted row, use the original row values instead of
                    '   the current row values
                    lcReturn.AppendLine("if (loRow.RowState == DataRowState.Deleted)")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcReturnReference)

                    '-- start trim logic if necessary
                    If lcTrim.Length > 0 Then
                        lcReturn.Append("(")
                    End If

                    lcReturn.Append("(")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(") loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    ' Reading the current version of a DataRow in the Deleted state throws
                    ' DeletedRowInaccessibleException. This branch therefore reads
                    ' DataRowVersion.Original, the values the row held when it was loaded or last
                    ' accepted.
                    lcReturn.Append(""", DataRowVersion.Original]")

                    '-- end trim logic if necessary
                    If lcTrim.Length > 0 Then
                        lcReturn.Append(")")
                        lcReturn.Append(lcTrim)
                    End If

                    lcReturn.AppendLine(";")
                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    ' The row is not deleted here, so the default version is read. For a row in
                    ' the middle of an edit, that is the proposed value.
                    lcReturn.Append(lcReturnReference)

                    '-- start trim logic if necessary
                    If lcTrim.Length > 0 Then
                        lcReturn.Append("(")
                    End If

                    lcReturn.Append("(")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(") loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""]")

                    '-- end trim logic if necessary
                    If lcTrim.Length > 0 Then
                        lcReturn.Append(")")
                        lcReturn.Append(lcTrim)
                    End If

                    lcReturn.AppendLine(";")
                    lcReturn.AppendLine("}")
                Case AllowNullTypeOptions.ReturnAlternateOnNull, AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcReturn.Append(lcReturnDeclaration)

                    '-- assign current row to temp variable
                    '-- We do this specifically so we can pull orig
                    '   values from the database when examining data
                    lcReturn.AppendLine("loRow = this.CurrentRow;")

                    '-- if a deleted row, use the original row values instead of
                    '   the current row values
                    lcReturn.AppendLine("if (loRow.RowState == DataRowState.Deleted)")
                    lcReturn.AppendLine("{")
                    ' The row version is chosen before the DBNull test. A deleted row whose
                    ' original value was null still gets the replacement.
                    lcReturn.Append("loValue = loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine(""", DataRowVersion.Original];")
                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")
                    lcReturn.Append("loValue = loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""];")
                    lcReturn.AppendLine("}")

                    '-- determine if is a null in the database
                    lcReturn.AppendLine("if (loValue == DBNull.Value)")
                    lcReturn.AppendLine("{")

                    '-- We have stored an alternative value that needs to 
                    '   be returned
                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append(FieldInfo.NullReplacementValue)
                    lcReturn.AppendLine(";")

                    '-- no need for setting to the DB as the core code will
                    '   do that only if they set the value and the value set on the 
                    '   business object is different from the value in the database


                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    '-- We have a good value in the database
                    lcReturn.Append(lcReturnReference)

                    '-- start trim logic if necessary
                    If lcTrim.Length > 0 Then
                        lcReturn.Append("(")
                    End If

                    lcReturn.Append("(")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(") loValue")

                    '-- end trim logic if necessary
                    If lcTrim.Length > 0 Then
                        lcReturn.Append(")")
                        lcReturn.Append(lcTrim)
                    End If

                    lcReturn.AppendLine(";")
                    lcReturn.AppendLine("}")
                Case AllowNullTypeOptions.UseNullableGeneric
                    lcReturn.Append(lcReturnDeclaration)

                    '-- assign current row to temp variable
                    '-- We do this specifically so we can pull orig
                    '   values from the database when examining data
                    lcReturn.AppendLine("loRow = this.CurrentRow;")

                    '-- if a deleted row, use the original row values instead of
                    '   the current row values
                    lcReturn.AppendLine("if (loRow.RowState == DataRowState.Deleted)")
                    lcReturn.AppendLine("{")
                    ' As above: Original for a deleted row, the default version otherwise. The
                    ' DBNull test runs afterwards on whichever value was read.
                    lcReturn.Append("loValue = loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine(""", DataRowVersion.Original];")
                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")
                    lcReturn.Append("loValue = loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""];")
                    lcReturn.AppendLine("}")

                    '-- determine if is a null in the database
                    lcReturn.AppendLine("if (loValue == DBNull.Value)")
                    lcReturn.AppendLine("{")

                    '-- We have a null value, return null
                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("(Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(">) null;")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    '-- Create a new nullable type to return
                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("new Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(">((")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(")loValue);")

                    lcReturn.AppendLine("}")
            End Select

            '-- add in the ability to raise the field property accessing
            '   event if requested
            If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then

                '-- create the event arguments
                lcReturn.Append("e = new ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldAccessingEventArgs(")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames.")
                lcReturn.Append(FieldInfo.Name)
                lcReturn.AppendLine(", loReturn);")

                '-- raise the event
                If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties Then
                    lcReturn.AppendLine("this.OnFieldPropertyAccessing(this, e);")
                ElseIf Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                    lcReturn.Append("this.On")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("Accessing(this, e);")
                End If

                '-- lastly return the value
                If FieldInfo.AllowNullType <> AllowNullTypeOptions.UseNullableGeneric Then
                    lcReturn.Append("return (")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(") e.ValueToReturn;")
                Else
                    lcReturn.Append("return new Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(">((")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(")(e.ValueToReturn));")
                End If

            End If


            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Private Method:   BuildFieldGetSerialized
        '
        ' Arguments:       The field definition information
        ' Returns:         String containing the get
        '                  portion of the property
        ' Description:     Provides the code for the get
        '                  of a serialized property
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Private Function BuildFieldGetSerialized(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String

            ' Getter for a field stored as a serialized byte array. Every read deserializes with
            ' this.BinaryFormatter and nothing is cached, so each property read produces a new
            ' object.
            Dim lcReturn As New StringBuilder(1024)
            Dim lcReturnReference As String = String.Empty
            Dim lcReturnDeclaration As StringBuilder = New System.Text.StringBuilder(128)

            '-- if we can return nulls, then set a declaration
            '   for the temporary variable we will use to 
            '   determine if the value is null
            If FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAlternateOnNull OrElse FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric OrElse FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType OrElse FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType Then
                lcReturn.AppendLine("object loValue;")
            End If

            '-- if we are raising events, we need to declare  
            '   datatype of a variable to use to
            '   return the value through the events
            If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                lcReturnReference = "loReturn = "

                '-- if we are using NULLABLE, set the loReturn
                '   to be a nullable variable
                If FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                    lcReturnDeclaration.Append("Nullable<")
                    lcReturnDeclaration.Append(FieldInfo.DataType)
                    lcReturnDeclaration.AppendLine("> loReturn;")
                Else
                    lcReturnDeclaration.Append(FieldInfo.DataType)
                    lcReturnDeclaration.AppendLine(" loReturn;")
                End If

                '-- we need to declare a variable to use for the
                '   accessing event arguments
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldAccessingEventArgs e;")
            Else
                lcReturnReference = "return "
            End If

            '-- based on the null type build the
            '   code
            Select Case FieldInfo.AllowNullType

                Case AllowNullTypeOptions.DoNotAllowNulls
                    lcReturn.Append(lcReturnDeclaration)
                    ' The try covers both the (Byte[]) cast and the deserialization. A DBNull
                    ' column, a value that is not a byte array, and bytes that do not deserialize
                    ' all end in the catch.
                    lcReturn.AppendLine("try")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("(")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(") this.BinaryFormatter.Deserialize(new MemoryStream((Byte[]) this.CurrentRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""]));")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("catch")
                    lcReturn.AppendLine("{")

                    ' The catch assigns null, so with DoNotAllowNulls a read failure looks the
                    ' same to the caller as a stored null object.
                    lcReturn.Append(lcReturnReference)
                    lcReturn.AppendLine("null;")
                    lcReturn.AppendLine("}")

                ' A DBNull column is caught by the test below and never reaches the deserializer.
                ' Only stored bytes that fail to deserialize fall through to the catch, which
                ' returns the same replacement.
                Case AllowNullTypeOptions.ReturnAlternateOnNull, AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    '-- place value in temp area to examine
                    lcReturn.Append(lcReturnDeclaration)
                    lcReturn.Append("loValue = this.CurrentRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""];")

                    '-- determine if is a null in the database
                    lcReturn.AppendLine("if (loValue == DBNull.Value)")
                    lcReturn.AppendLine("{")

                    '-- We have stored an alternative value that needs to 
                    '   be returned
                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append(FieldInfo.NullReplacementValue)
                    lcReturn.AppendLine(";")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    lcReturn.AppendLine("try")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("(")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(") this.BinaryFormatter.Deserialize(new MemoryStream((Byte[]) loValue));")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("catch")
                    lcReturn.AppendLine("{")

                    ' A stored value that fails to deserialize and a database null both give the
                    ' replacement, so the caller cannot tell the two apart.
                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append(FieldInfo.NullReplacementValue)
                    lcReturn.AppendLine(";")

                    lcReturn.AppendLine("}")

                    lcReturn.AppendLine("}")
                Case AllowNullTypeOptions.UseNullableGeneric

                    '-- Builds a serialized field in a nullable area
                    lcReturn.Append(lcReturnDeclaration)
                    lcReturn.Append("loValue = this.CurrentRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""];")

                    '-- determine if is a null in the database
                    lcReturn.AppendLine("if (loValue == DBNull.Value)")
                    lcReturn.AppendLine("{")

                    '-- We have stored a null, return the null
                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("(Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(">) null;")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    '-- We have a good value in the database, deserialize
                    '   and place into nullable area
                    lcReturn.AppendLine("try")
                    ' The cast to T is applied to the deserialized object. An object of another
                    ' type throws inside the try and comes back as a null Nullable.
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("new Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(">((")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(")(this.BinaryFormatter.Deserialize(new MemoryStream((Byte[]) loValue))));")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("catch")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("(Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(">) null;")

                    lcReturn.AppendLine("}")

                    lcReturn.AppendLine("}")

            End Select

            '-- add in the ability to raise the field property accessing
            '   event if requested
            If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then

                '-- create the event arguments
                lcReturn.Append("e = new ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldAccessingEventArgs(")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames.")
                lcReturn.Append(FieldInfo.Name)
                lcReturn.AppendLine(", loReturn);")

                '-- raise the event
                If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties Then
                    lcReturn.AppendLine("this.OnFieldPropertyAccessing(this, e);")
                ElseIf Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                    lcReturn.Append("this.On")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("Accessing(this, e);")
                End If

                '-- lastly return the value
                If FieldInfo.AllowNullType <> AllowNullTypeOptions.UseNullableGeneric Then
                    lcReturn.Append("return (")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(") e.ValueToReturn;")
                Else
                    lcReturn.Append("return new Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(">((")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(")(e.ValueToReturn));")
                End If

            End If

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Private Method:   BuildFieldGetSerializedWithDeleted
        '
        ' Arguments:       The field definition information
        ' Returns:         String containing the get
        '                  portion of the property
        ' Description:     Provides the code for the get
        '                  of a serialized property
        ' Special Note:    This routine supports the AllowDeleted
        '                  property
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Private Function BuildFieldGetSerializedWithDeleted(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String

            Dim lcReturn As New StringBuilder(1024)
            Dim lcReturnReference As String = String.Empty
            Dim lcReturnDeclaration As New StringBuilder(128)

            '-- declare a temporary row to use examining the current row
            '   yet allow us to also update the original row data
            lcReturn.AppendLine("DataRow loRow;")
            ' loValue is declared unconditionally here, because every branch of this variant reads
            ' the chosen row version into it before deserializing.
            lcReturn.AppendLine("object loValue;")

            '-- if we are raising events, we need to declare  
            '   datatype of a variable to use to
            '   return the value through the events
            If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                lcReturnReference = "loReturn = "

                '-- if we are using NULLABLE, set the loReturn
                '   to be a nullable variable
                If FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                    lcReturnDeclaration.Append("Nullable<")
                    lcReturnDeclaration.Append(FieldInfo.DataType)
                    lcReturnDeclaration.AppendLine("> loReturn;")
                Else
                    lcReturnDeclaration.Append(FieldInfo.DataType)
                    lcReturnDeclaration.AppendLine(" loReturn;")
                End If

                '-- we need to declare a variable to use for the
                '   accessing event arguments
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldAccessingEventArgs e;")
            Else
                lcReturnReference = "return "
            End If

            '-- based on the null type build the
            '   code
            Select Case FieldInfo.AllowNullType
                Case AllowNullTypeOptions.DoNotAllowNulls
                    lcReturn.Append(lcReturnDeclaration)

                    '-- assign current row to temp variable
                    '-- We do this specifically so we can pull orig
                    '   values from the database when examining data
                    lcReturn.AppendLine("loRow = this.CurrentRow;")

                    '-- if a deleted row, use the original row values instead of
                    '   the current row values
                    lcReturn.AppendLine("if (loRow.RowState == DataRowState.Deleted)")
                    lcReturn.AppendLine("{")

                    ' A deleted row is read from DataRowVersion.Original, since reading its
                    ' current version throws.
                    lcReturn.Append("loValue = loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine(""", DataRowVersion.Original];")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    lcReturn.Append("loValue = loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""];")

                    lcReturn.AppendLine("}")

                    '-- now get the data from the object
                    lcReturn.AppendLine("try")
                    ' DoNotAllowNulls has no DBNull test here. A null column fails the byte-array
                    ' cast, and the catch returns null.
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("(")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(") this.BinaryFormatter.Deserialize(new MemoryStream((Byte[]) loValue));")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("catch")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcReturnReference)
                    lcReturn.AppendLine("null;")

                    lcReturn.AppendLine("}")
                Case AllowNullTypeOptions.ReturnAlternateOnNull, AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcReturn.Append(lcReturnDeclaration)

                    '-- assign current row to temp variable
                    '-- We do this specifically so we can pull orig
                    '   values from the database when examining data
                    lcReturn.AppendLine("loRow = this.CurrentRow;")

                    '-- if a deleted row, use the original row values instead of
                    '   the current row values
                    lcReturn.AppendLine("if (loRow.RowState == DataRowState.Deleted)")
                    lcReturn.AppendLine("{")
                    lcReturn.Append("loValue = loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine(""", DataRowVersion.Original];")
                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")
                    lcReturn.Append("loValue = loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""];")
                    lcReturn.AppendLine("}")

                    '-- determine if is a null in the database
                    lcReturn.AppendLine("if (loValue == DBNull.Value)")
                    lcReturn.AppendLine("{")

                    '-- We have stored an alternative value that needs to 
                    '   be returned
                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append(FieldInfo.NullReplacementValue)
                    lcReturn.AppendLine(";")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    lcReturn.AppendLine("try")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("(")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(") this.BinaryFormatter.Deserialize(new MemoryStream((Byte[]) loValue));")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("catch")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append(FieldInfo.NullReplacementValue)
                    lcReturn.AppendLine(";")

                    lcReturn.AppendLine("}")

                    lcReturn.AppendLine("}")
                Case AllowNullTypeOptions.UseNullableGeneric
                    lcReturn.Append(lcReturnDeclaration)

                    '-- assign current row to temp variable
                    '-- We do this specifically so we can pull orig
                    '   values from the database when examining data
                    lcReturn.AppendLine("loRow = this.CurrentRow;")

                    '-- if a deleted row, use the original row values instead of
                    '   the current row values
                    lcReturn.AppendLine("if (loRow.RowState == DataRowState.Deleted)")
                    lcReturn.AppendLine("{")
                    lcReturn.Append("loValue = loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine(""", DataRowVersion.Original];")
                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")
                    lcReturn.Append("loValue = loRow[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""];")
                    lcReturn.AppendLine("}")

                    '-- determine if is a null in the database
                    lcReturn.AppendLine("if (loValue == DBNull.Value)")
                    lcReturn.AppendLine("{")

                    '-- We have a null value, return null
                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("(Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(">) null;")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    '-- We have a good value in the database
                    lcReturn.AppendLine("try")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("new Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(">((")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(")(this.BinaryFormatter.Deserialize(new MemoryStream((Byte[]) loValue))));")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("catch")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcReturnReference)
                    lcReturn.Append("(Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(">) null;")

                    lcReturn.AppendLine("}")

                    lcReturn.AppendLine("}")
            End Select

            '-- add in the ability to raise the field property accessing
            '   event if requested
            If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then

                '-- create the event arguments
                lcReturn.Append("e = new ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldAccessingEventArgs(")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames.")
                lcReturn.Append(FieldInfo.Name)
                lcReturn.AppendLine(", loReturn);")

                '-- raise the event
                If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties Then
                    lcReturn.AppendLine("this.OnFieldPropertyAccessing(this, e);")
                ElseIf Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                    lcReturn.Append("this.On")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("Accessing(this, e);")
                End If

                '-- lastly return the value
                If FieldInfo.AllowNullType <> AllowNullTypeOptions.UseNullableGeneric Then
                    lcReturn.Append("return (")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(") e.ValueToReturn;")
                Else
                    lcReturn.Append("return new Nullable<")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.Append(">((")
                    lcReturn.Append(FieldInfo.DataType)
                    lcReturn.AppendLine(")(e.ValueToReturn));")
                End If

            End If

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Private Method:   BuildFieldSet
        '
        ' Arguments:       The field information
        ' Returns:         String containing the set
        '                  portion of the property
        ' Description:     Provides the body of a
        '                  standard set for a field.
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Private Function BuildFieldSet(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String

            ' Emits the setter body in a fixed order: build the changing args, declare the
            ' changed-tracking locals, raise changing and copy its value back, compare with the
            ' row, write, then raise changed. Each later step uses names declared by an earlier
            ' one.
            Dim lcReturn As New StringBuilder(1024)

            '-- If the field change event was requested, add in
            '   event creation code
            '-- We add code to create the change event at this
            '   point because in the event the developer wants
            '   to broadcast the value they are replacing, this
            '   is where we can do that
            If Me._ChangingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._ChangingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                ' The args are declared at the top of the setter. Both the changing raise and the
                ' copy back into value further down refer to them by the name e.
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldChangingEventArgs e = new ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldChangingEventArgs(")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames.")
                lcReturn.Append(FieldInfo.Name)
                ' The incoming value is boxed into the args here. Handlers read and replace it
                ' through FieldValue, not through the property.
                lcReturn.AppendLine(", value);")
            End If

            '-- if they want to capture the difference
            '   when the field has changed, lets set a
            '   variable here to store the fact that 
            '   it is different
            Dim lcRowReference As String
            If Me._ChangedEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._ChangedEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                ' llRaiseEvent and loRow are declared only when changed events are on. That is why
                ' every write below goes through lcRowReference: "loRow" when these declarations
                ' exist, "this.CurrentRow" when they do not. Emitting loRow without the
                ' declaration would give a generated setter that does not compile.
                lcReturn.AppendLine("bool llRaiseEvent = false;")
                ' loRow takes CurrentRow once, so the changed comparison and the write both reach
                ' the same DataRow within a single setter call.
                lcReturn.AppendLine("DataRow loRow = this.CurrentRow;")
                lcRowReference = "loRow"
            Else
                lcRowReference = "this.CurrentRow"
            End If

            ' Single mode calls OnFieldPropertyChanging. Unique mode calls On{Name}Changing, which
            ' BuildFieldEventDefinitions emits only for writable fields. These are the same fields
            ' that get a setter at all.
            If Me._ChangingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._ChangingEvents = FieldEventsOptions.UniqueEventForEachProperty Then

                '-- If the field change event was requested, add in
                '   event firing code
                '-- We add code to fire the change event at this
                '   point because in the event the developer wants
                '   to modify the value, this is where we can do 
                '   that
                If Me._ChangingEvents = FieldEventsOptions.SingleEventForAllProperties Then
                    lcReturn.AppendLine("this.OnFieldPropertyChanging(this, e);")
                Else
                    lcReturn.Append("this.On")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("Changing(this, e);")
                End If

                '-- when the changing event is set and executed,
                '   we take the value from the changing event
                '   and move it into the value variable
                Select Case FieldInfo.AllowNullType
                    ' For these two options, the changing handler's e.FieldValue is cast straight
                    ' back into value. A handler that puts an object of another type into
                    ' FieldValue makes the generated setter throw InvalidCastException.
                    Case AllowNullTypeOptions.DoNotAllowNulls, AllowNullTypeOptions.ReturnAlternateOnNull
                        lcReturn.Append("value = (")
                        lcReturn.Append(FieldInfo.DataType)
                        lcReturn.AppendLine(") e.FieldValue;")
                    Case AllowNullTypeOptions.UseNullableGeneric
                        ' For nullable properties, DBNull in FieldValue becomes a null Nullable
                        ' before any cast. A handler can therefore clear the field by assigning
                        ' DBNull.Value.
                        lcReturn.AppendLine("if (e.FieldValue == DBNull.Value)")
                        lcReturn.AppendLine("{")

                        lcReturn.Append("value = (Nullable<")
                        lcReturn.Append(FieldInfo.DataType)
                        lcReturn.AppendLine(">) null;")

                        lcReturn.AppendLine("}")
                        lcReturn.AppendLine("else")
                        lcReturn.AppendLine("{")

                        '-- We have a good value in the database
                        lcReturn.Append("value = (Nullable<")
                        lcReturn.Append(FieldInfo.DataType)
                        lcReturn.Append(">")
                        lcReturn.Append(") e.FieldValue;")

                        lcReturn.AppendLine("}")
                End Select
            End If

            '-- if they want to capture the difference
            '   when the field has changed, add in that process
            '   builds on the fact that the "changing" event will
            '   have already capture the difference, so if they 
            '   replace the value in the changing event, this 
            '   check will use that value
            If Me._ChangedEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._ChangedEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                ' The comparison reads loRow before the write further down, and loRow is the same
                ' row that receives the value. If the comparison ran after the write, the row
                ' would already hold the new value and llRaiseEvent would stay false on every set.
                Select Case FieldInfo.AllowNullType
                    ' Equals on a boxed row value also compares the runtime type. The property
                    ' DataType therefore has to box to the column's type. An int property checked
                    ' against a long column never compares equal, so the changed event fires on
                    ' every set.
                    Case AllowNullTypeOptions.DoNotAllowNulls, AllowNullTypeOptions.ReturnAlternateOnNull
                        lcReturn.Append("if (!loRow[""")
                        lcReturn.Append(FieldInfo.Name)
                        lcReturn.AppendLine("""].Equals(value)) {llRaiseEvent = true;}")
                    ' The row holds either the unwrapped value or DBNull, never a boxed Nullable.
                    ' So value.Value is compared when present and DBNull.Value when the Nullable
                    ' is empty.
                    Case AllowNullTypeOptions.UseNullableGeneric
                        lcReturn.AppendLine("if (value.HasValue)")
                        lcReturn.AppendLine("{")

                        lcReturn.Append("if (!loRow[""")
                        lcReturn.Append(FieldInfo.Name)
                        lcReturn.AppendLine("""].Equals(value.Value)) {llRaiseEvent = true;}")

                        lcReturn.AppendLine("}")
                        lcReturn.AppendLine("else")
                        lcReturn.AppendLine("{")

                        lcReturn.Append("if (!loRow[""")
                        lcReturn.Append(FieldInfo.Name)
                        lcReturn.AppendLine("""].Equals(DBNull.Value)) {llRaiseEvent = true;}")

                        lcReturn.AppendLine("}")
                    Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                        ' This matches the write below. A value equal to the replacement is
                        ' compared with DBNull, because DBNull is what the row will hold for it.
                        ' Any other value is compared with itself.
                        lcReturn.Append("if (value != ")
                        lcReturn.Append(FieldInfo.NullReplacementValue)
                        lcReturn.AppendLine(")")
                        lcReturn.AppendLine("{")

                        lcReturn.Append("if (!loRow[""")
                        lcReturn.Append(FieldInfo.Name)
                        lcReturn.AppendLine("""].Equals(value)) {llRaiseEvent = true;}")

                        lcReturn.AppendLine("}")
                        lcReturn.AppendLine("else")
                        lcReturn.AppendLine("{")

                        lcReturn.Append("if (!loRow[""")
                        lcReturn.Append(FieldInfo.Name)
                        lcReturn.AppendLine("""].Equals(DBNull.Value)) {llRaiseEvent = true;}")

                        lcReturn.AppendLine("}")
                End Select
            End If

            '-- finally assign the value to the internal row value
            Select Case FieldInfo.AllowNullType
                Case AllowNullTypeOptions.DoNotAllowNulls, AllowNullTypeOptions.ReturnAlternateOnNull
                    lcReturn.Append(lcRowReference)
                    lcReturn.Append("[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""] = value;")
                Case AllowNullTypeOptions.UseNullableGeneric
                    ' An empty Nullable is written as DBNull.Value. A Nullable with a value is
                    ' unwrapped first, which is the form the nullable getter reads back and wraps
                    ' again.
                    lcReturn.AppendLine("if (value.HasValue)")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcRowReference)
                    lcReturn.Append("[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""] = value.Value;")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcRowReference)
                    lcReturn.Append("[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""] = DBNull.Value;")

                    lcReturn.AppendLine("}")
                ' For both ReturnAndSet options, the write stores the null replacement as DBNull.
                ' A value equal to NullReplacementValue goes to the row as DBNull.Value. The getter
                ' turns DBNull back into the replacement. With a replacement of -1, setting -1 stores
                ' DBNull and reading returns -1.
                Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcReturn.Append("if (value != ")
                    lcReturn.Append(FieldInfo.NullReplacementValue)
                    lcReturn.AppendLine(")")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcRowReference)
                    lcReturn.Append("[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""] = value;")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcRowReference)
                    lcReturn.Append("[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""] = DBNull.Value;")

                    lcReturn.AppendLine("}")
            End Select

            '-- If the field changed event was requested, add in
            '   code to fire it once the value has actually
            '   changed
            If Me._ChangedEvents = FieldEventsOptions.SingleEventForAllProperties Then
                ' The single changed event carries the field's enum member in typed args. The
                ' per-property event sends a plain EventArgs, which matches the
                ' System.EventHandler events declared in BuildFieldEventDefinitions.
                lcReturn.Append("if (llRaiseEvent) {this.OnFieldPropertyChanged(this, new ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldChangedEventArgs(")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames.")
                lcReturn.Append(FieldInfo.Name)
                lcReturn.AppendLine("));}")
            ElseIf Me._ChangedEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                ' On{Name}Changed exists only for writable fields. That holds here because this
                ' setter is emitted only for fields that are not read-only.
                lcReturn.Append("if (llRaiseEvent) {this.On")
                lcReturn.Append(FieldInfo.Name)
                lcReturn.AppendLine("Changed(this, new EventArgs());}")
            End If

            Return lcReturn.ToString

        End Function

        ''' <summary>
        ''' The line that raises the changed event when the row's serialized bytes differ from
        ''' loStream's. They are compared by content, as Equals on a byte array compares references.
        ''' </summary>
        Private Shared Function SerializedChangeCheck(ByVal FieldName As String) As String
            Return "if (!(loRow[""" & FieldName & """] is Byte[]) || Convert.ToBase64String((Byte[]) loRow[""" & FieldName & """]) != Convert.ToBase64String(loStream.ToArray())) {llRaiseEvent = true;}"
        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Private Method:   BuildFieldSetSerialized
        '
        ' Arguments:       The field information
        ' Returns:         String containing the set
        '                  portion of the property
        ' Description:     Provides the body of a
        '                  standard set for a serialized field
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Private Function BuildFieldSetSerialized(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String

            ' Same step order as BuildFieldSet. The value is serialized into loStream before the
            ' comparison and the write, because the row stores the serialized bytes, not the
            ' object.
            Dim lcReturn As New StringBuilder(1024)

            '-- no matter which, if we are setting into the 
            '   database, we need a memory stream object
            '   to hold the serialized object
            lcReturn.AppendLine("MemoryStream loStream = new MemoryStream();")

            '-- If the field change event was requested, add in
            '   event creation code
            '-- We add code to create the change event at this
            '   point because in the event the developer wants
            '   to broadcast the value they are replacing, this
            '   is where we can do that
            If Me._ChangingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._ChangingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldChangingEventArgs e = new ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldChangingEventArgs(")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames.")
                lcReturn.Append(FieldInfo.Name)
                lcReturn.AppendLine(", value);")
            End If

            '-- if they want to capture the difference
            '   when the field has changed, lets set a
            '   variable here to store the fact that 
            '   it is different
            '-- In the case of serialized values, we cannot assume
            '   to be able to simply get the information from the
            '   row (because it is serialized), but we can support
            '   monitoring information in this case
            Dim lcRowReference As String
            If Me._ChangedEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._ChangedEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                lcReturn.AppendLine("bool llRaiseEvent = false;")
                lcReturn.AppendLine("DataRow loRow = this.CurrentRow;")
                lcRowReference = "loRow"
            Else
                lcRowReference = "this.CurrentRow"
            End If

            If Me._ChangingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._ChangingEvents = FieldEventsOptions.UniqueEventForEachProperty Then

                '-- If the field change event was requested, add in
                '   event firing code
                '-- We add code to fire the change event at this
                '   point because in the event the developer wants
                '   to modify the value, this is where we can do 
                '   that
                If Me._ChangingEvents = FieldEventsOptions.SingleEventForAllProperties Then
                    lcReturn.AppendLine("this.OnFieldPropertyChanging(this, e);")
                Else
                    lcReturn.Append("this.On")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("Changing(this, e);")
                End If

                '-- when the changing event is set and executed,
                '   we take the value from the changing event
                '   and move it into the value variable
                lcReturn.Append("value = (")
                ' In this setter the changing handler's value is cast to DataType for every null
                ' option.
                lcReturn.Append(FieldInfo.DataType)
                lcReturn.AppendLine(") e.FieldValue;")
            End If


            ' The ReturnAndSet options store their replacement value as DBNull, as an empty
            ' Nullable is stored, so both take the same branches below.
            Dim lcHasValue As String = "if (value.HasValue)"
            If FieldInfo.AllowNullType <> AllowNullTypeOptions.UseNullableGeneric Then lcHasValue = "if (value != " & FieldInfo.NullReplacementValue & ")"

            '-- create the serialized item in the stream
            Select Case FieldInfo.AllowNullType
                ' DoNotAllowNulls and ReturnAlternateOnNull serialize value as given. Neither has
                ' a DBNull path in this setter.
                Case AllowNullTypeOptions.DoNotAllowNulls, AllowNullTypeOptions.ReturnAlternateOnNull
                    lcReturn.AppendLine("this.BinaryFormatter.Serialize(loStream, value);")
                Case AllowNullTypeOptions.UseNullableGeneric
                    ' An empty Nullable leaves loStream empty. The write below then stores DBNull
                    ' instead of bytes.
                    lcReturn.AppendLine("if (value.HasValue)")
                    lcReturn.AppendLine("{")
                    lcReturn.AppendLine("this.BinaryFormatter.Serialize(loStream, value.Value);")
                    lcReturn.AppendLine("}")
                Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcReturn.AppendLine(lcHasValue)
                    lcReturn.AppendLine("{")
                    lcReturn.AppendLine("this.BinaryFormatter.Serialize(loStream, value);")
                    lcReturn.AppendLine("}")
            End Select

            '-- if they want to capture the difference
            '   when the field has changed, add in that process
            '   builds on the fact that the "changing" event will
            '   have already capture the difference, so if they 
            '   replace the value in the changing event, this 
            '   check will use that value
            '-- this method works slightly differently because we 
            '   have difficulty seeing deeper into the serialized
            '   value
            If Me._ChangedEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._ChangedEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                Select Case FieldInfo.AllowNullType
                    Case AllowNullTypeOptions.DoNotAllowNulls, AllowNullTypeOptions.ReturnAlternateOnNull
                        lcReturn.AppendLine(SerializedChangeCheck(FieldInfo.Name))
                    Case AllowNullTypeOptions.UseNullableGeneric, AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                        lcReturn.AppendLine(lcHasValue)
                        lcReturn.AppendLine("{")

                        lcReturn.AppendLine(SerializedChangeCheck(FieldInfo.Name))

                        lcReturn.AppendLine("}")
                        lcReturn.AppendLine("else")
                        lcReturn.AppendLine("{")

                        lcReturn.Append("if (!loRow[""")
                        lcReturn.Append(FieldInfo.Name)
                        lcReturn.AppendLine("""].Equals(DBNull.Value)) {llRaiseEvent = true;}")

                        lcReturn.AppendLine("}")
                End Select
            End If

            '-- finally assign the value to the internal row value
            Select Case FieldInfo.AllowNullType
                ' ToArray copies the whole stream into a new array, so the row receives a byte
                ' array that is separate from loStream.
                Case AllowNullTypeOptions.DoNotAllowNulls, AllowNullTypeOptions.ReturnAlternateOnNull
                    lcReturn.Append(lcRowReference)
                    lcReturn.Append("[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""] = loStream.ToArray();")
                Case AllowNullTypeOptions.UseNullableGeneric, AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcReturn.AppendLine(lcHasValue)
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcRowReference)
                    lcReturn.Append("[""")
                    lcReturn.Append(FieldInfo.Name)
                    lcReturn.AppendLine("""] = loStream.ToArray();")

                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("else")
                    lcReturn.AppendLine("{")

                    lcReturn.Append(lcRowReference)
                    lcReturn.Append("[""")
                    lcReturn.Append(FieldInfo.Name)
                    ' An empty Nullable is stored as DBNull, which the nullable serialized getter
                    ' turns back into a null Nullable without deserializing.
                    lcReturn.AppendLine("""] = DBNull.Value;")

                    lcReturn.AppendLine("}")
            End Select


            '-- If the field changed event was requested, add in
            '   code to fire it once the value has actually
            '   changed
            If Me._ChangedEvents = FieldEventsOptions.SingleEventForAllProperties Then
                lcReturn.Append("if (llRaiseEvent) {this.OnFieldPropertyChanged(this, new ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldChangedEventArgs(")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames.")
                lcReturn.Append(FieldInfo.Name)
                lcReturn.AppendLine("));}")
            ElseIf Me._ChangedEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                lcReturn.Append("if (llRaiseEvent) {this.On")
                lcReturn.Append(FieldInfo.Name)
                lcReturn.AppendLine("Changed(this, new EventArgs());}")
            End If

            Return lcReturn.ToString

        End Function

#End Region

#Region " Methods "

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   CreateDocComments
        '
        ' Arguments:       Summary Text
        ' Returns:         String containing the user 
        '		           require doc comments formatted
        '                  for such things as parameters,
        '                  properties, methods, events, etc.
        ' Description:     Provides a the doc comment text
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function CreateDocComments(ByVal Summary As String) As String
            ' Passes an empty string rather than Nothing, because the two-argument form reads
            ' Remarks.Length.
            Return CreateDocComments(Summary, "")
        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   CreateDocComments
        '
        ' Arguments:       Summary Text, Remarks Text
        ' Returns:         String containing the user 
        '		           require doc comments formatted
        '                  for such things as parameters,
        '                  properties, methods, events, etc.
        ' Description:     Provides a the doc comment text
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function CreateDocComments(ByVal Summary As String, ByVal Remarks As String) As String
            Dim lcReturn As New StringBuilder(512)

            lcReturn.AppendLine("/// <summary>")
            lcReturn.Append("/// ")
            lcReturn.AppendLine(Me.PrepDocComments(Summary))
            lcReturn.AppendLine("/// </summary>")
            ' The remarks block is left out when Remarks is empty. A Nothing Remarks would throw
            ' here.
            If Remarks.Length > 0 Then
                lcReturn.AppendLine("/// <remarks>")
                lcReturn.Append("/// ")
                lcReturn.AppendLine(Me.PrepDocComments(Remarks))
                lcReturn.AppendLine("/// </remarks>")
            End If

            Return lcReturn.ToString
        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Method:          BuildAllFieldsProperty
        '
        ' Arguments:       None
        ' Returns:         String containing the returned code
        ' Description:     Provides the code necessary to create
        '                  a 'AllFields' property for an object which
        '                  can be used as the value in a select
        '                  statement
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildAllFieldsProperty(ByVal Fields As PartialClassBuilderFieldInfoCollection) As String

            Dim lcReturn As New StringBuilder(1024)
            Dim loField As PartialClassBuilderFieldInfo

            lcReturn.Append(Me.CreateDocComments(Desc_AllFields))
            lcReturn.AppendLine("protected override String AllFieldNames")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")

            lcReturn.Append("return ""[")

            '-- loop through the fields
            For Each loField In _Fields
                ' Each name is appended as name],[ so the text ends with ],[ and cutting two
                ' characters leaves the closing bracket. With fields Id and Name the text goes
                ' from [Id],[Name],[ to [Id],[Name]. With no fields the cut would reach back into
                ' the opening quote and bracket.
                lcReturn.Append(loField.Name)
                lcReturn.Append("],[")
            Next

            '-- remove the extra ,[
            lcReturn.Length -= 2
            lcReturn.AppendLine(""";")

            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")

            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Method:          BuildCheckSecurityEvent
        '
        ' Arguments:       None
        ' Returns:         String containing the delegate and
        '                  event used to check field security
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildCheckSecurityEvent() As String

            Dim lcReturn As New StringBuilder(512)

            lcReturn.Append(Me.CreateDocComments(Desc_CheckFieldSecurityDelegate))
            ' The delegate is bound to CheckFieldSecurityEventArgs over this class's FieldNames
            ' enum. That is the type CreateNewFieldSecurityEventArgs builds and
            ' OnCheckFieldSecurity casts to.
            lcReturn.Append("public delegate void CheckFieldSecurityEventHandler(object sender, CheckFieldSecurityEventArgs<")
            lcReturn.Append(Me._ClassName)
            lcReturn.AppendLine("FieldNames> e);")
            lcReturn.AppendLine()

            lcReturn.Append(Me.CreateDocComments(Desc_CheckFieldSecurityEvent))
            lcReturn.AppendLine("public event CheckFieldSecurityEventHandler CheckFieldSecurity;")
            lcReturn.AppendLine()

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Method:          BuildCreateCheckSecurityEventArgs
        '
        ' Arguments:       None
        ' Returns:         String containing the necessary code
        '                  for the method to create new Check
        '                  Field Security EventArgs objects
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildCreateCheckSecurityEventArgs() As String

            Dim lcReturn As New StringBuilder(1024)

            lcReturn.Append(Me.CreateDocComments(Desc_CreateNewCheckFieldSecurityEventArgs))
            ' This override is where the typed security args are created. OnCheckFieldSecurity
            ' casts to this exact type, so any other args subtype reaching it throws
            ' InvalidCastException.
            lcReturn.AppendLine("protected override CheckFieldSecurityEventArgsBase CreateNewFieldSecurityEventArgs(System.Enum Field, string CustomField, string PermissionKey, PermissionInfo Perm)")
            lcReturn.AppendLine("{")

            lcReturn.Append("return new CheckFieldSecurityEventArgs<")
            lcReturn.Append(Me._ClassName)
            lcReturn.AppendLine("FieldNames>(Field, CustomField, PermissionKey, Perm);")

            lcReturn.AppendLine("}")
            lcReturn.AppendLine()

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Method:          BuildClassEnd
        '
        ' Arguments:       None
        ' Returns:         String containing the ending class code
        '                  declarations.
        ' Description:     Provides the text that finalizes the
        '                  class definition.
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildClassEnd() As String

            '-- returns simply a closing block
            Return "}" & vbCrLf & vbCrLf

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Method:          BuildClassStart
        '
        ' Arguments:       None
        ' Returns:         String containing the beginning
        '                  class code declarations
        ' Description:     Provides the text that begins the 
        '                  class definition.
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildClassStart() As String
            Dim lcReturn As New StringBuilder(512)

            ' No access modifier or base class is written. Because the members below are declared
            ' override, the base class has to come from another partial declaration of the same
            ' class.
            lcReturn.Append("partial class ")
            lcReturn.AppendLine(Me._ClassName)
            lcReturn.AppendLine("{")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildFieldNamesEnum
        '
        ' Arguments:       None
        ' Returns:         String containing the enumeration
        '		           of fields
        ' Description:     Provides the code a enumerated list
        '                  of the different fields
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildFieldNamesEnum() As String
            ' Every field gets an enum member followed by a comma, and CUSTOM_FIELD closes the
            ' list without one.
            Dim lcReturn As New StringBuilder(1024)
            Dim loField As PartialClassBuilderFieldInfo

            '-- Build each field with its appropriate
            '   type and a documentation field
            lcReturn.Append(Me.CreateDocComments(Desc_EnumFieldNames))
            lcReturn.Append("public enum ")
            lcReturn.Append(Me._ClassName)
            lcReturn.AppendLine("FieldNames")
            lcReturn.AppendLine("{")

            '-- loop through the fields
            For Each loField In _Fields
                lcReturn.Append(loField.Name)
                lcReturn.AppendLine(",")
            Next

            ' CUSTOM_FIELD is always last. Field members number 0 to n-1 in _Fields order and
            ' CUSTOM_FIELD gets n; with three fields it is 3. Reordering the fields renumbers the
            ' whole enum.
            lcReturn.AppendLine("CUSTOM_FIELD")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString
        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildFieldProperty
        '
        ' Arguments:       Field Definitions
        ' Returns:         String containing the property
        '		           definition for a given field
        ' Description:     Provides the code for each of
        '                  the properties for the object.
        '                  Addresses all considerations for
        '                  each of the properties
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildFieldProperty(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String

            ' Emits one public property per field. The Nullable<T> wrapping chosen here has to
            ' match the loReturn type in the getters and the cast in FieldDescriptor.SetValue,
            ' because all three read the same AllowNullType.
            Dim lcReturn As New StringBuilder(2048)

            '-- Build each field with its appropriate
            '   type and a documentation field
            lcReturn.Append(Me.CreateDocComments(FieldInfo.Description, FieldInfo.Comment))
            ' Browsable(false) keeps the property out of the property grid. Hidden designer
            ' serialization keeps it out of designer-written code. The Description text goes
            ' through PrepText so double quotes in it are escaped.
            lcReturn.AppendLine("[Browsable(false),")
            lcReturn.AppendLine(" BusinessFieldDisplayInEditor(),")
            lcReturn.Append(" Description(""")
            lcReturn.Append(Me.PrepText(FieldInfo.Description))
            lcReturn.AppendLine(""")" & ",")
            lcReturn.AppendLine(" DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]")
            lcReturn.Append("public ")

            If FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                lcReturn.Append("Nullable<")
                lcReturn.Append(FieldInfo.DataType)
                lcReturn.Append(">")
            Else
                lcReturn.Append(FieldInfo.DataType)
            End If

            lcReturn.Append(" ")
            lcReturn.AppendLine(FieldInfo.Name)
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")

            '-- if this is a deleted row supporting field, use a
            '   different get than if not
            If FieldInfo.AllowDeleted Then

                '-- if we allow deleted and are serialized, use a
                '   different get than if not
                If FieldInfo.IsSerialized Then
                    ' There are four getters, one for each combination of AllowDeleted and
                    ' IsSerialized. AllowDeleted matters only for reads, so the setter below is
                    ' chosen by IsSerialized alone.
                    lcReturn.Append(Me.BuildFieldGetSerializedWithDeleted(FieldInfo))
                Else
                    lcReturn.Append(Me.BuildFieldGetWithDeleted(FieldInfo))
                End If

            Else

                '-- if we are serialized, use a
                '   different get than if not
                If FieldInfo.IsSerialized Then
                    lcReturn.Append(Me.BuildFieldGetSerialized(FieldInfo))
                Else
                    lcReturn.Append(Me.BuildFieldGet(FieldInfo))
                End If

            End If

            lcReturn.AppendLine("}")
            '-- no set method if a read-only field
            If Not FieldInfo.IsReadOnly Then
                ' Read-only fields get no set accessor. Their changed and changing events are not
                ' emitted, and FieldDescriptor.SetValue ignores them.
                lcReturn.AppendLine("set")
                lcReturn.AppendLine("{")

                '-- if this is a serialized field, set it
                '   using different code
                If FieldInfo.IsSerialized Then
                    lcReturn.Append(Me.BuildFieldSetSerialized(FieldInfo))
                Else
                    lcReturn.Append(Me.BuildFieldSet(FieldInfo))
                End If

                lcReturn.AppendLine("}")
            End If
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString
        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildGetFieldEnumType
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Provides a method to get the
        '					runtime type of the enum type
        '					for the business object
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildGetFieldEnumType() As String
            ' Returns the type of the FieldNames enum emitted by BuildFieldNamesEnum, so the two
            ' names have to stay in step.
            Dim lcReturn As New StringBuilder(512)

            lcReturn.Append(Me.CreateDocComments(Desc_GetFieldEnumType))
            lcReturn.AppendLine("public override System.Type GetFieldEnumType()")
            lcReturn.AppendLine("{")

            lcReturn.Append("return typeof(")
            lcReturn.Append(Me._ClassName)
            lcReturn.Append("FieldNames")
            lcReturn.AppendLine(");")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString
        End Function


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildImportsStatements
        '
        ' Arguments       : None
        ' Returns:        : String containing the imports
        '				    definitions
        ' Description:    : Provides the text which defines
        '					the namespace imports for a given
        '					class
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildImportsStatements() As String
            ' Generated code uses DataRow, DataColumn and DbType from System.Data, MemoryStream
            ' from System.IO, List and Dictionary from System.Collections.Generic, and the
            ' designer attributes from System.ComponentModel. Dropping one of these usings breaks
            ' every generated class that needs it.
            Dim lcReturn As New StringBuilder(512)

            lcReturn.AppendLine("using VelmeNex.StrataFrame.Business;")
            lcReturn.AppendLine("using VelmeNex.StrataFrame.Security;")
            lcReturn.AppendLine("using VelmeNex.StrataFrame.UI.Windows.Forms;")
            lcReturn.AppendLine("using System;")
            lcReturn.AppendLine("using System.Collections.Generic;")
            lcReturn.AppendLine("using System.ComponentModel;")
            lcReturn.AppendLine("using System.Data;")
            lcReturn.AppendLine("using System.IO;")

            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString
        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Method:          BuildNamespaceEnd
        '
        ' Arguments:       None
        ' Returns:         String containing the ending namespace
        '                  code declarations.
        ' Description:     Provides the text that finalizes the
        '                  namespace definition.
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildNamespaceEnd() As String

            '-- returns simply a closing block
            Return "}" & vbCrLf

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Method:          BuildNamespaceStart
        '
        ' Arguments:       None
        ' Returns:         String containing the beginning
        '                  namespace code declarations
        ' Description:     Provides the text that begins the 
        '                  namespace definition.
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildNamespaceStart() As String

            ' Opens the brace that BuildNamespaceEnd closes, so the class start and class end have
            ' to be emitted between the two.
            Return "namespace " & Me._NamespaceName & vbCrLf & "{" & vbCrLf

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Method:          BuildNewComponentRegion
        '
        ' Arguments:       None
        ' Returns:         String containing the region code
        ' Description:     Provides standard code for any class
        '                  that utilizes components
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildNewComponentRegion() As String
            ' Emits the standard component constructors. The container overload adds the instance
            ' to the container before InitializeComponent, so disposing the container also
            ' disposes the object.
            Dim lcReturn As New StringBuilder(2048)

            lcReturn.Append("#region ")
            lcReturn.AppendLine(COMPONENT_REGION)
            lcReturn.Append(vbCrLf)
            lcReturn.Append("public ")
            lcReturn.Append(Me._ClassName)
            lcReturn.AppendLine("()")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("InitializeComponent();")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)
            lcReturn.Append("public ")
            lcReturn.Append(Me._ClassName)
            lcReturn.AppendLine("(IContainer container)")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("container.Add(this);")
            lcReturn.Append(vbCrLf)
            lcReturn.AppendLine("InitializeComponent();")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)
            lcReturn.AppendLine("/// <summary>")
            lcReturn.AppendLine("/// Required designer variable.")
            lcReturn.AppendLine("/// </summary>")
            lcReturn.AppendLine("private System.ComponentModel.IContainer components = null;")
            lcReturn.Append(vbCrLf)

            lcReturn.AppendLine("/// <summary>")
            lcReturn.AppendLine("/// Clean up any resources being used.")
            lcReturn.AppendLine("/// </summary>")
            lcReturn.AppendLine("/// <param name=""disposing"">true if managed resources should be disposed; otherwise, false.</param>")
            lcReturn.AppendLine("protected override void Dispose(bool disposing)")
            lcReturn.AppendLine("{")
            ' The components container is created in InitializeComponent. Dispose releases it only
            ' when disposing is true, then always calls the base Dispose.
            lcReturn.AppendLine("if (disposing && (components != null))")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("components.Dispose();")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("base.Dispose(disposing);")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            lcReturn.AppendLine("/// <summary>")
            lcReturn.AppendLine("/// Required method for Designer support - do not modify")
            lcReturn.AppendLine("/// the contents of this method with the code editor.")
            lcReturn.AppendLine("/// </summary>")
            lcReturn.AppendLine("private void InitializeComponent()")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("components = new System.ComponentModel.Container();")
            lcReturn.AppendLine("}")

            lcReturn.Append(vbCrLf)
            lcReturn.AppendLine("#endregion")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString
        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildNonBrowsableOverrideProperty
        '
        ' Arguments       : Property name, property data type
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Creates a non-browsable derived
        '                   property that will show as false
        '					for browsable and serialized
        '                   But will invoke the base
        '					property
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildNonBrowsableOverrideProperty(ByVal PropertyName As String, ByVal PropertyType As Type) As String

            ' Wraps a base property in an override that only adds Browsable(false) and hidden
            ' designer serialization. Get and set pass straight through to base.
            Dim lcReturn As New StringBuilder(1024)

            '-- Create a browsable = false with 
            '   serialized = false override
            '-- property

            '-- if the name equals required fields then add in 
            '   the requiredfields document comments.  This is 
            '	necessary because the requiredfields is not 
            '	exposed in the non-browsable virtual table.  
            '	Required fields is only exposed in the RDBMS 
            '	Mapping utility.
            If PropertyName.Equals("RequiredFields") Then
                ' Only RequiredFields and ParentRelationship get doc comments. Any other name is
                ' emitted without one.
                lcReturn.Append(Me.CreateDocComments(Desc_RequiredFields))
            ElseIf PropertyName.Equals("ParentRelationship") Then
                lcReturn.Append(Me.CreateDocComments(Desc_ParentRelationship))
            End If

            lcReturn.AppendLine("[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]")
            lcReturn.Append("public override ")
            ' PropertyType.Name is the short type name, so that type's namespace has to be among
            ' the using directives from BuildImportsStatements.
            lcReturn.Append(PropertyType.Name)
            lcReturn.Append(" ")
            lcReturn.AppendLine(PropertyName)
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")
            lcReturn.Append("return base.")
            lcReturn.Append(PropertyName)
            lcReturn.Append(";")
            lcReturn.Append("}")
            lcReturn.AppendLine("set")
            lcReturn.AppendLine("{")
            lcReturn.Append("base.")
            lcReturn.Append(PropertyName)
            lcReturn.AppendLine(" = value;")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildOverrideProperty
        '
        ' Arguments       : Property to override
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Creates an override of a given
        '					property in the base class
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildOverrideProperty(ByVal PropertyToOverride As PartialClassCodeGenerator.OverrideField) As String
            Dim lcReturn As New System.Text.StringBuilder(512)

            ' The overriding property takes its name from the OverrideField member, so each member
            ' has to carry the exact name of the base property it overrides.
            Dim lcFieldName As String = PropertyToOverride.ToString
            Dim lcFieldDesc As String = String.Empty
            Dim lcFieldValue As String = String.Empty

            '-- figure out what to override text
            Select Case PropertyToOverride
                Case OverrideField.Database
                    lcFieldDesc = Desc_Database
                    lcFieldValue = Me._Database
                Case OverrideField.PrimaryKeyField
                    lcFieldDesc = Desc_PrimaryKeyField
                    lcFieldValue = Me._PrimaryKeyField
                Case OverrideField.TableName
                    lcFieldDesc = Desc_TableName
                    lcFieldValue = Me._TableName
                Case OverrideField.TableSchema
                    lcFieldDesc = Desc_TableSchema
                    lcFieldValue = Me._TableSchema
            End Select

            '-- add the appropriate field description
            lcReturn.Append(CreateDocComments(lcFieldDesc))
            lcReturn.Append("public override String ")
            lcReturn.AppendLine(lcFieldName)
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")
            ' The value goes between the quotes without escaping, so it has to be valid inside a
            ' C# string literal as it stands. A member not handled by the Select leaves both
            ' strings empty and yields return "";.
            lcReturn.Append("return """)
            lcReturn.Append(lcFieldValue)
            lcReturn.AppendLine(""";")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildOnCheckFieldSecurity
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Builds the OnCheckFieldSecurity
        '					method of the code
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildOnCheckFieldSecurity() As String
            Dim lcReturn As New System.Text.StringBuilder(512)

            '-- add the appropriate field description
            lcReturn.Append(CreateDocComments(Desc_OnCheckFieldSecurity))
            lcReturn.AppendLine("protected override void OnCheckFieldSecurity(CheckFieldSecurityEventArgsBase e)")
            lcReturn.AppendLine("{")
            ' The null test skips the raise when no handler is attached. This event is a plain
            ' field-like event, unlike the field events, which are stored through AddEventHandler.
            lcReturn.AppendLine("if (this.CheckFieldSecurity != null)")
            lcReturn.AppendLine("{")
            lcReturn.Append("this.CheckFieldSecurity(this, (CheckFieldSecurityEventArgs<")
            lcReturn.Append(Me._ClassName)
            lcReturn.Append("FieldNames>) e);")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Method:          BuildRegionEnd
        '
        ' Arguments:       None
        ' Returns:         String containing the region end code
        ' Description:     Provides a simple region end
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildRegionEnd() As String

            Return "#endregion" & vbCrLf & vbCrLf

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Method:          BuildRegionStart
        '
        ' Arguments       : Text to be used as the region text
        ' Returns:        : String containing the region start
        '                   code
        ' Description:    : Provides a simple region start
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildRegionStart(ByVal RegionText As String) As String

            ' Pairs with BuildRegionEnd. An unmatched #region or #endregion stops the generated
            ' file from compiling.
            Return "#region " & RegionText & vbCrLf & vbCrLf

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildTableSchemaMethod
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Provides the code to create the
        '                   table schema override method
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildTableSchemaMethod(ByVal Fields As PartialClassBuilderFieldInfoCollection) As String
            ' Columns are typed with DotNetDataType, while properties and descriptors use
            ' DataType. The two are separate settings on the field.
            Dim lcReturn As New StringBuilder(1024)
            Dim loField As PartialClassBuilderFieldInfo

            lcReturn.Append(Me.CreateDocComments(Desc_CreateTableSchema))
            lcReturn.AppendLine("protected override DataColumn[] CreateTableSchema()")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("return new DataColumn[] {")

            For Each loField In _Fields
                lcReturn.Append("new DataColumn(""")
                lcReturn.Append(loField.Name)
                lcReturn.Append(""", typeof(")
                lcReturn.Append(loField.DotNetDataType)
                lcReturn.AppendLine(")),")
            Next

            '-- remove the extra , and line break
            lcReturn.Length -= 1 + Environment.NewLine.Length
            ' The cut above removes the trailing comma and the line break that AppendLine writes
            ' (Environment.NewLine, one or two characters). The closing brace then follows the last
            ' column: ...typeof(int)), and its line break become ...typeof(int)). At least one field is expected.
            lcReturn.AppendLine("};")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildAddBrokenRuleShadows
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Provides the code to create the
        '                   field broken rule routines of
        '                   code.
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildAddBrokenRuleShadows() As String
            ' The enum overloads give callers a typed field argument. The string overloads are
            ' marked new, so they hide the base members with the same signatures and only forward
            ' to them.
            Dim lcReturn As New StringBuilder(2048)

            lcReturn.Append(Me.CreateDocComments("Adds a broken rule to the business object's collection"))
            lcReturn.Append("protected void AddBrokenRule(")
            lcReturn.Append(Me._ClassName)
            lcReturn.AppendLine("FieldNames Field, string ErrorMessage)")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("base.AddBrokenRule(Field, ErrorMessage);")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            lcReturn.Append(Me.CreateDocComments("Adds a broken rule to the business object's collection"))
            lcReturn.AppendLine("protected new void AddBrokenRule(string FieldName, string ErrorMessage)")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("base.AddBrokenRule(FieldName, ErrorMessage);")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            lcReturn.Append(Me.CreateDocComments("Adds a broken rules to the business object's collection using the given message key to pull the error message from the localization database"))
            lcReturn.Append("protected void AddBrokenRuleByKey(")
            lcReturn.Append(Me._ClassName)
            lcReturn.AppendLine("FieldNames Field, string ErrorMessageKey)")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("base.AddBrokenRuleByKey(Field, ErrorMessageKey);")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            lcReturn.Append(Me.CreateDocComments("Adds a broken rules to the business object's collection using the given message key to pull the error message from the localization database"))
            lcReturn.AppendLine("protected new void AddBrokenRuleByKey(string FieldName, string ErrorMessageKey)")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("base.AddBrokenRuleByKey(FieldName, ErrorMessageKey);")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildFieldEventDefinitions
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Provides the code to create each
        '                   field event as a method or
        '                   method that raises the event.
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildFieldEventDefinitions() As String
            ' Field events are stored by name through AddEventHandler, RemoveEventHandler and
            ' GetEventHandler. The string used in add, remove and the raise method has to be
            ' identical, for example "NameChanged".
            Dim lcReturn As New StringBuilder(2048)
            Dim loField As PartialClassBuilderFieldInfo

            '-- if we have the base changed event as requested, create it here
            If Me._ChangedEvents = FieldEventsOptions.SingleEventForAllProperties Then
                lcReturn.Append(Me.CreateDocComments("Represents a method that will handle the FieldPropertyChanged event of the class " & Me._ClassName & "."))
                lcReturn.Append("public delegate void ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldPropertyChangedEventHandler(object sender, ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldChangedEventArgs e);")

                '-- use this event handler to represent that event
                lcReturn.Append(Me.CreateDocComments("Occurs when a field property has changed."))
                lcReturn.Append("public event ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldPropertyChangedEventHandler FieldPropertyChanged")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("add")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("this.AddEventHandler(""FieldPropertyChanged"", value);")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("remove")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("this.RemoveEventHandler(""FieldPropertyChanged"", value);")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("}")

                '-- provide the code to raise the event
                lcReturn.Append(Me.CreateDocComments("Raises the FieldPropertyChanged event."))
                lcReturn.Append("private void OnFieldPropertyChanged(object sender, ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldChangedEventArgs e)")
                lcReturn.AppendLine("{")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldPropertyChangedEventHandler loHandler;")
                lcReturn.Append("loHandler = (")
                lcReturn.Append(Me._ClassName)
                ' The stored delegate is cast to this event's handler type before invoking. A null
                ' result means nothing is subscribed.
                lcReturn.AppendLine("FieldPropertyChangedEventHandler) this.GetEventHandler(""FieldPropertyChanged"");")
                lcReturn.AppendLine("if (loHandler != null)")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("loHandler.Invoke(sender, e);")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine()
            End If

            '-- if we need to create specific events for each property
            '   create those events here
            If Me._ChangedEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                ' Per-property changed events are emitted only for writable fields, because their
                ' raise methods are called only from setters.
                For Each loField In Me._Fields
                    '-- only if not readonly
                    If Not loField.IsReadOnly Then
                        lcReturn.Append(Me.CreateDocComments("Occurs when the field property " & loField.Name & " has changed."))
                        lcReturn.Append("public event System.EventHandler ")
                        lcReturn.Append(loField.Name)
                        lcReturn.AppendLine("Changed")
                        lcReturn.AppendLine("{")
                        lcReturn.AppendLine("add")
                        lcReturn.AppendLine("{")
                        lcReturn.Append("this.AddEventHandler(""")
                        lcReturn.Append(loField.Name)
                        lcReturn.AppendLine("Changed"", value);")
                        lcReturn.AppendLine("}")
                        lcReturn.AppendLine("remove")
                        lcReturn.AppendLine("{")
                        lcReturn.Append("this.RemoveEventHandler(""")
                        lcReturn.Append(loField.Name)
                        lcReturn.AppendLine("Changed"", value);")
                        lcReturn.AppendLine("}")
                        lcReturn.AppendLine("}")
                        '-- raise event
                        lcReturn.Append(Me.CreateDocComments("Raises the " & loField.Name & "Changed event."))
                        lcReturn.Append("private void On")
                        lcReturn.Append(loField.Name)
                        lcReturn.AppendLine("Changed(object sender, EventArgs e)")
                        lcReturn.AppendLine("{")
                        lcReturn.AppendLine("System.EventHandler loHandler;")
                        lcReturn.Append("loHandler = (System.EventHandler) this.GetEventHandler(""")
                        lcReturn.Append(loField.Name)
                        lcReturn.AppendLine("Changed"");")
                        lcReturn.AppendLine("if(loHandler != null)")
                        lcReturn.AppendLine("{")
                        lcReturn.AppendLine("loHandler.Invoke(sender, e);")
                        lcReturn.AppendLine("}")
                        lcReturn.AppendLine("}")

                        lcReturn.AppendLine()
                    End If
                Next
            End If

            '-- if we have the base changing event as requested, create it here
            If Me._ChangingEvents = FieldEventsOptions.SingleEventForAllProperties Then
                lcReturn.Append(Me.CreateDocComments("Represents a method that will handle the FieldPropertyChanging event of the class " & Me._ClassName & "."))
                lcReturn.Append("public delegate void ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldPropertyChangingEventHandler(object sender, ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldChangingEventArgs e);")

                '-- use this event handler to represent that event
                lcReturn.Append(Me.CreateDocComments("Occurs when a field property is changing."))
                lcReturn.Append("public event ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldPropertyChangingEventHandler FieldPropertyChanging")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("add")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("this.AddEventHandler(""FieldPropertyChanging"", value);")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("remove")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("this.RemoveEventHandler(""FieldPropertyChanging"", value);")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("}")

                '-- provide the code to raise the event
                lcReturn.Append(Me.CreateDocComments("Raises the FieldPropertyChanging event."))
                lcReturn.Append("private void OnFieldPropertyChanging(object sender, ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldChangingEventArgs e)")
                lcReturn.AppendLine("{")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldPropertyChangingEventHandler loHandler;")
                lcReturn.Append("loHandler = (")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldPropertyChangingEventHandler) this.GetEventHandler(""FieldPropertyChanging"");")
                lcReturn.AppendLine("if(loHandler != null)")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("loHandler.Invoke(sender, e);")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine()
            End If

            '-- if we need to create specific events for each property
            '   create those events here
            If Me._ChangingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                ' Single and unique changing modes declare the same delegate name. Only one mode
                ' is active at a time, so the declarations never meet in one class.
                lcReturn.Append(Me.CreateDocComments("Represents a method that will handle a FieldPropertyChaning event of the class " & Me._ClassName & "."))
                lcReturn.Append("public delegate void ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldPropertyChangingEventHandler(object sender, ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldChangingEventArgs e);")
                lcReturn.AppendLine()

                For Each loField In Me._Fields
                    '-- only if not readonly
                    If Not loField.IsReadOnly Then
                        lcReturn.Append(Me.CreateDocComments("Occurs when the field property " & loField.Name & " has changed."))
                        lcReturn.Append("public event ")
                        lcReturn.Append(Me._ClassName)
                        lcReturn.Append("FieldPropertyChangingEventHandler ")
                        lcReturn.Append(loField.Name)
                        lcReturn.AppendLine("Changing")
                        lcReturn.AppendLine("{")
                        lcReturn.AppendLine("add")
                        lcReturn.AppendLine("{")
                        lcReturn.Append("this.AddEventHandler(""")
                        lcReturn.Append(loField.Name)
                        lcReturn.AppendLine("Changing"", value);")
                        lcReturn.AppendLine("}")
                        lcReturn.AppendLine("remove")
                        lcReturn.AppendLine("{")
                        lcReturn.Append("this.RemoveEventHandler(""")
                        lcReturn.Append(loField.Name)
                        lcReturn.AppendLine("Changing"", value);")
                        lcReturn.AppendLine("}")
                        lcReturn.AppendLine("}")
                        '-- raise event
                        lcReturn.Append(Me.CreateDocComments("Raises the " & loField.Name & "Changing event."))
                        lcReturn.Append("private void On")
                        lcReturn.Append(loField.Name)
                        lcReturn.Append("Changing(object sender, ")
                        lcReturn.Append(Me._ClassName)
                        lcReturn.AppendLine("FieldChangingEventArgs e)")
                        lcReturn.AppendLine("{")
                        lcReturn.Append(Me._ClassName)
                        lcReturn.AppendLine("FieldPropertyChangingEventHandler loHandler;")
                        lcReturn.Append("loHandler = (")
                        lcReturn.Append(Me._ClassName)
                        lcReturn.Append("FieldPropertyChangingEventHandler) this.GetEventHandler(""")
                        lcReturn.Append(loField.Name)
                        lcReturn.AppendLine("Changing"");")
                        lcReturn.AppendLine("if(loHandler != null)")
                        lcReturn.AppendLine("{")
                        lcReturn.AppendLine("loHandler.Invoke(sender, e);")
                        lcReturn.AppendLine("}")
                        lcReturn.AppendLine("}")

                        lcReturn.AppendLine()
                    End If
                Next
            End If

            '-- if we have the base accessing event as requested, create it here
            If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties Then
                lcReturn.Append(Me.CreateDocComments("Represents a method that will handle the FieldPropertyAccessing event."))
                lcReturn.Append("public delegate void ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldPropertyAccessingEventHandler(object sender, ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldAccessingEventArgs e);")

                '-- use this event handler to represent that event
                lcReturn.Append(Me.CreateDocComments("Occurs when a field property is accessing."))
                lcReturn.Append("public event ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldPropertyAccessingEventHandler FieldPropertyAccessing")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("add")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("this.AddEventHandler(""FieldPropertyAccessing"", value);")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("remove")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("this.RemoveEventHandler(""FieldPropertyAccessing"", value);")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("}")

                '-- provide the code to raise the event
                lcReturn.Append(Me.CreateDocComments("Raises the OnFieldPropertyAccessing event."))
                lcReturn.Append("private void OnFieldPropertyAccessing(object sender, ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldAccessingEventArgs e)")
                lcReturn.AppendLine("{")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldPropertyAccessingEventHandler loHandler;")
                lcReturn.Append("loHandler = (")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldPropertyAccessingEventHandler) this.GetEventHandler(""FieldPropertyAccessing"");")
                lcReturn.AppendLine("if(loHandler != null)")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("loHandler.Invoke(sender, e);")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine()
            End If

            '-- if we need to create specific events for each property
            '   create those events here
            If Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                lcReturn.Append(Me.CreateDocComments("Represensts a method that will handle a FieldPropertyAccessing event of the " & Me._ClassName & "."))
                lcReturn.Append("public delegate void ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldPropertyAccessingEventHandler(object sender, ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldAccessingEventArgs e);")
                lcReturn.AppendLine()

                ' Accessing events cover every field, read-only ones included, because every
                ' generated getter can raise them.
                For Each loField In Me._Fields
                    lcReturn.Append(Me.CreateDocComments("Occurs when the field property " & loField.Name & " is accessing."))
                    lcReturn.Append("public event ")
                    lcReturn.Append(Me._ClassName)
                    lcReturn.Append("FieldPropertyAccessingEventHandler ")
                    lcReturn.Append(loField.Name)
                    lcReturn.AppendLine("Accessing")
                    lcReturn.AppendLine("{")
                    lcReturn.AppendLine("add")
                    lcReturn.AppendLine("{")
                    lcReturn.Append("this.AddEventHandler(""")
                    lcReturn.Append(loField.Name)
                    lcReturn.AppendLine("Accessing"", value);")
                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("remove")
                    lcReturn.AppendLine("{")
                    lcReturn.Append("this.RemoveEventHandler(""")
                    lcReturn.Append(loField.Name)
                    lcReturn.AppendLine("Accessing"", value);")
                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("}")
                    '-- raise event
                    lcReturn.Append(Me.CreateDocComments("Raises the " & loField.Name & "Accessing event."))
                    lcReturn.Append("private void On")
                    lcReturn.Append(loField.Name)
                    lcReturn.Append("Accessing(object sender, ")
                    lcReturn.Append(Me._ClassName)
                    lcReturn.AppendLine("FieldAccessingEventArgs e)")
                    lcReturn.AppendLine("{")
                    lcReturn.Append(Me._ClassName)
                    lcReturn.AppendLine("FieldPropertyAccessingEventHandler loHandler;")
                    lcReturn.Append("loHandler = (")
                    lcReturn.Append(Me._ClassName)
                    lcReturn.Append("FieldPropertyAccessingEventHandler) this.GetEventHandler(""")
                    lcReturn.Append(loField.Name)
                    lcReturn.AppendLine("Accessing"");")
                    lcReturn.AppendLine("if(loHandler != null)")
                    lcReturn.AppendLine("{")
                    lcReturn.AppendLine("loHandler.Invoke(sender, e);")
                    lcReturn.AppendLine("}")
                    lcReturn.AppendLine("}")

                    lcReturn.AppendLine()
                Next
            End If

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildNestedTypes
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Provides the code to create the
        '					nested types the partial may use
        '					such as Event Args classes and
        '					other classes
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildNestedTypes() As String
            ' Emits only the event args classes that the chosen event modes need.
            Dim lcReturn As New StringBuilder(2048)

            '-- if we have the base changed event as requested, create its 
            '   strongly typed event argument here
            If Me._ChangedEvents = FieldEventsOptions.SingleEventForAllProperties Then
                ' Changed args exist only in single mode, since per-property changed events use
                ' plain EventArgs.
                lcReturn.Append("public class ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldChangedEventArgs : FieldPropertyChangedEventArgs")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine()
                lcReturn.Append("public ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldChangedEventArgs(")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldNames FieldChanged) : base(FieldChanged) {}")
                lcReturn.AppendLine()
                lcReturn.Append("public ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldNames FieldChanged")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("get")
                lcReturn.AppendLine("{")
                lcReturn.Append("return (")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames) base.Field;")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine()
                lcReturn.AppendLine("}")
                lcReturn.AppendLine()

            End If


            '-- if we have the base changing event as requested, create its 
            '   strongly typed event argument here
            If Me._ChangingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._ChangingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                ' Changing and accessing args are needed in both modes, because the generated
                ' setters and getters construct them either way.
                lcReturn.Append("public class ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldChangingEventArgs : FieldPropertyChangingEventArgs")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine()
                lcReturn.Append("public ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldChangingEventArgs(")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldNames FieldChanging, object Value) : base(FieldChanging, Value) {}")
                lcReturn.AppendLine()
                lcReturn.Append("public ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldNames FieldChanging")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("get")
                lcReturn.AppendLine("{")
                lcReturn.Append("return (")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames) base.Field;")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine()
                lcReturn.AppendLine("}")
                lcReturn.AppendLine()
            End If


            '-- if we have the base accessing event as requested, create its 
            '   strongly typed event argument here
            If Me._AccessingEvents = FieldEventsOptions.SingleEventForAllProperties OrElse Me._AccessingEvents = FieldEventsOptions.UniqueEventForEachProperty Then
                lcReturn.Append("public class ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldAccessingEventArgs : FieldPropertyAccessingEventArgs")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine()
                lcReturn.Append("public ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldAccessingEventArgs(")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldNames FieldAccessing, object Value) : base(FieldAccessing, Value) {}")
                lcReturn.AppendLine()
                lcReturn.Append("public ")
                lcReturn.Append(Me._ClassName)
                lcReturn.AppendLine("FieldNames FieldAccessing")
                lcReturn.AppendLine("{")
                lcReturn.AppendLine("get")
                lcReturn.AppendLine("{")
                lcReturn.Append("return (")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames) base.Field;")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine("}")
                lcReturn.AppendLine()
                lcReturn.AppendLine("}")
                lcReturn.AppendLine()
            End If

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildSharedConstructor
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Provides the code to create the
        '					static constructor that initializes
        '					any static variables that are used
        '					by the class
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildSharedConstructor() As String

            ' Emits the static constructor that fills the static lookups declared by
            ' BuildSharedPrivates and BuildPropertyDescriptorsProperty. It runs once per type
            ' before first use, so all instances share these collections. Every lookup is keyed by
            ' field name and filled with Add, which throws on a duplicate key, so a repeated field
            ' name makes type initialization fail.
            Dim lcReturn As New StringBuilder(2048)
            Dim loField As PartialClassBuilderFieldInfo

            lcReturn.Append(Me.CreateDocComments("Initializes the static members of the " & Me._ClassName & " class."))
            lcReturn.Append("static ")
            lcReturn.Append(Me._ClassName)
            lcReturn.AppendLine("()")
            lcReturn.AppendLine("{")

            lcReturn.AppendLine("//-- Create the new shared dictionary and populate it with an ")
            lcReturn.AppendLine("//   instance of each property descriptor")
            ' The capacity is the field count plus 5. With 12 fields the generated call reads
            ' PropertyDescriptorDictionary(17).
            lcReturn.Append("_PropertyDescriptors = new PropertyDescriptorDictionary(")
            '-- add 5 for outer fields
            lcReturn.Append((Me._Fields.Count + 5).ToString)
            lcReturn.AppendLine(");")

            For Each loField In Me._Fields

                '-- add only if not custom
                If Not (loField.IsCustomCode) OrElse (loField.IsCustomCode AndAlso loField.CreateDescriptor) Then
                    ' A custom-code field gets a descriptor only when CreateDescriptor is set.
                    ' BuildNestedDescriptorClass uses the same test, so every descriptor
                    ' registered here has a matching case in GetValue and SetValue.
                    lcReturn.Append("_PropertyDescriptors.Add(""")
                    lcReturn.Append(loField.Name)
                    lcReturn.Append(""", new FieldDescriptor(")
                    lcReturn.Append(Me._ClassName)
                    lcReturn.Append("FieldNames.")
                    lcReturn.Append(loField.Name)
                    lcReturn.Append(", typeof(")
                    ' The descriptor is registered with DataType, the type before any Nullable
                    ' wrapping, even for UseNullableGeneric fields.
                    lcReturn.Append(loField.DataType)
                    lcReturn.AppendLine(")));")
                End If

            Next

            lcReturn.AppendLine()
            '-- add the new items to the all fields list
            lcReturn.Append("_AllFieldsList = new List<string>(")
            ' Unlike the descriptors, this list and the dictionaries below include every field,
            ' custom-code fields too.
            lcReturn.Append(Me._Fields.Count.ToString)
            lcReturn.AppendLine(");")

            For Each loField In Me._Fields

                lcReturn.Append("_AllFieldsList.Add(""")
                lcReturn.Append(loField.Name)
                lcReturn.AppendLine(""");")

            Next

            lcReturn.AppendLine()
            '-- create the field DbTypes
            lcReturn.Append("_FieldDbTypes = new Dictionary<string, DbType>(")
            lcReturn.Append(Me._Fields.Count.ToString)
            lcReturn.AppendLine(");")

            For Each loField In Me._Fields

                lcReturn.Append("_FieldDbTypes.Add(""")
                lcReturn.Append(loField.Name)
                lcReturn.Append(""", DbType.")
                lcReturn.Append(loField.DbType.ToString())
                lcReturn.AppendLine(");")

            Next

            lcReturn.AppendLine()
            '-- create the fieldenum collection dictionary
            lcReturn.Append("_FieldEnums = new BusinessLayerFieldEnumDictionary(")
            ' One extra slot holds the CUSTOM_FIELD entry added after the loop. With 12 fields the
            ' capacity is 13.
            lcReturn.Append((Me._Fields.Count + 1).ToString)
            lcReturn.AppendLine(");")

            For Each loField In Me._Fields

                lcReturn.Append("_FieldEnums.Add(""")
                lcReturn.Append(loField.Name)
                lcReturn.Append(""", ")
                lcReturn.Append(Me._ClassName)
                lcReturn.Append("FieldNames.")
                lcReturn.Append(loField.Name)
                lcReturn.AppendLine(");")

            Next

            '-- add the custom field enum for this business object
            lcReturn.Append("_FieldEnums.Add(""CUSTOM_FIELD"", ")
            ' This key maps to the trailing enum member written by BuildFieldNamesEnum.
            lcReturn.Append(Me._ClassName)
            lcReturn.AppendLine("FieldNames.CUSTOM_FIELD);")

            lcReturn.AppendLine()
            '-- create the field lengths dictionary
            lcReturn.Append("_FieldLengths = new Dictionary<string, int>(")
            lcReturn.Append(Me._Fields.Count.ToString)
            lcReturn.AppendLine(");")

            For Each loField In Me._Fields

                lcReturn.Append("_FieldLengths.Add(""")
                lcReturn.Append(loField.Name)
                lcReturn.Append(""", ")
                lcReturn.Append(loField.FieldLength.ToString())
                lcReturn.AppendLine(");")

            Next

            lcReturn.AppendLine()
            '-- create the native db types
            lcReturn.Append("_FieldNativeDbTypes = new Dictionary<string, int>(")
            lcReturn.Append(Me._Fields.Count.ToString)
            lcReturn.AppendLine(");")

            For Each loField In Me._Fields

                lcReturn.Append("_FieldNativeDbTypes.Add(""")
                lcReturn.Append(loField.Name)
                lcReturn.Append(""", ")

                '-- if we expect to find our enum in the system namespace
                If Me._NativeDbType.FullName.StartsWith("System") Then
                    ' When the native type enum's full name starts with System, the stored integer
                    ' is turned back into its member name with Enum.ToObject, written fully
                    ' qualified and cast to int. Any other enum gets the raw number.
                    lcReturn.Append("(int) ")
                    lcReturn.Append(Me._NativeDbType.FullName)
                    lcReturn.Append(".")
                    lcReturn.Append([Enum].ToObject(Me._NativeDbType, loField.NativeDbType).ToString())
                Else
                    lcReturn.Append("(int)")
                    lcReturn.Append(loField.NativeDbType.ToString())
                End If
                lcReturn.AppendLine(");")

            Next

            lcReturn.AppendLine()
            '-- create the security keys collection dictionary
            lcReturn.Append("_FieldPermissionKeys = new Dictionary<string, string>(")
            lcReturn.Append(Me._Fields.Count.ToString)
            lcReturn.AppendLine(");")

            For Each loField In Me._Fields
                ' Only fields with a defined security key get an entry. The capacity still uses
                ' the full field count.
                If loField.IsSecurityKeyDefined Then
                    lcReturn.Append("_FieldPermissionKeys.Add(""")
                    lcReturn.Append(loField.Name)
                    ' The key is written as a verbatim string, so backslashes in it reach the
                    ' dictionary unchanged.
                    lcReturn.Append(""", @""")
                    lcReturn.Append(loField.SecurityKey)
                    lcReturn.AppendLine(""");")
                End If
            Next

            lcReturn.AppendLine()
            lcReturn.AppendLine("}")
            lcReturn.AppendLine()

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildPropertyDescriptorsProperty
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Provides the code to create the
        '					methods and property variable
        '					to store the custom descriptors
        '					that will be set at run-time
        '					with code from the custom partial
        '					class
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildPropertyDescriptorsProperty() As String

            Dim lcReturn As New StringBuilder(1024)

            ' Shared by all instances and assigned only in the static constructor.
            lcReturn.AppendLine("private static PropertyDescriptorDictionary _PropertyDescriptors;")
            lcReturn.AppendLine("protected override PropertyDescriptorDictionary PropertyDescriptors")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("return _PropertyDescriptors;")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine()

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildNestedDescriptorClass
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Provides the code to create the
        '					nested field descriptor class
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildNestedDescriptorClass() As String
            ' The nested FieldDescriptor switches on its Field enum member and calls the typed
            ' property of the business object directly, in both GetValue and SetValue.
            Dim lcReturn As New StringBuilder(8192)
            Dim loField As PartialClassBuilderFieldInfo

            lcReturn.Append(Me.CreateDocComments("A PropertyDescriptor class used to Get and Set the value of fields within the " & Me._ClassName & " business object."))
            lcReturn.AppendLine("private class FieldDescriptor :")
            lcReturn.Append("VelmeNex.StrataFrame.Business.FieldPropertyDescriptor<")
            lcReturn.Append(Me._ClassName)
            lcReturn.Append("FieldNames")
            lcReturn.AppendLine(">")

            lcReturn.AppendLine("{")

            lcReturn.Append("public FieldDescriptor(")
            lcReturn.Append(Me._ClassName)
            lcReturn.AppendLine("FieldNames field, Type fieldType) :")
            lcReturn.AppendLine("base(field, fieldType) {}")

            '-- define a component for this item
            lcReturn.Append("private static Type _ComponentType = typeof(")
            ' ComponentType is computed once per descriptor class and held in a static field.
            lcReturn.Append(Me._ClassName)
            lcReturn.AppendLine(");")

            lcReturn.AppendLine("public override object GetValue(object component)")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("switch (this.Field)")
            lcReturn.AppendLine("{")

            '-- get the values loop
            For Each loField In Me._Fields
                If Not (loField.IsCustomCode) OrElse (loField.IsCustomCode AndAlso loField.CreateDescriptor) Then
                    lcReturn.Append("case ")
                    lcReturn.Append(Me._ClassName)
                    lcReturn.Append("FieldNames.")
                    lcReturn.Append(loField.Name)
                    lcReturn.AppendLine(":")
                    lcReturn.Append("return ((")
                    lcReturn.Append(Me._ClassName)
                    lcReturn.Append(")component).")
                    lcReturn.Append(loField.Name)
                    lcReturn.AppendLine(";")
                End If
            Next

            ' A field without a case throws BusinessLayerException here. That covers a custom-code
            ' field without CreateDescriptor, and CUSTOM_FIELD.
            lcReturn.AppendLine("default:")
            lcReturn.AppendLine("throw new BusinessLayerException(""Field not supported."");")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")

            lcReturn.AppendLine("public override void SetValue(object component, object value)")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("switch (this.Field)")
            lcReturn.AppendLine("{")

            '-- set values loop
            For Each loField In Me._Fields
                If Not (loField.IsCustomCode) OrElse (loField.IsCustomCode AndAlso loField.CreateDescriptor) Then
                    lcReturn.Append("case ")
                    lcReturn.Append(Me._ClassName)
                    lcReturn.Append("FieldNames.")
                    lcReturn.Append(loField.Name)
                    lcReturn.AppendLine(":")
                    ' Read-only fields keep their case so the switch does not reach the default
                    ' and throw. Assigning to them is ignored without error.
                    If Not loField.IsReadOnly Then
                        lcReturn.Append("((")
                        lcReturn.Append(Me._ClassName)
                        lcReturn.Append(")component).")
                        lcReturn.Append(loField.Name)
                        lcReturn.Append(" = (")

                        ' The cast type has to equal the property type from BuildFieldProperty,
                        ' which is Nullable<T> for UseNullableGeneric. Unboxing to any other type
                        ' throws InvalidCastException.
                        If loField.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                            lcReturn.Append("Nullable<")
                            lcReturn.Append(loField.DataType)
                            lcReturn.Append(">")
                        Else
                            lcReturn.Append(loField.DataType)
                        End If

                        lcReturn.AppendLine(")value;")
                        lcReturn.AppendLine("break;")
                    Else
                        lcReturn.AppendLine("//-- Do nothing because the field is read-only")
                        lcReturn.AppendLine("break;")
                    End If
                End If
            Next
            lcReturn.AppendLine("default:")
            lcReturn.AppendLine("throw new BusinessLayerException(""Field not supported."");")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")

            '-- create the component type property
            lcReturn.AppendLine("public override Type ComponentType")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get {")
            lcReturn.AppendLine("return _ComponentType;")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")

            lcReturn.AppendLine("}")
            lcReturn.AppendLine()

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildAreCustomDescriptorsEvaluated
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Provides the code to create the
        '					method for overriding flags that
        '					will indicate whether or not to
        '					look for custom defined descriptors
        '					at run-time
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildAreCustomDescriptorsEvaluated() As String

            Dim lcReturn As New StringBuilder(1024)

            lcReturn.AppendLine("private static bool _AreCustomDescriptorsEvaluated = false;")
            lcReturn.AppendLine("protected override bool AreCustomDescriptorsEvaluated")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")
            ' The getter flips the static flag while reading it. The first read in the process
            ' returns false, and every later read, from any instance, returns true. An extra read
            ' uses up the single false.
            lcReturn.AppendLine("bool llReturn = _AreCustomDescriptorsEvaluated;")
            lcReturn.AppendLine("_AreCustomDescriptorsEvaluated = true;")
            lcReturn.AppendLine("return llReturn;")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine()

            Return lcReturn.ToString

        End Function


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildListPropertyOverrides
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Provides the code to create the
        '					overrides of the list properties
        '					supported by the base object
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildListPropertyOverrides() As String

            ' Each property returns the static instance built by the static constructor. Every
            ' business object of the type shares that instance, so a change made through one
            ' object shows in all of them.
            Dim lcReturn As New StringBuilder(2048)

            lcReturn.Append(Me.CreateDocComments("Gets a collection of the names for all fields that belong to this business object and map to the database."))
            lcReturn.AppendLine("public override List<string> AllFieldsList")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("return _AllFieldsList;")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine()

            lcReturn.Append(Me.CreateDocComments("Gets a dictionary of the DbTypes for all fields that belong to this business object and map to the database."))
            lcReturn.AppendLine("public override Dictionary<string, DbType> FieldDbTypes")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("return _FieldDbTypes;")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine()

            lcReturn.Append(Me.CreateDocComments("Gets a dictionary of all fields within this business object that map to the FieldNames enumeration for this business object."))
            lcReturn.AppendLine("public override BusinessLayerFieldEnumDictionary FieldEnums")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("return _FieldEnums;")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine()

            lcReturn.Append(Me.CreateDocComments("Gets a dictionary of all of the lengths for all fields within this business object that map to a field in the database."))
            lcReturn.AppendLine("public override Dictionary<string, int> FieldLengths")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("return _FieldLengths;")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine()

            lcReturn.Append(Me.CreateDocComments("Gets a dictionary of the native DbType (SqlDbType, OracleType, OleDbType, etc.) for all fields within this buisness object that map to a field in the database."))
            lcReturn.AppendLine("public override Dictionary<string, int> FieldNativeDbTypes")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("return _FieldNativeDbTypes;")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine()

            lcReturn.Append(Me.CreateDocComments("Gets a dictionary of the security permission keys for each field in the business object."))
            lcReturn.AppendLine("public override Dictionary<string, string> FieldPermissionKeys")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("return _FieldPermissionKeys;")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine()

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildSharedPrivates
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Provides the code to create the
        '					shared variables
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildSharedPrivates() As String

            ' These names have to match the ones assigned in BuildSharedConstructor and returned
            ' by BuildListPropertyOverrides.
            Dim lcReturn As New StringBuilder(2048)

            lcReturn.AppendLine()
            lcReturn.AppendLine("private static List<string> _AllFieldsList;")
            lcReturn.AppendLine("private static Dictionary<string, DbType> _FieldDbTypes;")
            lcReturn.AppendLine("private static BusinessLayerFieldEnumDictionary _FieldEnums;")
            lcReturn.AppendLine("private static Dictionary<string, int> _FieldLengths;")
            lcReturn.AppendLine("private static Dictionary<string, int> _FieldNativeDbTypes;")
            lcReturn.AppendLine("private static Dictionary<string, string> _FieldPermissionKeys;")
            lcReturn.AppendLine()

            Return lcReturn.ToString

        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Method:   BuildPrimaryKeyFieldsProperty
        '
        ' Arguments       : None
        ' Returns:        : String containing the returned
        '                   code
        ' Description:    : Builds the primary key field
        '					property
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function BuildPrimaryKeyFieldsProperty() As String

            Dim lcReturn As New StringBuilder(512)
            Dim loField As PartialClassBuilderFieldInfo
            Dim llItemsFound As Boolean = False

            '-- add a shared variable which sets the primary key
            '   fields.  This is necessary to be available to the
            '   base class when the business object is instantiated
            '   but before the class is constructed.
            lcReturn.Append("private static string[] _PrimaryKeyFields = new string[] {")

            For Each loField In _Fields
                If loField.IsPrimaryKey Then
                    ' Each key field appears as a C# string literal followed by ", ".
                    lcReturn.Append(ControlChars.Quote)
                    lcReturn.Append(loField.Name)
                    lcReturn.Append(ControlChars.Quote)
                    lcReturn.Append(", ")
                    llItemsFound = True
                End If
            Next

            '-- remove the extra ,  
            If llItemsFound Then
                ' The trim happens only after a key was written. Id and LineNo give {"Id",
                ' "LineNo"}, and no primary key gives {}.
                lcReturn.Length -= 2
            End If

            lcReturn.AppendLine("};")

            '-- now add the property that will get the value
            '   of the shared variable
            lcReturn.Append(Me.CreateDocComments("Gets the field or fields that comprise the primary key for the business object."))
            lcReturn.AppendLine("public override string[] PrimaryKeyFields")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("get")
            lcReturn.AppendLine("{")
            lcReturn.AppendLine("return _PrimaryKeyFields;")
            lcReturn.AppendLine("}")
            lcReturn.AppendLine("}")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString

        End Function

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Protected Function: PrepText
        '
        ' Arguments: Text to be prepared 
        ' Returns:   New prepared string
        ' Description:  Normalizes the line breaks of the text
        '               and escapes double quotes so the text
        '               can be placed inside a C# string
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Protected Overrides Function PrepText(ByVal Text As String) As String

            '-- normalize all line breaks to the C# \r\n escape sequence
            PrepText = String.Join("\r\n", Text.Split(New String() {vbCrLf, vbCr, vbLf, vbFormFeed, ControlChars.CrLf, vbVerticalTab}, StringSplitOptions.None))

            '-- prep the text for a double quote
            PrepText = PrepText.Replace("""", "\""")

        End Function

#End Region

    End Class

End Namespace
