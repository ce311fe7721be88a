' Holds the settings that a partial class code generator reads while it produces a business
' object's generated class. These cover the target database, table and schema, the class and
' namespace names, and the output language. They also cover which field event kinds to emit, a
' native database type, the field list and any existing code. Every property is a plain get/set
' over its backing field with no validation, except PrimaryKeyField, which is computed from the
' field collection on each read. The generator keeps a reference to one instance and reads these
' values while it builds, so they should be filled in before generation starts.
Imports System.Management
Imports VelmeNex.StrataFrame.AddIns

Namespace Business.Builders

  Public Class PartialClassBuildParameters


    Public Sub New()


    End Sub

    Private _Database As String
    Private _TableName As String
    Private _TableSchema As String
    ''' <summary>
    ''' Source for PrimaryKeyField, so it must be assigned before that property is read, because the
    ''' getter calls into it without a Nothing check.
    ''' </summary>
    Private _Fields As PartialClassBuilderFieldInfoCollection
    Private _ClassName As String
    Private _Namespace As String
    ''' <summary>
    ''' The generator searches this existing code for a component region it can carry over, and it
    ''' calls IndexOf on it, so it must not be Nothing.
    ''' </summary>
    Private _InitialCode As String
    Private _Language As CodeLanguage
    Private _ChangedEvents As FieldEventsOptions
    Private _ChangingEvents As FieldEventsOptions
    Private _AccessingEvents As FieldEventsOptions
    Private _NativeDbType As Type




    Public Property NativeDbType() As Type
      Get
        Return _NativeDbType
      End Get
      Set(ByVal Value As Type)
        _NativeDbType = Value
      End Set
    End Property


    Public Property ChangedEvents() As FieldEventsOptions
      Get
        Return _ChangedEvents
      End Get
      Set(ByVal Value As FieldEventsOptions)
        _ChangedEvents = Value
      End Set
    End Property


    Public Property ChangingEvents() As FieldEventsOptions
      Get
        Return _ChangingEvents
      End Get
      Set(ByVal Value As FieldEventsOptions)
        _ChangingEvents = Value
      End Set
    End Property

    Public Property AccessingEvents() As FieldEventsOptions
      Get
        Return _AccessingEvents
      End Get
      Set(ByVal Value As FieldEventsOptions)
        _AccessingEvents = Value
      End Set
    End Property

    Public Property Database() As String
      Get
        Return _Database
      End Get
      Set(ByVal Value As String)
        _Database = Value
      End Set
    End Property

    ''' <summary>
    ''' Delegates to the collection, which returns the name of the first field flagged as primary
    ''' key, or Nothing when no field is flagged.
    ''' </summary>
    Public ReadOnly Property PrimaryKeyField() As String
      Get
        Return _Fields.PrimaryKeyField
      End Get
    End Property

    Public Property TableName() As String
      Get
        Return _TableName
      End Get
      Set(ByVal Value As String)
        _TableName = Value
      End Set
    End Property

    Public Property TableSchema() As String
      Get
        Return _TableSchema
      End Get
      Set(ByVal Value As String)
        _TableSchema = Value
      End Set
    End Property

    Public Property ClassName() As String
      Get
        Return _ClassName
      End Get
      Set(ByVal Value As String)
        _ClassName = Value
      End Set
    End Property

    ''' <summary>
    ''' The generator reads this value's Length, so it should not be Nothing.
    ''' </summary>
    Public Property NamespaceName() As String
      Get
        Return _Namespace
      End Get
      Set(ByVal Value As String)
        _Namespace = Value
      End Set
    End Property

    Public Property Fields() As PartialClassBuilderFieldInfoCollection
      Get
        Return _Fields
      End Get
      Set(ByVal Value As PartialClassBuilderFieldInfoCollection)
        _Fields = Value
      End Set
    End Property

    Public Property InitialCode() As String
      Get
        Return _InitialCode
      End Get
      Set(ByVal Value As String)
        _InitialCode = Value
      End Set
    End Property

    Public Property Language() As CodeLanguage
      Get
        Return _Language
      End Get
      Set(ByVal Value As CodeLanguage)
        _Language = Value
      End Set
    End Property
  End Class
End Namespace
