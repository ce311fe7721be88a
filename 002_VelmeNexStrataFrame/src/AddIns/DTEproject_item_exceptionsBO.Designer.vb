Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.ComponentModel
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.Data
Imports VelmeNex.StrataFrame.UI.Windows.Forms

Namespace AddIns

Partial Public Class DTEproject_item_exceptionsBO
    Inherits BusinessLayer

    Public Event CheckFieldSecurity(ByVal sender As Object, _
        ByVal e As CheckFieldSecurityEventArgs(Of DTEproject_item_exceptionsBOFieldNames))

#Region "Constructors"

    Private components As System.ComponentModel.IContainer


    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)

        Me.New()

        'This call is required by the Win32 Component Designer.
        Container.Add(Me)
        InitializeComponent()

        'Add any other initialization after the InitializeComponent() call

    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then

            If Not (components Is Nothing) Then

                components.Dispose()

            End If

        End If

        MyBase.Dispose(disposing)

    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()

        Dim oParentRelationship As New BusinessParentRelationship

        DeleteUsingStoredProcedure = True
        FieldsToExcludeFromInsert = New String() {}
        FieldsToExcludeFromUpdate = New String() {}
        InsertUsingStoredProcedure = True

        oParentRelationship.ForeignKeyField = New String() {"piex_pitem_pk"}
        oParentRelationship.ParentBusinessObjectType = "VelmeNex.StrataFrame.AddIns.DTEproject_itemsBO"
        oParentRelationship.ParentPrimaryKeyField = New String() {"pitem_pk"}

        ParentRelationship = oParentRelationship

        RowVersionOrTimestampColumn = "piex_Version"
        UpdateConcurrencyType = ConcurrencyTypeOptions.OptimisticRowVersion
        UpdateUsingStoredProcedure = True

    End Sub

#End Region

#Region "Properties"

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property RequiredFields() As RequiredFieldsCollection
        Get

            Return MyBase.RequiredFields

        End Get
        Set(ByVal Value As RequiredFieldsCollection)

            MyBase.RequiredFields = Value

        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property ParentRelationship() As IBusinessParentRelationship
        Get

            Return MyBase.ParentRelationship

        End Get
        Set(ByVal Value As IBusinessParentRelationship)

            MyBase.ParentRelationship = Value

        End Set
    End Property

    Protected Overrides ReadOnly Property AllFieldNames() As String
        Get

            Return "[piex_pk],[piex_pitem_pk],[piex_fieldname],[piex_datatype],[piex_customcode],[piex_serialized],[piex_allownulls],[piex_nullvalue],[piex_allowdeleted],[piex_trimoption],[piex_readonly],[piex_createdescriptor],[piex_securitykey],[piex_FieldDescription],[piex_FieldPropertyName],[piex_Version]"

        End Get
    End Property

    Public Overrides ReadOnly Property [Database]() As String
        Get

            Return "StrataFrame"

        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFields() As String()
        Get

            Return DTEproject_item_exceptionsBO._PrimaryKeyFields

        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get

            Return "DTEproject_item_exceptions"

        End Get
    End Property

    Public Overrides ReadOnly Property TableSchema() As String
        Get

            Return "dbo"

        End Get
    End Property

#End Region

