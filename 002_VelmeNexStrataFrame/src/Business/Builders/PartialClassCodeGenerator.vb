' Turns a PartialClassBuildParameters instance into the complete source text of a generated
' partial business class. GeneratePartialClass fixes the layout: imports, namespace and class
' openings, the component region, a region of overridden members, one property per field, field
' events, nested types and field security, item property support, then the closings. Each piece
' comes from a MustOverride Build method supplied by a language-specific subclass. The base class
' itself keeps only the parameters reference and reads all settings through protected pass-through
' properties. It reuses the component region from existing code when one is found, and its text
' helpers indent code blocks and normalize line breaks, quotes and doc-comment prefixes.
Imports System.Text
Imports System.IO
Imports System.Management
Imports VelmeNex.StrataFrame.AddIns

Namespace Business.Builders

#Region " PartialClassCodeGenerator "

  Public MustInherit Class PartialClassCodeGenerator

#Region " Type Definitions "

    ''' <summary>
    ''' Names the kind of code construct being passed to AddIndentions.
    ''' </summary>
    Public Enum CodeConstructType
      [Property]
      [Namespace]
      [Class]
      Region
      [Imports]
      Method
    End Enum

#End Region

#Region " Constants "

    ''' <summary>
    ''' Title text searched for in the existing code so that a previously generated component region
    ''' can be reused.
    ''' </summary>
    Protected Const COMPONENT_REGION As String = "Component Implementation"

#End Region


#Region " Methods "


    ''' <summary>
    ''' Appends each section in a fixed order into one buffer. The order matters because each Build
    ''' method returns a fragment that only makes sense between the openings and closings emitted
    ''' around it, and each region start must pair with a region end. The whole result goes through
    ''' NormalizeCrLf so that line breaks from every fragment come out as CrLf.
    ''' </summary>
    Public Function GeneratePartialClass() As String


      ' The initial capacity of 20000 characters only reduces reallocation; the builder grows past
      ' it as needed.
      Dim classbuilder As StringBuilder = New StringBuilder(20000)

      ' Build the imports, namespace and class declarations.
      classbuilder.Append(BuildImportsStatements)
      classbuilder.Append(BuildNamespaceStart())
      classbuilder.Append(BuildClassStart())

      ' Build the Component Region.
      classbuilder.Append(BuildComponentRegion)

      ' Build the overridden methods and properties region.
      classbuilder.Append(BuildRegionStart("BusinessLayer Overriden Methods & Properties"))
      classbuilder.Append(BuildNonBrowsableOverrideProperty("RequiredFields", GetType(RequiredFieldsCollection)))
      classbuilder.Append(BuildNonBrowsableOverrideProperty("ParentRelationship", GetType(IBusinessParentRelationship)))
      ' Fields is read from the parameters here and below, so it must be assigned before
      ' generation.
      classbuilder.Append(BuildAllFieldsProperty(_Fields))
      classbuilder.Append(BuildOverrideProperty(OverrideField.Database))
      classbuilder.Append(BuildPrimaryKeyFieldsProperty)
      classbuilder.Append(BuildOverrideProperty(OverrideField.TableName))
      classbuilder.Append(BuildOverrideProperty(OverrideField.TableSchema))
      classbuilder.Append(BuildTableSchemaMethod(_Fields))
      classbuilder.Append(BuildAddBrokenRuleShadows())
      classbuilder.Append(BuildListPropertyOverrides())
      classbuilder.Append(BuildRegionEnd())

      ' Build the Field Properties.
      classbuilder.Append(BuildRegionStart("Field Properties"))
      Dim Field As PartialClassBuilderFieldInfo

      Dim i As Integer

      ' Fields are emitted in collection order. A field with custom code gets that text indented
      ' as it stands plus one extra line break, while every other field is generated by the
      ' subclass from its definition.
      For i = 0 To _Fields.Count - 1
        Field = _Fields(i)
        If Field.IsCustomCode Then
          classbuilder.Append(BuildFieldProperty(Field.CustomCode))
          classbuilder.AppendLine()
        Else
          classbuilder.Append(BuildFieldProperty(Field))
        End If
      Next

      classbuilder.Append(BuildRegionEnd())

      ' Build the Field Events Region
      classbuilder.Append(BuildRegionStart("Field Property Events "))
      classbuilder.Append(BuildFieldEventDefinitions())
      classbuilder.Append(BuildRegionEnd())


      'Build the Nested Types and FieldSecurity Enum Properties
      classbuilder.Append(BuildRegionStart("Nested Types & Field Security"))
      classbuilder.Append(BuildNestedTypes())
      classbuilder.Append(BuildFieldNamesEnum())
      classbuilder.Append(BuildGetFieldEnumType())
      classbuilder.Append(BuildCreateCheckSecurityEventArgs())
      classbuilder.Append(BuildCheckSecurityEvent())
      classbuilder.Append(BuildOnCheckFieldSecurity())
      classbuilder.Append(BuildRegionEnd())

      ' Build the Item Property Implementaton Region.

      classbuilder.Append(BuildRegionStart("Item Property Implementation"))
      classbuilder.Append(BuildSharedPrivates)
      classbuilder.Append(BuildSharedConstructor)
      classbuilder.Append(BuildAreCustomDescriptorsEvaluated)
      classbuilder.Append(BuildPropertyDescriptorsProperty)
      classbuilder.Append(BuildNestedDescriptorClass())
      classbuilder.Append(BuildRegionEnd())

      ' Build the close of the Class and Namespace.
      classbuilder.Append(BuildClassEnd())

      classbuilder.Append(BuildNamespaceEnd())


      ' Every CR, LF, CrLf, form feed and vertical tab in the assembled text becomes CrLf.
      Return NormalizeCrLf(classbuilder.ToString)


    End Function

#Region " build methods "


    ''' <summary>
    ''' Each subclass method below returns one fragment of target-language source, and only
    ''' GeneratePartialClass decides their order.
    ''' </summary>
    Protected MustOverride Function BuildFieldProperty(ByVal FieldInfo As PartialClassBuilderFieldInfo) As String

    Protected MustOverride Function BuildNewComponentRegion() As String

    Protected MustOverride Function BuildOverrideProperty(ByVal PropertyToOverride As OverrideField) As String

    Protected MustOverride Function BuildNonBrowsableOverrideProperty(ByVal PropertyName As String, ByVal PropertyType As Type) As String

    Protected MustOverride Function BuildAllFieldsProperty(ByVal Fields As PartialClassBuilderFieldInfoCollection) As String

    Protected MustOverride Function BuildTableSchemaMethod(ByVal Fields As PartialClassBuilderFieldInfoCollection) As String

    Protected MustOverride Function BuildFieldNamesEnum() As String

    Protected MustOverride Function BuildGetFieldEnumType() As String

    Protected MustOverride Function BuildCreateCheckSecurityEventArgs() As String

    Protected MustOverride Function BuildCheckSecurityEvent() As String

    Protected MustOverride Function BuildOnCheckFieldSecurity() As String

    Protected MustOverride Function BuildImportsStatements() As String

    Protected MustOverride Function BuildNamespaceStart() As String

    Protected MustOverride Function BuildNamespaceEnd() As String

    Protected MustOverride Function BuildClassStart() As String

    Protected MustOverride Function BuildClassEnd() As String

    Protected MustOverride Function BuildRegionStart(ByVal RegionText As String) As String

    Protected MustOverride Function BuildRegionEnd() As String

    Protected MustOverride Function CreateDocComments(ByVal Summary As String) As String

    Protected MustOverride Function CreateDocComments(ByVal Summary As String, ByVal Remarks As String) As String

    Protected MustOverride Function BuildAddBrokenRuleShadows() As String

    Protected MustOverride Function BuildSharedPrivates() As String

    Protected MustOverride Function BuildFieldEventDefinitions() As String

    Protected MustOverride Function BuildNestedTypes() As String

    Protected MustOverride Function BuildAreCustomDescriptorsEvaluated() As String

    Protected MustOverride Function BuildPrimaryKeyFieldsProperty() As String

    Protected MustOverride Function BuildSharedConstructor() As String

    Protected MustOverride Function BuildPropertyDescriptorsProperty() As String

    Protected MustOverride Function BuildNestedDescriptorClass() As String

    Protected MustOverride Function BuildListPropertyOverrides() As String

    ''' <summary>
    ''' Each of these pass-through properties reads the parameters object at call time, so edits
    ''' made to it after construction are seen by later Build calls.
    ''' </summary>
    Protected ReadOnly Property _TableName() As String
      Get
        Return _Parameters.TableName
      End Get
    End Property
    Protected ReadOnly Property _Database() As String
      Get
        Return _Parameters.Database
      End Get
    End Property
    Protected ReadOnly Property _Fields() As PartialClassBuilderFieldInfoCollection
      Get
        Return _Parameters.Fields
      End Get
    End Property
    Protected ReadOnly Property _TableSchema() As String
      Get
        Return _Parameters.TableSchema
      End Get
    End Property

    ''' <summary>
    ''' Resolves through the field collection on every read, returning the first primary-key field
    ''' name or Nothing.
    ''' </summary>
    Protected ReadOnly Property _PrimaryKeyField() As String
      Get
        Return _Parameters.PrimaryKeyField
      End Get
    End Property

    Protected ReadOnly Property _Language() As CodeLanguage
      Get
        Return _Parameters.Language
      End Get
    End Property
    Protected ReadOnly Property _ClassName() As String
      Get
        Return _Parameters.ClassName
      End Get
    End Property
    Protected ReadOnly Property _NamespaceName() As String
      Get
        Return _Parameters.NamespaceName
      End Get
    End Property
    Protected ReadOnly Property _InitialCode() As String
      Get
        Return _Parameters.InitialCode
      End Get
    End Property
    Protected ReadOnly Property _ChangedEvents() As FieldEventsOptions
      Get
        Return _Parameters.ChangedEvents
      End Get
    End Property
    Protected ReadOnly Property _ChangingEvents() As FieldEventsOptions
      Get
        Return _Parameters.ChangingEvents
      End Get
    End Property

    Protected ReadOnly Property _AccessingEvents() As FieldEventsOptions
      Get
        Return _Parameters.AccessingEvents
      End Get
    End Property
    Protected ReadOnly Property _NativeDbType() As Type
      Get
        Return _Parameters.NativeDbType
      End Get
    End Property

#End Region


#End Region

#Region " Private Methods "


    ''' <summary>
    ''' The only state the generator holds; the constructor sets it once and nothing replaces it.
    ''' </summary>
    Private _Parameters As PartialClassBuildParameters

