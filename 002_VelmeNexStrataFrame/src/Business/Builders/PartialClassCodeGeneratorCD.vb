' Produces the source text of a business-object partial class by building CodeDom trees and
' rendering them through a CodeDomProvider chosen from _Language. The Build overrides that emit
' code each assemble one member or declaration, such as a field property, an override property,
' the component-designer region, the field-name enum or the security event pieces, and hand it to
' a WriteText overload. WriteText renders it with the formatting from CreateGeneratorOptions and
' passes the text through AddIndentions. The class and namespace openings and closings come from
' rendering an empty declaration and slicing out its first or last lines. Generated names tie
' pieces together: the enum named from _ClassName plus "FieldNames" is referenced by
' GetFieldEnumType and by the security event args class, and several base sections come back as
' empty strings here.
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Management
Imports System.Text

Imports VelmeNex.StrataFrame.UI.Windows.Forms

Namespace Business.Builders
    ''' <summary>
    ''' CodeDom-based generator: each override returns a finished text fragment, and the base class
    ''' decides where the fragment is placed in the output file.
    ''' </summary>
    Public Class PartialClassCodeGeneratorCD
        Inherits PartialClassCodeGenerator

#Region " ROM "

        ''' <summary>
        ''' Cache for the provider; stays Nothing until _Provider is first read.
        ''' </summary>
        Private _CodeDomProvider As CodeDomProvider

        ''' <summary>
        ''' Lazily creates the provider for _Language on first access and reuses it afterwards, so
        ''' changing _Language after the first generation does not switch languages. For a language
        ''' outside the five cases it returns Nothing without caching anything. The WriteText
        ''' overloads call methods on the result directly, so generation needs one of these
        ''' languages.
        ''' </summary>
        Private ReadOnly Property _Provider() As CodeDomProvider
            Get
                If _CodeDomProvider Is Nothing Then
                    Select Case _Language
                        Case CodeLanguage.CSharp
                            _CodeDomProvider = CodeDomProvider.CreateProvider("cs")
                        Case CodeLanguage.JScript
                            _CodeDomProvider = CodeDomProvider.CreateProvider("js")
                        Case CodeLanguage.VB
                            _CodeDomProvider = CodeDomProvider.CreateProvider("vb")
                        Case CodeLanguage.VJSharp
                            _CodeDomProvider = CodeDomProvider.CreateProvider("vjs")
                        Case CodeLanguage.Mcpp
                            _CodeDomProvider = CodeDomProvider.CreateProvider("cpp")
                        Case Else
                            Return Nothing
                    End Select
                End If
                Return _CodeDomProvider
            End Get
        End Property

        ''' <summary>
        ''' Supplies the triple-slash marker to the base generator as the doc-comment prefix.
        ''' </summary>
        Protected Overrides ReadOnly Property _DocCommentsDelimiter() As String
            Get
                Return "///"
            End Get
        End Property

        ''' <summary>
        ''' All build settings arrive through the base constructor; this class adds no state of its
        ''' own beyond the cached provider.
        ''' </summary>
        Public Sub New(ByVal BuildParameters As PartialClassBuildParameters)
            MyBase.New(BuildParameters)
        End Sub

#End Region

        'Since CodeDOM doesn't support the "Shadows" declaration word, unless I want to figure a workaround I'll just leave this blank
        Protected Overrides Function BuildAddBrokenRuleShadows() As String
            Return ""
        End Function

        'CodeDOM builder currently is not capable of building doc comments
        Protected Overrides Function CreateDocComments(ByVal Summary As String) As String
            ' Property doc comments are still produced on this path, but as CodeDom comment
            ' objects attached in BuildFieldProperty through CreateCodeDomDocComments, not as text
            ' from here.
            Return ""
        End Function

        'CodeDOM builder currently is not capable of building doc comments
        Protected Overrides Function CreateDocComments(ByVal Summary As String, ByVal Remarks As String) As String
            Return ""
        End Function

        ''' <summary>
        ''' Renders a single member, and also type declarations such as the enum and event-args
        ''' class, since CodeTypeDeclaration derives from CodeTypeMember. The output is always
        ''' indented as a property-level construct, whatever was generated.
        ''' </summary>
        Private Function WriteText(ByVal Member As CodeTypeMember) As String
            Dim MemberBuilder As New IO.StringWriter
            _Provider.GenerateCodeFromMember(Member, MemberBuilder, CreateGeneratorOptions)

            Return AddIndentions(MemberBuilder.ToString, PartialClassCodeGenerator.CodeConstructType.Property)
        End Function

        ''' <summary>
        ''' Renders several members into one writer in array order; with VerbatimOrder set in the
        ''' options, the provider does not regroup them by kind.
        ''' </summary>
        Private Function WriteText(ByVal Types() As CodeTypeMember) As String
            Dim MemberBuilder As New IO.StringWriter

            For Each Member As CodeTypeMember In Types
                _Provider.GenerateCodeFromMember(Member, MemberBuilder, CreateGeneratorOptions)
            Next

            Return AddIndentions(MemberBuilder.ToString, PartialClassCodeGenerator.CodeConstructType.Property)
        End Function

        ''' <summary>
        ''' Renders a whole namespace; used only with empty namespaces to harvest their opening and
        ''' closing lines.
        ''' </summary>
        Private Function WriteText(ByVal Nspace As CodeNamespace) As String
            Dim NamespaceBuilder As New IO.StringWriter
            _Provider.GenerateCodeFromNamespace(Nspace, NamespaceBuilder, CreateGeneratorOptions)

            Return AddIndentions(NamespaceBuilder.ToString, PartialClassCodeGenerator.CodeConstructType.Property)
        End Function