#Region "Methods - Protected"

    Protected Overrides Function CreateTableSchema() As DataColumn()

        Dim oColumns(15) As DataColumn

        oColumns(0) = New DataColumn("piex_pk", GetType(System.Int32))
        oColumns(1) = New DataColumn("piex_pitem_pk", GetType(System.Int32))
        oColumns(2) = New DataColumn("piex_fieldname", GetType(System.String))
        oColumns(3) = New DataColumn("piex_datatype", GetType(System.String))
        oColumns(4) = New DataColumn("piex_customcode", GetType(System.String))
        oColumns(5) = New DataColumn("piex_serialized", GetType(System.Boolean))
        oColumns(6) = New DataColumn("piex_allownulls", GetType(System.Int32))
        oColumns(7) = New DataColumn("piex_nullvalue", GetType(System.String))
        oColumns(8) = New DataColumn("piex_allowdeleted", GetType(System.Boolean))
        oColumns(9) = New DataColumn("piex_trimoption", GetType(System.Int32))
        oColumns(10) = New DataColumn("piex_readonly", GetType(System.Boolean))
        oColumns(11) = New DataColumn("piex_createdescriptor", GetType(System.Boolean))
        oColumns(12) = New DataColumn("piex_securitykey", GetType(System.String))
        oColumns(13) = New DataColumn("piex_FieldDescription", GetType(System.String))
        oColumns(14) = New DataColumn("piex_FieldPropertyName", GetType(System.String))
        oColumns(15) = New DataColumn("piex_Version", GetType(System.Int32))

        Return oColumns

    End Function

    Protected Overloads Sub AddBrokenRule(ByVal Field As DTEproject_item_exceptionsBOFieldNames, ByVal ErrorMessage As String)

        MyBase.AddBrokenRule(Field, ErrorMessage)

    End Sub

    Protected Overloads Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)

        MyBase.AddBrokenRule(FieldName, ErrorMessage)

    End Sub

    Protected Overloads Sub AddBrokenRuleByKey(ByVal Field As DTEproject_item_exceptionsBOFieldNames, _
        ByVal ErrorMessageKey As String)

        MyBase.AddBrokenRuleByKey(Field, ErrorMessageKey)

    End Sub

    Protected Overloads Sub AddBrokenRuleByKey(ByVal FieldName As String, _
        ByVal ErrorMessageKey As String)

        MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)

    End Sub

#End Region

#Region "Enums"


    Public Enum DTEproject_item_exceptionsBOFieldNames As Integer

        piex_pk = 0
        piex_pitem_pk = 1
        piex_fieldname = 2
        piex_datatype = 3
        piex_customcode = 4
        piex_serialized = 5
        piex_allownulls = 6
        piex_nullvalue = 7
        piex_allowdeleted = 8
        piex_trimoption = 9
        piex_readonly = 10
        piex_createdescriptor = 11
        piex_securitykey = 12
        piex_FieldDescription = 13
        piex_FieldPropertyName = 14
        piex_Version = 15
        CUSTOM_FIELD = 16

    End Enum

#End Region

