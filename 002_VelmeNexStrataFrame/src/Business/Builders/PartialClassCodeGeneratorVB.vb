' Generates the Visual Basic source text for the designer half of a partial business object class,
' using per-field metadata and the inherited settings _ClassName, _Fields, _ChangedEvents,
' _ChangingEvents and _AccessingEvents. Each Protected Overrides Build method returns one section
' of that source as a string. BuildFieldProperty assembles each field property by choosing one of
' the private getter and setter builders. Names emitted in one section must match names emitted in
' others: the {ClassName}FieldNames enum, the On...Changing, On...Changed and On...Accessing
' methods, the event argument classes, and the shared dictionaries filled in Shared Sub New.
' Generated lines carry no indentation.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Data
Imports VelmeNex.StrataFrame.AddIns

Namespace Business.Builders

    ''' -----------------------------------------------------------------------------
    ''' Class	: PartialClassCodeGeneratorVB
    ''' <summary>
    ''' The object for building a partial class file.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Class PartialClassCodeGeneratorVB
        Inherits VelmeNex.StrataFrame.Business.Builders.PartialClassCodeGenerator

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' CONSTRUCTOR
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Public Sub New(ByVal BuildParameters As PartialClassBuildParameters)
            ' Hands the build parameters straight to the base generator. _ClassName, _Fields, the
            ' event option fields, _NamespaceName and the table settings read throughout this
            ' class are not declared here, so they come from the base class.
            MyBase.New(BuildParameters)
        End Sub

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' PROPERTIES
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Protected Overrides ReadOnly Property _DocCommentsDelimiter() As String
            Get
                ' The Visual Basic XML doc-comment marker. CreateDocComments in this class writes
                ' the same three apostrophes literally rather than reading this property.
                Return "'''"
            End Get
        End Property

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' FUNCTIONS
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Private Function GetTrim(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String
            ' Returns a suffix that the non-serialized getters append right after the closing
            ' parenthesis of a generated CType. For example, TrimRight turns CType(x, String) into
            ' CType(x, String).TrimEnd(). None, and any option not listed, leave the string empty
            ' so the expression is unchanged. Because the generated code calls String methods, the
            ' suffix compiles only when the property type has those methods.
            Dim lcTrim As String = String.Empty

            Select Case FieldInfo.TrimType
                Case AddIns.PropertyTrimOptions.TrimLeft
                    lcTrim = ".TrimStart()"
                Case AddIns.PropertyTrimOptions.TrimLeftAndRight
                    lcTrim = ".Trim()"
                Case AddIns.PropertyTrimOptions.TrimRight
                    lcTrim = ".TrimEnd()"
                Case AddIns.PropertyTrimOptions.None
                    'Don't add a string trim
            End Select

            Return lcTrim
        End Function

#Region " Build Field Properties "

        ''' <summary>
        ''' Builds the body of a plain getter that reads the column from Me.CurrentRow. When
        ''' accessing events are off, each null-handling branch returns directly. When they are on,
        ''' each branch assigns loReturn instead, the value is passed to the accessing handler, and
        ''' the single Return at the end hands back whatever the handler left in e.ValueToReturn.
        ''' BuildFieldProperty calls this when the field is neither serialized nor allowed to be
        ''' read from deleted rows.
        ''' </summary>
        Private Function BuildFieldGet(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String
            Dim lcCode As New System.Text.StringBuilder(1024)
            Dim lcReturn As String = String.Empty
            Dim lcReturnVariable As New System.Text.StringBuilder(128)
            Dim lcTrim As String = GetTrim(FieldInfo)

            'Add the variable used to get the field value form the database (this variable holds the unmodified value)
            If FieldInfo.AllowNullType <> AllowNullTypeOptions.DoNotAllowNulls Then
                ' Only the null-handling branches read into loValue before testing it for DBNull.
                ' The DoNotAllowNulls branch casts the row item directly, so it needs no holder
                ' variable.
                lcCode.AppendLine("Dim loValue As Object")
            End If

            'If the events for setting fields are raised then add a line of code to create a FieldChangedEventArgs object and then add 
            'the function call to the field changing method
            If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then

                ' With events on, every branch assigns to loReturn rather than returning. This
                ' lets the handler see the value and replace it before the generated Return
                ' further down.
                lcReturn = "loReturn = "

                'Create a variable to store the field value and then create the variable that will return the value
                If FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                    ' The loReturn declaration is kept in its own builder and appended at the top
                    ' of whichever null branch runs, so it follows the Dim e line. When events are
                    ' off it stays empty and those Append calls add nothing. Nullable fields need
                    ' Nullable(Of T) here so that an empty value can be held.
                    lcReturnVariable.Append("Dim loReturn As Nullable(Of ")
                    lcReturnVariable.Append(CorrectDataType(FieldInfo.DataType))
                    lcReturnVariable.AppendLine(")")
                Else
                    lcReturnVariable.Append("Dim loReturn As ")
                    lcReturnVariable.AppendLine(CorrectDataType(FieldInfo.DataType))
                End If

                'Define a variable to be used for the events
                lcCode.Append("Dim e As ")
                lcCode.Append(_ClassName)
                lcCode.AppendLine("FieldAccessingEventArgs")

            Else
                ' Without accessing events, each branch returns its value immediately and the
                ' event block after the Select is skipped.
                lcReturn = "Return "
            End If

            Select Case FieldInfo.AllowNullType
                Case AllowNullTypeOptions.DoNotAllowNulls
                    ' Example with events off, field Name of type String and TrimRight: the output
                    ' is Return CType(Me.CurrentRow.Item("Name"), String).TrimEnd(). This branch
                    ' has no DBNull test, so the column is expected to hold a value.
                    lcCode.Append(lcReturnVariable)
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(Me.CurrentRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.Append("""), ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.Append(")")
                    lcCode.AppendLine(lcTrim)

                ' All three replacement options read the same way. NullReplacementValue is pasted
                ' verbatim as source text, so it must be a valid VB expression of the property
                ' type, such as a literal or a constant. No trim suffix is applied to the
                ' replacement, only to the value read from the row.
                Case AllowNullTypeOptions.ReturnAlternateOnNull, _
                        AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, _
                        AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcCode.Append(lcReturnVariable)
                    lcCode.Append("loValue = Me.CurrentRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""")")
                    lcCode.AppendLine("If loValue Is DBNull.Value Then")
                    lcCode.Append(lcReturn)
                    lcCode.AppendLine(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine("Else")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(loValue, ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.Append(")")
                    lcCode.AppendLine(lcTrim)
                    lcCode.AppendLine("End If")

                ' A DBNull column becomes an empty Nullable(Of T), and any other value is cast and
                ' wrapped. For example, an Integer field yields New Nullable(Of
                ' Integer)(CType(loValue, Integer)) in the Else branch.
                Case AllowNullTypeOptions.UseNullableGeneric
                    lcCode.Append(lcReturnVariable)
                    lcCode.Append("loValue = Me.CurrentRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""")")
                    lcCode.AppendLine("If loValue Is DBNull.Value Then")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(Nothing, Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                    lcCode.AppendLine("Else")
                    lcCode.Append(lcReturn)
                    lcCode.Append("New Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.Append(")(CType(loValue, ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                    lcCode.AppendLine("End If")

            End Select

            ' Emitted only when accessing events are on and after a branch has set loReturn. The
            ' event args carry {ClassName}FieldNames.{Name} and loReturn, so both that enum member
            ' and the {ClassName}FieldAccessingEventArgs class from BuildNestedTypes must exist in
            ' the same generated file.
            If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then

                'Add the line of code to create the FieldChangedEventArgs object
                lcCode.Append("e = New ")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldAccessingEventArgs(")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldNames.")
                lcCode.Append(FieldInfo.Name)
                lcCode.AppendLine(", loReturn)")

                'Add the function call to the field changing method
                If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                    ' The single-event mode routes every field through OnFieldPropertyAccessing.
                    ' The per-field mode calls On{Name}Accessing. Both method names must match
                    ' what BuildFieldEventDefinitions emits.
                    lcCode.AppendLine("Me.OnFieldPropertyAccessing(Me, e)")
                ElseIf _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                    lcCode.Append("Me.On")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine("Accessing(Me, e)")
                End If

                'Getting the value from the database was stored in a variable, now return that 
                'value unless the developer has overwritten it in a field accessing event
                If FieldInfo.AllowNullType <> AllowNullTypeOptions.UseNullableGeneric Then
                    ' The handler's value is an Object, so it is cast back to the property type.
                    ' Nullable fields wrap the cast result in a new Nullable(Of T) to match the
                    ' property signature.
                    lcCode.Append("Return CType(e.ValueToReturn, ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine(")")
                Else
                    lcCode.Append("Return New Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.Append(")(CType(e.ValueToReturn, ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                End If
            End If

            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' Same structure as BuildFieldGet, except that the generated code caches Me.CurrentRow in
        ''' loRow and, when RowState is Deleted, reads the column with DataRowVersion.Original.
        ''' ADO.NET refuses to read the current version of a deleted row, so this keeps a deleted
        ''' record's values readable. BuildFieldProperty uses it when AllowDeleted is set and the
        ''' field is not serialized.
        ''' </summary>
        Private Function BuildFieldGetWithDeleted(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String
            Dim lcCode As New System.Text.StringBuilder(1024)
            Dim lcReturn As String = String.Empty
            Dim lcReturnVariable As New System.Text.StringBuilder(128)
            Dim lcTrim As String = GetTrim(FieldInfo)

            ' Every branch below assigns loRow, so it is declared unconditionally. loValue is
            ' added only for the four options whose branches read into it.
            lcCode.AppendLine("Dim loRow As DataRow")

            'Add the variable used to get the field value form the database (this variable holds the unmodified value)
            If FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAlternateOnNull OrElse _
                    FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric OrElse _
                    FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType OrElse _
                    FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType Then
                lcCode.AppendLine("Dim loValue As Object")
            End If

            'If the events for setting fields are raised then add a line of code to create a FieldChangedEventArgs object and then add 
            'the function call to the field changing method
            If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then

                lcReturn = "loReturn = "

                'Create a variable to store the field value and then create the variable that will return the value
                If FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                    lcReturnVariable.Append("Dim loReturn As Nullable(Of ")
                    lcReturnVariable.Append(CorrectDataType(FieldInfo.DataType))
                    lcReturnVariable.AppendLine(")")
                Else
                    lcReturnVariable.Append("Dim loReturn As ")
                    lcReturnVariable.AppendLine(CorrectDataType(FieldInfo.DataType))
                End If

                'Define a variable to be used for the events
                lcCode.Append("Dim e As ")
                lcCode.Append(_ClassName)
                lcCode.AppendLine("FieldAccessingEventArgs")

            Else
                lcReturn = "Return "
            End If

            Select Case FieldInfo.AllowNullType
                Case AllowNullTypeOptions.DoNotAllowNulls
                    lcCode.Append(lcReturnVariable)
                    ' DoNotAllowNulls casts straight from whichever row version applies and
                    ' applies the trim in both branches, because no DBNull test sits between the
                    ' read and the cast.
                    lcCode.AppendLine("loRow = Me.CurrentRow")
                    lcCode.AppendLine("If loRow.RowState = DataRowState.Deleted Then")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.Append(""", DataRowVersion.Original), ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.Append(")")
                    lcCode.AppendLine(lcTrim)
                    lcCode.AppendLine("Else")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.Append("""), ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.Append(")")
                    lcCode.AppendLine(lcTrim)
                    lcCode.AppendLine("End If")

                Case AllowNullTypeOptions.ReturnAlternateOnNull, _
                        AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, _
                        AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcCode.Append(lcReturnVariable)
                    ' The value is first read from the correct row version into loValue. A single
                    ' DBNull test then follows, so the null handling is written once and serves
                    ' both deleted and live rows.
                    lcCode.AppendLine("loRow = Me.CurrentRow")
                    lcCode.AppendLine("If loRow.RowState = DataRowState.Deleted Then")
                    lcCode.Append("loValue = loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""", DataRowVersion.Original)")
                    lcCode.AppendLine("Else")
                    lcCode.Append("loValue = loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""")")
                    lcCode.AppendLine("End If")
                    lcCode.AppendLine("If loValue Is DBNull.Value Then")
                    lcCode.Append(lcReturn)
                    lcCode.AppendLine(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine("Else")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(loValue, ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.Append(")")
                    lcCode.AppendLine(lcTrim)
                    lcCode.AppendLine("End If")

                Case AllowNullTypeOptions.UseNullableGeneric
                    lcCode.Append(lcReturnVariable)
                    lcCode.AppendLine("loRow = Me.CurrentRow")
                    lcCode.AppendLine("If loRow.RowState = DataRowState.Deleted Then")
                    lcCode.Append("loValue = loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""", DataRowVersion.Original)")
                    lcCode.AppendLine("Else")
                    lcCode.Append("loValue = loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""")")
                    lcCode.AppendLine("End If")
                    lcCode.AppendLine("If loValue Is DBNull.Value Then")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(Nothing, Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                    lcCode.AppendLine("Else")
                    lcCode.Append(lcReturn)
                    lcCode.Append("New Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.Append(")(CType(loValue, ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                    lcCode.AppendLine("End If")
            End Select

            If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then

                'Add the line of code to create the FieldChangedEventArgs object
                lcCode.Append("e = New ")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldAccessingEventArgs(")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldNames.")
                lcCode.Append(FieldInfo.Name)
                lcCode.AppendLine(", loReturn)")

                'Add the function call to the field changing method
                If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                    lcCode.AppendLine("Me.OnFieldPropertyAccessing(Me, e)")
                ElseIf _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                    lcCode.Append("Me.On")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine("Accessing(Me, e)")
                End If

                'Getting the value from the database was stored in a variable, now return that 
                'value unless the developer has overwritten it in a field accessing event
                If FieldInfo.AllowNullType <> AllowNullTypeOptions.UseNullableGeneric Then
                    lcCode.Append("Return CType(e.ValueToReturn, ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine(")")
                Else
                    lcCode.Append("Return New Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.Append(")(CType(e.ValueToReturn, ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                End If
            End If

            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' Builds a getter for a field stored as bytes. The generated code wraps the column's
        ''' Byte() in a MemoryStream and deserializes it with Me.BinaryFormatter, a member expected
        ''' on the generated object. Each branch puts the deserialization inside a Try whose bare
        ''' Catch returns a fallback. As a result, unreadable bytes, a type mismatch or a failed
        ''' cast to Byte() all end in the fallback instead of an exception. No trim suffix is used
        ''' here.
        ''' </summary>
        Private Function BuildFieldGetSerialized(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String
            Dim lcCode As New System.Text.StringBuilder(1024)
            Dim lcReturn As String = String.Empty
            Dim lcReturnVariable As New System.Text.StringBuilder(128)

            'Add the variable used to get the field value form the database (this variable holds the unmodified value)
            If FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAlternateOnNull OrElse _
                    FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric OrElse _
                    FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType OrElse _
                    FieldInfo.AllowNullType = AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType Then
                lcCode.AppendLine("Dim loValue As Object")
            End If

            'If the events for setting fields are raised then add a line of code to create a FieldChangedEventArgs object and then add 
            'the function call to the field changing method
            If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then

                lcReturn = "loReturn = "

                'Create a variable to store the field value and then create the variable that will return the value
                If FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                    lcReturnVariable.Append("Dim loReturn As Nullable(Of ")
                    lcReturnVariable.Append(CorrectDataType(FieldInfo.DataType))
                    lcReturnVariable.AppendLine(")")
                Else
                    lcReturnVariable.Append("Dim loReturn As ")
                    lcReturnVariable.AppendLine(CorrectDataType(FieldInfo.DataType))
                End If

                'Define a variable to be used for the events
                lcCode.Append("Dim e As ")
                lcCode.Append(_ClassName)
                lcCode.AppendLine("FieldAccessingEventArgs")

            Else
                lcReturn = "Return "
            End If

            Select Case FieldInfo.AllowNullType
                Case AllowNullTypeOptions.DoNotAllowNulls
                    lcCode.Append(lcReturnVariable)
                    lcCode.AppendLine("Try")
                    lcCode.Append(lcReturn)
                    ' There is no DBNull test in this branch. A DBNull column fails the cast to
                    ' Byte(), lands in the Catch and returns Nothing. For a value type that gives
                    ' the type's default, so an Integer field would read as 0.
                    lcCode.Append("CType(Me.BinaryFormatter.Deserialize(New MemoryStream(CType(CurrentRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.Append("""), Byte()))), ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine(")")
                    lcCode.AppendLine("Catch")
                    lcCode.Append(lcReturn)
                    lcCode.AppendLine("Nothing")
                    lcCode.AppendLine("End Try")

                Case AllowNullTypeOptions.ReturnAlternateOnNull, _
                        AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, _
                        AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcCode.Append(lcReturnVariable)
                    lcCode.Append("loValue = Me.CurrentRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""")")
                    lcCode.AppendLine("If loValue Is DBNull.Value Then")
                    lcCode.Append(lcReturn)
                    lcCode.AppendLine(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine("Else")
                    lcCode.AppendLine("Try")
                    lcCode.Append(lcReturn)
                    ' The Catch returns the same replacement expression as the DBNull branch, so
                    ' callers cannot tell a null column from bytes that failed to deserialize.
                    lcCode.Append("CType(Me.BinaryFormatter.Deserialize(New MemoryStream(CType(loValue, Byte()))), ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine(")")
                    lcCode.AppendLine("Catch")
                    lcCode.Append(lcReturn)
                    lcCode.AppendLine(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine("End Try")
                    lcCode.AppendLine("End If")

                Case AllowNullTypeOptions.UseNullableGeneric
                    lcCode.Append(lcReturnVariable)
                    lcCode.Append("loValue = Me.CurrentRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""")")
                    lcCode.AppendLine("If loValue Is DBNull.Value Then")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(Nothing, Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                    lcCode.AppendLine("Else")
                    lcCode.AppendLine("Try")
                    lcCode.Append(lcReturn)
                    lcCode.Append("New Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    ' Nullable fields fall back to an empty Nullable(Of T) both for DBNull and for
                    ' a failed deserialization.
                    lcCode.Append(")(CType(Me.BinaryFormatter.Deserialize(New MemoryStream(CType(loValue, Byte()))), ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                    lcCode.AppendLine("Catch")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(Nothing, Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                    lcCode.AppendLine("End Try")
                    lcCode.AppendLine("End If")
            End Select

            If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then

                'Add the line of code to create the FieldChangedEventArgs object
                lcCode.Append("e = New ")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldAccessingEventArgs(")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldNames.")
                lcCode.Append(FieldInfo.Name)
                lcCode.AppendLine(", loReturn)")

                'Add the function call to the field changing method
                If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                    lcCode.AppendLine("Me.OnFieldPropertyAccessing(Me, e)")
                ElseIf _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                    lcCode.Append("Me.On")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine("Accessing(Me, e)")
                End If

                'Getting the value from the database was stored in a variable, now return that 
                'value unless the developer has overwritten it in a field accessing event
                If FieldInfo.AllowNullType <> AllowNullTypeOptions.UseNullableGeneric Then
                    lcCode.Append("Return CType(e.ValueToReturn, ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine(")")
                Else
                    ' Here the handler's value is cast directly to Nullable(Of T), rather than
                    ' being cast to T and wrapped as the other getters do.
                    lcCode.Append("Return CType(e.ValueToReturn, Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                End If
            End If

            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' Combines the deleted-row handling of BuildFieldGetWithDeleted with the byte
        ''' deserialization of BuildFieldGetSerialized. Every branch first reads into loValue from
        ''' the Original version for deleted rows and the current version otherwise, so loRow and
        ''' loValue are always declared.
        ''' </summary>
        Private Function BuildFieldGetSerializedWithDeleted(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String
            Dim lcCode As New System.Text.StringBuilder(1024)
            Dim lcReturn As String = String.Empty
            Dim lcReturnVariable As New System.Text.StringBuilder(128)

            lcCode.AppendLine("Dim loRow As DataRow")
            lcCode.AppendLine("Dim loValue As Object")

            'If the events for setting fields are raised then add a line of code to create a FieldChangedEventArgs object and then add 
            'the function call to the field changing method
            If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then

                lcReturn = "loReturn = "

                'Create a variable to store the field value and then create the variable that will return the value
                If FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                    lcReturnVariable.Append("Dim loReturn As Nullable(Of ")
                    lcReturnVariable.Append(CorrectDataType(FieldInfo.DataType))
                    lcReturnVariable.AppendLine(")")
                Else
                    lcReturnVariable.Append("Dim loReturn As ")
                    lcReturnVariable.AppendLine(CorrectDataType(FieldInfo.DataType))
                End If

                'Define a variable to be used for the events
                lcCode.Append("Dim e As ")
                lcCode.Append(_ClassName)
                lcCode.AppendLine("FieldAccessingEventArgs")

            Else
                lcReturn = "Return "
            End If

            Select Case FieldInfo.AllowNullType
                Case AllowNullTypeOptions.DoNotAllowNulls
                    lcCode.Append(lcReturnVariable)
                    lcCode.AppendLine("loRow = Me.CurrentRow")
                    lcCode.AppendLine("If loRow.RowState = DataRowState.Deleted Then")
                    ' Unlike the non-serialized deleted getter, DoNotAllowNulls also goes through
                    ' loValue, because the raw bytes must be cast to Byte() and wrapped in a
                    ' MemoryStream before deserializing.
                    lcCode.Append("loValue = loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""", DataRowVersion.Original)")
                    lcCode.AppendLine("Else")
                    lcCode.Append("loValue = loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""")")
                    lcCode.AppendLine("End If")
                    lcCode.AppendLine("Try")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(Me.BinaryFormatter.Deserialize(New MemoryStream(CType(loValue, Byte()))), ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine(")")
                    lcCode.AppendLine("Catch")
                    lcCode.Append(lcReturn)
                    lcCode.AppendLine("Nothing")
                    lcCode.AppendLine("End Try")

                Case AllowNullTypeOptions.ReturnAlternateOnNull, _
                        AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, _
                        AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcCode.Append(lcReturnVariable)
                    lcCode.AppendLine("loRow = Me.CurrentRow")
                    lcCode.AppendLine("If loRow.RowState = DataRowState.Deleted Then")
                    lcCode.Append("loValue = loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""", DataRowVersion.Original)")
                    lcCode.AppendLine("Else")
                    lcCode.Append("loValue = loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""")")
                    lcCode.AppendLine("End If")
                    lcCode.AppendLine("If loValue Is DBNull.Value Then")
                    lcCode.Append(lcReturn)
                    lcCode.AppendLine(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine("Else")
                    lcCode.AppendLine("Try")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(Me.BinaryFormatter.Deserialize(New MemoryStream(CType(loValue, Byte()))), ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine(")")
                    lcCode.AppendLine("Catch")
                    lcCode.Append(lcReturn)
                    lcCode.AppendLine(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine("End Try")
                    lcCode.AppendLine("End If")

                Case AllowNullTypeOptions.UseNullableGeneric
                    lcCode.Append(lcReturnVariable)
                    lcCode.AppendLine("loRow = Me.CurrentRow")
                    lcCode.AppendLine("If loRow.RowState = DataRowState.Deleted Then")
                    lcCode.Append("loValue = loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""", DataRowVersion.Original)")
                    lcCode.AppendLine("Else")
                    lcCode.Append("loValue = loRow.Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""")")
                    lcCode.AppendLine("End If")
                    lcCode.AppendLine("If loValue Is DBNull.Value Then")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(Nothing,  Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                    lcCode.AppendLine("Else")
                    lcCode.AppendLine("Try")
                    lcCode.Append(lcReturn)
                    lcCode.Append("New Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.Append(")(CType(Me.BinaryFormatter.Deserialize(New MemoryStream(CType(loValue, Byte()))), ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                    lcCode.AppendLine("Catch")
                    lcCode.Append(lcReturn)
                    lcCode.Append("CType(Nothing, Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                    lcCode.AppendLine("End Try")
                    lcCode.AppendLine("End If")
            End Select

            If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then

                'Add the line of code to create the FieldChangedEventArgs object
                lcCode.Append("e = New ")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldAccessingEventArgs(")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldNames.")
                lcCode.Append(FieldInfo.Name)
                lcCode.AppendLine(", loReturn)")

                'Add the function call to the field changing method
                If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                    lcCode.AppendLine("Me.OnFieldPropertyAccessing(Me, e)")
                ElseIf _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                    lcCode.Append("Me.On")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine("Accessing(Me, e)")
                End If

                'Getting the value from the database was stored in a variable, now return that 
                'value unless the developer has overwritten it in a field accessing event
                If FieldInfo.AllowNullType <> AllowNullTypeOptions.UseNullableGeneric Then
                    lcCode.Append("Return CType(e.ValueToReturn, ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine(")")
                Else
                    lcCode.Append("Return New Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.Append(")(CType(e.ValueToReturn, ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                End If
            End If

            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' Builds a plain setter body in a fixed order. It creates the changing args with the
        ''' incoming value, declares the changed flag and caches the row, calls the changing
        ''' handler, and takes back e.FieldValue. It then compares the result with the row's current
        ''' content to decide whether a changed event is due, writes the column, and raises the
        ''' changed event if the flag was set. Each step is emitted only when its event option is
        ''' on.
        ''' </summary>
        Private Function BuildFieldSet(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String
            Dim lcCode As New System.Text.StringBuilder(1024)
            Dim lcRow As String

            'If the events for setting fields are raised then add a line of code to create a FieldChangedEventArgs object and then add 
            'the function call to the field changing method
            If _ChangingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _ChangingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                'Add a line of code to create a FieldChangingEventArgs object
                lcCode.Append("Dim e As New ")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldChangingEventArgs(")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldNames.")
                lcCode.Append(FieldInfo.Name)
                lcCode.AppendLine(", value)")
            End If

            'If the events for setting fields are raised then add a line of code  
            'declare the boolean variable used to indicate if the changed event 
            'should be raised.
            'Also create a variable to hold the current row object
            'We do this to increase the performance.  If we call the CurrentRow
            'property everytime that happens, regardless if it is just a return
            'value.  This has to lookup the current parent record then lookup the 
            'current row.
            If _ChangedEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _ChangedEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                ' llRaiseEvent starts False and is set only by the compare lines below. lcRow
                ' records whether later writes use the cached loRow or call Me.CurrentRow
                ' directly. The compare lines always use loRow, which exists only in this branch,
                ' and they are emitted only under the same condition.
                lcCode.AppendLine("Dim llRaiseEvent As Boolean = False")
                lcCode.AppendLine("Dim loRow As DataRow = Me.CurrentRow")
                lcRow = "loRow"
            Else
                lcRow = "Me.CurrentRow"
            End If

            'If the events for setting fields are raised then add a line of code to a FieldChangingEventArgs 
            'object and then add the function call to the field changing method
            If _ChangingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _ChangingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                'Add a line of code to create a FieldChangingEventArgs object
                If _ChangingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                    lcCode.AppendLine("Me.OnFieldPropertyChanging(Me, e)")
                Else
                    lcCode.Append("Me.On")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine("Changing(Me, e)")
                End If

                ' The setter's value is overwritten with the handler's e.FieldValue, cast back to
                ' the field type. The compare and the write that follow therefore use the
                ' handler's result, which lets a handler change what gets stored.
                lcCode.Append("value = CType(e.FieldValue, ")
                lcCode.Append(CorrectDataType(FieldInfo.DataType))
                lcCode.AppendLine(")")
            End If

            'If the events for setting fields are raised then add a lines of code 
            'to compare the new value with the original value in the row.  If they 
            'are the same then don't raise the changed event
            If _ChangedEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _ChangedEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                ' The compare must come before the write, because afterwards the row already holds
                ' the new value and Equals would always match. Example: the row holds 5 and value
                ' is 5, so Equals is True, llRaiseEvent stays False, the write still runs, and no
                ' changed event fires.
                Select Case FieldInfo.AllowNullType
                    Case AllowNullTypeOptions.DoNotAllowNulls, _
                            AllowNullTypeOptions.ReturnAlternateOnNull
                        lcCode.Append("If Not loRow.Item(""")
                        lcCode.Append(FieldInfo.Name)
                        lcCode.AppendLine(""").Equals(value) Then llRaiseEvent = True")

                    ' Compares value.Value when the nullable has a value, and otherwise compares
                    ' against DBNull.Value. This mirrors what the write below stores, so clearing
                    ' an already-null column raises no event.
                    Case AllowNullTypeOptions.UseNullableGeneric
                        lcCode.AppendLine("If value.HasValue Then")
                        lcCode.Append("If Not loRow.Item(""")
                        lcCode.Append(FieldInfo.Name)
                        lcCode.AppendLine(""").Equals(value.Value) Then llRaiseEvent = True")
                        lcCode.AppendLine("Else")
                        lcCode.Append("If Not loRow.Item(""")
                        lcCode.Append(FieldInfo.Name)
                        lcCode.AppendLine(""").Equals(DBNull.Value) Then llRaiseEvent = True")
                        lcCode.AppendLine("End If")

                    ' A value equal to the replacement expression is treated as null: IsNot for
                    ' reference types, <> for value types. Example with a value-type replacement
                    ' of 0: setting 0 writes DBNull.Value, and the changed event fires only if the
                    ' column was not already DBNull.
                    Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType
                        lcCode.Append("If value IsNot ")
                        lcCode.Append(FieldInfo.NullReplacementValue)
                        lcCode.AppendLine(" Then")
                        lcCode.Append("If Not loRow.Item(""")
                        lcCode.Append(FieldInfo.Name)
                        lcCode.AppendLine(""").Equals(value) Then llRaiseEvent = True")
                        lcCode.AppendLine("Else")
                        lcCode.Append("If Not loRow.Item(""")
                        lcCode.Append(FieldInfo.Name)
                        lcCode.AppendLine(""").Equals(DBNull.Value) Then llRaiseEvent = True")
                        lcCode.AppendLine("End If")

                    Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                        lcCode.Append("If value <> ")
                        lcCode.Append(FieldInfo.NullReplacementValue)
                        lcCode.AppendLine(" Then")
                        lcCode.Append("If Not loRow.Item(""")
                        lcCode.Append(FieldInfo.Name)
                        lcCode.AppendLine(""").Equals(value) Then llRaiseEvent = True")
                        lcCode.AppendLine("Else")
                        lcCode.Append("If Not loRow.Item(""")
                        lcCode.Append(FieldInfo.Name)
                        lcCode.AppendLine(""").Equals(DBNull.Value) Then llRaiseEvent = True")
                        lcCode.AppendLine("End If")
                End Select
            End If

            ' DoNotAllowNulls and ReturnAlternateOnNull store value as given.
            ' ReturnAlternateOnNull uses its replacement only when reading. The other options map
            ' null or replacement values to DBNull.Value so that the database column stays null.
            Select Case FieldInfo.AllowNullType
                Case AllowNullTypeOptions.DoNotAllowNulls, _
                        AllowNullTypeOptions.ReturnAlternateOnNull
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = value")
                Case AllowNullTypeOptions.UseNullableGeneric
                    lcCode.AppendLine("If value.HasValue Then")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = value.Value")
                    lcCode.AppendLine("Else")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = DBNull.Value")
                    lcCode.AppendLine("End If")
                Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType
                    lcCode.Append("If value IsNot ")
                    lcCode.Append(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine(" Then")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = value")
                    lcCode.AppendLine("Else")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = DBNull.Value")
                    lcCode.AppendLine("End If")
                Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcCode.Append("If value <> ")
                    lcCode.Append(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine(" Then")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = value")
                    lcCode.AppendLine("Else")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = DBNull.Value")
                    lcCode.AppendLine("End If")
            End Select

            'If the events for setting fields are raised then add a line of code to a FieldChangedEventArgs 
            'object and then add the function call to the field changing method
            If _ChangedEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                'Add a line of code to create a FieldChangedEventArgs object
                lcCode.Append("If llRaiseEvent Then Me.OnFieldPropertyChanged(Me, New ")
                ' The single changed mode passes a {ClassName}FieldChangedEventArgs built from the
                ' field's enum member. The per-field mode calls On{Name}Changed with a plain
                ' EventArgs, matching the System.EventHandler events that
                ' BuildFieldEventDefinitions declares for that mode.
                lcCode.Append(_ClassName)
                lcCode.Append("FieldChangedEventArgs(")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldNames.")
                lcCode.Append(FieldInfo.Name)
                lcCode.AppendLine("))")
            ElseIf _ChangedEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                lcCode.Append("If llRaiseEvent Then Me.On")
                lcCode.Append(FieldInfo.Name)
                lcCode.AppendLine("Changed(Me, New EventArgs())")
            End If

            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' The line that raises the changed event when the row's serialized bytes differ from
        ''' loStream's. They are compared by content, as Equals on a byte array compares references.
        ''' </summary>
        Private Shared Function SerializedChangeCheck(ByVal FieldName As String) As String
            ' If the column holds DBNull or anything other than a Byte(), the TypeOf test fails,
            ' the Not makes the whole condition True and the event is raised. Equal byte contents
            ' give equal Base64 strings, so rewriting identical bytes raises nothing. The line
            ' reads loStream, so it must be emitted after the Serialize call has filled the
            ' stream.
            Return "If Not (TypeOf loRow.Item(""" & FieldName & """) Is Byte() AndAlso Convert.ToBase64String(CType(loRow.Item(""" & FieldName & """), Byte())) = Convert.ToBase64String(loStream.ToArray())) Then llRaiseEvent = True"
        End Function

        ''' <summary>
        ''' Builds a setter that stores the value as bytes. In the generated code, a MemoryStream is
        ''' created first, then the changing handler runs, the value is serialized into the stream,
        ''' the stream bytes are compared with the row's bytes, the bytes or DBNull are written, and
        ''' finally the changed event is raised. Serializing must precede the compare, because
        ''' SerializedChangeCheck reads loStream.ToArray().
        ''' </summary>
        Private Function BuildFieldSetSerialized(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String
            Dim lcCode As New System.Text.StringBuilder(1024)
            Dim lcRow As String

            'Create an instance of the memory stream class to store the serialized object in
            lcCode.AppendLine("Dim loStream As New MemoryStream()")

            'If the events for setting fields are raised then add a line of code to create a FieldChangedEventArgs object and then add 
            'the function call to the field changing method
            If _ChangingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _ChangingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                'Add a line of code to create a FieldChangingEventArgs object
                lcCode.Append("Dim e As New ")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldChangingEventArgs(")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldNames.")
                lcCode.Append(FieldInfo.Name)
                lcCode.AppendLine(", value)")
            End If

            'If the events for setting fields are raised then add a line of code  
            'declare the boolean variable used to indicate if the changed event 
            'should be raised.
            'Also create a variable to hold the current row object
            'We do this to increase the performance.  If we call the CurrentRow
            'property everytime that happens, regardless if it is just a return
            'value.  This has to lookup the current parent record then lookup the 
            'current row.
            If _ChangedEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _ChangedEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                lcCode.AppendLine("Dim llRaiseEvent As Boolean = False")
                lcCode.AppendLine("Dim loRow As DataRow = Me.CurrentRow")
                lcRow = "loRow"
            Else
                lcRow = "Me.CurrentRow"
            End If

            'If the events for setting fields are raised then add a line of code to a FieldChangingEventArgs 
            'object and then add the function call to the field changing method
            If _ChangingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _ChangingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                'Add a line of code to create a FieldChangingEventArgs object
                If _ChangingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                    lcCode.AppendLine("Me.OnFieldPropertyChanging(Me, e)")
                Else
                    lcCode.Append("Me.On")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine("Changing(Me, e)")
                End If

                lcCode.Append("value = CType(e.FieldValue, ")
                lcCode.Append(CorrectDataType(FieldInfo.DataType))
                lcCode.AppendLine(")")
            End If

            'Save the value to the memory stream if it is not null
            Select Case FieldInfo.AllowNullType
                Case AllowNullTypeOptions.DoNotAllowNulls, _
                        AllowNullTypeOptions.ReturnAlternateOnNull
                    ' Nothing is serialized for null or replacement values, so the stream stays
                    ' empty and the write below stores DBNull instead. ToArray returns every byte
                    ' written regardless of the stream position, so the stream is not rewound.
                    lcCode.AppendLine("Me.BinaryFormatter.Serialize(loStream, value)")
                Case AllowNullTypeOptions.UseNullableGeneric
                    lcCode.AppendLine("If value.HasValue Then")
                    lcCode.AppendLine("Me.BinaryFormatter.Serialize(loStream, value.Value)")
                    lcCode.AppendLine("End If")
                Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType
                    lcCode.Append("If value IsNot ")
                    lcCode.Append(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine(" Then")
                    lcCode.AppendLine("Me.BinaryFormatter.Serialize(loStream, value)")
                    lcCode.AppendLine("End If")
                Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcCode.Append("If value <> ")
                    lcCode.Append(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine(" Then")
                    lcCode.AppendLine("Me.BinaryFormatter.Serialize(loStream, value)")
                    lcCode.AppendLine("End If")
            End Select

            'If the events for setting fields are raised then add a lines of code 
            'to compare the new value with the original value in the row.  If they 
            'are the same then don't raise the changed event
            If _ChangedEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _ChangedEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                Select Case FieldInfo.AllowNullType
                    Case AllowNullTypeOptions.DoNotAllowNulls, _
                            AllowNullTypeOptions.ReturnAlternateOnNull
                        ' Byte arrays are compared through SerializedChangeCheck, because Equals
                        ' on two arrays compares references and would report a change on every
                        ' set.
                        lcCode.AppendLine(SerializedChangeCheck(FieldInfo.Name))

                    Case AllowNullTypeOptions.UseNullableGeneric
                        lcCode.AppendLine("If value.HasValue Then")
                        lcCode.AppendLine(SerializedChangeCheck(FieldInfo.Name))
                        lcCode.AppendLine("Else")
                        lcCode.Append("If Not loRow.Item(""")
                        lcCode.Append(FieldInfo.Name)
                        lcCode.AppendLine(""").Equals(DBNull.Value) Then llRaiseEvent = True")
                        lcCode.AppendLine("End If")

                    Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType
                        lcCode.Append("If value IsNot ")
                        lcCode.Append(FieldInfo.NullReplacementValue)
                        lcCode.AppendLine(" Then")
                        lcCode.AppendLine(SerializedChangeCheck(FieldInfo.Name))
                        lcCode.AppendLine("Else")
                        lcCode.Append("If Not loRow.Item(""")
                        lcCode.Append(FieldInfo.Name)
                        lcCode.AppendLine(""").Equals(DBNull.Value) Then llRaiseEvent = True")
                        lcCode.AppendLine("End If")

                    Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                        lcCode.Append("If value <> ")
                        lcCode.Append(FieldInfo.NullReplacementValue)
                        lcCode.AppendLine(" Then")
                        lcCode.AppendLine(SerializedChangeCheck(FieldInfo.Name))
                        lcCode.AppendLine("Else")
                        lcCode.Append("If Not loRow.Item(""")
                        lcCode.Append(FieldInfo.Name)
                        lcCode.AppendLine(""").Equals(DBNull.Value) Then llRaiseEvent = True")
                        lcCode.AppendLine("End If")
                End Select
            End If

            Select Case FieldInfo.AllowNullType
                Case AllowNullTypeOptions.DoNotAllowNulls, _
                        AllowNullTypeOptions.ReturnAlternateOnNull
                    ' The write uses the same null tests as the serialize block. A branch that
                    ' skipped serializing therefore always writes DBNull rather than an empty
                    ' array.
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = loStream.ToArray()")
                Case AllowNullTypeOptions.UseNullableGeneric
                    lcCode.AppendLine("If value.HasValue Then")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = loStream.ToArray()")
                    lcCode.AppendLine("Else")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = DBNull.Value")
                    lcCode.AppendLine("End If")
                Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType
                    lcCode.Append("If value IsNot ")
                    lcCode.Append(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine(" Then")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = loStream.ToArray()")
                    lcCode.AppendLine("Else")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = DBNull.Value")
                    lcCode.AppendLine("End If")
                Case AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                    lcCode.Append("If value <> ")
                    lcCode.Append(FieldInfo.NullReplacementValue)
                    lcCode.AppendLine(" Then")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = loStream.ToArray()")
                    lcCode.AppendLine("Else")
                    lcCode.Append(lcRow)
                    lcCode.Append(".Item(""")
                    lcCode.Append(FieldInfo.Name)
                    lcCode.AppendLine(""") = DBNull.Value")
                    lcCode.AppendLine("End If")
            End Select

            'If the events for setting fields are raised then add a line of code to a FieldChangedEventArgs 
            'object and then add the function call to the field changing method
            If _ChangedEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                'Add a line of code to create a FieldChangedEventArgs object
                lcCode.Append("If llRaiseEvent Then Me.OnFieldPropertyChanged(Me, New ")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldChangedEventArgs(")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldNames.")
                lcCode.Append(FieldInfo.Name)
                lcCode.AppendLine("))")
            ElseIf _ChangedEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                lcCode.Append("If llRaiseEvent Then Me.On")
                lcCode.Append(FieldInfo.Name)
                lcCode.AppendLine("Changed(Me, New EventArgs())")
            End If

            Return lcCode.ToString
        End Function

#End Region

#Region " Overrides "

        ''' <summary>
        ''' Delegates to the two-argument overload with empty remarks, so only a summary block can
        ''' appear.
        ''' </summary>
        Protected Overrides Function CreateDocComments(ByVal Summary As String) As String
            Return Me.CreateDocComments(Summary, "")
        End Function

        ''' <summary>
        ''' Emits a summary block and a remarks block, each only when its text is non-empty, and
        ''' passes the text through PrepDocComments first. When both are empty the result is an
        ''' empty string, so callers that Append it add nothing before the member. Example: Summary
        ''' "Gets X" yields three lines, ''' &lt;summary&gt;, ''' Gets X, ''' &lt;/summary&gt;.
        ''' </summary>
        Protected Overrides Function CreateDocComments(ByVal Summary As String, ByVal Remarks As String) As String
            Dim lcComments As New System.Text.StringBuilder(512)

            If Not String.IsNullOrEmpty(Summary) Then
                lcComments.AppendLine("''' <summary>")
                lcComments.Append("''' ")
                lcComments.AppendLine(Me.PrepDocComments(Summary))
                lcComments.AppendLine("''' </summary>")
            End If

            If Not String.IsNullOrEmpty(Remarks) Then
                lcComments.AppendLine("''' <remarks>")
                lcComments.Append("''' ")
                lcComments.AppendLine(Me.PrepDocComments(Remarks))
                lcComments.AppendLine("''' </remarks>")
            End If

            Return lcComments.ToString
        End Function

        ''' <summary>
        ''' Builds the AllFieldNames override from _Fields as one bracketed, comma-separated string
        ''' literal. Example: fields Id and Name produce Return "[Id],[Name]".
        ''' </summary>
        Protected Overrides Function BuildAllFieldsProperty(ByVal Fields As PartialClassBuilderFieldInfoCollection) As String
            Dim lcReturn As New System.Text.StringBuilder(1024)
            Dim loField As PartialClassBuilderFieldInfo

            lcReturn.Append(CreateDocComments(Desc_AllFields))
            lcReturn.AppendLine("Protected Overrides ReadOnly Property AllFieldNames() As String")
            lcReturn.AppendLine("Get")
            lcReturn.Append("Return ""[")
            For Each loField In _Fields
                lcReturn.Append(loField.Name)
                lcReturn.Append("],[")
            Next
            ' The loop leaves a trailing "],[" after the last name. Cutting two characters removes
            ' ",[" and keeps the closing bracket. For Id and Name the builder holds Return
            ' "[Id],[Name],[ and becomes Return "[Id],[Name] before the closing quote is added. At
            ' least one field is expected.
            lcReturn.Length -= 2
            lcReturn.AppendLine("""")
            lcReturn.AppendLine("End Get")
            lcReturn.AppendLine("End Property")
            lcReturn.Append(vbCrLf)

            Return lcReturn.ToString
        End Function

        ''' <summary>
        ''' Declares the CheckFieldSecurity delegate and event, typed with this class's FieldNames
        ''' enum. OnCheckFieldSecurity, built below, raises this event.
        ''' </summary>
        Protected Overrides Function BuildCheckSecurityEvent() As String
            Dim lcReturn As New Text.StringBuilder(512)

            'Add the code to create the security event delegate
            lcReturn.Append(CreateDocComments(Desc_CheckFieldSecurityDelegate))
            lcReturn.Append("Public Delegate Sub CheckFieldSecurityEventHandler(ByVal sender As Object, ByVal e As CheckFieldSecurityEventArgs(Of ")
            lcReturn.Append(_ClassName)
            lcReturn.AppendLine("FieldNames))")
            lcReturn.AppendLine()
            'Add the code to create the security event
            lcReturn.Append(CreateDocComments(Desc_CheckFieldSecurityEvent))
            lcReturn.AppendLine("Public Event CheckFieldSecurity As CheckFieldSecurityEventHandler")
            lcReturn.AppendLine()

            Return lcReturn.ToString
        End Function

        ''' <summary>
        ''' The generated factory creates CheckFieldSecurityEventArgs(Of {ClassName}FieldNames).
        ''' OnCheckFieldSecurity relies on this when it casts the base-typed args back to that
        ''' generic type.
        ''' </summary>
        Protected Overrides Function BuildCreateCheckSecurityEventArgs() As String
            Dim lcReturn As New Text.StringBuilder(1024)

            lcReturn.Append(CreateDocComments(Desc_CreateNewCheckFieldSecurityEventArgs))
            lcReturn.AppendLine("Protected Overrides Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As PermissionInfo) As CheckFieldSecurityEventArgsBase")
            lcReturn.Append("Return New CheckFieldSecurityEventArgs(Of ")
            lcReturn.Append(_ClassName)
            lcReturn.AppendLine("FieldNames)(Field, CustomField, PermissionKey, Perm)")
            lcReturn.AppendLine("End Function")
            lcReturn.AppendLine()
            Return lcReturn.ToString
        End Function

        ''' <summary>
        ''' Closes the class opened by BuildClassStart and adds a blank line.
        ''' </summary>
        Protected Overrides Function BuildClassEnd() As String
            Return "End Class" & vbCrLf & vbCrLf
        End Function

        ''' <summary>
        ''' Declares the class as Partial, so the generated members merge with a separately written
        ''' half of the same class.
        ''' </summary>
        Protected Overrides Function BuildClassStart() As String
            Dim lcClass As New Text.StringBuilder(512)

            lcClass.Append("Partial Public Class ")
            lcClass.AppendLine(_ClassName)
            lcClass.Append(vbCrLf)

            Return lcClass.ToString
        End Function

        ''' <summary>
        ''' Emits the {ClassName}FieldNames enum with one member per field in _Fields order, then
        ''' CUSTOM_FIELD. With implicit numbering from 0, three fields take 0 to 2 and CUSTOM_FIELD
        ''' gets 3.
        ''' </summary>
        Protected Overrides Function BuildFieldNamesEnum() As String
            Dim lcEnum As New Text.StringBuilder(1024)
            Dim loField As PartialClassBuilderFieldInfo

            lcEnum.Append(CreateDocComments(Desc_EnumFieldNames))
            lcEnum.Append("Public Enum ")
            lcEnum.Append(_ClassName)
            lcEnum.AppendLine("FieldNames As Integer")

            'Add properties for all fields
            For Each loField In _Fields
                ' Brackets make each field name a valid VB identifier even when it matches a
                ' keyword.
                lcEnum.Append("[")
                lcEnum.Append(loField.Name)
                lcEnum.AppendLine("]")
            Next

            lcEnum.AppendLine("CUSTOM_FIELD")
            lcEnum.AppendLine("End Enum")
            lcEnum.Append(vbCrLf)

            Return lcEnum.ToString
        End Function

        ''' <summary>
        ''' Builds one complete field property. The type is Nullable(Of T) for UseNullableGeneric
        ''' and T otherwise. The getter body comes from one of four builders chosen by AllowDeleted
        ''' and IsSerialized. A setter is added only for writable fields, with its body chosen by
        ''' IsSerialized alone.
        ''' </summary>
        Protected Overrides Function BuildFieldProperty(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String
            Dim lcCode As New System.Text.StringBuilder(2048)

            lcCode.Append(CreateDocComments(FieldInfo.Description, FieldInfo.Comment))
            ' Browsable(False) hides the property from property grids, and
            ' DesignerSerializationVisibility.Hidden stops the designer from writing its value
            ' into code. The Description text passes through PrepText before going inside the
            ' quotes.
            lcCode.AppendLine("<Browsable(False), _")
            lcCode.AppendLine(" BusinessFieldDisplayInEditor(), _")
            lcCode.Append(" Description(""")
            lcCode.Append(PrepText(FieldInfo.Description))
            lcCode.AppendLine("""), _")
            lcCode.AppendLine(" DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _")

            lcCode.Append("Public ")

            If FieldInfo.IsReadOnly Then
                lcCode.Append("ReadOnly ")
            End If

            lcCode.Append("Property [")
            lcCode.Append(FieldInfo.Name)
            lcCode.Append("]() As ")

            If FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                lcCode.Append("Nullable(Of ")
                lcCode.Append(CorrectDataType(FieldInfo.DataType))
                lcCode.AppendLine(")")
            Else
                lcCode.AppendLine(CorrectDataType(FieldInfo.DataType))
            End If

            lcCode.AppendLine("Get")

            ' Example: AllowDeleted True and IsSerialized False selects BuildFieldGetWithDeleted.
            ' Both flags False selects the plain BuildFieldGet.
            If FieldInfo.AllowDeleted Then
                If FieldInfo.IsSerialized Then
                    lcCode.Append(BuildFieldGetSerializedWithDeleted(FieldInfo))
                Else
                    lcCode.Append(BuildFieldGetWithDeleted(FieldInfo))
                End If
            Else
                If FieldInfo.IsSerialized Then
                    lcCode.Append(BuildFieldGetSerialized(FieldInfo))
                Else
                    lcCode.Append(BuildFieldGet(FieldInfo))
                End If
            End If

            lcCode.AppendLine("End Get")

            ' Setters have no deleted-row variant. AllowDeleted affects only how values are read.
            If Not FieldInfo.IsReadOnly Then
                lcCode.Append("Set(ByVal value As ")
                If FieldInfo.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                    lcCode.Append("Nullable(Of ")
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine("))")
                Else
                    lcCode.Append(CorrectDataType(FieldInfo.DataType))
                    lcCode.AppendLine(")")
                End If

                If FieldInfo.IsSerialized Then
                    lcCode.Append(BuildFieldSetSerialized(FieldInfo))
                Else
                    lcCode.Append(BuildFieldSet(FieldInfo))
                End If

                lcCode.AppendLine("End Set")
            End If

            lcCode.AppendLine("End Property")
            lcCode.Append(vbCrLf)

            Return lcCode.ToString

        End Function

        ''' <summary>
        ''' Emits a GetFieldEnumType override that returns the {ClassName}FieldNames enum type
        ''' generated by BuildFieldNamesEnum.
        ''' </summary>
        Protected Overrides Function BuildGetFieldEnumType() As String
            Dim lcCode As New System.Text.StringBuilder(512)

            lcCode.Append(CreateDocComments(Desc_GetFieldEnumType))
            lcCode.AppendLine("Public Overrides Function GetFieldEnumType() As System.Type")
            lcCode.Append("Return GetType(")
            lcCode.Append(_ClassName)
            lcCode.Append("FieldNames")
            lcCode.AppendLine(")")
            lcCode.AppendLine("End Function")
            lcCode.Append(vbCrLf)

            Return lcCode.ToString()
        End Function

        ''' <summary>
        ''' The imports cover what the generated code uses without qualification: System.IO for
        ''' MemoryStream in serialized properties, System.Data for DataRow, DBNull and DataRowState,
        ''' System.ComponentModel for the property attributes, and System.Collections.Generic for
        ''' the shared List and Dictionary fields.
        ''' </summary>
        Protected Overrides Function BuildImportsStatements() As String
            Dim lcTemp As New Text.StringBuilder(512)

            lcTemp.AppendLine("Option Strict On")
            lcTemp.AppendLine("Option Explicit On")
            lcTemp.Append(vbCrLf)

            lcTemp.AppendLine("Imports VelmeNex.StrataFrame.Business")
            lcTemp.AppendLine("Imports VelmeNex.StrataFrame.Security")
            lcTemp.AppendLine("Imports VelmeNex.StrataFrame.UI.Windows.Forms")
            lcTemp.AppendLine("Imports System.Collections.Generic")
            lcTemp.AppendLine("Imports System.ComponentModel")
            lcTemp.AppendLine("Imports System.Data")
            lcTemp.AppendLine("Imports System.IO")

            lcTemp.Append(vbCrLf)
            Return lcTemp.ToString
        End Function

        Protected Overrides Function BuildNamespaceEnd() As String
            ' Start and end both test _NamespaceName.Length, so they are always emitted as a pair.
            ' An empty name leaves the class outside any namespace. _NamespaceName is expected to
            ' be non-Nothing.
            If _NamespaceName.Length > 0 Then
                Return "End Namespace" & vbCrLf
            Else
                Return ""
            End If
        End Function

        Protected Overrides Function BuildNamespaceStart() As String
            If _NamespaceName.Length > 0 Then
                Return "Namespace " & _NamespaceName & vbCrLf & vbCrLf
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Emits the standard component constructors, the Dispose override, the components
        ''' container and an empty InitializeComponent, wrapped in a region named by
        ''' COMPONENT_REGION.
        ''' </summary>
        Protected Overrides Function BuildNewComponentRegion() As String
            Dim lcComponentRegion As New System.Text.StringBuilder(2048)

            lcComponentRegion.Append("#Region "" ")
            lcComponentRegion.Append(COMPONENT_REGION)
            lcComponentRegion.AppendLine(" """)
            lcComponentRegion.Append(vbCrLf)

            lcComponentRegion.AppendLine("<System.Diagnostics.DebuggerNonUserCodeAttribute()> _")
            lcComponentRegion.AppendLine("Public Sub New()")
            lcComponentRegion.AppendLine("MyBase.New()")
            lcComponentRegion.Append(vbCrLf)
            lcComponentRegion.AppendLine("'This call is required by the Component Designer.")
            lcComponentRegion.AppendLine("Me.InitializeComponent()")
            lcComponentRegion.AppendLine("End Sub")
            lcComponentRegion.Append(vbCrLf)

            lcComponentRegion.AppendLine("<System.Diagnostics.DebuggerNonUserCodeAttribute()> _")
            lcComponentRegion.AppendLine("Public Sub New(ByVal Container As System.ComponentModel.IContainer)")
            ' MyClass.New runs this class's own parameterless constructor, so InitializeComponent
            ' executes before the component is added to the container.
            lcComponentRegion.AppendLine("MyClass.New()")
            lcComponentRegion.Append(vbCrLf)
            lcComponentRegion.AppendLine("'This call adds the component to the given container.")
            lcComponentRegion.AppendLine("Container.Add(Me)")
            lcComponentRegion.AppendLine("End Sub")
            lcComponentRegion.Append(vbCrLf)

            lcComponentRegion.AppendLine("<System.Diagnostics.DebuggerNonUserCodeAttribute()> _")
            lcComponentRegion.AppendLine("Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)")
            lcComponentRegion.AppendLine("If (disposing) AndAlso (Not Me.components Is Nothing) Then")
            lcComponentRegion.AppendLine("Me.components.Dispose()")
            lcComponentRegion.AppendLine("End If")
            lcComponentRegion.AppendLine("MyBase.Dispose(disposing)")
            lcComponentRegion.AppendLine("End Sub")
            lcComponentRegion.Append(vbCrLf)

            lcComponentRegion.AppendLine("Private components As System.ComponentModel.IContainer")
            lcComponentRegion.Append(vbCrLf)

            lcComponentRegion.AppendLine("'NOTE: The following procedure is required by the Component Designer")
            lcComponentRegion.AppendLine("'It can be modified using the Component Designer.")
            lcComponentRegion.AppendLine("'Do not modify it using the code editor.")
            lcComponentRegion.AppendLine("<System.Diagnostics.DebuggerNonUserCodeAttribute()> _")
            lcComponentRegion.AppendLine("Private Sub InitializeComponent()")
            lcComponentRegion.Append(vbCrLf)
            lcComponentRegion.AppendLine("End Sub")
            lcComponentRegion.AppendLine(vbCrLf)
            lcComponentRegion.AppendLine("#End Region")
            lcComponentRegion.Append(vbCrLf)

            Return lcComponentRegion.ToString
        End Function

        ''' <summary>
        ''' Overrides a base property only to add Browsable(False) and hidden designer
        ''' serialization, forwarding get and set to MyBase. Only RequiredFields and
        ''' ParentRelationship get a doc comment. The type is written as PropertyType.Name, the
        ''' short name, so it must resolve through the emitted imports.
        ''' </summary>
        Protected Overrides Function BuildNonBrowsableOverrideProperty(ByVal PropertyName As String, ByVal PropertyType As System.Type) As String
            Dim lcCode As New System.Text.StringBuilder(1024)

            If PropertyName.Equals("RequiredFields") Then
                lcCode.Append(CreateDocComments(Desc_RequiredFields))
            ElseIf PropertyName.Equals("ParentRelationship") Then
                lcCode.Append(CreateDocComments(Desc_ParentRelationship))
            End If

            lcCode.AppendLine("<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _")
            lcCode.Append("Public Overrides Property ")
            lcCode.Append(PropertyName)
            lcCode.Append("() AS ")
            lcCode.AppendLine(PropertyType.Name)

            lcCode.AppendLine("Get")
            lcCode.Append("Return MyBase.")
            lcCode.AppendLine(PropertyName)
            lcCode.AppendLine("End Get")

            lcCode.Append("Set(ByVal value As ")
            lcCode.Append(PropertyType.Name)
            lcCode.AppendLine(")")
            lcCode.Append("MyBase.")
            lcCode.Append(PropertyName)
            lcCode.AppendLine(" = value")
            lcCode.AppendLine("End Set")

            lcCode.AppendLine("End Property")

            lcCode.Append(vbCrLf)

            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' Emits a read-only string property whose name comes from the enum member's ToString. For
        ''' example, OverrideField.TableName produces a TableName property that returns _TableName
        ''' in quotes. The value is placed between the quotes as given. An enum value not listed
        ''' leaves both strings empty, giving no doc comment and Return "".
        ''' </summary>
        Protected Overrides Function BuildOverrideProperty(ByVal PropertyToOverride As PartialClassCodeGenerator.OverrideField) As String
            Dim lcTemp As New Text.StringBuilder(512)
            Dim lcPropertyName As String = PropertyToOverride.ToString
            Dim lcDescription As String = String.Empty
            Dim lcValue As String = String.Empty

            Select Case PropertyToOverride
                Case PartialClassCodeGenerator.OverrideField.Database
                    lcDescription = Desc_Database
                    lcValue = _Database
                Case PartialClassCodeGenerator.OverrideField.PrimaryKeyField
                    lcDescription = Desc_PrimaryKeyField
                    lcValue = _PrimaryKeyField
                Case PartialClassCodeGenerator.OverrideField.TableName
                    lcDescription = Desc_TableName
                    lcValue = _TableName
                Case PartialClassCodeGenerator.OverrideField.TableSchema
                    lcDescription = Desc_TableSchema
                    lcValue = _TableSchema
            End Select

            lcTemp.Append(CreateDocComments(lcDescription))

            lcTemp.Append("Public Overrides ReadOnly Property ")
            lcTemp.Append(lcPropertyName)
            lcTemp.AppendLine(" As String")

            lcTemp.AppendLine("Get")
            lcTemp.Append("Return """)
            lcTemp.Append(lcValue)
            lcTemp.AppendLine("""")
            lcTemp.AppendLine("End Get")
            lcTemp.AppendLine("End Property")
            lcTemp.Append(vbCrLf)

            Return lcTemp.ToString
        End Function

        ''' <summary>
        ''' Raises CheckFieldSecurity with the args cast to the generic type. The cast holds because
        ''' CreateNewFieldSecurityEventArgs, emitted by BuildCreateCheckSecurityEventArgs, creates
        ''' that exact type.
        ''' </summary>
        Protected Overrides Function BuildOnCheckFieldSecurity() As String
            Dim lcMethod As New Text.StringBuilder(512)

            'Create the code to raise the CheckFieldSecurity event in the base object. -----------------------------
            lcMethod.Append(CreateDocComments(Desc_OnCheckFieldSecurity))
            lcMethod.AppendLine("Protected Overrides Sub OnCheckFieldSecurity(ByVal e As CheckFieldSecurityEventArgsBase)")
            lcMethod.Append("RaiseEvent CheckFieldSecurity(Me, CType(e, CheckFieldSecurityEventArgs(Of ")
            lcMethod.Append(_ClassName)
            lcMethod.AppendLine("FieldNames)))")
            lcMethod.AppendLine("End Sub")
            lcMethod.Append(vbCrLf)

            Return lcMethod.ToString
        End Function

        ''' <summary>
        ''' Closes a region opened by BuildRegionStart.
        ''' </summary>
        Protected Overrides Function BuildRegionEnd() As String
            Return "#End Region" + vbCrLf + vbCrLf
        End Function

        ''' <summary>
        ''' Example: RegionText "Fields" produces #Region " Fields " followed by a blank line.
        ''' </summary>
        Protected Overrides Function BuildRegionStart(ByVal RegionText As String) As String
            Return "#Region "" " + RegionText + " """ + vbCrLf + vbCrLf
        End Function

        ''' <summary>
        ''' Emits CreateTableSchema as an array literal with one DataColumn per field. Column types
        ''' come from DotNetDataType, while property types elsewhere come from DataType. Both pass
        ''' through CorrectDataType so that array types use VB syntax.
        ''' </summary>
        Protected Overrides Function BuildTableSchemaMethod(ByVal Fields As PartialClassBuilderFieldInfoCollection) As String
            Dim lcMethod As New Text.StringBuilder(1024)
            Dim loField As PartialClassBuilderFieldInfo

            lcMethod.Append(CreateDocComments(Desc_CreateTableSchema))
            lcMethod.AppendLine("Protected Overrides Function CreateTableSchema() As DataColumn()")
            lcMethod.AppendLine("Return New DataColumn() { _")

            For Each loField In _Fields
                lcMethod.Append("New DataColumn(""")
                lcMethod.Append(loField.Name)
                lcMethod.Append(""", GetType(")
                lcMethod.Append(CorrectDataType(loField.DotNetDataType))
                lcMethod.AppendLine(")), _")
            Next

            ' Each entry ends with ", _" plus a newline. Removing 3 plus the newline length strips
            ' that tail from the last entry only. Example: New DataColumn("B", GetType(Integer)),
            ' _ followed by a CRLF loses five characters before "}" is added. At least one field
            ' is expected.
            lcMethod.Length -= 3 + Environment.NewLine.Length
            lcMethod.AppendLine("}")
            lcMethod.AppendLine("End Function")
            lcMethod.Append(vbCrLf)

            Return lcMethod.ToString
        End Function

        ''' <summary>
        ''' Emits Shadows overloads of AddBrokenRule and AddBrokenRuleByKey that take this class's
        ''' FieldNames enum, plus string-keyed versions. Each forwards to the MyBase member of the
        ''' same name.
        ''' </summary>
        Protected Overrides Function BuildAddBrokenRuleShadows() As String
            Dim lcCode As New Text.StringBuilder(2048)

            lcCode.Append(CreateDocComments("Adds a broken rule to the business object's collection"))
            lcCode.Append("Protected Shadows Sub AddBrokenRule(ByVal Field As ")
            lcCode.Append(_ClassName)
            lcCode.AppendLine("FieldNames, ByVal ErrorMessage As String)")
            lcCode.AppendLine("MyBase.AddBrokenRule(Field, ErrorMessage)")
            lcCode.AppendLine("End Sub")
            lcCode.Append(vbCrLf)

            lcCode.Append(CreateDocComments("Adds a broken rule to the business object's collection"))
            lcCode.AppendLine("Protected Shadows Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)")
            lcCode.AppendLine("MyBase.AddBrokenRule(FieldName, ErrorMessage)")
            lcCode.AppendLine("End Sub")
            lcCode.Append(vbCrLf)

            lcCode.Append(CreateDocComments("Adds a broken rules to the business object's collection using the given message key to pull the error message from the localization database"))
            lcCode.Append("Protected Shadows Sub AddBrokenRuleByKey(ByVal Field As ")
            lcCode.Append(_ClassName)
            lcCode.AppendLine("FieldNames, ByVal ErrorMessageKey As String)")
            lcCode.AppendLine("MyBase.AddBrokenRuleByKey(Field, ErrorMessageKey)")
            lcCode.AppendLine("End Sub")
            lcCode.Append(vbCrLf)

            lcCode.Append(CreateDocComments("Adds a broken rules to the business object's collection using the given message key to pull the error message from the localization database"))
            lcCode.AppendLine("Protected Shadows Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)")
            lcCode.AppendLine("MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)")
            lcCode.AppendLine("End Sub")
            lcCode.Append(vbCrLf)

            Return lcCode.ToString
        End Function

#End Region

        ''' <summary>
        ''' Converts bracket array syntax to VB syntax. Example: "Byte[]" becomes "Byte()". Names
        ''' without brackets are returned unchanged.
        ''' </summary>
        Private Function CorrectDataType(ByVal DataType As String) As String
            Return DataType.Replace("[]", "()")
        End Function

        ''' <summary>
        ''' Emits the events that the generated getters and setters raise, one section per event
        ''' kind and mode. Every custom event stores its handlers through Me.AddEventHandler under a
        ''' string key. RaiseEvent fetches them back with Me.GetEventHandler using the same key and
        ''' invokes them only when a handler exists. The key strings must therefore match exactly
        ''' within each event.
        ''' </summary>
        Protected Overrides Function BuildFieldEventDefinitions() As String
            Dim lcEvents As New Text.StringBuilder(2048)
            Dim loField As PartialClassBuilderFieldInfo

            If _ChangedEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                'Create a delegate for the changed event
                lcEvents.Append(CreateDocComments("Represents a method that will handle the FieldPropertyChanged event of the class " + _ClassName + "."))
                lcEvents.Append("Public Delegate Sub ")
                lcEvents.Append(_ClassName)
                lcEvents.Append("FieldPropertyChangedEventHandler(ByVal sender As Object, ByVal e As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldChangedEventArgs)")

                'Create the event
                lcEvents.Append(CreateDocComments("Occurs when a field property has changed."))
                lcEvents.Append("Public Custom Event FieldPropertyChanged As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyChangedEventHandler")

                lcEvents.Append("AddHandler(ByVal value As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyChangedEventHandler)")
                ' "FieldPropertyChanged" is the storage key. RemoveHandler and GetEventHandler
                ' below must use the identical string.
                lcEvents.AppendLine("Me.AddEventHandler(""FieldPropertyChanged"", value)")
                lcEvents.AppendLine("End AddHandler")

                lcEvents.Append("RemoveHandler(ByVal value As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyChangedEventHandler)")
                lcEvents.AppendLine("Me.RemoveEventHandler(""FieldPropertyChanged"", value)")
                lcEvents.AppendLine("End RemoveHandler")

                lcEvents.Append("RaiseEvent(ByVal sender As Object, ByVal e As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldChangedEventArgs)")

                lcEvents.Append("Dim loHandler As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyChangedEventHandler")

                lcEvents.Append("loHandler = CType(Me.GetEventHandler(""FieldPropertyChanged""), ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyChangedEventHandler)")

                lcEvents.AppendLine("If loHandler IsNot Nothing Then")
                lcEvents.AppendLine("loHandler.Invoke(sender, e)")
                lcEvents.AppendLine("End If")
                lcEvents.AppendLine("End RaiseEvent")
                lcEvents.AppendLine("End Event")

                'Add the method to raise the event
                lcEvents.Append(CreateDocComments("Raises the FieldPropertyChanged event."))
                lcEvents.Append("Private Sub OnFieldPropertyChanged(ByVal sender As Object, ByVal e As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldChangedEventArgs)")
                lcEvents.AppendLine("RaiseEvent FieldPropertyChanged(sender, e)")
                lcEvents.AppendLine("End Sub")
                lcEvents.AppendLine()
            End If

            'Cycle through all of the fields that can be changed and if the "UniqueEventForEachProperty" was selected for the events then
            'create a unique event and RaiseEvent method.
            If _ChangedEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                ' Only writable fields get a Changed event, because only generated setters call
                ' On{Name}Changed. Read-only fields would have nothing to raise it.
                For Each loField In _Fields
                    If Not loField.IsReadOnly Then
                        lcEvents.Append(CreateDocComments("Occurs when the field property " + loField.Name + " has changed."))
                        lcEvents.Append("Public Custom Event ")
                        lcEvents.Append(loField.Name)
                        lcEvents.AppendLine("Changed As System.EventHandler")

                        lcEvents.AppendLine("AddHandler(ByVal value As System.EventHandler)")
                        lcEvents.Append("Me.AddEventHandler(""")
                        lcEvents.Append(loField.Name)
                        lcEvents.AppendLine("Changed"", value)")
                        lcEvents.AppendLine("End AddHandler")

                        lcEvents.AppendLine("RemoveHandler(ByVal value As System.EventHandler)")
                        lcEvents.Append("Me.RemoveEventHandler(""")
                        lcEvents.Append(loField.Name)
                        lcEvents.AppendLine("Changed"", value)")
                        lcEvents.AppendLine("End RemoveHandler")

                        lcEvents.AppendLine("RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)")

                        lcEvents.AppendLine("Dim loHandler As System.EventHandler")

                        lcEvents.Append("loHandler = CType(Me.GetEventHandler(""")
                        lcEvents.Append(loField.Name)
                        lcEvents.AppendLine("Changed""), System.EventHandler)")

                        lcEvents.AppendLine("If loHandler IsNot Nothing Then")
                        lcEvents.AppendLine("loHandler.Invoke(sender, e)")
                        lcEvents.AppendLine("End If")
                        lcEvents.AppendLine("End RaiseEvent")
                        lcEvents.AppendLine("End Event")

                        lcEvents.Append(CreateDocComments("Raises the " + loField.Name + "Changed event."))
                        lcEvents.Append("Private Sub On")
                        lcEvents.Append(loField.Name)
                        lcEvents.AppendLine("Changed(ByVal sender As Object, ByVal e As EventArgs)")

                        lcEvents.Append("RaiseEvent ")
                        lcEvents.Append(loField.Name)
                        lcEvents.AppendLine("Changed(sender, e)")
                        lcEvents.AppendLine("End Sub")
                        lcEvents.AppendLine()
                    End If
                Next
            End If

            ' In single mode every setter calls OnFieldPropertyChanging, so one event and one
            ' delegate cover all fields.
            If _ChangingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                'Create a delegate for the changing event
                lcEvents.Append(CreateDocComments("Represents a method that will handle the FieldPropertyChanging event of the class " + _ClassName + "."))
                lcEvents.Append("Public Delegate Sub ")
                lcEvents.Append(_ClassName)
                lcEvents.Append("FieldPropertyChangingEventHandler(ByVal sender As Object, ByVal e As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldChangingEventArgs)")

                'Create the event
                lcEvents.Append(CreateDocComments("Occurs when a field property is changing."))
                lcEvents.Append("Public Custom Event FieldPropertyChanging As ")
                lcEvents.Append(_ClassName)
                lcEvents.Append("FieldPropertyChangingEventHandler")
                lcEvents.AppendLine()
                lcEvents.Append("AddHandler(ByVal value As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyChangingEventHandler)")
                lcEvents.AppendLine("Me.AddEventHandler(""FieldPropertyChanging"", value)")
                lcEvents.AppendLine("End AddHandler")

                lcEvents.Append("RemoveHandler(ByVal value As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyChangingEventHandler)")
                lcEvents.AppendLine("Me.RemoveEventHandler(""FieldPropertyChanging"", value)")
                lcEvents.AppendLine("End RemoveHandler")

                lcEvents.Append("RaiseEvent(ByVal sender As Object, ByVal e As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldChangingEventArgs)")

                lcEvents.Append("Dim loHandler As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyChangingEventHandler")

                lcEvents.Append("loHandler = CType(Me.GetEventHandler(""FieldPropertyChanging""), ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyChangingEventHandler)")

                lcEvents.AppendLine("If loHandler IsNot Nothing Then")
                lcEvents.AppendLine("loHandler.Invoke(sender, e)")
                lcEvents.AppendLine("End If")
                lcEvents.AppendLine("End RaiseEvent")
                lcEvents.AppendLine("End Event")

                'Add the method to raise the event
                lcEvents.Append(CreateDocComments("Raises the FieldPropertyChanging event."))
                lcEvents.Append("Private Sub OnFieldPropertyChanging(ByVal sender As Object, ByVal e As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldChangingEventArgs)")
                lcEvents.AppendLine("RaiseEvent FieldPropertyChanging(sender, e)")
                lcEvents.AppendLine("End Sub")
                lcEvents.AppendLine()
            End If

            'Cycle through all of the fields that can be changed and if the "UniqueEventForEachProperty" was selected for the events then
            'create a unique event and RaiseEvent method.
            If _ChangingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                'Create a delegate for the changing event
                lcEvents.Append(CreateDocComments("Represents a method that will handle a FieldPropertyChaning event of the class " + _ClassName + "."))
                ' Per-field Changing events share one delegate type with the same name as the
                ' single-mode delegate. Only one of the two branches runs for a given
                ' _ChangingEvents value, so the name is declared once.
                lcEvents.Append("Public Delegate Sub ")
                lcEvents.Append(_ClassName)
                lcEvents.Append("FieldPropertyChangingEventHandler(ByVal sender As Object, ByVal e As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldChangingEventArgs)")
                lcEvents.AppendLine()

                For Each loField In _Fields
                    If Not loField.IsReadOnly Then
                        'Create the event
                        lcEvents.Append(CreateDocComments("Occurs when the field property " + loField.Name + " has changed."))
                        lcEvents.Append("Public Custom Event ")
                        lcEvents.Append(loField.Name)
                        lcEvents.Append("Changing As ")
                        lcEvents.Append(_ClassName)
                        lcEvents.AppendLine("FieldPropertyChangingEventHandler")

                        lcEvents.Append("AddHandler(ByVal value As ")
                        lcEvents.Append(_ClassName)
                        lcEvents.AppendLine("FieldPropertyChangingEventHandler)")
                        lcEvents.Append("Me.AddEventHandler(""")
                        lcEvents.Append(loField.Name)
                        lcEvents.AppendLine("Changing"", value)")
                        lcEvents.AppendLine("End AddHandler")

                        lcEvents.Append("RemoveHandler(ByVal value As ")
                        lcEvents.Append(_ClassName)
                        lcEvents.AppendLine("FieldPropertyChangingEventHandler)")
                        lcEvents.Append("Me.RemoveEventHandler(""")
                        lcEvents.Append(loField.Name)
                        lcEvents.AppendLine("Changing"", value)")
                        lcEvents.AppendLine("End RemoveHandler")

                        lcEvents.Append("RaiseEvent(ByVal sender As Object, ByVal e As ")
                        lcEvents.Append(_ClassName)
                        lcEvents.AppendLine("FieldChangingEventArgs)")

                        lcEvents.Append("Dim loHandler As ")
                        lcEvents.Append(_ClassName)
                        lcEvents.AppendLine("FieldPropertyChangingEventHandler")

                        lcEvents.Append("loHandler = CType(Me.GetEventHandler(""")
                        lcEvents.Append(loField.Name)
                        lcEvents.Append("Changing""), ")
                        lcEvents.Append(_ClassName)
                        lcEvents.AppendLine("FieldPropertyChangingEventHandler)")

                        lcEvents.AppendLine("If loHandler IsNot Nothing Then")
                        lcEvents.AppendLine("loHandler.Invoke(sender, e)")
                        lcEvents.AppendLine("End If")
                        lcEvents.AppendLine("End RaiseEvent")
                        lcEvents.AppendLine("End Event")

                        lcEvents.Append(CreateDocComments("Raises the " + loField.Name + "Changing event."))
                        lcEvents.Append("Private Sub On")
                        lcEvents.Append(loField.Name)
                        lcEvents.Append("Changing(ByVal sender As Object, ByVal e As ")
                        lcEvents.Append(_ClassName)
                        lcEvents.AppendLine("FieldChangingEventArgs)")

                        lcEvents.Append("RaiseEvent ")
                        lcEvents.Append(loField.Name)
                        lcEvents.AppendLine("Changing(sender, e)")
                        lcEvents.AppendLine("End Sub")
                        lcEvents.AppendLine()
                    End If
                Next
            End If

            ' In single mode every getter calls OnFieldPropertyAccessing, so one event serves all
            ' fields.
            If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                'Create a delegate for the accessing event
                lcEvents.Append(CreateDocComments("Represents a method that will handle the FieldPropertyAccessing event."))
                lcEvents.Append("Public Delegate Sub ")
                lcEvents.Append(_ClassName)
                lcEvents.Append("FieldPropertyAccessingEventHandler(ByVal sender As Object, ByVal e As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldAccessingEventArgs)")

                'Create the event
                lcEvents.Append(CreateDocComments("Occurs when a field property is accessing."))
                lcEvents.Append("Public Custom Event FieldPropertyAccessing As ")
                lcEvents.Append(_ClassName)
                lcEvents.Append("FieldPropertyAccessingEventHandler")
                lcEvents.AppendLine()
                lcEvents.Append("AddHandler(ByVal value As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyAccessingEventHandler)")
                lcEvents.AppendLine("Me.AddEventHandler(""FieldPropertyAccessing"", value)")
                lcEvents.AppendLine("End AddHandler")

                lcEvents.Append("RemoveHandler(ByVal value As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyAccessingEventHandler)")
                lcEvents.AppendLine("Me.RemoveEventHandler(""FieldPropertyAccessing"", value)")
                lcEvents.AppendLine("End RemoveHandler")

                lcEvents.Append("RaiseEvent(ByVal sender As Object, ByVal e As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldAccessingEventArgs)")

                lcEvents.Append("Dim loHandler As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyAccessingEventHandler")

                lcEvents.Append("loHandler = CType(Me.GetEventHandler(""FieldPropertyAccessing""), ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldPropertyAccessingEventHandler)")

                lcEvents.AppendLine("If loHandler IsNot Nothing Then")
                lcEvents.AppendLine("loHandler.Invoke(sender, e)")
                lcEvents.AppendLine("End If")
                lcEvents.AppendLine("End RaiseEvent")
                lcEvents.AppendLine("End Event")

                'Add the method to raise the event
                lcEvents.Append(CreateDocComments("Raises the OnFieldPropertyAccessing event."))
                lcEvents.Append("Private Sub OnFieldPropertyAccessing(ByVal sender As Object, ByVal e As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldAccessingEventArgs)")
                lcEvents.AppendLine("RaiseEvent FieldPropertyAccessing(sender, e)")
                lcEvents.AppendLine("End Sub")
                lcEvents.AppendLine()
            End If

            'Cycle through all of the fields that can be read and if the "UniqueEventForEachProperty" was selected for the events then
            'create a unique event and RaiseEvent method.
            If _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                ' Per-field Accessing events are emitted for every field, read-only ones included,
                ' because every property has a getter that calls On{Name}Accessing.
                lcEvents.Append(CreateDocComments("Represensts a method that will handle a FieldPropertyAccessing event of the " + _ClassName + "."))
                lcEvents.Append("Public Delegate Sub ")
                lcEvents.Append(_ClassName)
                lcEvents.Append("FieldPropertyAccessingEventHandler(ByVal sender As Object, ByVal e As ")
                lcEvents.Append(_ClassName)
                lcEvents.AppendLine("FieldAccessingEventArgs)")
                lcEvents.AppendLine()

                For Each loField In _Fields
                    'Create the event
                    lcEvents.Append(CreateDocComments("Occurs when the field property " + loField.Name + " is accessing."))
                    lcEvents.Append("Public Custom Event ")
                    lcEvents.Append(loField.Name)
                    lcEvents.Append("Accessing As ")
                    lcEvents.Append(_ClassName)
                    lcEvents.AppendLine("FieldPropertyAccessingEventHandler")

                    lcEvents.Append("AddHandler(ByVal value As ")
                    lcEvents.Append(_ClassName)
                    lcEvents.AppendLine("FieldPropertyAccessingEventHandler)")
                    lcEvents.Append("Me.AddEventHandler(""")
                    lcEvents.Append(loField.Name)
                    lcEvents.AppendLine("Accessing"", value)")
                    lcEvents.AppendLine("End AddHandler")

                    lcEvents.Append("RemoveHandler(ByVal value As ")
                    lcEvents.Append(_ClassName)
                    lcEvents.AppendLine("FieldPropertyAccessingEventHandler)")
                    lcEvents.Append("Me.RemoveEventHandler(""")
                    lcEvents.Append(loField.Name)
                    lcEvents.AppendLine("Accessing"", value)")
                    lcEvents.AppendLine("End RemoveHandler")

                    lcEvents.Append("RaiseEvent(ByVal sender As Object, ByVal e As ")
                    lcEvents.Append(_ClassName)
                    lcEvents.AppendLine("FieldAccessingEventArgs)")

                    lcEvents.Append("Dim loHandler As ")
                    lcEvents.Append(_ClassName)
                    lcEvents.AppendLine("FieldPropertyAccessingEventHandler")

                    lcEvents.Append("loHandler = CType(Me.GetEventHandler(""")
                    lcEvents.Append(loField.Name)
                    lcEvents.Append("Accessing""), ")
                    lcEvents.Append(_ClassName)
                    lcEvents.AppendLine("FieldPropertyAccessingEventHandler)")

                    lcEvents.AppendLine("If loHandler IsNot Nothing Then")
                    lcEvents.AppendLine("loHandler.Invoke(sender, e)")
                    lcEvents.AppendLine("End If")
                    lcEvents.AppendLine("End RaiseEvent")
                    lcEvents.AppendLine("End Event")

                    'Add the method to raise the event
                    lcEvents.Append(CreateDocComments("Raises the " + loField.Name + "Accessing event."))
                    lcEvents.Append("Private Sub On")
                    lcEvents.Append(loField.Name)
                    lcEvents.Append("Accessing(ByVal sender As Object, ByVal e As ")
                    lcEvents.Append(_ClassName)
                    lcEvents.AppendLine("FieldAccessingEventArgs)")

                    lcEvents.Append("RaiseEvent ")
                    lcEvents.Append(loField.Name)
                    lcEvents.AppendLine("Accessing(sender, e)")
                    lcEvents.AppendLine("End Sub")
                    lcEvents.AppendLine()
                Next
            End If

            Return lcEvents.ToString
        End Function

        ''' <summary>
        ''' Emits the strongly typed event argument classes, each exposing the base Field cast back
        ''' to {ClassName}FieldNames.
        ''' </summary>
        Protected Overrides Function BuildNestedTypes() As String
            Dim lcEventArguments As New Text.StringBuilder(2048)

            ' The changed-args class is needed only in single mode. Per-field Changed events pass
            ' a plain EventArgs.
            If _ChangedEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties Then
                lcEventArguments.Append("Public Class ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldChangedEventArgs")
                lcEventArguments.AppendLine("Inherits FieldPropertyChangedEventArgs")
                lcEventArguments.AppendLine()

                lcEventArguments.Append("Public Sub New(ByVal FieldProperty As ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldNames)")
                lcEventArguments.AppendLine("MyBase.New(FieldProperty)")
                lcEventArguments.AppendLine("End Sub")
                lcEventArguments.AppendLine()

                lcEventArguments.Append("Public ReadOnly Property FieldChanged() As ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldNames")
                lcEventArguments.AppendLine("Get")
                lcEventArguments.Append("Return CType(MyBase.Field, ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldNames)")
                lcEventArguments.AppendLine("End Get")
                lcEventArguments.AppendLine("End Property")
                lcEventArguments.AppendLine()

                lcEventArguments.AppendLine("End Class")
                lcEventArguments.AppendLine()
            End If

            ' Changing and accessing args are emitted for both modes, because setters and getters
            ' construct them whichever mode is chosen.
            If _ChangingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _ChangingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                lcEventArguments.Append("Public Class ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldChangingEventArgs")
                lcEventArguments.AppendLine("Inherits FieldPropertyChangingEventArgs")
                lcEventArguments.AppendLine()

                lcEventArguments.Append("Public Sub New(ByVal FieldProperty As ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldNames, ByVal Value As Object)")
                lcEventArguments.AppendLine("MyBase.New(FieldProperty, Value)")
                lcEventArguments.AppendLine("End Sub")
                lcEventArguments.AppendLine()

                lcEventArguments.Append("Public ReadOnly Property FieldChanging() As ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldNames")
                lcEventArguments.AppendLine("Get")
                lcEventArguments.Append("Return CType(MyBase.Field, ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldNames)")
                lcEventArguments.AppendLine("End Get")
                lcEventArguments.AppendLine("End Property")
                lcEventArguments.AppendLine()

                lcEventArguments.AppendLine("End Class")
                lcEventArguments.AppendLine()
            End If

            If _AccessingEvents = AddIns.FieldEventsOptions.SingleEventForAllProperties OrElse _
                    _AccessingEvents = AddIns.FieldEventsOptions.UniqueEventForEachProperty Then
                lcEventArguments.Append("Public Class ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldAccessingEventArgs")
                lcEventArguments.AppendLine("Inherits FieldPropertyAccessingEventArgs")
                lcEventArguments.AppendLine()

                lcEventArguments.Append("Public Sub New(ByVal FieldProperty As ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldNames, ByVal Value As Object)")
                lcEventArguments.AppendLine("MyBase.New(FieldProperty, Value)")
                lcEventArguments.AppendLine("End Sub")
                lcEventArguments.AppendLine()

                lcEventArguments.Append("Public ReadOnly Property FieldAccessing() As ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldNames")
                lcEventArguments.AppendLine("Get")
                lcEventArguments.Append("Return CType(MyBase.Field, ")
                lcEventArguments.Append(_ClassName)
                lcEventArguments.AppendLine("FieldNames)")
                lcEventArguments.AppendLine("End Get")
                lcEventArguments.AppendLine("End Property")
                lcEventArguments.AppendLine()

                lcEventArguments.AppendLine("End Class")
                lcEventArguments.AppendLine()
            End If

            'Return the method
            Return lcEventArguments.ToString
        End Function

        ''' <summary>
        ''' Emits Shared Sub New, which fills the shared lookup tables once per class. Those tables
        ''' are declared by BuildSharedPrivates and BuildPropertyDescriptorsProperty. The
        ''' FieldDescriptor type used here comes from BuildNestedDescriptorClass, so all of these
        ''' sections must appear in the same output.
        ''' </summary>
        Protected Overrides Function BuildSharedConstructor() As String
            Dim lcCode As New System.Text.StringBuilder(2048)
            Dim loField As PartialClassBuilderFieldInfo

            'Add the documentation for the constructor
            lcCode.Append(CreateDocComments("Initializes the shared members of the " + _ClassName + " class."))

            'Add the shared constructor definition
            lcCode.AppendLine("Shared Sub New()")

            'Build the code to store the field descriptors in the dictionary
            lcCode.AppendLine("'-- Create the new shared dictionary and populate it with an ")
            lcCode.AppendLine("'   instance of each property descriptor")
            ' The capacity is a sizing hint of five more than the field count. The dictionary can
            ' still grow beyond it.
            lcCode.Append("_PropertyDescriptors = New PropertyDescriptorDictionary(")
            lcCode.Append((_Fields.Count + 5).ToString)
            lcCode.AppendLine(")")
            For Each loField In _Fields
                ' A descriptor is added for every non-custom field and for custom fields that ask
                ' for one. BuildNestedDescriptorClass applies the same test, so every registered
                ' descriptor has a matching Case in GetValue and SetValue.
                If Not loField.IsCustomCode OrElse loField.CreateDescriptor Then
                    lcCode.Append("_PropertyDescriptors.Add(""")
                    lcCode.Append(loField.Name)
                    lcCode.Append(""", New FieldDescriptor(")
                    lcCode.Append(_ClassName)
                    lcCode.Append("FieldNames.")
                    lcCode.Append(loField.Name)
                    lcCode.Append(", GetType(")
                    If loField.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                        lcCode.Append("Nullable(Of ")
                        lcCode.Append(CorrectDataType(loField.DataType))
                        lcCode.Append(")")
                    Else
                        lcCode.Append(CorrectDataType(loField.DataType))
                    End If
                    lcCode.AppendLine(")))")
                End If
            Next

            'Build the code to store the "all fields" names list
            lcCode.AppendLine()
            ' Lists every field in _Fields order, with no custom-code filter.
            lcCode.Append("_AllFieldsList = New List(Of String)(")
            lcCode.Append(_Fields.Count.ToString)
            lcCode.AppendLine(")")
            For Each loField In _Fields
                lcCode.Append("_AllFieldsList.Add(""")
                lcCode.Append(loField.Name)
                lcCode.AppendLine(""")")
            Next

            'Build the code to store the field DbTypes
            lcCode.AppendLine()
            lcCode.Append("_FieldDbTypes = New Dictionary(Of String, DbType)(")
            lcCode.Append(_Fields.Count.ToString)
            lcCode.AppendLine(")")
            For Each loField In _Fields
                lcCode.Append("_FieldDbTypes.Add(""")
                lcCode.Append(loField.Name)
                lcCode.Append(""", DbType.")
                lcCode.Append(loField.DbType.ToString)
                lcCode.AppendLine(")")
            Next

            'Build the code to store the field enums
            lcCode.AppendLine()
            ' One extra slot for the CUSTOM_FIELD entry added after the loop. Example: 4 fields
            ' give a capacity of 5 for 5 entries.
            lcCode.Append("_FieldEnums = New BusinessLayerFieldEnumDictionary(")
            lcCode.Append((_Fields.Count + 1).ToString)
            lcCode.AppendLine(")")
            For Each loField In _Fields
                lcCode.Append("_FieldEnums.Add(""")
                lcCode.Append(loField.Name)
                lcCode.Append(""", ")
                lcCode.Append(_ClassName)
                lcCode.Append("FieldNames.")
                lcCode.Append(loField.Name)
                lcCode.AppendLine(")")
            Next
            lcCode.Append("_FieldEnums.Add(""CUSTOM_FIELD"", ")
            lcCode.Append(_ClassName)
            lcCode.AppendLine("FieldNames.CUSTOM_FIELD)")

            'Build the code to store the field lengths
            lcCode.AppendLine()
            lcCode.Append("_FieldLengths = New Dictionary(Of String, Integer)(")
            lcCode.Append(_Fields.Count.ToString)
            lcCode.AppendLine(")")
            For Each loField In _Fields
                lcCode.Append("_FieldLengths.Add(""")
                lcCode.Append(loField.Name)
                lcCode.Append(""", ")
                lcCode.Append(loField.FieldLength.ToString)
                lcCode.AppendLine(")")
            Next

            'Build the code to store the field native DBTypes
            lcCode.AppendLine()
            lcCode.Append("_FieldNativeDbTypes = New Dictionary(Of String, Integer)(")
            lcCode.Append(_Fields.Count.ToString)
            lcCode.AppendLine(")")
            For Each loField In _Fields
                lcCode.Append("_FieldNativeDbTypes.Add(""")
                lcCode.Append(loField.Name)
                lcCode.Append(""", ")
                ' When the native type enum lives under System, the stored integer is turned into
                ' that enum's member name and fully qualified. This yields text such as the enum's
                ' full name, a dot, and the member that Enum.ToObject finds for the value. Other
                ' enums emit the raw integer.
                If _NativeDbType.FullName.StartsWith("System") Then
                    lcCode.Append(_NativeDbType.FullName)
                    lcCode.Append(".")
                    lcCode.Append([Enum].ToObject(_NativeDbType, loField.NativeDbType).ToString)
                Else
                    lcCode.Append(loField.NativeDbType.ToString)
                End If
                lcCode.AppendLine(")")
            Next

            'Build the code to store the field permission keys
            lcCode.AppendLine()
            lcCode.Append("_FieldPermissionKeys = New Dictionary(Of String, String)(")
            lcCode.Append(_Fields.Count.ToString)
            lcCode.AppendLine(")")
            For Each loField In _Fields
                ' Only fields with a defined security key are added, so the dictionary can hold
                ' fewer entries than fields. The key text is placed inside quotes as given.
                If loField.IsSecurityKeyDefined Then
                    lcCode.Append("_FieldPermissionKeys.Add(""")
                    lcCode.Append(loField.Name)
                    lcCode.Append(""", """)
                    lcCode.Append(loField.SecurityKey)
                    lcCode.AppendLine(""")")
                End If
            Next

            'Add the code to close the constructor method
            lcCode.AppendLine()
            lcCode.AppendLine("End Sub")
            lcCode.AppendLine()

            'Return the method
            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' Declares the shared descriptor dictionary filled by the shared constructor and exposes
        ''' it through the PropertyDescriptors override. Every instance reads the same dictionary.
        ''' </summary>
        Protected Overrides Function BuildPropertyDescriptorsProperty() As String
            Dim lcCode As New System.Text.StringBuilder(1024)

            lcCode.AppendLine("Private Shared _PropertyDescriptors As PropertyDescriptorDictionary")

            lcCode.AppendLine("Protected Overrides ReadOnly Property PropertyDescriptors() As PropertyDescriptorDictionary")
            lcCode.AppendLine("Get")
            lcCode.AppendLine("Return _PropertyDescriptors")
            lcCode.AppendLine("End Get")
            lcCode.AppendLine("End Property")
            lcCode.AppendLine()

            'Return the method
            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' Emits a nested FieldDescriptor whose GetValue and SetValue switch on the field enum and
        ''' call the strongly typed property directly. Each of them has exactly one Case per field
        ''' that receives a descriptor.
        ''' </summary>
        Protected Overrides Function BuildNestedDescriptorClass() As String
            Dim lcCode As New System.Text.StringBuilder(8192)
            Dim loField As PartialClassBuilderFieldInfo

            lcCode.Append(CreateDocComments("A PropertyDescriptor class used to Get and Set the value of fields within the " + _ClassName + " business object."))
            lcCode.AppendLine("Private Class FieldDescriptor")
            lcCode.Append("Inherits VelmeNex.StrataFrame.Business.FieldPropertyDescriptor(Of ")
            lcCode.Append(_ClassName)
            lcCode.Append("FieldNames")
            lcCode.AppendLine(")")

            lcCode.Append("Public Sub New(ByVal field As ")
            lcCode.Append(_ClassName)
            lcCode.Append("FieldNames")
            lcCode.AppendLine(", ByVal fieldType As Type)")
            lcCode.AppendLine("MyBase.New(field, fieldType)")
            lcCode.AppendLine("End Sub")

            lcCode.Append("Private Shared _ComponentType As Type = GetType(")
            lcCode.Append(_ClassName)
            lcCode.AppendLine(")")

            lcCode.AppendLine("Public Overrides Function GetValue(ByVal component As Object) As Object")
            lcCode.AppendLine("Select Case Me.Field")

            For Each loField In _Fields
                If Not loField.IsCustomCode OrElse loField.CreateDescriptor Then
                    lcCode.Append("Case ")
                    lcCode.Append(_ClassName)
                    lcCode.Append("FieldNames.")
                    lcCode.AppendLine(loField.Name)
                    lcCode.Append("Return DirectCast(component, ")
                    lcCode.Append(_ClassName)
                    lcCode.Append(").")
                    lcCode.AppendLine(loField.Name)
                End If
            Next

            ' An enum value without a descriptor Case, such as CUSTOM_FIELD, throws
            ' BusinessLayerException in the generated code.
            lcCode.AppendLine("Case Else")
            lcCode.AppendLine("Throw New BusinessLayerException(""Field not supported."")")
            lcCode.AppendLine("End Select")
            lcCode.AppendLine("End Function")

            lcCode.AppendLine("Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)")
            lcCode.AppendLine("Select Case Me.Field")

            For Each loField In _Fields
                If Not loField.IsCustomCode OrElse loField.CreateDescriptor Then
                    lcCode.Append("Case ")
                    lcCode.Append(_ClassName)
                    lcCode.Append("FieldNames.")
                    lcCode.AppendLine(loField.Name)

                    ' Read-only fields still get a Case, so SetValue ignores the assignment
                    ' instead of throwing. The cast target uses Nullable(Of T) for nullable fields
                    ' to match the property type.
                    If Not loField.IsReadOnly Then
                        lcCode.Append("DirectCast(component, ")
                        lcCode.Append(_ClassName)
                        lcCode.Append(").")
                        lcCode.Append(loField.Name)
                        lcCode.Append(" = CType(value, ")
                        If loField.AllowNullType = AllowNullTypeOptions.UseNullableGeneric Then
                            lcCode.Append("Nullable(Of ")
                            lcCode.Append(CorrectDataType(loField.DataType))
                            lcCode.Append(")")
                        Else
                            lcCode.Append(CorrectDataType(loField.DataType))
                        End If
                        lcCode.AppendLine(")")
                    Else
                        lcCode.AppendLine("'-- Do nothing because the field is read-only")
                    End If
                End If
            Next

            lcCode.AppendLine("Case Else")
            lcCode.AppendLine("Throw New BusinessLayerException(""Field not supported."")")
            lcCode.AppendLine("End Select")
            lcCode.AppendLine("End Sub")

            lcCode.AppendLine("Public Overrides ReadOnly Property ComponentType() As System.Type")
            lcCode.AppendLine("Get")
            lcCode.AppendLine("Return _ComponentType")
            lcCode.AppendLine("End Get")
            lcCode.AppendLine("End Property")
            lcCode.AppendLine("End Class")
            lcCode.AppendLine()

            'Return the method
            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' The generated getter reads and sets the shared flag in one step. The first read returns
        ''' False and every later read returns True, across all instances of the class.
        ''' </summary>
        Protected Overrides Function BuildAreCustomDescriptorsEvaluated() As String
            Dim lcCode As New System.Text.StringBuilder(1024)

            lcCode.AppendLine("Private Shared _AreCustomDescriptorsEvaluated As Boolean = False")
            lcCode.AppendLine("Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean")
            lcCode.AppendLine("Get")
            lcCode.AppendLine("Dim llReturn As Boolean = _AreCustomDescriptorsEvaluated")
            lcCode.AppendLine("_AreCustomDescriptorsEvaluated = True")
            lcCode.AppendLine("Return llReturn")
            lcCode.AppendLine("End Get")
            lcCode.AppendLine("End Property")
            lcCode.AppendLine()

            'Return the method
            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' Declares the shared backing fields that Shared Sub New fills and that the
        ''' BuildListPropertyOverrides properties return.
        ''' </summary>
        Protected Overrides Function BuildSharedPrivates() As String
            Dim lcCode As New System.Text.StringBuilder(2048)

            lcCode.AppendLine()
            lcCode.AppendLine("Private Shared _AllFieldsList As List(Of String)")
            lcCode.AppendLine("Private Shared _FieldDbTypes As Dictionary(Of String, DbType)")
            lcCode.AppendLine("Private Shared _FieldEnums As BusinessLayerFieldEnumDictionary")
            lcCode.AppendLine("Private Shared _FieldLengths As Dictionary(Of String, Integer)")
            lcCode.AppendLine("Private Shared _FieldNativeDbTypes As Dictionary(Of String, Integer)")
            lcCode.AppendLine("Private Shared _FieldPermissionKeys As Dictionary(Of String, String)")
            lcCode.AppendLine()

            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' Each generated override returns the shared field directly, so all instances share the
        ''' same list and dictionaries.
        ''' </summary>
        Protected Overrides Function BuildListPropertyOverrides() As String
            Dim lcCode As New System.Text.StringBuilder(2048)

            lcCode.Append(CreateDocComments("Gets a collection of the names for all fields that belong to this business object and map to the database."))
            lcCode.AppendLine("Public Overrides ReadOnly Property AllFieldsList() As List(Of String)")
            lcCode.AppendLine("Get")
            lcCode.AppendLine("Return _AllFieldsList")
            lcCode.AppendLine("End Get")
            lcCode.AppendLine("End Property")
            lcCode.AppendLine()

            lcCode.Append(CreateDocComments("Gets a dictionary of the DbTypes for all fields that belong to this business object and map to the database."))
            lcCode.AppendLine("Public Overrides ReadOnly Property FieldDbTypes() As Dictionary(Of String, DbType)")
            lcCode.AppendLine("Get")
            lcCode.AppendLine("Return _FieldDbTypes")
            lcCode.AppendLine("End Get")
            lcCode.AppendLine("End Property")
            lcCode.AppendLine()

            lcCode.Append(CreateDocComments("Gets a dictionary of all fields within this business object that map to the FieldNames enumeration for this business object."))
            lcCode.AppendLine("Public Overrides ReadOnly Property FieldEnums() As BusinessLayerFieldEnumDictionary")
            lcCode.AppendLine("Get")
            lcCode.AppendLine("Return _FieldEnums")
            lcCode.AppendLine("End Get")
            lcCode.AppendLine("End Property")
            lcCode.AppendLine()

            lcCode.Append(CreateDocComments("Gets a dictionary of all of the lengths for all fields within this business object that map to a field in the database."))
            lcCode.AppendLine("Public Overrides ReadOnly Property FieldLengths() As Dictionary(Of String, Integer)")
            lcCode.AppendLine("Get")
            lcCode.AppendLine("Return _FieldLengths")
            lcCode.AppendLine("End Get")
            lcCode.AppendLine("End Property")
            lcCode.AppendLine()

            lcCode.Append(CreateDocComments("Gets a dictionary of the native DbType (SqlDbType, OracleType, OleDbType, etc.) for all fields within this buisness object that map to a field in the database."))
            lcCode.AppendLine("Public Overrides ReadOnly Property FieldNativeDbTypes() As Dictionary(Of String, Integer)")
            lcCode.AppendLine("Get")
            lcCode.AppendLine("Return _FieldNativeDbTypes")
            lcCode.AppendLine("End Get")
            lcCode.AppendLine("End Property")
            lcCode.AppendLine()

            lcCode.Append(CreateDocComments("Gets a dictionary of the security permission keys for each field in the business object."))
            lcCode.AppendLine("Public Overrides ReadOnly Property FieldPermissionKeys() As Dictionary(Of String, String)")
            lcCode.AppendLine("Get")
            lcCode.AppendLine("Return _FieldPermissionKeys")
            lcCode.AppendLine("End Get")
            lcCode.AppendLine("End Property")
            lcCode.AppendLine()

            Return lcCode.ToString
        End Function

        ''' <summary>
        ''' Collects primary key field names into a shared string array in _Fields order. Example:
        ''' key fields Id and Code produce New String() {"Id", "Code"}. With no key fields the array
        ''' is empty.
        ''' </summary>
        Protected Overrides Function BuildPrimaryKeyFieldsProperty() As String
            Dim lcCode As New Text.StringBuilder(512)
            Dim loField As PartialClassBuilderFieldInfo
            Dim llHasPrimaryKey As Boolean = False

            'Build the string array that is returned
            lcCode.Append("Private Shared _PrimaryKeyFields As String() = New String() {")
            For Each loField In _Fields
                If loField.IsPrimaryKey Then
                    lcCode.Append("""")
                    lcCode.Append(loField.Name)
                    lcCode.Append(""", ")
                    llHasPrimaryKey = True
                End If
            Next
            ' The trim removes the trailing ", " after the last name. The flag skips the trim when
            ' nothing was appended, which leaves the opening brace intact so the output is {}.
            If llHasPrimaryKey Then
                lcCode.Length -= 2
            End If
            lcCode.AppendLine("}")

            'Build the property
            lcCode.Append(CreateDocComments("Gets the field or fields that comprise the primary key for the business object."))
            lcCode.AppendLine("Public Overrides ReadOnly Property PrimaryKeyFields As String()")
            lcCode.AppendLine("Get")
            lcCode.AppendLine("Return _PrimaryKeyFields")
            lcCode.AppendLine("End Get")
            lcCode.AppendLine("End Property")
            lcCode.Append(vbCrLf)

            Return lcCode.ToString
        End Function

    End Class

End Namespace