#Region " Support Procedures "

        ''' <summary>Creates a CodeDom Property declaration</summary>
        ''' <param name="FieldRow">Field information to use when constructing the property</param>
        ''' <returns>The constructed property as properly formatted text</returns>
        Protected Overrides Function BuildFieldProperty( _
            ByVal FieldRow As PartialClassBuilderFieldInfo _
            ) As String

            ' The generated property is public and non-overridable (Final), and it is named
            ' exactly as the column so the indexer lookups below use the same string.
            Dim NewProperty As New System.CodeDom.CodeMemberProperty
            NewProperty.Name = FieldRow.Name
            ' Summary comes from the field's Description and remarks from its Comment; both are
            ' wrapped in doc tags by CreateCodeDomDocComments.
            NewProperty.Comments.Add(CreateCodeDomDocComments(FieldRow.Description, FieldRow.Comment))
            NewProperty.Attributes = (System.CodeDom.MemberAttributes.Final Or System.CodeDom.MemberAttributes.Public)

            Dim PropertyType As CodeTypeReference
            ' Custom-typed fields use CustomDataType for both the declared type and the casts
            ' below; other fields use DataType.
            If FieldRow.IsCustomType = False Then
                PropertyType = New CodeTypeReference(FieldRow.DataType)
            Else
                PropertyType = New CodeTypeReference(FieldRow.CustomDataType)
            End If
            NewProperty.Type = PropertyType

            ' Adds the same fixed set of designer attributes to every field property, with the
            ' field description as the only varying argument.
            NewProperty.CustomAttributes.AddRange(BuildFieldAttributes(FieldRow.Description))

            Dim conditionBlock As CodeConditionStatement
            Dim RowStateCompare As New CodeBinaryOperatorExpression
            ' The dotted names are written out verbatim as identifier text, so the generated class
            ' must have a CurrentRow member whose type exposes RowState and Item.
            RowStateCompare.Left = New CodeVariableReferenceExpression("CurrentRow.RowState")
            RowStateCompare.Right = New CodeVariableReferenceExpression("System.Data.DataRowState.Deleted")
            RowStateCompare.Operator = CodeBinaryOperatorType.ValueEquality
            Dim CurrentRowReferenceExpression As CodeVariableReferenceExpression = New CodeVariableReferenceExpression("CurrentRow")
            Dim ItemExpression As CodeFieldReferenceExpression = New CodeFieldReferenceExpression(CurrentRowReferenceExpression, "Item")
            ' Indexer on Item with just the column name, which reads the row's current version.
            Dim ColumnCurrentValueExpression As CodeIndexerExpression = New CodeIndexerExpression(ItemExpression, New CodeExpression() {New CodePrimitiveExpression(FieldRow.Name)})
            ' Same indexer with DataRowVersion.Original added as a second index argument, which
            ' reads the value as it was before the row was changed.
            Dim ColumnOriginalValueExpression As CodeIndexerExpression = New CodeIndexerExpression(ItemExpression, New CodeExpression() {New CodePrimitiveExpression(FieldRow.Name), New CodeSnippetExpression("System.Data.DataRowVersion.Original")})
            Dim CurrentCastExpression As CodeCastExpression = New CodeCastExpression(PropertyType, ColumnCurrentValueExpression)
            Dim OriginalCastExpression As CodeCastExpression = New CodeCastExpression(PropertyType, ColumnOriginalValueExpression)

            ' Generated getter: a deleted DataRow throws when its current values are read, so for
            ' a deleted row the original value is returned instead. For example, after a row
            ' holding Name = "Ann" is deleted, the Name property still yields "Ann" from the
            ' Original version.
            conditionBlock = New CodeConditionStatement()
            conditionBlock.Condition = RowStateCompare
            conditionBlock.TrueStatements.Add(New CodeMethodReturnStatement(OriginalCastExpression))
            conditionBlock.FalseStatements.Add(New CodeMethodReturnStatement(CurrentCastExpression))

            NewProperty.GetStatements.Add(conditionBlock)

            ' The setter always writes the current version of the column; it has no deleted-row
            ' branch.
            NewProperty.SetStatements.Add(New CodeAssignStatement(ColumnCurrentValueExpression, New CodePropertySetValueReferenceExpression))

            Return WriteText(NewProperty)

        End Function

        ''' <summary>
        ''' Builds four attribute declarations in a fixed order: Description carrying the text,
        ''' Browsable(False) and DesignerSerializationVisibility.Hidden to keep the property out of
        ''' the property grid and out of designer-serialized code, and a
        ''' BusinessFieldDisplayInEditor marker with no arguments.
        ''' </summary>
        Private Function BuildFieldAttributes(ByVal Description As String) As CodeAttributeDeclaration()
            Dim Attributes As New List(Of CodeAttributeDeclaration)
            Dim Attribute As CodeAttributeDeclaration
            Dim AttrType As CodeTypeReference
            Dim AttrArgument As CodeAttributeArgument

            AttrType = New CodeTypeReference(GetType(DescriptionAttribute))
            Attribute = New CodeAttributeDeclaration(AttrType)
            AttrArgument = New CodeAttributeArgument(New CodePrimitiveExpression(Description))
            Attribute.Arguments.Add(AttrArgument)
            Attributes.Add(Attribute)

            AttrType = New CodeTypeReference(GetType(BrowsableAttribute))
            Attribute = New CodeAttributeDeclaration(AttrType)
            AttrArgument = New CodeAttributeArgument(New CodePrimitiveExpression(False))
            Attribute.Arguments.Add(AttrArgument)
            Attributes.Add(Attribute)

            AttrType = New CodeTypeReference(GetType(DesignerSerializationVisibilityAttribute))
            Attribute = New CodeAttributeDeclaration(AttrType)
            ' Hidden is referenced as a field of the enum type, so the provider writes the fully
            ' qualified enum value into the attribute.
            AttrArgument = New CodeAttributeArgument(New CodeFieldReferenceExpression(New CodeTypeReferenceExpression(GetType(System.ComponentModel.DesignerSerializationVisibility)), "Hidden"))
            Attribute.Arguments.Add(AttrArgument)
            Attributes.Add(Attribute)

            AttrType = New CodeTypeReference(GetType(BusinessFieldDisplayInEditorAttribute))
            Attribute = New CodeAttributeDeclaration(AttrType)
            Attributes.Add(Attribute)

            Return Attributes.ToArray
        End Function

#End Region

        ''' <summary>
        ''' Assembles the designer support members: two constructors, Dispose, the components field
        ''' and InitializeComponent. They are emitted as one region because the start directive
        ''' hangs on the first member and the end directive on the last. VerbatimOrder keeps this
        ''' list order, so moving the first or last entry would move where the region opens or
        ''' closes.
        ''' </summary>
        Protected Overrides Function BuildNewComponentRegion() As String
            Dim CodeList As New List(Of CodeTypeMember)

            Dim DefaultConstructor, ConstructorWithContainer, DisposeMethod, ComponentsDeclaration, InitializeComponentMethod As CodeTypeMember

            DefaultConstructor = BuildConstructorDefault()
            DefaultConstructor.StartDirectives.Add(New CodeRegionDirective(CodeRegionMode.Start, COMPONENT_REGION))
            CodeList.Add(DefaultConstructor)

            ConstructorWithContainer = BuildConstructorWithContainer()
            CodeList.Add(ConstructorWithContainer)

            DisposeMethod = BuildDisposeMethod()
            CodeList.Add(DisposeMethod)

            ComponentsDeclaration = BuildComponentsDeclaration()
            CodeList.Add(ComponentsDeclaration)

            InitializeComponentMethod = BuildInitializeComponentMethod()
            InitializeComponentMethod.EndDirectives.Add(New CodeRegionDirective(CodeRegionMode.End, COMPONENT_REGION))
            CodeList.Add(InitializeComponentMethod)

            Return WriteText(CodeList.ToArray)
        End Function

        ''' <summary>
        ''' Generated constructor that takes an IContainer, adds the new instance to it, and then
        ''' calls InitializeComponent. The Add call comes before initialization, as the emitted
        ''' comments show. The statement comments here become comments in the generated code.
        ''' </summary>
        Private Function BuildConstructorWithContainer() As CodeConstructor
            Dim Constructor As New CodeConstructor
            Dim ContainerDeclaration As New CodeParameterDeclarationExpression
            ContainerDeclaration.Name = "Container"
            ContainerDeclaration.Direction = CodeDom.FieldDirection.In
            ContainerDeclaration.Type = New CodeTypeReference(GetType(System.ComponentModel.IContainer))
            Constructor.Parameters.Add(ContainerDeclaration)

            Dim CodeLineToAdd As CodeStatement = New CodeCommentStatement("This call adds the component to the given container.")
            Constructor.Statements.Add(CodeLineToAdd)

            CodeLineToAdd = New CodeExpressionStatement(New CodeMethodInvokeExpression(New CodeArgumentReferenceExpression("Container"), "Add", New CodeExpression() {New CodeThisReferenceExpression}))
            Constructor.Statements.Add(CodeLineToAdd)

            CodeLineToAdd = New CodeCommentStatement("This call is required by the Component Designer.")
            Constructor.Statements.Add(CodeLineToAdd)

            ' Called on this, so the generated class must contain the InitializeComponent method
            ' built by BuildInitializeComponentMethod.
            CodeLineToAdd = New CodeExpressionStatement(New CodeMethodInvokeExpression(New CodeMethodReferenceExpression(New CodeThisReferenceExpression, "InitializeComponent")))
            Constructor.Statements.Add(CodeLineToAdd)

            Constructor.Attributes = (System.CodeDom.MemberAttributes.Final Or System.CodeDom.MemberAttributes.Public)

            ' DebuggerNonUserCode lets the debugger step over this generated constructor.
            Dim NonUserCodeAttribute As CodeAttributeDeclaration = New CodeAttributeDeclaration(New CodeTypeReference(GetType(System.Diagnostics.DebuggerNonUserCodeAttribute)))
            Constructor.CustomAttributes.Add(NonUserCodeAttribute)

            Return Constructor
        End Function

        ''' <summary>
        ''' Parameterless version of the designer constructor: it only calls InitializeComponent and
        ''' carries the same DebuggerNonUserCode attribute.
        ''' </summary>
        Private Function BuildConstructorDefault() As CodeConstructor
            Dim Constructor As New CodeConstructor

            Dim CodeLineToAdd As CodeStatement = New CodeCommentStatement("This call is required by the Component Designer.")
            Constructor.Statements.Add(CodeLineToAdd)

            CodeLineToAdd = New CodeExpressionStatement(New CodeMethodInvokeExpression(New CodeMethodReferenceExpression(New CodeThisReferenceExpression, "InitializeComponent")))
            Constructor.Statements.Add(CodeLineToAdd)

            Constructor.Attributes = (System.CodeDom.MemberAttributes.Final Or System.CodeDom.MemberAttributes.Public)

            Dim NonUserCodeAttribute As CodeAttributeDeclaration = New CodeAttributeDeclaration(New CodeTypeReference(GetType(System.Diagnostics.DebuggerNonUserCodeAttribute)))
            Constructor.CustomAttributes.Add(NonUserCodeAttribute)
            Constructor.Attributes = (System.CodeDom.MemberAttributes.Final Or System.CodeDom.MemberAttributes.Public)

            Return Constructor
        End Function

        ''' <summary>
        ''' Generated Dispose(disposing): when disposing is true and components is not Nothing it
        ''' disposes components, then always forwards to the base Dispose with the same flag.
        ''' </summary>
        Private Function BuildDisposeMethod() As CodeMemberMethod
            Dim DisposeMethod As New CodeMemberMethod
            DisposeMethod.Name = "Dispose"
            Dim DisposingDeclaration As New CodeParameterDeclarationExpression(New CodeTypeReference(GetType(System.Boolean)), "disposing")
            DisposeMethod.Parameters.Add(DisposingDeclaration)

            ' The null test keeps the generated code from calling Dispose on a components field
            ' that was never assigned; components refers to the field declared by
            ' BuildComponentsDeclaration, so the two names must match.
            Dim DisposingComponentsCondition As CodeBinaryOperatorExpression = New CodeBinaryOperatorExpression(New CodeArgumentReferenceExpression("disposing"), CodeBinaryOperatorType.BooleanAnd, New CodeBinaryOperatorExpression(New CodeFieldReferenceExpression(New CodeThisReferenceExpression, "components"), CodeBinaryOperatorType.IdentityInequality, New CodePrimitiveExpression(Nothing)))
            Dim DisposingComponentsTrueStatements As CodeStatement() = New CodeStatement() {New CodeExpressionStatement(New CodeMethodInvokeExpression(New CodeFieldReferenceExpression(New CodeThisReferenceExpression, "components"), "Dispose"))}
            Dim DisposingComponentsConditionStatement As New CodeConditionStatement(DisposingComponentsCondition, DisposingComponentsTrueStatements)
            DisposeMethod.Statements.Add(DisposingComponentsConditionStatement)

            Dim CodeLineToAdd As CodeStatement = New CodeExpressionStatement(New CodeMethodInvokeExpression(
                                                                                New CodeBaseReferenceExpression,
                                                                                "Dispose",
                                                                                New CodeExpression() {New CodeArgumentReferenceExpression("disposing")}
                                                                            ))

            DisposeMethod.Statements.Add(CodeLineToAdd)

            DisposeMethod.Attributes = (System.CodeDom.MemberAttributes.Final Or System.CodeDom.MemberAttributes.Public)

            Dim NonUserCodeAttribute As CodeAttributeDeclaration = New CodeAttributeDeclaration(New CodeTypeReference(GetType(System.Diagnostics.DebuggerNonUserCodeAttribute)))
            DisposeMethod.CustomAttributes.Add(NonUserCodeAttribute)
            ' This assignment replaces the attributes set above, so the generated Dispose is
            ' emitted as a protected overloaded override of the base Dispose(Boolean).
            DisposeMethod.Attributes = (System.CodeDom.MemberAttributes.Family Or System.CodeDom.MemberAttributes.Overloaded Or System.CodeDom.MemberAttributes.Override)

            Return DisposeMethod
        End Function

        ''' <summary>
        ''' Private IContainer field named components; the generated Dispose reads it by that exact
        ''' name.
        ''' </summary>
        Private Function BuildComponentsDeclaration() As CodeMemberField
            Dim components As New CodeMemberField
            components.Name = "components"
            components.Type = New CodeTypeReference(GetType(System.ComponentModel.IContainer))
            components.Attributes = CodeDom.MemberAttributes.Private
            Return components
        End Function

        ''' <summary>
        ''' Generated InitializeComponent whose body holds only comment lines: an empty one, the
        ''' class name, and another empty one. It is private and marked DebuggerNonUserCode.
        ''' </summary>
        Private Function BuildInitializeComponentMethod() As CodeMemberMethod
            Dim InitializeComponentMethod As New CodeMemberMethod()

            InitializeComponentMethod.Name = "InitializeComponent"

            Dim CodeLineToAdd As CodeStatement

            CodeLineToAdd = New CodeCommentStatement("")
            InitializeComponentMethod.Statements.Add(CodeLineToAdd)

            ' The class name from _ClassName is written as a comment line inside the body, between
            ' the two empty comment lines.
            CodeLineToAdd = New CodeCommentStatement(_ClassName)
            InitializeComponentMethod.Statements.Add(CodeLineToAdd)

            CodeLineToAdd = New CodeCommentStatement("")
            InitializeComponentMethod.Statements.Add(CodeLineToAdd)

            Dim NonUserCodeAttribute As CodeAttributeDeclaration = New CodeAttributeDeclaration(New CodeTypeReference(GetType(System.Diagnostics.DebuggerNonUserCodeAttribute)))
            InitializeComponentMethod.CustomAttributes.Add(NonUserCodeAttribute)

            InitializeComponentMethod.Attributes = CodeDom.MemberAttributes.Private

            ' These go into the method's Comments collection rather than its Statements, so they
            ' are rendered above the method declaration, not inside its body.
            CodeLineToAdd = New CodeCommentStatement("NOTE: The following procedure is required by the Component Designer")
            InitializeComponentMethod.Comments.Add(CType(CodeLineToAdd, CodeCommentStatement))
            CodeLineToAdd = New CodeCommentStatement("It can be modified using the Component Designer.")
            InitializeComponentMethod.Comments.Add(CType(CodeLineToAdd, CodeCommentStatement))
            CodeLineToAdd = New CodeCommentStatement("Do not modify it using the code editor.")
            InitializeComponentMethod.Comments.Add(CType(CodeLineToAdd, CodeCommentStatement))

            Return InitializeComponentMethod
        End Function

        ''' <summary>
        ''' Wraps summary and remarks in their XML tags, each tag on its own line, after
        ''' NormalizeCrLf has adjusted the inner text. The True flag marks the comment as a doc
        ''' comment, so the provider prefixes each line with its language's doc-comment marker.
        ''' </summary>
        Private Function CreateCodeDomDocComments( _
            ByVal Summary As String, _
            ByVal Remarks As String _
            ) As System.CodeDom.CodeCommentStatement

            ' For Summary "Customer name" the text becomes "<summary>", "Customer name" and
            ' "</summary>" on three CRLF-separated lines.
            Dim SummaryComments As String = "<summary>" & vbCrLf & NormalizeCrLf(Summary) & vbCrLf & "</summary>"
            Dim RemarksComments As String = "<remarks>" & vbCrLf & NormalizeCrLf(Remarks) & vbCrLf & "</remarks>"

            Return New System.CodeDom.CodeCommentStatement(SummaryComments & vbCrLf & RemarksComments, True)
        End Function

        ''' <summary>
        ''' A new options object is created for each render call, so all fragments share the same
        ''' formatting: C-style bracing puts opening braces on their own line, tabs are used for
        ''' indentation, else starts on a new line, members are separated by blank lines and member
        ''' order is kept.
        ''' </summary>
        Private Function CreateGeneratorOptions() As CodeGeneratorOptions
            Dim FormatSettings As New CodeGeneratorOptions
            FormatSettings.BlankLinesBetweenMembers = True
            FormatSettings.BracingStyle = "C"
            FormatSettings.ElseOnClosing = False
            FormatSettings.IndentString = vbTab
            FormatSettings.VerbatimOrder = True

            Return FormatSettings
        End Function

        ''' <summary>
        ''' Generated public override read-only String property whose getter returns the matching
        ''' setting as a literal. The property name is the enum member's name. For example,
        ''' OverrideField.TableName with _TableName "Customers" produces a TableName property
        ''' returning "Customers".
        ''' </summary>
        Protected Overrides Function BuildOverrideProperty(ByVal PropertyToOverride As OverrideField) As String
            Dim PropDecl As New System.CodeDom.CodeMemberProperty
            Dim ReturnStatement As System.CodeDom.CodeMethodReturnStatement = Nothing

            ' Every override property built here is String-typed, whichever of the four settings
            ' is chosen.
            PropDecl.Type = New System.CodeDom.CodeTypeReference(GetType(System.String))
            PropDecl.Attributes = (MemberAttributes.Public Or MemberAttributes.Override)

            Select Case PropertyToOverride
                Case OverrideField.Database
                    ReturnStatement = New System.CodeDom.CodeMethodReturnStatement(New System.CodeDom.CodePrimitiveExpression(_Database))
                    PropDecl.Name = OverrideField.Database.ToString
                Case OverrideField.PrimaryKeyField
                    ReturnStatement = New System.CodeDom.CodeMethodReturnStatement(New System.CodeDom.CodePrimitiveExpression(_PrimaryKeyField))
                    PropDecl.Name = OverrideField.PrimaryKeyField.ToString
                Case OverrideField.TableName
                    ReturnStatement = New System.CodeDom.CodeMethodReturnStatement(New System.CodeDom.CodePrimitiveExpression(_TableName))
                    PropDecl.Name = OverrideField.TableName.ToString
                Case OverrideField.TableSchema
                    ReturnStatement = New System.CodeDom.CodeMethodReturnStatement(New System.CodeDom.CodePrimitiveExpression(_TableSchema))
                    PropDecl.Name = OverrideField.TableSchema.ToString
            End Select

            PropDecl.GetStatements.Add(ReturnStatement)
            ' HasSet False leaves the generated property read-only.
            PropDecl.HasSet = False

            Return WriteText(PropDecl)
        End Function

        ''' <summary>
        ''' Re-declares an inherited property as a public override that reads from and writes to the
        ''' base property unchanged. The only effect is the added attributes, which hide it from the
        ''' property grid and from designer serialization.
        ''' </summary>
        Protected Overrides Function BuildNonBrowsableOverrideProperty(
            ByVal PropertyName As String,
            ByVal PropertyType As System.Type
            ) As String

            Dim NonBrowsableDeclaration As New CodeMemberProperty
            NonBrowsableDeclaration.Name = PropertyName
            NonBrowsableDeclaration.Attributes = (MemberAttributes.Public Or MemberAttributes.Override)
            NonBrowsableDeclaration.Type = New CodeTypeReference(PropertyType)

            Dim BrowsableAttributeDeclaration As New CodeAttributeDeclaration(
                New CodeTypeReference(GetType(System.ComponentModel.BrowsableAttribute)),
                New CodeAttributeArgument(
                    New CodePrimitiveExpression(False)
                    )
                )
            NonBrowsableDeclaration.CustomAttributes.Add(BrowsableAttributeDeclaration)

            BrowsableAttributeDeclaration = New CodeAttributeDeclaration(
                    New CodeTypeReference(GetType(System.ComponentModel.DesignerSerializationVisibilityAttribute)),
                    New CodeAttributeArgument(
                        New CodeSnippetExpression("System.ComponentModel.DesignerSerializationVisibility.Hidden")
                        )
                    )

            NonBrowsableDeclaration.CustomAttributes.Add(BrowsableAttributeDeclaration)

            Dim getStatement As CodeStatement = New CodeMethodReturnStatement(
                New CodeFieldReferenceExpression(New CodeBaseReferenceExpression, PropertyName)
            )
            NonBrowsableDeclaration.GetStatements.Add(getStatement)

            Dim setStatement As CodeStatement = New CodeAssignStatement(
                New CodeFieldReferenceExpression(New CodeBaseReferenceExpression, PropertyName),
                New CodePropertySetValueReferenceExpression
            )
            NonBrowsableDeclaration.SetStatements.Add(setStatement)

            Return WriteText(NonBrowsableDeclaration)
        End Function

        ''' <summary>
        ''' Generated protected override read-only String AllFieldNames that returns every field
        ''' name in brackets, joined by commas, in collection order. For example, fields Id and Name
        ''' give "[Id],[Name]".
        ''' </summary>
        Protected Overrides Function BuildAllFieldsProperty(ByVal Fields As PartialClassBuilderFieldInfoCollection) As String
            Dim NamesDeclaration As New System.CodeDom.CodeMemberProperty
            Dim ReturnStatement As System.CodeDom.CodeMethodReturnStatement
            Dim BrowsableAttributeDeclaration As System.CodeDom.CodeAttributeDeclaration
            Dim FieldNameList As New StringBuilder(256)

            ' Each pass appends a name with a trailing comma, so fields Id and Name first give
            ' "[Id],[Name],".
            For Each Field As PartialClassBuilderFieldInfo In Fields
                FieldNameList.Append("[")
                FieldNameList.Append(Field.Name)
                FieldNameList.Append("]")
                FieldNameList.Append(",")
            Next
            ' Drops the final comma. Fields must contain at least one entry, because with none the
            ' length would be set to -1, which StringBuilder rejects with an exception.
            FieldNameList.Length = FieldNameList.Length - 1

            NamesDeclaration.Name = "AllFieldNames"
            NamesDeclaration.Type = New System.CodeDom.CodeTypeReference(GetType(System.String))
            NamesDeclaration.Attributes = (CodeDom.MemberAttributes.Family Or CodeDom.MemberAttributes.Override)
            NamesDeclaration.HasSet = False

            ' Browsable(False) keeps AllFieldNames out of the property grid.
            BrowsableAttributeDeclaration = New System.CodeDom.CodeAttributeDeclaration(New System.CodeDom.CodeTypeReference(GetType(System.ComponentModel.BrowsableAttribute)))
            BrowsableAttributeDeclaration.Arguments.Add(New System.CodeDom.CodeAttributeArgument(New System.CodeDom.CodePrimitiveExpression(False)))
            NamesDeclaration.CustomAttributes.Add(BrowsableAttributeDeclaration)

            ReturnStatement = New System.CodeDom.CodeMethodReturnStatement(New System.CodeDom.CodePrimitiveExpression(FieldNameList.ToString))
            NamesDeclaration.GetStatements.Add(ReturnStatement)

            Return WriteText(NamesDeclaration)
        End Function

        ''' <summary>
        ''' Generated protected override CreateTableSchema that returns an array with one new
        ''' DataColumn(name, type) per field, in field order; an empty collection yields an empty
        ''' array.
        ''' </summary>
        Protected Overrides Function BuildTableSchemaMethod( _
            ByVal Fields As PartialClassBuilderFieldInfoCollection _
            ) As String

            Dim CreateSchemaDeclaration As New CodeMemberMethod
            Dim ReturnStatement As CodeMethodReturnStatement
            Dim SchemaExpression As CodeArrayCreateExpression
            Dim ColumnExpressions As New List(Of CodeObjectCreateExpression)

            CreateSchemaDeclaration.Name = "CreateTableSchema"
            CreateSchemaDeclaration.ReturnType = New CodeTypeReference(GetType(DataColumn()))
            CreateSchemaDeclaration.Attributes = (CodeDom.MemberAttributes.Family Or CodeDom.MemberAttributes.Override)

            For Each Field As PartialClassBuilderFieldInfo In Fields
                Dim ColumnParameters As List(Of CodeExpression) = New List(Of CodeExpression)
                ColumnParameters.Add(New CodePrimitiveExpression(Field.Name))
                ' The column type comes from the field's DataType and is rendered as a
                ' typeof/GetType expression; CustomDataType is not consulted here.
                ColumnParameters.Add(New CodeTypeOfExpression(Field.DataType))
                ColumnExpressions.Add(New CodeObjectCreateExpression(GetType(DataColumn), ColumnParameters.ToArray))
            Next

            ' The list is cast to a CodeExpression array because CodeArrayCreateExpression takes
            ' initializers as expressions.
            SchemaExpression = New CodeArrayCreateExpression(GetType(DataColumn), CType(ColumnExpressions.ToArray, CodeExpression()))

            ReturnStatement = New CodeMethodReturnStatement(SchemaExpression)
            CreateSchemaDeclaration.Statements.Add(ReturnStatement)

            Return WriteText(CreateSchemaDeclaration)
        End Function

        ''' <summary>
        ''' Generated enum named from _ClassName plus "FieldNames", with one member per entry of
        ''' _Fields followed by CUSTOM_FIELD. No values are assigned, so the language numbers them
        ''' from zero in order. For example, fields Id and Name give Id = 0, Name = 1, CUSTOM_FIELD
        ''' = 2.
        ''' </summary>
        Protected Overrides Function BuildFieldNamesEnum() As String
            Dim NamesEnumDeclaration As New System.CodeDom.CodeTypeDeclaration
            Dim FieldDeclaration As CodeMemberField

            NamesEnumDeclaration.IsEnum = True
            NamesEnumDeclaration.Name = _ClassName & "FieldNames"

            ' Reads the _Fields member, not a parameter, so the enum reflects whatever field list
            ' the generator currently holds.
            For Each Field As PartialClassBuilderFieldInfo In _Fields
                FieldDeclaration = New System.CodeDom.CodeMemberField
                FieldDeclaration.Name = Field.Name
                NamesEnumDeclaration.Members.Add(FieldDeclaration)
            Next

            FieldDeclaration = New System.CodeDom.CodeMemberField
            ' Always appended last, so its value equals the number of fields.
            FieldDeclaration.Name = "CUSTOM_FIELD"
            NamesEnumDeclaration.Members.Add(FieldDeclaration)

            Return WriteText(NamesEnumDeclaration)
        End Function

        ''' <summary>
        ''' Generated public override GetFieldEnumType returning the Type of the enum built by
        ''' BuildFieldNamesEnum. The name is rebuilt the same way from _ClassName, so the two must
        ''' stay in step.
        ''' </summary>
        Protected Overrides Function BuildGetFieldEnumType() As String
            Dim GetEnumTypeDeclaration As New CodeMemberMethod
            Dim ReturnStatement As CodeMethodReturnStatement

            GetEnumTypeDeclaration.Name = "GetFieldEnumType"
            GetEnumTypeDeclaration.ReturnType = New CodeTypeReference(GetType(System.Type))

            ReturnStatement = New CodeMethodReturnStatement(New CodeTypeOfExpression(_ClassName & "FieldNames"))
            GetEnumTypeDeclaration.Statements.Add(ReturnStatement)
            GetEnumTypeDeclaration.Attributes = (MemberAttributes.Public Or MemberAttributes.Override)

            Return WriteText(GetEnumTypeDeclaration)
        End Function

        ''' <summary>
        ''' Generated public class named "Check" + _ClassName + "FieldSecurityEventArgs", derived
        ''' from CheckFieldSecurityEventArgsBase. It exposes a read-only FieldToCheck typed as the
        ''' class's FieldNames enum. For _ClassName "Customers" this is
        ''' CheckCustomersFieldSecurityEventArgs with FieldToCheck As CustomersFieldNames.
        ''' </summary>
        Protected Overrides Function BuildCreateCheckSecurityEventArgs() As String
            Dim SecurityArgsDeclaration As New CodeTypeDeclaration
            SecurityArgsDeclaration.Name = "Check" & _ClassName & "FieldSecurityEventArgs"
            SecurityArgsDeclaration.Attributes = (CodeDom.MemberAttributes.Final Or CodeDom.MemberAttributes.Public)
            SecurityArgsDeclaration.BaseTypes.Add(New CodeTypeReference(GetType(CheckFieldSecurityEventArgsBase)))

            Dim FieldToCheckDeclaration As New CodeMemberProperty
            FieldToCheckDeclaration.Name = "FieldToCheck"
            FieldToCheckDeclaration.HasSet = False
            FieldToCheckDeclaration.Type = New CodeTypeReference(_ClassName & "FieldNames")

            Dim ReturnStatement As CodeMethodReturnStatement
            ' The getter returns the base class's Field member as it stands, typed through the
            ' property as the FieldNames enum.
            ReturnStatement = New CodeMethodReturnStatement(
                New CodeFieldReferenceExpression(
                    New CodeBaseReferenceExpression,
                    "Field"
                    )
                )

            FieldToCheckDeclaration.GetStatements.Add(ReturnStatement)
            FieldToCheckDeclaration.Attributes = (MemberAttributes.Final Or MemberAttributes.Public)
            SecurityArgsDeclaration.Members.Add(FieldToCheckDeclaration)

            Return WriteText(SecurityArgsDeclaration)
        End Function

        ''' <summary>
        ''' Emits the CheckFieldSecurity event together with its CheckFieldSecurityHandler delegate,
        ''' whose single parameter e is the args class from BuildCreateCheckSecurityEventArgs. The
        ''' event names the delegate by string, so renaming one requires renaming the other.
        ''' </summary>
        Protected Overrides Function BuildCheckSecurityEvent() As String
            Dim CodeList As New List(Of CodeTypeMember)

            Dim SecurityEventDeclaration As CodeMemberEvent = New CodeMemberEvent
            SecurityEventDeclaration.Name = "CheckFieldSecurity"
            Dim SecurityHandlerDeclaration As New CodeTypeDelegate
            SecurityHandlerDeclaration.Name = "CheckFieldSecurityHandler"
            SecurityHandlerDeclaration.Parameters.Add(
                New CodeParameterDeclarationExpression(
                    New CodeTypeReference("Check" & _ClassName & "FieldSecurityEventArgs"),
                    "e"
                    )
                )
            SecurityEventDeclaration.Type = New CodeTypeReference(SecurityHandlerDeclaration.Name)
            SecurityEventDeclaration.Attributes = (CodeDom.MemberAttributes.Final Or CodeDom.MemberAttributes.Public)
            CodeList.Add(SecurityEventDeclaration)

            ' The delegate is added after the event; VerbatimOrder keeps that order in the
            ' rendered text.
            CodeList.Add(SecurityHandlerDeclaration)
            Return WriteText(CodeList.ToArray)
        End Function

        ''' <summary>
        ''' Generated protected override RaiseCheckFieldSecurityEvent that takes the base args type
        ''' and invokes the CheckFieldSecurity event with it.
        ''' </summary>
        Protected Overrides Function BuildOnCheckFieldSecurity() As String
            Dim SecurityMethodDeclaration As New CodeMemberMethod
            SecurityMethodDeclaration.Name = "RaiseCheckFieldSecurityEvent"
            SecurityMethodDeclaration.Parameters.Add(
                New CodeParameterDeclarationExpression(
                    New CodeTypeReference(GetType(CheckFieldSecurityEventArgsBase)),
                    "e"
                    )
                )
            ' The collection's Add overload that takes an expression wraps the delegate invocation
            ' in an expression statement.
            SecurityMethodDeclaration.Statements.Add(
                New CodeDelegateInvokeExpression(
                    New CodeEventReferenceExpression(
                        New CodeThisReferenceExpression,
                        "CheckFieldSecurity"),
                            New CodeArgumentReferenceExpression("e")
                            )
                )
            SecurityMethodDeclaration.Attributes = (CodeDom.MemberAttributes.Family Or CodeDom.MemberAttributes.Override)
            Return WriteText(SecurityMethodDeclaration)
        End Function

        ''' <summary>
        ''' Renders an empty partial class deriving from BusinessLayer and keeps only its closing
        ''' line. It must describe the same declaration as BuildClassStart so the start and end pair
        ''' up.
        ''' </summary>
        Protected Overrides Function BuildClassEnd() As String
            Dim ClassDeclaration As New CodeTypeDeclaration
            ClassDeclaration.Name = _ClassName
            ClassDeclaration.IsPartial = True
            ClassDeclaration.BaseTypes.Add(New CodeTypeReference(GetType(BusinessLayer)))

            ' Blank lines are removed by RemoveEmptyEntries before indexing, but lines holding
            ' only indentation still count.
            Dim AllLines As String() = WriteText(ClassDeclaration).Split(New String() {vbCrLf}, System.StringSplitOptions.RemoveEmptyEntries)

            ' Takes the next-to-last remaining line; with five non-empty lines GetUpperBound is 4,
            ' so index 3 is returned.
            Return CStr(AllLines.GetValue(AllLines.GetUpperBound(0) - 1))
        End Function

        Protected Overrides Function BuildClassStart() As String
            Dim ClassDeclaration As New CodeTypeDeclaration
            ClassDeclaration.Name = _ClassName
            ClassDeclaration.IsPartial = True
            ClassDeclaration.BaseTypes.Add(New CodeTypeReference(GetType(BusinessLayer)))

            Dim Reader As New IO.StringReader(WriteText(ClassDeclaration))
            ' Keeps only the first three lines of the rendered empty class as the opening text;
            ' everything after that, including the closing, is supplied separately by
            ' BuildClassEnd.
            Return Reader.ReadLine & vbCrLf & Reader.ReadLine & vbCrLf & Reader.ReadLine & vbCrLf
        End Function

        Protected Overrides Function BuildImportsStatements() As String
            ' No imports text is produced; generated type references are written with their full
            ' names instead.
            Return ""
        End Function

        Protected Overrides Function BuildNamespaceEnd() As String
            Dim NamespaceDeclaration As New CodeNamespace
            NamespaceDeclaration.Name = _NamespaceName

            Dim AllLines As String() = WriteText(NamespaceDeclaration).Split(New String() {vbCrLf}, System.StringSplitOptions.RemoveEmptyEntries)

            ' The last non-empty line of the rendered empty namespace is taken as its closing.
            Return CStr(AllLines.GetValue(AllLines.GetUpperBound(0)))
        End Function

        Protected Overrides Function BuildNamespaceStart() As String
            Dim NamespaceDeclaration As New CodeNamespace
            NamespaceDeclaration.Name = _NamespaceName

            Dim Reader As New IO.StringReader(WriteText(NamespaceDeclaration))
            ' Keeps the first two lines of the rendered namespace. With the C bracing style these
            ' are the namespace line and the line with its opening brace.
            Return Reader.ReadLine & vbCrLf & Reader.ReadLine & vbCrLf
        End Function

        Protected Overrides Function BuildRegionEnd() As String
            ' No region text is produced here; the only region in this generator's output is the
            ' CodeRegionDirective pair attached in BuildNewComponentRegion.
            Return ""
        End Function

        Protected Overrides Function BuildRegionStart(ByVal RegionText As String) As String
            Return ""
        End Function

        Protected Overrides Function BuildFieldEventDefinitions() As String
            ' This and the following overrides return empty strings, so these sections add nothing
            ' to the class this generator produces.
            Return ""
        End Function

        Protected Overrides Function BuildNestedTypes() As String
            Return ""
        End Function

        Protected Overrides Function BuildSharedConstructor() As String
            Return ""
        End Function

        Protected Overrides Function BuildNestedDescriptorClass() As String
            Return ""
        End Function

        Protected Overrides Function BuildPropertyDescriptorsProperty() As String
            Return ""
        End Function

        Protected Overrides Function BuildAreCustomDescriptorsEvaluated() As String
            Return ""
        End Function

        Protected Overrides Function BuildListPropertyOverrides() As String
            Return ""
        End Function

        Protected Overrides Function BuildSharedPrivates() As String
            Return ""
        End Function

        Protected Overrides Function BuildPrimaryKeyFieldsProperty() As String
            ' Also empty, so this generator emits no primary-key-fields property.
            Return ""
        End Function

    End Class
End Namespace