#Region "Shared Variables and Properties"

    Private Shared _PrimaryKeyFields As String() = {"piex_pk"}

    Private Shared _AllFieldsList As System.Collections.Generic.List(Of String)
    Private Shared _FieldDbTypes As System.Collections.Generic.Dictionary(Of String, DbType)
    Private Shared _FieldEnums As BusinessLayerFieldEnumDictionary
    Private Shared _FieldLengths As System.Collections.Generic.Dictionary(Of String, Int32)
    Private Shared _FieldNativeDbTypes As System.Collections.Generic.Dictionary(Of String, Int32)
    Private Shared _FieldPermissionKeys As System.Collections.Generic.Dictionary(Of String, String)

    Public Overrides ReadOnly Property AllFieldsList() As System.Collections.Generic.List(Of String)
        Get

            Return _AllFieldsList

        End Get
    End Property

    Public Overrides ReadOnly Property FieldDbTypes() As System.Collections.Generic.Dictionary(Of String, DbType)
        Get

            Return _FieldDbTypes

        End Get
    End Property

    Public Overrides ReadOnly Property FieldEnums() As BusinessLayerFieldEnumDictionary
        Get

            Return _FieldEnums

        End Get
    End Property

    Public Overrides ReadOnly Property FieldLengths() As System.Collections.Generic.Dictionary(Of String, Int32)
        Get

            Return _FieldLengths

        End Get
    End Property

    Public Overrides ReadOnly Property FieldNativeDbTypes() As System.Collections.Generic.Dictionary(Of String, Int32)
        Get

            Return _FieldNativeDbTypes

        End Get
    End Property

    Public Overrides ReadOnly Property FieldPermissionKeys() As System.Collections.Generic.Dictionary(Of String, String)
        Get

            Return _FieldPermissionKeys

        End Get
    End Property

    Shared Sub New()

        'Instantiate the Property Descriptors object.
        _PropertyDescriptors = New PropertyDescriptorDictionary(21)
        _PropertyDescriptors.Add("piex_pk", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_pk, GetType(System.Int32)))
        _PropertyDescriptors.Add("piex_pitem_pk", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_pitem_pk, GetType(System.Int32)))
        _PropertyDescriptors.Add("piex_fieldname", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_fieldname, GetType(System.String)))
        _PropertyDescriptors.Add("piex_datatype", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_datatype, GetType(System.String)))
        _PropertyDescriptors.Add("piex_customcode", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_customcode, GetType(System.String)))
        _PropertyDescriptors.Add("piex_serialized", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_serialized, GetType(System.Boolean)))
        _PropertyDescriptors.Add("piex_allownulls", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_allownulls, GetType(System.Int32)))
        _PropertyDescriptors.Add("piex_nullvalue", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_nullvalue, GetType(System.String)))
        _PropertyDescriptors.Add("piex_allowdeleted", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_allowdeleted, GetType(System.Boolean)))
        _PropertyDescriptors.Add("piex_trimoption", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_trimoption, GetType(System.Int32)))
        _PropertyDescriptors.Add("piex_readonly", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_readonly, GetType(System.Boolean)))
        _PropertyDescriptors.Add("piex_createdescriptor", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_createdescriptor, GetType(System.Boolean)))
        _PropertyDescriptors.Add("piex_securitykey", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_securitykey, GetType(System.String)))
        _PropertyDescriptors.Add("piex_FieldDescription", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_FieldDescription, GetType(System.String)))
        _PropertyDescriptors.Add("piex_FieldPropertyName", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_FieldPropertyName, GetType(System.String)))
        _PropertyDescriptors.Add("piex_Version", New FieldDescriptor(DTEproject_item_exceptionsBOFieldNames.piex_Version, GetType(System.Int32)))

        'Instantiate the AllFieldsList object.
        _AllFieldsList = New System.Collections.Generic.List(Of String)(16)
        _AllFieldsList.Add("piex_pk")
        _AllFieldsList.Add("piex_pitem_pk")
        _AllFieldsList.Add("piex_fieldname")
        _AllFieldsList.Add("piex_datatype")
        _AllFieldsList.Add("piex_customcode")
        _AllFieldsList.Add("piex_serialized")
        _AllFieldsList.Add("piex_allownulls")
        _AllFieldsList.Add("piex_nullvalue")
        _AllFieldsList.Add("piex_allowdeleted")
        _AllFieldsList.Add("piex_trimoption")
        _AllFieldsList.Add("piex_readonly")
        _AllFieldsList.Add("piex_createdescriptor")
        _AllFieldsList.Add("piex_securitykey")
        _AllFieldsList.Add("piex_FieldDescription")
        _AllFieldsList.Add("piex_FieldPropertyName")
        _AllFieldsList.Add("piex_Version")

        'Instantiate the FieldDbTypes object.
        _FieldDbTypes = New System.Collections.Generic.Dictionary(Of String, DbType)(16)
        _FieldDbTypes.Add("piex_pk", DbType.Int32)
        _FieldDbTypes.Add("piex_pitem_pk", DbType.Int32)
        _FieldDbTypes.Add("piex_fieldname", DbType.String)
        _FieldDbTypes.Add("piex_datatype", DbType.String)
        _FieldDbTypes.Add("piex_customcode", DbType.String)
        _FieldDbTypes.Add("piex_serialized", DbType.Boolean)
        _FieldDbTypes.Add("piex_allownulls", DbType.Int32)
        _FieldDbTypes.Add("piex_nullvalue", DbType.String)
        _FieldDbTypes.Add("piex_allowdeleted", DbType.Boolean)
        _FieldDbTypes.Add("piex_trimoption", DbType.Int32)
        _FieldDbTypes.Add("piex_readonly", DbType.Boolean)
        _FieldDbTypes.Add("piex_createdescriptor", DbType.Boolean)
        _FieldDbTypes.Add("piex_securitykey", DbType.String)
        _FieldDbTypes.Add("piex_FieldDescription", DbType.String)
        _FieldDbTypes.Add("piex_FieldPropertyName", DbType.String)
        _FieldDbTypes.Add("piex_Version", DbType.Int32)

        'Instantiate the FieldEnums object.
        _FieldEnums = New BusinessLayerFieldEnumDictionary(17)
        _FieldEnums.Add("piex_pk", DTEproject_item_exceptionsBOFieldNames.piex_pk)
        _FieldEnums.Add("piex_pitem_pk", DTEproject_item_exceptionsBOFieldNames.piex_pitem_pk)
        _FieldEnums.Add("piex_fieldname", DTEproject_item_exceptionsBOFieldNames.piex_fieldname)
        _FieldEnums.Add("piex_datatype", DTEproject_item_exceptionsBOFieldNames.piex_datatype)
        _FieldEnums.Add("piex_customcode", DTEproject_item_exceptionsBOFieldNames.piex_customcode)
        _FieldEnums.Add("piex_serialized", DTEproject_item_exceptionsBOFieldNames.piex_serialized)
        _FieldEnums.Add("piex_allownulls", DTEproject_item_exceptionsBOFieldNames.piex_allownulls)
        _FieldEnums.Add("piex_nullvalue", DTEproject_item_exceptionsBOFieldNames.piex_nullvalue)
        _FieldEnums.Add("piex_allowdeleted", DTEproject_item_exceptionsBOFieldNames.piex_allowdeleted)
        _FieldEnums.Add("piex_trimoption", DTEproject_item_exceptionsBOFieldNames.piex_trimoption)
        _FieldEnums.Add("piex_readonly", DTEproject_item_exceptionsBOFieldNames.piex_readonly)
        _FieldEnums.Add("piex_createdescriptor", DTEproject_item_exceptionsBOFieldNames.piex_createdescriptor)
        _FieldEnums.Add("piex_securitykey", DTEproject_item_exceptionsBOFieldNames.piex_securitykey)
        _FieldEnums.Add("piex_FieldDescription", DTEproject_item_exceptionsBOFieldNames.piex_FieldDescription)
        _FieldEnums.Add("piex_FieldPropertyName", DTEproject_item_exceptionsBOFieldNames.piex_FieldPropertyName)
        _FieldEnums.Add("piex_Version", DTEproject_item_exceptionsBOFieldNames.piex_Version)
        _FieldEnums.Add("CUSTOM_FIELD", DTEproject_item_exceptionsBOFieldNames.CUSTOM_FIELD)

        'Instantiate the FieldLengths object.
        _FieldLengths = New System.Collections.Generic.Dictionary(Of String, Int32)(16)
        _FieldLengths.Add("piex_pk", 4)
        _FieldLengths.Add("piex_pitem_pk", 4)
        _FieldLengths.Add("piex_fieldname", 255)
        _FieldLengths.Add("piex_datatype", 255)
        _FieldLengths.Add("piex_customcode", -1)
        _FieldLengths.Add("piex_serialized", 1)
        _FieldLengths.Add("piex_allownulls", 4)
        _FieldLengths.Add("piex_nullvalue", 500)
        _FieldLengths.Add("piex_allowdeleted", 1)
        _FieldLengths.Add("piex_trimoption", 4)
        _FieldLengths.Add("piex_readonly", 1)
        _FieldLengths.Add("piex_createdescriptor", 1)
        _FieldLengths.Add("piex_securitykey", 500)
        _FieldLengths.Add("piex_FieldDescription", -1)
        _FieldLengths.Add("piex_FieldPropertyName", 512)
        _FieldLengths.Add("piex_Version", 4)

        'Instantiate the FieldNativeDbTypes object.
        _FieldNativeDbTypes = New System.Collections.Generic.Dictionary(Of String, Int32)(16)
        _FieldNativeDbTypes.Add("piex_pk", 8)
        _FieldNativeDbTypes.Add("piex_pitem_pk", 8)
        _FieldNativeDbTypes.Add("piex_fieldname", 12)
        _FieldNativeDbTypes.Add("piex_datatype", 12)
        _FieldNativeDbTypes.Add("piex_customcode", 12)
        _FieldNativeDbTypes.Add("piex_serialized", 2)
        _FieldNativeDbTypes.Add("piex_allownulls", 8)
        _FieldNativeDbTypes.Add("piex_nullvalue", 12)
        _FieldNativeDbTypes.Add("piex_allowdeleted", 2)
        _FieldNativeDbTypes.Add("piex_trimoption", 8)
        _FieldNativeDbTypes.Add("piex_readonly", 2)
        _FieldNativeDbTypes.Add("piex_createdescriptor", 2)
        _FieldNativeDbTypes.Add("piex_securitykey", 12)
        _FieldNativeDbTypes.Add("piex_FieldDescription", 12)
        _FieldNativeDbTypes.Add("piex_FieldPropertyName", 12)
        _FieldNativeDbTypes.Add("piex_Version", 8)

        'Instantiate the FieldPermissionKeys object.
        _FieldPermissionKeys = New System.Collections.Generic.Dictionary(Of String, String)(16)

    End Sub

