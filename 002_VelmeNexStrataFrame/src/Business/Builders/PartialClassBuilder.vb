' Wraps rows of a field-definition DataTable as typed field descriptions and collects them for the
' partial class generator. Each PartialClassBuilderFieldInfo reads its values straight from the
' DataRow it was given, by fixed column names. The row must therefore carry those columns, and
' changes to the row show up immediately. Most getters go through three helpers that turn DBNull
' into an empty string, False or 0, and derived flags such as IsCustomType and HasCustomizations
' are built on those defaults. The collection holds the wrappers in insertion order and can locate
' the primary-key field among them.
Imports System.Management
Imports System.CodeDom
Imports System.CodeDom.Compiler

Imports VelmeNex.StrataFrame.Business.Builders
Imports VelmeNex.StrataFrame.AddIns


Namespace Business.Builders

#Region " PartialClassBuilderFieldInfo "

  Public Class PartialClassBuilderFieldInfo


#Region " Field Info Shadows "

    ''' <summary>
    ''' The single backing row. Every property reads it on each access and IsPrimaryKey also writes
    ''' to it, so the wrapper shares the row with whoever supplied it.
    ''' </summary>
    Private _Data As DataRow

    Public ReadOnly Property Name() As String
      Get
        Return ReturnString("fld_name")
      End Get
    End Property


    Public ReadOnly Property Description() As String
      Get
        Return ReturnString("fld_desc")
      End Get
    End Property

    Public ReadOnly Property DotNetDataType() As String
      Get
        Return ReturnString("fld_dotnettype")
      End Get
    End Property

    ''' <summary>
    ''' Picks the custom type name when one is set. For example, fld_customtype = "MyEnum" with
    ''' fld_dotnettype = "System.Int32" yields "MyEnum", while a null or empty custom type falls
    ''' back to "System.Int32".
    ''' </summary>
    Public ReadOnly Property DataType() As String
      Get
        If Me.IsCustomType Then
          Return CustomDataType
        Else
          Return DotNetDataType
        End If
      End Get
    End Property

    Public ReadOnly Property IsCustomType() As Boolean
      Get
        ' Null and empty both count as no custom type, since ReturnString maps DBNull to an empty
        ' string.
        Return ReturnString("fld_customtype").Length > 0
      End Get
    End Property

    Public ReadOnly Property IsCustomDescription() As Boolean
      Get
        Return ReturnBoolean("fld_IsCustomDescription")
      End Get
    End Property


    Public ReadOnly Property CustomDataType() As String
      Get
        Return ReturnString("fld_customtype")
      End Get
    End Property

    Public ReadOnly Property CustomCode() As String
      Get
        Return ReturnString("fld_customcode")
      End Get
    End Property

    Public ReadOnly Property IsSerialized() As Boolean
      Get
        Return ReturnBoolean("fld_serialized")
      End Get
    End Property

    Public ReadOnly Property IsCustomCode() As Boolean
      Get
        Return ReturnString("fld_customcode").Length > 0
      End Get
    End Property


    Public ReadOnly Property Comment() As String
      Get
        Return ReturnString("fld_comment")
      End Get
    End Property

    Public ReadOnly Property Rank() As Integer
      Get
        ' Converted directly from the row, without the DBNull fallback the helpers give, so a null
        ' rank makes the conversion fail.
        Return CInt(_Data("fld_rank"))
      End Get
    End Property


    Public Property IsPrimaryKey() As Boolean
      Get
        Return ReturnBoolean("fld_primarykey")
      End Get
      Set(ByVal Value As Boolean)
        _Data("fld_primarykey") = Value
      End Set
    End Property

    Public ReadOnly Property DbType() As DbType
      Get
        ' Stored as an integer code and cast to System.Data.DbType. Like Rank, it has no DBNull
        ' fallback.
        Return CType(CInt(_Data("fld_type")), DbType)
      End Get
    End Property

    Public ReadOnly Property FieldLength() As Integer
      Get
        Return ReturnInteger("fld_size")
      End Get
    End Property

    Public ReadOnly Property NativeDbType() As Integer
      Get
        Return ReturnInteger("fld_nativedbtype")
      End Get
    End Property

    Public ReadOnly Property AllowNullType() As AllowNullTypeOptions
      Get
        Return CType(ReturnInteger("fld_allownulls"), AllowNullTypeOptions)
      End Get
    End Property

    Public ReadOnly Property AllowDeleted() As Boolean
      Get
        Return ReturnBoolean("fld_allowdeleted")
      End Get
    End Property


    Public ReadOnly Property NullReplacementValue() As String
      Get
        Return ReturnString("fld_nullvalue")
      End Get
    End Property


    Public ReadOnly Property TrimType() As PropertyTrimOptions
      Get
        Return CType(ReturnInteger("fld_trimtype"), PropertyTrimOptions)
      End Get
    End Property

    Public ReadOnly Property HasCustomizations() As Boolean
      Get
        ' True when any setting departs from its default: a custom type or code, allowed deleted,
        ' a null mode other than DoNotAllowNulls, serialization, trimming, read-only, a security
        ' key or a custom description. OrElse stops at the first true term.
        Return IsCustomType OrElse _
        IsCustomCode OrElse _
        AllowDeleted OrElse _
        AllowNullType <> AllowNullTypeOptions.DoNotAllowNulls OrElse _
        IsSerialized OrElse _
        TrimType <> PropertyTrimOptions.None OrElse _
        IsReadOnly OrElse _
        IsSecurityKeyDefined OrElse _
        IsCustomDescription
      End Get
    End Property


    Public ReadOnly Property IsReadOnly() As Boolean
      Get
        Return ReturnBoolean("fld_readonly")
      End Get
    End Property


    Public ReadOnly Property CreateDescriptor() As Boolean
      Get
        Return ReturnBoolean("fld_createdescriptor")
      End Get
    End Property


    Public ReadOnly Property SecurityKey() As String
      Get
        Return ReturnString("fld_securitykey")
      End Get
    End Property

    Public ReadOnly Property IsSecurityKeyDefined() As Boolean
      Get
        Return ReturnString("fld_securitykey").Length > 0
      End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns an empty string for DBNull so callers can test Length without a Nothing check.
    ''' </summary>
    Private Function ReturnString(ByVal FieldName As String) As String
      If _Data.IsNull(FieldName) = False Then
        Return CType(_Data(FieldName), String)
      Else
        Return ""
      End If
    End Function

    Private Function ReturnBoolean(ByVal FieldName As String) As Boolean
      If _Data.IsNull(FieldName) = False Then
        Return CType(_Data(FieldName), Boolean)
      Else
        Return False
      End If
    End Function

    ''' <summary>
    ''' DBNull reads as 0, which the enum-typed properties then cast to their enum types.
    ''' </summary>
    Private Function ReturnInteger(ByVal FieldName As String) As Integer
      If _Data.IsNull(FieldName) = False Then
        Return CType(_Data(FieldName), Integer)
      Else
        Return 0
      End If

    End Function

#End Region

#Region " Constructors "

    Public Sub New(ByVal FieldInfo As DataRow)
      Me._Data = FieldInfo
    End Sub

#End Region

  End Class

#End Region


  Public Class PartialClassBuilderFieldInfoCollection
    Inherits CollectionBase

#Region " Methods "

    Public Sub Add(ByVal Info As PartialClassBuilderFieldInfo)
      InnerList.Add(Info)
    End Sub

    Public Sub Add(ByVal Info As DataRow)
      ' Wraps the given row itself, so later edits to the row are seen through the wrapper.
      InnerList.Add(New PartialClassBuilderFieldInfo(Info))
    End Sub

    Public Sub Remove(ByVal Info As PartialClassBuilderFieldInfo)
      InnerList.Remove(Info)
    End Sub

#End Region

#Region " Properties "

    Default Public Property Item(ByVal Index As Integer) As PartialClassBuilderFieldInfo
      Get
        Return CType(InnerList.Item(Index), PartialClassBuilderFieldInfo)
      End Get
      Set(ByVal Value As PartialClassBuilderFieldInfo)
        InnerList.Item(Index) = Value
      End Set
    End Property

    ''' <summary>
    ''' Scans in insertion order and returns the name of the first field whose fld_primarykey is
    ''' true, so when several fields are flagged only the first is reported. Returns Nothing when no
    ''' field is flagged.
    ''' </summary>
    Public ReadOnly Property PrimaryKeyField() As String
      Get
        Dim FieldInfo As PartialClassBuilderFieldInfo
        For Each FieldInfo In InnerList
          If FieldInfo.IsPrimaryKey Then
            Return FieldInfo.Name
          End If
        Next
        Return Nothing
      End Get
    End Property

#End Region


  End Class

End Namespace
