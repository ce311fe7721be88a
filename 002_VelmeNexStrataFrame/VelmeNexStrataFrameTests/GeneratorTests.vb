' Tests the VB and C# partial-class generators. Each test builds PartialClassBuildParameters by
' hand from a field table shaped like the mapper's, then searches the generated text for expected
' fragments. CustomerParameters makes a Customers table with a writable key and a read-only name.
' Tests then set trim, event and null options, or replace the field list, before generating. Both
' generators read the same parameters object, so a test switches Language on it and runs the other
' generator with identical fields.
Imports System.Management
Imports VelmeNex.StrataFrame.AddIns
Imports VelmeNex.StrataFrame.Business.Builders

''' <summary>
''' The partial-class generators, fed the field table the mapper builds for a source table.
''' </summary>
Public Class GeneratorTests

    ''' <summary>
    ''' Row values are placed by position in the column order of CreateFieldsTableSchema, so a
    ''' value's place in the array decides its meaning. NameTrim and NameDescription are written
    ''' into the cust_name row so tests can vary them.
    ''' </summary>
    Private Shared Function CustomerParameters(ByVal Language As CodeLanguage, Optional ByVal NameTrim As PropertyTrimOptions = PropertyTrimOptions.None, Optional ByVal NameDescription As String = "Name") As PartialClassBuildParameters
        Dim Fields As New DataTable("Fields")
        ' The schema columns must exist before rows are added, because Rows.Add fills the object
        ' array into the columns by position.
        Fields.Columns.AddRange(PartialClassBuilderDialog.CreateFieldsTableSchema())
        Fields.Rows.Add(New Object() {"cust_pk", "Key", "", 0, 0, True, 4, "", False, "", "System.Int32", CInt(SqlDbType.Int), False, "", 0, 0, False, "", False, "cust_pk", False})
        Fields.Rows.Add(New Object() {"cust_name", NameDescription, "", 0, 1, False, 50, "", False, "", "System.String", CInt(SqlDbType.VarChar), False, "", 0, CInt(NameTrim), True, "", False, "cust_name", False})

        Dim Parameters As New PartialClassBuildParameters With {
            .ClassName = "CustomerBO", .NamespaceName = "Sales", .Database = "Shop",
            .TableName = "Customers", .TableSchema = "dbo", .InitialCode = "",
            .Language = Language, .NativeDbType = GetType(SqlDbType)}
        ' Each DataRow becomes a field entry through the collection's Add; the table only gives
        ' the rows their schema.
        Parameters.Fields = New PartialClassBuilderFieldInfoCollection()
        For Each Row As DataRow In Fields.Rows
            Parameters.Fields.Add(Row)
        Next
        Return Parameters
    End Function

    <Fact>
    Public Sub VisualBasicGeneratorWritesTheMappedClass()
        Dim Code As String = New PartialClassCodeGeneratorVB(CustomerParameters(CodeLanguage.VB)).GeneratePartialClass()

        ' Only fragments are checked, so the assertions do not depend on whitespace or member
        ' order elsewhere in the output.
        Assert.Contains("Namespace Sales", Code)
        Assert.Contains("Partial Public Class CustomerBO", Code)
        Assert.Contains("Public Property [cust_pk]() As System.Int32", Code)
        ' cust_name is written ReadOnly because its row marks it read-only, unlike cust_pk.
        Assert.Contains("Public ReadOnly Property [cust_name]() As System.String", Code)
        Assert.Contains("""Customers""", Code)
    End Sub

    <Fact>
    Public Sub TrimAndEventOptionsShapeTheFieldProperties()
        Dim Parameters As PartialClassBuildParameters = CustomerParameters(CodeLanguage.VB, PropertyTrimOptions.TrimLeftAndRight)
        ' Changed events are set per property while accessing events share one handler, so the
        ' assertions look for a named custom event and a shared OnFieldPropertyAccessing call.
        Parameters.ChangedEvents = FieldEventsOptions.UniqueEventForEachProperty
        Parameters.AccessingEvents = FieldEventsOptions.SingleEventForAllProperties
        Dim VB As String = New PartialClassCodeGeneratorVB(Parameters).GeneratePartialClass()
        ' Switching Language on the same parameters reuses the field list for the C# run.
        Parameters.Language = CodeLanguage.CSharp
        Dim CS As String = New PartialClassCodeGeneratorCS(Parameters).GeneratePartialClass()

        ' TrimLeftAndRight becomes a Trim() call on the value read from CurrentRow, in each
        ' language's own cast syntax.
        Assert.Contains("CType(Me.CurrentRow.Item(""cust_name""), System.String).Trim()", VB)
        Assert.Contains("((System.String) this.CurrentRow[""cust_name""]).Trim()", CS)
        Assert.Contains("Me.OnFieldPropertyAccessing(Me, e)", VB)
        Assert.Contains("this.OnFieldPropertyAccessing(this, e);", CS)
        Assert.Contains("Public Custom Event cust_pkChanged As System.EventHandler", VB)
        Assert.Contains("public event System.EventHandler cust_pkChanged", CS)
        ' The read-only field gets no setter, so it raises no Changed event.
        Assert.DoesNotContain("cust_nameChanged", VB)
        Assert.DoesNotContain("cust_nameChanged", CS)
    End Sub

    <Fact>
    Public Sub ReturnAndSetAlternateFieldsKeepTheirTypeAndStoreTheirValue()
        Dim Parameters As PartialClassBuildParameters = CustomerParameters(CodeLanguage.VB)
        ' This test replaces the whole field list with two Int32 fields that use -1 as their
        ' alternate for NULL.
        Dim Fields As New DataTable("Fields")
        Fields.Columns.AddRange(PartialClassBuilderDialog.CreateFieldsTableSchema())
        ' A serialized field that allows deleted rows and a plain one, both storing -1 as NULL.
        Fields.Rows.Add(New Object() {"cust_tags", "Tags", "", 0, 2, False, 16, "", True, "", "System.Int32", CInt(SqlDbType.VarBinary), True, "-1", CInt(AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType), 0, False, "", False, "cust_tags", False})
        Fields.Rows.Add(New Object() {"cust_rank", "Rank", "", 0, 3, False, 4, "", False, "", "System.Int32", CInt(SqlDbType.Int), False, "-1", CInt(AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType), 0, False, "", False, "cust_rank", False})
        Parameters.Fields = New PartialClassBuilderFieldInfoCollection()
        For Each Row As DataRow In Fields.Rows
            Parameters.Fields.Add(Row)
        Next
        Parameters.AccessingEvents = FieldEventsOptions.SingleEventForAllProperties
        Parameters.ChangingEvents = FieldEventsOptions.SingleEventForAllProperties
        Parameters.ChangedEvents = FieldEventsOptions.SingleEventForAllProperties
        ' Line breaks are turned into vbLf, so the multi-line fragments below match whether the
        ' generator writes CR LF or LF.
        Dim VB As String = New PartialClassCodeGeneratorVB(Parameters).GeneratePartialClass().Replace(vbCrLf, vbLf)
        Parameters.Language = CodeLanguage.CSharp
        Dim CS As String = New PartialClassCodeGeneratorCS(Parameters).GeneratePartialClass().Replace(vbCrLf, vbLf)

        ' The properties are plain Int32, so no getter may return a Nullable.
        Assert.DoesNotContain("Nullable", VB)
        ' The serialized field's setter serializes only when the value is not -1, so -1 leaves the
        ' column NULL.
        Assert.Contains("If value <> -1 Then" & vbLf & "Me.BinaryFormatter.Serialize(loStream, value)", VB)
        Assert.Contains("if (value != -1)" & vbLf & "{" & vbLf & "this.BinaryFormatter.Serialize(loStream, value);", CS)
        ' Only the replacement value is stored as NULL, whatever the changing handler did.
        Assert.Contains("if (value != -1)" & vbLf & "{" & vbLf & "loRow[""cust_rank""] = value;", CS)
        ' Serialized bytes are compared by content, so setting the same value raises no event.
        Assert.Contains("Convert.ToBase64String(loStream.ToArray())", VB)
        Assert.Contains("Convert.ToBase64String(loStream.ToArray())", CS)
    End Sub

    <Fact>
    Public Sub CSharpGeneratorWritesTheMappedClass()
        ' The description for cust_name contains a line break, to check how the C# generator
        ' writes it into the attribute.
        Dim Code As String = New PartialClassCodeGeneratorCS(CustomerParameters(CodeLanguage.CSharp, NameDescription:="Customer" & vbCrLf & "name")).GeneratePartialClass()

        Assert.Contains("namespace Sales", Code)
        Assert.Contains("partial class CustomerBO", Code)
        ' cust_pk is writable, so it comes out as a public property of its mapped type.
        Assert.Contains("public System.Int32 cust_pk", Code)
        ' A line break in a description is written as an escape inside the string literal.
        Assert.Contains("Description(""Customer\r\nname"")", Code)
        Assert.Contains("""Customers""", Code)
    End Sub

End Class