#End Region

#Region "Properties - Required BusinessLayer Methods"

    Public Overrides Function GetFieldEnumType() As System.Type

        Return GetType(DTEproject_item_exceptionsBOFieldNames)

    End Function

    Protected Overrides Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As VelmeNex.StrataFrame.Security.PermissionInfo) As CheckFieldSecurityEventArgsBase

        Return New CheckFieldSecurityEventArgs(Of DTEproject_item_exceptionsBOFieldNames)(Field, CustomField, PermissionKey, Perm)

    End Function

    Protected Overrides Sub OnCheckFieldSecurity(ByVal e As CheckFieldSecurityEventArgsBase)

        RaiseEvent CheckFieldSecurity(Me, CType(e, CheckFieldSecurityEventArgs(Of DTEproject_item_exceptionsBOFieldNames)))

    End Sub

    Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Get

            'If the descriptors have been evaluated, return True.
            'Otherwise, set the value that will be returned next time
            '  this property is requested to True and return False.
            If _AreCustomDescriptorsEvaluated Then Return True

            _AreCustomDescriptorsEvaluated = True
            Return False

        End Get
    End Property
    Private Shared _AreCustomDescriptorsEvaluated As Boolean = False

    Protected Overrides ReadOnly Property PropertyDescriptors() As PropertyDescriptorDictionary
        Get

            Return _PropertyDescriptors

        End Get
    End Property
    Private Shared _PropertyDescriptors As PropertyDescriptorDictionary

