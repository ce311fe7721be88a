Option Strict On
Namespace AddIns
Partial Public Class DTEprojectsBO
    Inherits VelmeNex.StrataFrame.Business.BusinessLayer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Required by the Component Designer
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyBase.New()

        Container.Add(Me)

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim ProjNameRequired As New Business.RequiredField()
        '
        'DTEprojectsBO
        '
        Me.DeleteUsingStoredProcedure = True
        Me.FieldsToExcludeFromInsert = New String(-1) {}
        Me.FieldsToExcludeFromUpdate = New String(-1) {}
        Me.InsertUsingStoredProcedure = True
        ProjNameRequired.FieldName = "proj_name"
        ProjNameRequired.FieldType = Global.System.Data.SqlDbType.Text
        Me.RequiredFields.AddRange(New VelmeNex.StrataFrame.Business.RequiredField() {ProjNameRequired})
        Me.RowVersionOrTimestampColumn = "proj_Version"
        Me.UpdateConcurrencyType = StrataFrame.Data.ConcurrencyTypeOptions.OptimisticRowVersion
        Me.UpdateUsingStoredProcedure = True

    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property RequiredFields() As VelmeNex.StrataFrame.Business.RequiredFieldsCollection
        Get
            Return MyBase.RequiredFields
        End Get
        Set(ByVal Value As VelmeNex.StrataFrame.Business.RequiredFieldsCollection)
            MyBase.RequiredFields = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property ParentRelationship() As VelmeNex.StrataFrame.Business.IBusinessParentRelationship
        Get
            Return MyBase.ParentRelationship
        End Get
        Set(ByVal Value As VelmeNex.StrataFrame.Business.IBusinessParentRelationship)
            MyBase.ParentRelationship = Value
        End Set
    End Property

    Public Enum DTEprojectsBOFieldNames
        proj_pk
        proj_name
        proj_description
        proj_language
        proj_bodefaultdatabase
        proj_bodefaultnamespace
        proj_bodefaultschema
        proj_structuretypedefault
        proj_connectionstring
        proj_db2connstring
        proj_oledbconnstring
        proj_oracleconnstring
        proj_Version
        CUSTOM_FIELD
    End Enum

    Protected Overloads Overrides ReadOnly Property AllFieldNames() As String
        Get
            Return "[proj_pk]," & _
                "[proj_name]," & _
                "[proj_description]," & _
                "[proj_language]," & _
                "[proj_bodefaultdatabase]," & _
                "[proj_bodefaultnamespace]," & _
                "[proj_bodefaultschema]," & _
                "[proj_structuretypedefault]," & _
                "[proj_connectionstring]," & _
                "[proj_db2connstring]," & _
                "[proj_oledbconnstring]," & _
                "[proj_oracleconnstring]," & _
                "[proj_Version]"
        End Get
    End Property

    Public Overrides ReadOnly Property Database() As String
        Get
            Return "StrataFrame"
        End Get
    End Property

    Private Shared _PrimaryKeyFields As String() = New String() {"proj_pk"}

    Public Overrides ReadOnly Property PrimaryKeyFields() As String()
        Get
            Return DTEprojectsBO._PrimaryKeyFields
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "DTEprojects"
        End Get
    End Property

    Public Overrides ReadOnly Property TableSchema() As String
        Get
            Return "dbo"
        End Get
    End Property

    Protected Overrides Function CreateTableSchema() As DataColumn()
        Return New DataColumn() {New DataColumn("proj_pk", GetType(System.Int32)), _
                                 New DataColumn("proj_name", GetType(System.String)), _
                                 New DataColumn("proj_description", GetType(System.String)), _
                                 New DataColumn("proj_language", GetType(System.Int32)), _
                                 New DataColumn("proj_bodefaultdatabase", GetType(System.String)), _
                                 New DataColumn("proj_bodefaultnamespace", GetType(System.String)), _
                                 New DataColumn("proj_bodefaultschema", GetType(System.String)), _
                                 New DataColumn("proj_structuretypedefault", GetType(System.Int32)), _
                                 New DataColumn("proj_connectionstring", GetType(System.String)), _
                                 New DataColumn("proj_db2connstring", GetType(System.String)), _
                                 New DataColumn("proj_oledbconnstring", GetType(System.String)), _
                                 New DataColumn("proj_oracleconnstring", GetType(System.String)), _
                                 New DataColumn("proj_Version", GetType(System.Int32))}

    End Function

    Protected Sub AddBrokenRule(ByVal Field As DTEprojectsBOFieldNames, ByVal ErrorMessage As String)

        MyBase.AddBrokenRule(Field, ErrorMessage)

    End Sub

    Protected Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)

        MyBase.AddBrokenRule(FieldName, ErrorMessage)

    End Sub

    Protected Sub AddBrokenRuleByKey(ByVal Field As DTEprojectsBOFieldNames, ByVal ErrorMessageKey As String)

        MyBase.AddBrokenRuleByKey(Field, ErrorMessageKey)

    End Sub

    Protected Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)

        MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)

    End Sub

    Private Shared _AllFieldsList As System.Collections.Generic.List(Of String)

    Public Overrides ReadOnly Property AllFieldsList() As System.Collections.Generic.List(Of String)
        Get
            Return DTEprojectsBO._AllFieldsList
        End Get
    End Property

    Private Shared _FieldDbTypes As System.Collections.Generic.Dictionary(Of String, System.Data.DbType)

    Public Overrides ReadOnly Property FieldDbTypes() As System.Collections.Generic.Dictionary(Of String, System.Data.DbType)
        Get
            Return DTEprojectsBO._FieldDbTypes
        End Get
    End Property

    Private Shared _FieldEnums As VelmeNex.StrataFrame.Business.BusinessLayerFieldEnumDictionary

    Public Overrides ReadOnly Property FieldEnums() As VelmeNex.StrataFrame.Business.BusinessLayerFieldEnumDictionary
        Get
            Return DTEprojectsBO._FieldEnums
        End Get
    End Property

    Private Shared _FieldLengths As System.Collections.Generic.Dictionary(Of String, Integer)

    Public Overrides ReadOnly Property FieldLengths() As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Return DTEprojectsBO._FieldLengths
        End Get
    End Property

    Private Shared _FieldNativeDbTypes As System.Collections.Generic.Dictionary(Of String, Integer)

    Public Overrides ReadOnly Property FieldNativeDbTypes() As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Return DTEprojectsBO._FieldNativeDbTypes
        End Get
    End Property

    Private Shared _FieldPermissionKeys As System.Collections.Generic.Dictionary(Of String, String)

    Public Overrides ReadOnly Property FieldPermissionKeys() As System.Collections.Generic.Dictionary(Of String, String)
        Get
            Return DTEprojectsBO._FieldPermissionKeys
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Primary Key")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_pk() As Integer
        Get
            Return CInt(CurrentRow.Item("proj_pk"))
        End Get
        Set(ByVal Value As Integer)
            CurrentRow.Item("proj_pk") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Project Name")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_name() As String
        Get
            Return CStr(CurrentRow.Item("proj_name"))
        End Get
        Set(ByVal Value As String)
            CurrentRow.Item("proj_name") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Description")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_description() As String
        Get
            Return CStr(CurrentRow.Item("proj_description"))
        End Get
        Set(ByVal Value As String)
            CurrentRow.Item("proj_description") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Coding Language")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_language() As Integer
        Get
            Return CInt(CurrentRow.Item("proj_language"))
        End Get
        Set(ByVal Value As Integer)
            CurrentRow.Item("proj_language") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Business Object Default Database")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_bodefaultdatabase() As String
        Get
            Return CStr(CurrentRow.Item("proj_bodefaultdatabase"))
        End Get
        Set(ByVal Value As String)
            CurrentRow.Item("proj_bodefaultdatabase") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Business Object Default Namespace")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_bodefaultnamespace() As String
        Get
            Return CStr(CurrentRow.Item("proj_bodefaultnamespace"))
        End Get
        Set(ByVal Value As String)
            CurrentRow.Item("proj_bodefaultnamespace") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Business Object Default Schema")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_bodefaultschema() As String
        Get
            Return CStr(CurrentRow.Item("proj_bodefaultschema"))
        End Get
        Set(ByVal Value As String)
            CurrentRow.Item("proj_bodefaultschema") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Structure Type Default")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_structuretypedefault() As Integer
        Get
            Return CInt(CurrentRow.Item("proj_structuretypedefault"))
        End Get
        Set(ByVal Value As Integer)
            CurrentRow.Item("proj_structuretypedefault") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Connection String")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_connectionstring() As String
        Get
            Return CStr(CurrentRow.Item("proj_connectionstring"))
        End Get
        Set(ByVal Value As String)
            CurrentRow.Item("proj_connectionstring") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Connection string for DB2")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_db2connstring() As String
        Get
            Return CStr(CurrentRow.Item("proj_db2connstring"))
        End Get
        Set(ByVal Value As String)
            CurrentRow.Item("proj_db2connstring") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Connection string for OLE DB")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_oledbconnstring() As String
        Get
            Return CStr(CurrentRow.Item("proj_oledbconnstring"))
        End Get
        Set(ByVal Value As String)
            CurrentRow.Item("proj_oledbconnstring") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Connection string for Oracle")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_oracleconnstring() As String
        Get
            Return CStr(CurrentRow.Item("proj_oracleconnstring"))
        End Get
        Set(ByVal Value As String)
            CurrentRow.Item("proj_oracleconnstring") = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Description("Row version column")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property proj_Version() As Integer
        Get
            Return CInt(CurrentRow.Item("proj_Version"))
        End Get
        Set(ByVal Value As Integer)
            CurrentRow.Item("proj_Version") = Value
        End Set
    End Property


    Public Overrides Function GetFieldEnumType() As System.Type

        Return GetType(DTEprojectsBOFieldNames)

    End Function

    Protected Overrides Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, _
                                                                 ByVal CustomField As String, _
                                                                 ByVal PermissionKey As String, _
                                                                 ByVal Perm As StrataFrame.Security.PermissionInfo) As StrataFrame.Business.CheckFieldSecurityEventArgsBase

        Return New StrataFrame.Business.CheckFieldSecurityEventArgs(Of DTEprojectsBOFieldNames)(Field, CustomField, PermissionKey, Perm)

    End Function

    Public Event CheckFieldSecurity(ByVal sender As Object, ByVal e As StrataFrame.Business.CheckFieldSecurityEventArgs(Of DTEprojectsBOFieldNames))

    Protected Overrides Sub OnCheckFieldSecurity(ByVal e As StrataFrame.Business.CheckFieldSecurityEventArgsBase)

        RaiseEvent CheckFieldSecurity(Me, CType(e, StrataFrame.Business.CheckFieldSecurityEventArgs(Of DTEprojectsBOFieldNames)))

    End Sub

    Private Shared _AreCustomDescriptorsEvaluated As Boolean = False

    Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Get
            Dim Result As Boolean = _AreCustomDescriptorsEvaluated
            _AreCustomDescriptorsEvaluated = True
            Return Result
        End Get
    End Property

    Private Class FieldDescriptor
        Inherits VelmeNex.StrataFrame.Business.FieldPropertyDescriptor(Of DTEprojectsBOFieldNames)

        Private Shared _ComponentType As System.Type = GetType(DTEprojectsBO)

        Public Sub New(ByVal fieldValue As DTEprojectsBOFieldNames, ByVal fieldType As System.Type)
            MyBase.New(fieldValue, fieldType)
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Select Case Field
                Case DTEprojectsBOFieldNames.proj_pk
                    Return CType(component, DTEprojectsBO).proj_pk
                Case DTEprojectsBOFieldNames.proj_name
                    Return CType(component, DTEprojectsBO).proj_name
                Case DTEprojectsBOFieldNames.proj_description
                    Return CType(component, DTEprojectsBO).proj_description
                Case DTEprojectsBOFieldNames.proj_language
                    Return CType(component, DTEprojectsBO).proj_language
                Case DTEprojectsBOFieldNames.proj_bodefaultdatabase
                    Return CType(component, DTEprojectsBO).proj_bodefaultdatabase
                Case DTEprojectsBOFieldNames.proj_bodefaultnamespace
                    Return CType(component, DTEprojectsBO).proj_bodefaultnamespace
                Case DTEprojectsBOFieldNames.proj_bodefaultschema
                    Return CType(component, DTEprojectsBO).proj_bodefaultschema
                Case DTEprojectsBOFieldNames.proj_structuretypedefault
                    Return CType(component, DTEprojectsBO).proj_structuretypedefault
                Case DTEprojectsBOFieldNames.proj_connectionstring
                    Return CType(component, DTEprojectsBO).proj_connectionstring
                Case DTEprojectsBOFieldNames.proj_db2connstring
                    Return CType(component, DTEprojectsBO).proj_db2connstring
                Case DTEprojectsBOFieldNames.proj_oledbconnstring
                    Return CType(component, DTEprojectsBO).proj_oledbconnstring
                Case DTEprojectsBOFieldNames.proj_oracleconnstring
                    Return CType(component, DTEprojectsBO).proj_oracleconnstring
                Case DTEprojectsBOFieldNames.proj_Version
                    Return CType(component, DTEprojectsBO).proj_Version
                Case Else
                    Throw New StrataFrame.Business.BusinessLayerException("Field not supported.")
            End Select
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            Select Case Field
                Case DTEprojectsBOFieldNames.proj_pk
                    CType(component, DTEprojectsBO).proj_pk = CType(value, Integer)
                Case DTEprojectsBOFieldNames.proj_name
                    CType(component, DTEprojectsBO).proj_name = CType(value, String)
                Case DTEprojectsBOFieldNames.proj_description
                    CType(component, DTEprojectsBO).proj_description = CType(value, String)
                Case DTEprojectsBOFieldNames.proj_language
                    CType(component, DTEprojectsBO).proj_language = CType(value, Integer)
                Case DTEprojectsBOFieldNames.proj_bodefaultdatabase
                    CType(component, DTEprojectsBO).proj_bodefaultdatabase = CType(value, String)
                Case DTEprojectsBOFieldNames.proj_bodefaultnamespace
                    CType(component, DTEprojectsBO).proj_bodefaultnamespace = CType(value, String)
                Case DTEprojectsBOFieldNames.proj_bodefaultschema
                    CType(component, DTEprojectsBO).proj_bodefaultschema = CType(value, String)
                Case DTEprojectsBOFieldNames.proj_structuretypedefault
                    CType(component, DTEprojectsBO).proj_structuretypedefault = CType(value, Integer)
                Case DTEprojectsBOFieldNames.proj_connectionstring
                    CType(component, DTEprojectsBO).proj_connectionstring = CType(value, String)
                Case DTEprojectsBOFieldNames.proj_db2connstring
                    CType(component, DTEprojectsBO).proj_db2connstring = CType(value, String)
                Case DTEprojectsBOFieldNames.proj_oledbconnstring
                    CType(component, DTEprojectsBO).proj_oledbconnstring = CType(value, String)
                Case DTEprojectsBOFieldNames.proj_oracleconnstring
                    CType(component, DTEprojectsBO).proj_oracleconnstring = CType(value, String)
                Case DTEprojectsBOFieldNames.proj_Version
                    CType(component, DTEprojectsBO).proj_Version = CType(value, Integer)
                Case Else
                    Throw New StrataFrame.Business.BusinessLayerException("Field not supported.")
            End Select
        End Sub

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return DTEprojectsBO.FieldDescriptor._ComponentType
            End Get
        End Property

    End Class

    Private Shared _PropertyDescriptors As StrataFrame.Business.PropertyDescriptorDictionary

    Shared Sub New()

        _PropertyDescriptors = New StrataFrame.Business.PropertyDescriptorDictionary(18)
        _PropertyDescriptors.Add("proj_pk", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_pk, GetType(System.Int32)))
        _PropertyDescriptors.Add("proj_name", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_name, GetType(System.String)))
        _PropertyDescriptors.Add("proj_description", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_description, GetType(System.String)))
        _PropertyDescriptors.Add("proj_language", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_language, GetType(System.Int32)))
        _PropertyDescriptors.Add("proj_bodefaultdatabase", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_bodefaultdatabase, GetType(System.String)))
        _PropertyDescriptors.Add("proj_bodefaultnamespace", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_bodefaultnamespace, GetType(System.String)))
        _PropertyDescriptors.Add("proj_bodefaultschema", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_bodefaultschema, GetType(System.String)))
        _PropertyDescriptors.Add("proj_structuretypedefault", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_structuretypedefault, GetType(System.Int32)))
        _PropertyDescriptors.Add("proj_connectionstring", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_connectionstring, GetType(System.String)))
        _PropertyDescriptors.Add("proj_db2connstring", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_db2connstring, GetType(System.String)))
        _PropertyDescriptors.Add("proj_oledbconnstring", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_oledbconnstring, GetType(System.String)))
        _PropertyDescriptors.Add("proj_oracleconnstring", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_oracleconnstring, GetType(System.String)))
        _PropertyDescriptors.Add("proj_Version", New DTEprojectsBO.FieldDescriptor(DTEprojectsBOFieldNames.proj_Version, GetType(System.Int32)))

        _AllFieldsList = New System.Collections.Generic.List(Of String)(13)
        _AllFieldsList.Add("proj_pk")
        _AllFieldsList.Add("proj_name")
        _AllFieldsList.Add("proj_description")
        _AllFieldsList.Add("proj_language")
        _AllFieldsList.Add("proj_bodefaultdatabase")
        _AllFieldsList.Add("proj_bodefaultnamespace")
        _AllFieldsList.Add("proj_bodefaultschema")
        _AllFieldsList.Add("proj_structuretypedefault")
        _AllFieldsList.Add("proj_connectionstring")
        _AllFieldsList.Add("proj_db2connstring")
        _AllFieldsList.Add("proj_oledbconnstring")
        _AllFieldsList.Add("proj_oracleconnstring")
        _AllFieldsList.Add("proj_Version")

        _FieldDbTypes = New System.Collections.Generic.Dictionary(Of String, System.Data.DbType)(13)
        _FieldDbTypes.Add("proj_pk", System.Data.DbType.Int32)
        _FieldDbTypes.Add("proj_name", System.Data.DbType.String)
        _FieldDbTypes.Add("proj_description", System.Data.DbType.String)
        _FieldDbTypes.Add("proj_language", System.Data.DbType.Int32)
        _FieldDbTypes.Add("proj_bodefaultdatabase", System.Data.DbType.String)
        _FieldDbTypes.Add("proj_bodefaultnamespace", System.Data.DbType.String)
        _FieldDbTypes.Add("proj_bodefaultschema", System.Data.DbType.String)
        _FieldDbTypes.Add("proj_structuretypedefault", System.Data.DbType.Int32)
        _FieldDbTypes.Add("proj_connectionstring", System.Data.DbType.String)
        _FieldDbTypes.Add("proj_db2connstring", System.Data.DbType.String)
        _FieldDbTypes.Add("proj_oledbconnstring", System.Data.DbType.String)
        _FieldDbTypes.Add("proj_oracleconnstring", System.Data.DbType.String)
        _FieldDbTypes.Add("proj_Version", System.Data.DbType.Int32)

        _FieldEnums = New VelmeNex.StrataFrame.Business.BusinessLayerFieldEnumDictionary(14)
        _FieldEnums.Add("proj_pk", DTEprojectsBOFieldNames.proj_pk)
        _FieldEnums.Add("proj_name", DTEprojectsBOFieldNames.proj_name)
        _FieldEnums.Add("proj_description", DTEprojectsBOFieldNames.proj_description)
        _FieldEnums.Add("proj_language", DTEprojectsBOFieldNames.proj_language)
        _FieldEnums.Add("proj_bodefaultdatabase", DTEprojectsBOFieldNames.proj_bodefaultdatabase)
        _FieldEnums.Add("proj_bodefaultnamespace", DTEprojectsBOFieldNames.proj_bodefaultnamespace)
        _FieldEnums.Add("proj_bodefaultschema", DTEprojectsBOFieldNames.proj_bodefaultschema)
        _FieldEnums.Add("proj_structuretypedefault", DTEprojectsBOFieldNames.proj_structuretypedefault)
        _FieldEnums.Add("proj_connectionstring", DTEprojectsBOFieldNames.proj_connectionstring)
        _FieldEnums.Add("proj_db2connstring", DTEprojectsBOFieldNames.proj_db2connstring)
        _FieldEnums.Add("proj_oledbconnstring", DTEprojectsBOFieldNames.proj_oledbconnstring)
        _FieldEnums.Add("proj_oracleconnstring", DTEprojectsBOFieldNames.proj_oracleconnstring)
        _FieldEnums.Add("proj_Version", DTEprojectsBOFieldNames.proj_Version)
        _FieldEnums.Add("CUSTOM_FIELD", DTEprojectsBOFieldNames.CUSTOM_FIELD)

        _FieldLengths = New System.Collections.Generic.Dictionary(Of String, Integer)(13)
        _FieldLengths.Add("proj_pk", 4)
        _FieldLengths.Add("proj_name", 255)
        _FieldLengths.Add("proj_description", -1)
        _FieldLengths.Add("proj_language", 4)
        _FieldLengths.Add("proj_bodefaultdatabase", 255)
        _FieldLengths.Add("proj_bodefaultnamespace", 255)
        _FieldLengths.Add("proj_bodefaultschema", 255)
        _FieldLengths.Add("proj_structuretypedefault", 4)
        _FieldLengths.Add("proj_connectionstring", -1)
        _FieldLengths.Add("proj_db2connstring", -1)
        _FieldLengths.Add("proj_oledbconnstring", -1)
        _FieldLengths.Add("proj_oracleconnstring", -1)
        _FieldLengths.Add("proj_Version", 4)

        _FieldNativeDbTypes = New System.Collections.Generic.Dictionary(Of String, Integer)(13)
        _FieldNativeDbTypes.Add("proj_pk", 8)
        _FieldNativeDbTypes.Add("proj_name", 12)
        _FieldNativeDbTypes.Add("proj_description", 12)
        _FieldNativeDbTypes.Add("proj_language", 8)
        _FieldNativeDbTypes.Add("proj_bodefaultdatabase", 12)
        _FieldNativeDbTypes.Add("proj_bodefaultnamespace", 12)
        _FieldNativeDbTypes.Add("proj_bodefaultschema", 12)
        _FieldNativeDbTypes.Add("proj_structuretypedefault", 8)
        _FieldNativeDbTypes.Add("proj_connectionstring", 12)
        _FieldNativeDbTypes.Add("proj_db2connstring", 12)
        _FieldNativeDbTypes.Add("proj_oledbconnstring", 12)
        _FieldNativeDbTypes.Add("proj_oracleconnstring", 12)
        _FieldNativeDbTypes.Add("proj_Version", 8)

        _FieldPermissionKeys = New System.Collections.Generic.Dictionary(Of String, String)(13)

    End Sub

    Protected Overrides ReadOnly Property PropertyDescriptors() As StrataFrame.Business.PropertyDescriptorDictionary
        Get
            Return DTEprojectsBO._PropertyDescriptors
        End Get
    End Property

End Class
End Namespace