#Region " Constructors "

    Public Sub New(ByVal BuildParameters As PartialClassBuildParameters)
      _Parameters = BuildParameters
    End Sub

#End Region


    ''' <summary>
    ''' Prefixes every line of Code with tabs: one for VB without a namespace and two otherwise,
    ''' matching the nesting depth of the class body. For example, in C# the text "Get", "Return x",
    ''' "End Get" comes back with each of its three lines preceded by two tab characters. Reading
    ''' stops at the end of the text, or earlier if a NUL character comes next, since Peek then
    ''' returns 0.
    ''' </summary>
    Protected Function AddIndentions(ByVal Code As String, ByVal ConstructType As CodeConstructType) As String
      Dim methodbuilder As New StringBuilder(Code.Length + 100)

      Dim tabs As Integer
      If _Language = CodeLanguage.VB AndAlso _NamespaceName.Length = 0 Then
        tabs = 1
      Else
        tabs = 2
      End If


      Dim lines As New StringReader(Code)

      Do While lines.Peek > 0
        Dim line As String = lines.ReadLine

        methodbuilder.Append(ControlChars.Tab, tabs)
        methodbuilder.AppendLine(line)

      Loop
      ' Need to remove extra cr / lf's from the end of the string
      ' builder.
      Do While methodbuilder.Length > 0 AndAlso (methodbuilder.Chars(methodbuilder.Length - 1) = ControlChars.Cr _
      OrElse methodbuilder.Chars(methodbuilder.Length - 1) = ControlChars.Lf)
        ' Trims every trailing CR and LF. However many line breaks the input ended with, the block
        ' then ends with exactly one line break after the AppendLine below.
        methodbuilder.Length -= 1
      Loop

      ' Add them back in converted to CrLf.
      methodbuilder.AppendLine()

      Return methodbuilder.ToString

    End Function

    ''' <summary>
    ''' Overload for fields with hand-written code: the text is not generated, only indented to
    ''' class-member depth.
    ''' </summary>
    Protected Function BuildFieldProperty(ByVal CustomCode As String) As String
      Return AddIndentions(CustomCode, CodeConstructType.Property)
    End Function


    ''' <summary>
    ''' GetOldComponentRegion always appends two CrLf pairs (4 characters), so a length above 4
    ''' means a region was actually found in the existing code. Otherwise the subclass builds a
    ''' fresh one.
    ''' </summary>
    Private Function BuildComponentRegion() As String

      ' First try using the old code region to preserve comments.
      Dim oldregion As String = GetOldComponentRegion()
      If oldregion.Length > 4 Then
        Return oldregion
      Else
        Return BuildNewComponentRegion()
      End If
    End Function

    ''' <summary>
    ''' Finds the component region in InitialCode by locating its title, then searching for the
    ''' region keyword from 12 characters (VB) or 11 characters (other languages) before the title,
    ''' which covers the keyword, quote and spacing in front of it. The extracted text runs from
    ''' that keyword to 11 characters past the start of the next end-region keyword. When nothing is
    ''' found, only the two appended CrLf pairs are returned.
    ''' </summary>
    Private Function GetOldComponentRegion() As String

      Dim str As String = String.Empty
      Dim startpos, length As Integer

      Select Case _Language
        Case CodeLanguage.VB
          startpos = _InitialCode.IndexOf(COMPONENT_REGION)
          If startpos > -1 Then
            startpos = _InitialCode.IndexOf("#Region", startpos - 12)
          End If
          If startpos > 0 Then
            length = (_InitialCode.IndexOf("#End Region", startpos) + 11) - startpos

            str = _InitialCode.Substring(startpos, length)
          End If
        Case Else
          startpos = _InitialCode.IndexOf(COMPONENT_REGION)
          If startpos > -1 Then
            startpos = _InitialCode.IndexOf("#region", startpos - 11)
          End If
          If startpos > 0 Then
            length = (_InitialCode.IndexOf("#endregion", startpos) + 11) - startpos

            str = _InitialCode.Substring(startpos, length)
          End If
      End Select
      ' add additional line feeds so it looks normal.
      str += ControlChars.CrLf + ControlChars.CrLf

      Return str
    End Function

#Region " Text Handling "


    ''' <summary>
    ''' Converts all carriage returns, line feeds and other line break characters in a string to carriage return / line feed pairs.
    ''' </summary>
    Protected Function NormalizeCrLf(ByVal Text As String) As String
      Const RETURN_CHARACTER As String = ControlChars.CrLf

      ' CrLf is listed first because Split takes the first listed separator that matches at a
      ' position, so a CrLf pair counts as one break instead of a CR and an LF. NewLine is the
      ' same pair as CrLf. For example, "a" CrLf "b" LF "c" splits into a, b, c and is rejoined
      ' with CrLf between each.
      Dim lines(5) As String

          lines(0) = ControlChars.CrLf
          lines(1) = ControlChars.Cr
          lines(2) = ControlChars.Lf
          lines(3) = ControlChars.FormFeed
          lines(4) = ControlChars.NewLine
          lines(5) = ControlChars.VerticalTab

      Return String.Join(RETURN_CHARACTER, Text.Split(lines, StringSplitOptions.None))
    End Function


    ''' <summary>
    ''' Prepares a string for inclusion into a .Net code file.  Converts line break characters
    ''' to carriage return / line feed pairs and double quotes to two double quotes.
    ''' </summary>
    Protected Overridable Function PrepText(ByVal Text As String) As String

      Const RETURN_CHARACTER As String = ControlChars.CrLf


      ' Uses the same separator table as NormalizeCrLf. After joining, each double quote is
      ' doubled so the text can sit inside a string literal, e.g. say "hi" becomes say ""hi"".
      Dim lines(5) As String

          lines(0) = ControlChars.CrLf
          lines(1) = ControlChars.Cr
          lines(2) = ControlChars.Lf
          lines(3) = ControlChars.FormFeed
          lines(4) = ControlChars.NewLine
          lines(5) = ControlChars.VerticalTab

      Return String.Join(RETURN_CHARACTER, Text.Split(lines, StringSplitOptions.None)).Replace(ControlChars.Quote, ControlChars.Quote + ControlChars.Quote)

    End Function

    ''' <summary>
    ''' Prepares a string for inclusion as in-line documentation.  Replaces carriage returns
    ''' and line feeds with carriage returns, line feeds and the in-line documentation comment delimiter.
    ''' </summary>
    Protected Function PrepDocComments(ByVal Text As String) As String
      Const RETURN_CHARACTER As String = ControlChars.CrLf

      Dim lines(5) As String

          lines(0) = ControlChars.CrLf
          lines(1) = ControlChars.Cr
          lines(2) = ControlChars.Lf
          lines(3) = ControlChars.FormFeed
          lines(4) = ControlChars.NewLine
          lines(5) = ControlChars.VerticalTab

      ' After normalizing, every line break is followed by the doc-comment delimiter and a space.
      ' With a delimiter of ''' the text "a" LF "b" becomes "a", CrLf, "''' b". The first line
      ' gets no delimiter, which leaves it to the caller.
      Return String.Join(RETURN_CHARACTER, Text.Split(lines, StringSplitOptions.None)).Replace(ControlChars.CrLf, ControlChars.CrLf + _DocCommentsDelimiter + " ")
    End Function

    ''' <summary>
    ''' Supplied by the subclass for its language; PrepDocComments inserts it after each line break.
    ''' </summary>
    Protected MustOverride ReadOnly Property _DocCommentsDelimiter() As String

#End Region

#End Region

#Region " Description Constants "

    ''' <summary>
    ''' These Desc_ properties return fixed English text for the doc comments placed on the
    ''' generated members.
    ''' </summary>
    Protected ReadOnly Property Desc_TableName() As String
      Get
        Return "The name of the table in the database to which this business object is mapped."
      End Get
    End Property

    Protected ReadOnly Property Desc_TableSchema() As String
      Get
        Return "The schema of the table in the database to which this business object is mapped."
      End Get
    End Property

    Protected ReadOnly Property Desc_Database() As String
      Get
        Return "The name of the database that contains the table to which this business object is mapped."
      End Get
    End Property

    Protected ReadOnly Property Desc_PrimaryKeyField() As String
      Get
        Return "The name of the column that is the primary key of the table to which this business object is mapped."
      End Get
    End Property


    Protected ReadOnly Property Desc_GetFieldEnumType() As String
      Get
        Return "Gets the System.Type of the enumeration that contains the field names for the business object."
      End Get
    End Property


    Protected ReadOnly Property Desc_EnumFieldNames() As String
      Get
        Return "Contains all of the field names that belong to the business object."
      End Get
    End Property

    Protected ReadOnly Property Desc_CheckFieldSecurityDelegate() As String
      Get
        Return "Describes a method that will handle the CheckFieldScurity event."
      End Get
    End Property

    Protected ReadOnly Property Desc_CreateNewCheckFieldSecurityEventArgs() As String
      Get
        Return "Creates a new CheckFieldSecurityEventArgs object that can be used with this business object type."
      End Get
    End Property


    Protected ReadOnly Property Desc_OnCheckFieldSecurity() As String
      Get
        Return "Raises the CheckFieldSecurity event."
      End Get
    End Property


    Protected ReadOnly Property Desc_CheckFieldSecurityEvent() As String
      Get
        Return "Occurs when the business objects needs to check the security on a field."
      End Get
    End Property

    Protected ReadOnly Property Desc_AllFields() As String
      Get
        Return "Returns all of the field names in a single string in the form of [field1],[field2],...  This must be used in the place of '*' in select statements if Query Notifications are to be registered."
      End Get
    End Property

    Protected ReadOnly Property Desc_CreateTableSchema() As String
      Get
        Return "Creates and returns an array of DataColumns that contains the schema for the table.  This is used to prevent a round trip to the server to aquire the initial schema for the internal DataTable."
      End Get
    End Property

    Protected ReadOnly Property Desc_RequiredFields() As String
      Get
        Return "The collection of required fields for the business object."
      End Get
    End Property

    Protected ReadOnly Property Desc_ParentRelationship() As String
      Get
        Return "Defines the constraint that defines the parent-child relationship between this business object type and another business object type."
      End Get
    End Property


#End Region

#Region " Override Fields "

    ''' <summary>
    ''' Selects which mapping property BuildOverrideProperty emits. GeneratePartialClass passes
    ''' Database, TableName and TableSchema, while the primary key comes from
    ''' BuildPrimaryKeyFieldsProperty.
    ''' </summary>
    Public Enum OverrideField
      Database
      PrimaryKeyField
      TableName
      TableSchema
    End Enum

#End Region

  End Class

#End Region

End Namespace