#End Region

#Region "FieldDescriptor Class"

    Private Class FieldDescriptor
        Inherits FieldPropertyDescriptor(Of DTEproject_item_exceptionsBOFieldNames)

        Private Shared _ComponentType As Type = GetType(DTEproject_item_exceptionsBO)


        Public Sub New(ByVal [field] As DTEproject_item_exceptionsBOFieldNames, ByVal fieldType As Type)

            MyBase.New([field], fieldType)

        End Sub


        Public Overrides Function GetValue(ByVal component As Object) As Object

            Select Case Field

                Case DTEproject_item_exceptionsBOFieldNames.piex_pk

                    Return CType(component, DTEproject_item_exceptionsBO).piex_pk

                Case DTEproject_item_exceptionsBOFieldNames.piex_pitem_pk

                    Return CType(component, DTEproject_item_exceptionsBO).piex_pitem_pk

                Case DTEproject_item_exceptionsBOFieldNames.piex_fieldname

                    Return CType(component, DTEproject_item_exceptionsBO).piex_fieldname

                Case DTEproject_item_exceptionsBOFieldNames.piex_datatype

                    Return CType(component, DTEproject_item_exceptionsBO).piex_datatype

                Case DTEproject_item_exceptionsBOFieldNames.piex_customcode

                    Return CType(component, DTEproject_item_exceptionsBO).piex_customcode

                Case DTEproject_item_exceptionsBOFieldNames.piex_serialized

                    Return CType(component, DTEproject_item_exceptionsBO).piex_serialized

                Case DTEproject_item_exceptionsBOFieldNames.piex_allownulls

                    Return CType(component, DTEproject_item_exceptionsBO).piex_allownulls

                Case DTEproject_item_exceptionsBOFieldNames.piex_nullvalue

                    Return CType(component, DTEproject_item_exceptionsBO).piex_nullvalue

                Case DTEproject_item_exceptionsBOFieldNames.piex_allowdeleted

                    Return CType(component, DTEproject_item_exceptionsBO).piex_allowdeleted

                Case DTEproject_item_exceptionsBOFieldNames.piex_trimoption

                    Return CType(component, DTEproject_item_exceptionsBO).piex_trimoption

                Case DTEproject_item_exceptionsBOFieldNames.piex_readonly

                    Return CType(component, DTEproject_item_exceptionsBO).piex_readonly

                Case DTEproject_item_exceptionsBOFieldNames.piex_createdescriptor

                    Return CType(component, DTEproject_item_exceptionsBO).piex_createdescriptor

                Case DTEproject_item_exceptionsBOFieldNames.piex_securitykey

                    Return CType(component, DTEproject_item_exceptionsBO).piex_securitykey

                Case DTEproject_item_exceptionsBOFieldNames.piex_FieldDescription

                    Return CType(component, DTEproject_item_exceptionsBO).piex_FieldDescription

                Case DTEproject_item_exceptionsBOFieldNames.piex_FieldPropertyName

                    Return CType(component, DTEproject_item_exceptionsBO).piex_FieldPropertyName

                Case DTEproject_item_exceptionsBOFieldNames.piex_Version

                    Return CType(component, DTEproject_item_exceptionsBO).piex_Version

                Case Else

                    Throw New BusinessLayerException("Field not supported.")

            End Select

        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)

            Select Case Field

                Case DTEproject_item_exceptionsBOFieldNames.piex_pk

                    CType(component, DTEproject_item_exceptionsBO).piex_pk = CType(value, Integer)

                Case DTEproject_item_exceptionsBOFieldNames.piex_pitem_pk

                    CType(component, DTEproject_item_exceptionsBO).piex_pitem_pk = CType(value, Integer)

                Case DTEproject_item_exceptionsBOFieldNames.piex_fieldname

                    CType(component, DTEproject_item_exceptionsBO).piex_fieldname = CType(value, String)

                Case DTEproject_item_exceptionsBOFieldNames.piex_datatype

                    CType(component, DTEproject_item_exceptionsBO).piex_datatype = CType(value, String)

                Case DTEproject_item_exceptionsBOFieldNames.piex_customcode

                    CType(component, DTEproject_item_exceptionsBO).piex_customcode = CType(value, String)

                Case DTEproject_item_exceptionsBOFieldNames.piex_serialized

                    CType(component, DTEproject_item_exceptionsBO).piex_serialized = CType(value, Boolean)

                Case DTEproject_item_exceptionsBOFieldNames.piex_allownulls

                    CType(component, DTEproject_item_exceptionsBO).piex_allownulls = CType(value, Integer)

                Case DTEproject_item_exceptionsBOFieldNames.piex_nullvalue

                    CType(component, DTEproject_item_exceptionsBO).piex_nullvalue = CType(value, String)

                Case DTEproject_item_exceptionsBOFieldNames.piex_allowdeleted

                    CType(component, DTEproject_item_exceptionsBO).piex_allowdeleted = CType(value, Boolean)

                Case DTEproject_item_exceptionsBOFieldNames.piex_trimoption

                    CType(component, DTEproject_item_exceptionsBO).piex_trimoption = CType(value, Integer)

                Case DTEproject_item_exceptionsBOFieldNames.piex_readonly

                    CType(component, DTEproject_item_exceptionsBO).piex_readonly = CType(value, Boolean)

                Case DTEproject_item_exceptionsBOFieldNames.piex_createdescriptor

                    CType(component, DTEproject_item_exceptionsBO).piex_createdescriptor = CType(value, Boolean)

                Case DTEproject_item_exceptionsBOFieldNames.piex_securitykey

                    CType(component, DTEproject_item_exceptionsBO).piex_securitykey = CType(value, String)

                Case DTEproject_item_exceptionsBOFieldNames.piex_FieldDescription

                    CType(component, DTEproject_item_exceptionsBO).piex_FieldDescription = CType(value, String)

                Case DTEproject_item_exceptionsBOFieldNames.piex_FieldPropertyName

                    CType(component, DTEproject_item_exceptionsBO).piex_FieldPropertyName = CType(value, String)

                Case DTEproject_item_exceptionsBOFieldNames.piex_Version

                    CType(component, DTEproject_item_exceptionsBO).piex_Version = CType(value, Integer)

                Case Else

                    Throw New BusinessLayerException("Field not supported.")

            End Select

        End Sub

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get

                Return _ComponentType

            End Get
        End Property

    End Class

#End Region

#Region "Properties Wrapping CurrentRow Fields"

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Primary Key")> _
    Public Property piex_pk() As Integer
        Get

            Return CType(CurrentRow("piex_pk"), Integer)

        End Get
        Set(ByVal Value As Integer)

            CurrentRow("piex_pk") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Foreign Key")> _
    Public Property piex_pitem_pk() As Integer
        Get

            Return CType(CurrentRow("piex_pitem_pk"), Integer)

        End Get
        Set(ByVal Value As Integer)

            CurrentRow("piex_pitem_pk") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Field Name")> _
    Public Property piex_fieldname() As String
        Get

            Return CType(CurrentRow("piex_fieldname"), String)

        End Get
        Set(ByVal Value As String)

            CurrentRow("piex_fieldname") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Data Type")> _
    Public Property piex_datatype() As String
        Get

            Return CType(CurrentRow("piex_datatype"), String)

        End Get
        Set(ByVal Value As String)

            CurrentRow("piex_datatype") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Custom Code")> _
    Public Property piex_customcode() As String
        Get

            Return CType(CurrentRow("piex_customcode"), String)

        End Get
        Set(ByVal Value As String)

            CurrentRow("piex_customcode") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Serialized")> _
    Public Property piex_serialized() As Boolean
        Get

            Return CType(CurrentRow("piex_serialized"), Boolean)

        End Get
        Set(ByVal Value As Boolean)

            CurrentRow("piex_serialized") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Determines whether NULL values are allowed in the field and how they are handled")> _
    Public Property piex_allownulls() As Integer
        Get

            Return CType(CurrentRow("piex_allownulls"), Integer)

        End Get
        Set(ByVal Value As Integer)

            CurrentRow("piex_allownulls") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("The value that will replace NULL in a field")> _
    Public Property piex_nullvalue() As String
        Get

            Return CType(CurrentRow("piex_nullvalue"), String)

        End Get
        Set(ByVal Value As String)

            CurrentRow("piex_nullvalue") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Determines whether deleted rows are supported")> _
    Public Property piex_allowdeleted() As Boolean
        Get

            Return CType(CurrentRow("piex_allowdeleted"), Boolean)

        End Get
        Set(ByVal Value As Boolean)

            CurrentRow("piex_allowdeleted") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Determines how string values are trimmed")> _
    Public Property piex_trimoption() As Integer
        Get

            Return CType(CurrentRow("piex_trimoption"), Integer)

        End Get
        Set(ByVal Value As Integer)

            CurrentRow("piex_trimoption") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Determines whether the property is read-only")> _
    Public Property piex_readonly() As Boolean
        Get

            Return CType(CurrentRow("piex_readonly"), Boolean)

        End Get
        Set(ByVal Value As Boolean)

            CurrentRow("piex_readonly") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Create a property descriptor")> _
    Public Property piex_createdescriptor() As Boolean
        Get

            Return CType(CurrentRow("piex_createdescriptor"), Boolean)

        End Get
        Set(ByVal Value As Boolean)

            CurrentRow("piex_createdescriptor") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Permission/Security key for this field")> _
    Public Property piex_securitykey() As String
        Get

            Return CType(CurrentRow("piex_securitykey"), String)

        End Get
        Set(ByVal Value As String)

            CurrentRow("piex_securitykey") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Field description override")> _
    Public Property piex_FieldDescription() As String
        Get

            Return CType(CurrentRow("piex_FieldDescription"), String)

        End Get
        Set(ByVal Value As String)

            CurrentRow("piex_FieldDescription") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Field name override")> _
    Public Property piex_FieldPropertyName() As String
        Get

            Return CType(CurrentRow("piex_FieldPropertyName"), String)

        End Get
        Set(ByVal Value As String)

            CurrentRow("piex_FieldPropertyName") = Value

        End Set
    End Property

    <Browsable(False)> _
    <BusinessFieldDisplayInEditor()> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Description("Row version column")> _
    Public Property piex_Version() As Integer
        Get

            Return CType(CurrentRow("piex_Version"), Integer)

        End Get
        Set(ByVal Value As Integer)

            CurrentRow("piex_Version") = Value

        End Set
    End Property

#End Region

End Class

End Namespace
