' Maps rows of the dbo.DTEproject_items table into a StrataFrame business object, each row an item
' that belongs to a project row in DTEprojectsBO through pitem_proj_pk. Typed properties read and
' write CurrentRow and raise a per-field changed event when a value differs, and a nested
' descriptor class routes data binding through those same properties. A shared constructor builds
' the field list and the type, length and enum maps once for all instances, and they must stay in
' step with the field enum, AllFieldNames and CreateTableSchema. Query helpers load items by
' project or by excluded class names and read connection strings and profiler meta-data, while a
' rule handler validates names, uniqueness, structure source and file pattern.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports VelmeNex.StrataFrame.Data
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.UI.Windows.Forms

' ReSharper disable CheckNamespace
Namespace AddIns

''' <summary>
'''   Represents the composition class for a Plug-in.  This class contains all code that ensures that the 
'''   data can be updated or provided to a caller through a well-defined interface supported by
'''   <see cref="BusinessLayer" />.
''' </summary>
Public Class DTEproject_itemsBO
  Inherits BusinessLayer

#Region " Class Constants "

  ''' <summary>
  ''' Single-element key list that PrimaryKeyFields returns as is; because it is shared and an array
  ''' is a reference type, a caller that writes into the returned array changes the key list seen by
  ''' every instance.
  ''' </summary>
  Private Shared ReadOnly _PrimaryKeyFields() As String = {"pitem_pk"}

  ''' <summary>
  ''' Provides a list of all fields allowed in Custom Field Security options.  
  ''' </summary>
  ''' <remarks>
  ''' This is an enum instead of a const value so that it can be used in the typeof function when setting up 
  ''' permission keys.
  ''' </remarks>
  Public Enum DTEproject_itemsBOFieldNames
    ''' <summary>
    ''' Members follow the same order as the columns in AllFieldNames, _AllFieldsList and
    ''' CreateTableSchema; FieldDescriptor switches on these values, so a new column needs a member
    ''' here, an entry in each shared map and a case in GetValue and SetValue.
    ''' </summary>
    pitem_pk
    pitem_proj_pk
    pitem_filename
    pitem_classname
    pitem_tablename
    pitem_tableschema
    pitem_database
    pitem_namespace
    pitem_structuretype
    pitem_mdtablepk
    pitem_sfdatabase
    pitem_sftable
    ''' <summary>
    ''' This field and the next two are kept in Int32 columns but exposed as FieldEventsOptions; the
    ''' getters and FieldDescriptor.SetValue convert through Integer.
    ''' </summary>
    pitem_changedevents
    pitem_changingevents
    pitem_accessingevents
    pitem_connstringoverride
    pitem_overridepk
    pitem_primarykeydefinition
    ''' <summary>
    ''' Named as the row-version column in InitializeComponent, where updates use optimistic
    ''' row-version concurrency.
    ''' </summary>
    pitem_Version
    ' Add any virtual field names here.
    CUSTOM_FIELD
  End Enum

  ''' <summary>
  '''   Provides custom security events.
  ''' </summary>
  ''' <remarks>
  '''   This property must be unique if multiple UI Model classes inherit from 
  '''   the same Base class.
  ''' </remarks>
  Public Event CheckFieldSecurity(ByVal sender As Object, ByVal e As CheckFieldSecurityEventArgs(Of DTEproject_itemsBOFieldNames))

#End Region

  ''' <summary>
  ''' Passes straight through to the base; the attributes hide the list from the property grid and
  ''' stop the designer from serializing it, so the six required fields come from
  ''' InitializeComponent rather than from designer-written code.
  ''' </summary>
  <Browsable(False)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Overrides Property RequiredFields() As VelmeNex.StrataFrame.Business.RequiredFieldsCollection
    Get
      Return MyBase.RequiredFields
    End Get
    Set(ByVal Value As VelmeNex.StrataFrame.Business.RequiredFieldsCollection)
      MyBase.RequiredFields = Value
    End Set
  End Property

  ''' <summary>
  ''' Same pass-through as RequiredFields: the link to DTEprojectsBO, built in InitializeComponent
  ''' with pitem_proj_pk as foreign key and proj_pk as parent key, is neither shown in the property
  ''' grid nor written out by the designer.
  ''' </summary>
  <Browsable(False)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Overrides Property ParentRelationship() As IBusinessParentRelationship
    Get
      Return MyBase.ParentRelationship
    End Get
    Set(ByVal Value As IBusinessParentRelationship)
      MyBase.ParentRelationship = value
    End Set
  End Property

#Region "  Windows Form Designer generated code  "

  ''' <SUMMARY>
  '''   Creates a new instance of the DTEprojects_items class.
  ''' </SUMMARY>
  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New(ByVal Container As System.ComponentModel.IContainer)
    ' Adding the instance to the container lets the container dispose it along with its other
    ' components; Container must not be Nothing because Add is called on it directly.
    MyBase.New()

    ' Required for Windows.Forms Class Composition Designer support
    Container.Add(Me)

    InitializeComponent()

  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    ' Used when the object is created in code rather than on a designer surface; it skips
    ' container registration, so the caller is responsible for disposing it.
    MyBase.New()

    InitializeComponent()
  End Sub

  ''' <summary>
  ''' Clean up any resources being used.
  ''' </summary>
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' components is disposed only on an explicit Dispose and only when it holds a container; the
    ' base is disposed in every case so its own resources are released.
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  ''' <SUMMARY>
  '''   Required by the Windows Form Designer
  ''' </SUMMARY>
  Private components As System.ComponentModel.IContainer
  ''' <SUMMARY>
  '''   Required method for Designer support - do not modify
  '''   the contents of this method in the code editor.
  ''' </SUMMARY>
  <System.Diagnostics.DebuggerNonUserCode()> _
  Private Sub InitializeComponent()
    Dim Item1 As VelmeNex.StrataFrame.Business.BusinessParentRelationship = New BusinessParentRelationship
    Dim Item2 As VelmeNex.StrataFrame.Business.RequiredField = New RequiredField()
    Dim Item3 As VelmeNex.StrataFrame.Business.RequiredField = New RequiredField()
    Dim Item4 As VelmeNex.StrataFrame.Business.RequiredField = New RequiredField()
    Dim Item5 As VelmeNex.StrataFrame.Business.RequiredField = New RequiredField()
    Dim Item6 As VelmeNex.StrataFrame.Business.RequiredField = New RequiredField()
    Dim Item7 As VelmeNex.StrataFrame.Business.RequiredField = New RequiredField()

    DeleteUsingStoredProcedure = True
    FieldsToExcludeFromInsert = New String() {}
    FieldsToExcludeFromUpdate = New String() {}
    InsertUsingStoredProcedure = True

    Item1.ForeignKeyField = New String() {"pitem_proj_pk"}
    Item1.ParentBusinessObjectType = "VelmeNex.StrataFrame.AddIns.DTEprojectsBO"
    Item1.ParentPrimaryKeyField = New String() {"proj_pk"}
    MyBase.ParentRelationship = Item1

    Item2.FieldName = "pitem_proj_pk"
    Item2.FieldType = System.Data.SqlDbType.Int
    Item3.FieldName = "pitem_filename"
    Item3.FieldType = System.Data.SqlDbType.Text
    Item4.FieldName = "pitem_classname"
    Item4.FieldType = System.Data.SqlDbType.Text
    Item5.FieldName = "pitem_tablename"
    Item5.FieldType = System.Data.SqlDbType.Text
    Item6.FieldName = "pitem_tableschema"
    Item6.FieldType = System.Data.SqlDbType.Text
    Item7.FieldName = "pitem_database"
    Item7.FieldType = System.Data.SqlDbType.Text
    RequiredFields.AddRange(New VelmeNex.StrataFrame.Business.RequiredField() {Item2, Item3, Item4, Item5, Item6, Item7})

    RowVersionOrTimestampColumn = "pitem_Version"
    UpdateConcurrencyType = VelmeNex.StrataFrame.Data.ConcurrencyTypeOptions.OptimisticRowVersion
    UpdateUsingStoredProcedure = True
  End Sub

#End Region

#Region "  Properties  "

  ''' <summary>
  ''' Bracketed, comma-separated list of all 19 columns in enum order; it is one literal, so a new
  ''' column must be added here by hand alongside the enum, the shared maps and CreateTableSchema.
  ''' </summary>
  Protected Overrides ReadOnly Property AllFieldNames As String
    Get
      Return "[pitem_pk],[pitem_proj_pk],[pitem_filename],[pitem_classname],[pitem_tablename],[pitem_tableschema]," & _
      "[pitem_database],[pitem_namespace],[pitem_structuretype],[pitem_mdtablepk],[pitem_sfdatabase]," & _
      "[pitem_sftable],[pitem_changedevents],[pitem_changingevents],[pitem_accessingevents]," & _
      "[pitem_connstringoverride],[pitem_overridepk],[pitem_primarykeydefinition],[pitem_Version]"
    End Get
  End Property

#End Region

#Region "  Methods  "

#Region " Strongly-Typed Broken Rule Methods "

  ''' <summary>
  ''' Adds a broken rule, specifying the fields using the enum fields in the BO.
  ''' </summary>
  ''' <param name="Field"></param>
  ''' <param name="ErrorMessage"></param>
  ''' <remarks></remarks>
  Protected Sub AddBrokenRule(ByVal Field As DTEproject_itemsBOFieldNames, _
                              ByVal ErrorMessage As String)
    ' The cast to System.Enum selects the base overload that takes an enum field, so callers get
    ' compile-time checking of the field name while the base receives the general form.
    MyBase.AddBrokenRule(CType(Field, System.Enum), ErrorMessage)
  End Sub

  ''' <summary>
  ''' Adds a broken rule, specifying the fields as strings
  ''' </summary>
  ''' <param name="FieldName"></param>
  ''' <param name="ErrorMessage"></param>
  ''' <remarks></remarks>
  Protected Sub AddBrokenRule(ByVal FieldName As String, _
                              ByVal ErrorMessage As String)
    ' String form for fields named by text, as CheckRulesOnCurrentRow does for pitem_classname and
    ' pitem_namespace; the name and message are forwarded unchanged.
    MyBase.AddBrokenRule(FieldName, ErrorMessage)
  End Sub

  ''' <summary>
  ''' Adds a broken rule by key, specifying the fields using the enum fields in the BO.
  ''' </summary>
  ''' <param name="Field"></param>
  ''' <param name="ErrorMessageKey"></param>
  ''' <remarks></remarks>
  Protected Sub AddBrokenRuleByKey(ByVal Field As DTEproject_itemsBOFieldNames, _
                                   ByVal ErrorMessageKey As String)
    ' Same enum-to-System.Enum cast as the typed AddBrokenRule, but the message is identified by a
    ' key instead of literal text.
    MyBase.AddBrokenRuleByKey(CType(Field, System.Enum), ErrorMessageKey)
  End Sub

  ''' <summary>
  ''' Adds a broken rule by key, specifying the fields as strings.
  ''' </summary>
  ''' <param name="FieldName"></param>
  ''' <param name="ErrorMessageKey"></param>
  ''' <remarks></remarks>
  Protected Sub AddBrokenRuleByKey(ByVal FieldName As String, _
                                   ByVal ErrorMessageKey As String)
    ' Key-based counterpart of the string AddBrokenRule; both arguments are forwarded to the base
    ' unchanged.
    MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)
  End Sub

#End Region

#Region "   Columns and properties for this BO   "

    ''' <summary>
    ''' This list and the dictionaries below are shared and filled once in the shared constructor;
    ''' each property hands every instance the same object, so altering one alters it for all.
    ''' </summary>
    Private Shared ReadOnly _AllFieldsList As List(Of String)
    Public Overrides ReadOnly Property AllFieldsList() As System.Collections.Generic.List(Of String)
        Get
            Return _AllFieldsList
        End Get
    End Property

    ''' <summary>
    ''' Maps each column name to its System.Data.DbType; the three FieldEventsOptions columns map to
    ''' Int32 because that is the type they are stored as.
    ''' </summary>
    Private Shared ReadOnly _FieldDbTypes As Dictionary(Of String, DbType)
    Public Overrides ReadOnly Property FieldDbTypes() As Dictionary(Of String, DbType)
        Get
            Return _FieldDbTypes
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other maps this one also holds CUSTOM_FIELD, giving it 20 entries against 19
    ''' columns.
    ''' </summary>
    Private Shared ReadOnly _FieldEnums As BusinessLayerFieldEnumDictionary
    Public Overrides ReadOnly Property FieldEnums() As BusinessLayerFieldEnumDictionary
        Get
            Return _FieldEnums
        End Get
    End Property

    ''' <summary>
    ''' Lengths per column as filled in the shared constructor: 4 for every Int32 column, 255 or 500
    ''' for the string columns and 1 for the Boolean.
    ''' </summary>
    Private Shared ReadOnly _FieldLengths As Dictionary(Of String, Integer)
    Public Overrides ReadOnly Property FieldLengths() As Dictionary(Of String, Integer)
        Get
            Return _FieldLengths
        End Get
    End Property

    ''' <summary>
    ''' Integer type codes per column; every column sharing a DbType shares a code here, 8 for the
    ''' Int32 columns, 12 for the String columns and 2 for the Boolean.
    ''' </summary>
    Private Shared ReadOnly _FieldNativeDbTypes As Dictionary(Of String, Integer)
    Public Overrides ReadOnly Property FieldNativeDbTypes() As Dictionary(Of String, Integer)
        Get
            Return _FieldNativeDbTypes
        End Get
    End Property

    ''' <summary>
    ''' Created empty in the shared constructor, so this class assigns no permission key to any
    ''' field.
    ''' </summary>
    Private Shared ReadOnly _FieldPermissionKeys As Dictionary(Of String, String)
    Public Overrides ReadOnly Property FieldPermissionKeys() As Dictionary(Of String, String)
        Get
            Return _FieldPermissionKeys
        End Get
    End Property

  ''' <summary>
  ''' Shared one-shot flag read through AreCustomDescriptorsEvaluated; it starts False and flips to
  ''' True on the first read by any instance.
  ''' </summary>
  Private Shared _AreCustomDescriptorsEvaluated As Boolean = False
  ''' <summary>
  ''' One FieldDescriptor per column keyed by column name; the capacity of 24 is above the 19
  ''' entries the shared constructor adds.
  ''' </summary>
  Private Shared ReadOnly _PropertyDescriptors As New PropertyDescriptorDictionary(24)

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Primary Key"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_pk() As Integer
    Get
      ' Every property reads CurrentRow, so values belong to whichever row the object is
      ' positioned on; moving the position changes what all of them return.
      Return CInt(CurrentRow.Item("pitem_pk"))
    End Get
    Set(ByVal Value As Integer)
      Dim Changed As Boolean = False
      With CurrentRow
        ' The comparison runs before the write so a real change can be told from a reassignment of
        ' the same value; the row is written either way.
        If Not .Item("pitem_pk").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_pk") = Value
      End With
      If Changed Then
        ' Raised only after the new value is stored, so handlers read the updated key from the
        ' row.
        Onpitem_pkChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Foreign Key"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_proj_pk() As Integer
    Get
      ' Foreign key to the parent project's proj_pk; FillItemsForProjects, GetOrphanClasses and
      ' GetCountOfClassName all filter on this column.
      Return CInt(CurrentRow.Item("pitem_proj_pk"))
    End Get
    Set(ByVal Value As Integer)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_proj_pk").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_proj_pk") = Value
      End With
      If Changed Then
        ' Moving an item to another project this way means the next rule check tests class-name
        ' uniqueness within the new project.
        Onpitem_proj_pkChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("File Name"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_filename() As String
    Get
      ' Holds a file name pattern that ValidateFileSettings requires to end in .* with no other
      ' asterisk.
      Return CType(CurrentRow.Item("pitem_filename"), String)
    End Get
    Set(ByVal Value As String)
      Dim Changed As Boolean = False
      With CurrentRow
        ' When the stored value is DBNull, Equals against any string is False, so assigning even
        ' an empty string to a null column counts as a change and raises the event.
        If Not .Item("pitem_filename").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_filename") = Value
      End With
      If Changed Then
        Onpitem_filenameChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Class Name"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_classname() As String
    Get
      ' Must be a valid identifier and unique within its project; both are enforced in
      ' CheckRulesOnCurrentRow, not in this setter.
      Return CType(CurrentRow.Item("pitem_classname"), String)
    End Get
    Set(ByVal Value As String)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_classname").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_classname") = Value
      End With
      If Changed Then
        Onpitem_classnameChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Table Name"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_tablename() As String
    Get
      ' One of the six required fields registered in InitializeComponent, with the project key,
      ' file name, class name, table schema and database.
      Return CType(CurrentRow.Item("pitem_tablename"), String)
    End Get
    Set(ByVal Value As String)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_tablename").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_tablename") = Value
      End With
      If Changed Then
        Onpitem_tablenameChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Table Schema"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_tableschema() As String
    Get
      ' Seeded from the parent project's proj_bodefaultschema when default values are set for a
      ' new row.
      Return CType(CurrentRow.Item("pitem_tableschema"), String)
    End Get
    Set(ByVal Value As String)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_tableschema").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_tableschema") = Value
      End With
      If Changed Then
        Onpitem_tableschemaChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Database"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_database() As String
    Get
      ' Seeded from proj_bodefaultdatabase when default values are set; also a required field.
      Return CType(CurrentRow.Item("pitem_database"), String)
    End Get
    Set(ByVal Value As String)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_database").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_database") = Value
      End With
      If Changed Then
        Onpitem_databaseChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Name Space"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_namespace() As String
    Get
      ' May be empty; CheckRulesOnCurrentRow validates it only when it has characters. New rows
      ' take proj_bodefaultnamespace from the parent project.
      Return CType(CurrentRow.Item("pitem_namespace"), String)
    End Get
    Set(ByVal Value As String)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_namespace").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_namespace") = Value
      End With
      If Changed Then
        Onpitem_namespaceChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Structure Type"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_structuretype() As Integer
    Get
      ' Kept as a plain integer and read as BusinessObjectMapperStructureType by
      ' GetConnectionString and CheckRulesOnCurrentRow, which decide from it which source columns
      ' must be filled.
      Return CInt(CurrentRow.Item("pitem_structuretype"))
    End Get
    Set(ByVal Value As Integer)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_structuretype").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_structuretype") = Value
      End With
      If Changed Then
        Onpitem_structuretypeChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Meta-Data Table Primary Key"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_mdtablepk() As Integer
    Get
      ' Key of a table in the profiler meta-data; zero means none chosen, which the rule check
      ' rejects for the DatabaseDeploymentToolkit structure type. The parameterless GetProfileInfo
      ' and GetFieldsFromMetaData use this value.
      Return CInt(CurrentRow.Item("pitem_mdtablepk"))
    End Get
    Set(ByVal Value As Integer)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_mdtablepk").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_mdtablepk") = Value
      End With
      If Changed Then
        Onpitem_mdtablepkChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Schema From Database"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_sfdatabase() As String
    Get
      ' Together with pitem_sftable this must be non-empty for every structure type except
      ' DatabaseDeploymentToolkit.
      Return CType(CurrentRow.Item("pitem_sfdatabase"), String)
    End Get
    Set(ByVal Value As String)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_sfdatabase").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_sfdatabase") = Value
      End With
      If Changed Then
        Onpitem_sfdatabaseChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Schema From Table"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_sftable() As String
    Get
      ' Checked by length in CheckRulesOnCurrentRow; an empty name on a non-meta-data structure
      ' type breaks a rule on pitem_structuretype.
      Return CType(CurrentRow.Item("pitem_sftable"), String)
    End Get
    Set(ByVal Value As String)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_sftable").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_sftable") = Value
      End With
      If Changed Then
        Onpitem_sftableChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Determines whether changed events will be created"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_changedevents() As FieldEventsOptions
    Get
      ' The column holds an Int32, so the boxed value is converted to Integer first and then to
      ' the enum.
      Return CType(CType(CurrentRow.Item("pitem_changedevents"), Integer), FieldEventsOptions)
    End Get
    Set(ByVal Value As FieldEventsOptions)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_changedevents").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_changedevents") = Value
      End With
      If Changed Then
        Onpitem_changedeventsChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Determines whether changing events will be created"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_changingevents() As FieldEventsOptions
    Get
      ' Same two-step conversion from the Int32 column as pitem_changedevents.
      Return CType(CType(CurrentRow.Item("pitem_changingevents"), Integer), FieldEventsOptions)
    End Get
    Set(ByVal Value As FieldEventsOptions)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_changingevents").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_changingevents") = Value
      End With
      If Changed Then
        Onpitem_changingeventsChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Determines whether accessing events will be created"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_accessingevents() As FieldEventsOptions
    Get
      ' Same two-step conversion from the Int32 column as pitem_changedevents.
      Return CType(CType(CurrentRow.Item("pitem_accessingevents"), Integer), FieldEventsOptions)
    End Get
    Set(ByVal Value As FieldEventsOptions)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_accessingevents").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_accessingevents") = Value
      End With
      If Changed Then
        Onpitem_accessingeventsChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Override to the project connection string"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_connstringoverride() As String
    Get
      ' Non-blank text here takes precedence over every project connection string in
      ' GetConnectionString; the length map allows 500 characters.
      Return CType(CurrentRow.Item("pitem_connstringoverride"), String)
    End Get
    Set(ByVal Value As String)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_connstringoverride").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_connstringoverride") = Value
      End With
      If Changed Then
        Onpitem_connstringoverrideChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Determines whether to override the primary key definition"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_overridepk() As Boolean
    Get
      ' Turning this off clears pitem_primarykeydefinition through the pitem_overridepkChanged
      ' handler near the end of the class.
      Return CType(CurrentRow.Item("pitem_overridepk"), Boolean)
    End Get
    Set(ByVal Value As Boolean)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_overridepk").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_overridepk") = Value
      End With
      If Changed Then
        Onpitem_overridepkChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Override definition of the primary key"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_primarykeydefinition() As String
    Get
      ' Cleared to an empty string whenever pitem_overridepk becomes False, so it only keeps
      ' content while the override is on.
      Return CType(CurrentRow.Item("pitem_primarykeydefinition"), String)
    End Get
    Set(ByVal Value As String)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_primarykeydefinition").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_primarykeydefinition") = Value
      End With
      If Changed Then
        Onpitem_primarykeydefinitionChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  <Browsable(False), _
   BusinessFieldDisplayInEditorAttribute(), _
   Description("Row version column"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property pitem_Version() As Integer
    Get
      ' Used for optimistic concurrency on update; the setter also serves binding through
      ' FieldDescriptor.SetValue.
      Return CInt(CurrentRow.Item("pitem_Version"))
    End Get
    Set(ByVal Value As Integer)
      Dim Changed As Boolean = False
      With CurrentRow
        If Not .Item("pitem_Version").Equals(Value) Then
          Changed = True
        End If
        .Item("pitem_Version") = Value
      End With
      If Changed Then
        Onpitem_VersionChanged(Me, New EventArgs)
      End If
    End Set
  End Property

  ''' <summary>
  ''' Handlers are kept by the base in a store keyed by the event name string; AddHandler,
  ''' RemoveHandler and RaiseEvent must use the identical key or a handler would never be found.
  ''' </summary>
  Public Custom Event pitem_pkChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_pkChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_pkChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      ' The delegate is looked up on each raise and nothing happens when no handler is attached,
      ' so setters can raise without checking for subscribers.
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_pkChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  ''' <summary>
  ''' Single entry point used by the pitem_pk setter; sender is passed on so handlers receive the
  ''' business object itself.
  ''' </summary>
  Private Sub Onpitem_pkChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_pkChanged(sender, e)
  End Sub

  Public Custom Event pitem_proj_pkChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_proj_pkChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_proj_pkChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_proj_pkChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_proj_pkChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_proj_pkChanged(sender, e)
  End Sub

  Public Custom Event pitem_filenameChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_filenameChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_filenameChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_filenameChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_filenameChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_filenameChanged(sender, e)
  End Sub

  Public Custom Event pitem_classnameChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_classnameChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_classnameChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_classnameChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_classnameChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_classnameChanged(sender, e)
  End Sub

  Public Custom Event pitem_tablenameChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_tablenameChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_tablenameChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_tablenameChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_tablenameChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_tablenameChanged(sender, e)
  End Sub

  Public Custom Event pitem_tableschemaChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_tableschemaChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_tableschemaChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_tableschemaChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_tableschemaChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_tableschemaChanged(sender, e)
  End Sub

  Public Custom Event pitem_databaseChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_databaseChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_databaseChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_databaseChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_databaseChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_databaseChanged(sender, e)
  End Sub

  Public Custom Event pitem_namespaceChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_namespaceChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_namespaceChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_namespaceChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_namespaceChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_namespaceChanged(sender, e)
  End Sub

  Public Custom Event pitem_structuretypeChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_structuretypeChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_structuretypeChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_structuretypeChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_structuretypeChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_structuretypeChanged(sender, e)
  End Sub

  Public Custom Event pitem_mdtablepkChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_mdtablepkChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_mdtablepkChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_mdtablepkChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_mdtablepkChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_mdtablepkChanged(sender, e)
  End Sub

  Public Custom Event pitem_sfdatabaseChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_sfdatabaseChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_sfdatabaseChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_sfdatabaseChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_sfdatabaseChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_sfdatabaseChanged(sender, e)
  End Sub

  Public Custom Event pitem_sftableChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_sftableChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_sftableChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_sftableChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_sftableChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_sftableChanged(sender, e)
  End Sub

  Public Custom Event pitem_changedeventsChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_changedeventsChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_changedeventsChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_changedeventsChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_changedeventsChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_changedeventsChanged(sender, e)
  End Sub

  Public Custom Event pitem_changingeventsChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_changingeventsChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_changingeventsChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_changingeventsChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_changingeventsChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_changingeventsChanged(sender, e)
  End Sub

  Public Custom Event pitem_accessingeventsChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_accessingeventsChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_accessingeventsChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_accessingeventsChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_accessingeventsChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_accessingeventsChanged(sender, e)
  End Sub

  Public Custom Event pitem_connstringoverrideChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_connstringoverrideChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_connstringoverrideChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_connstringoverrideChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_connstringoverrideChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_connstringoverrideChanged(sender, e)
  End Sub

  ''' <summary>
  ''' The class subscribes to this event itself through the Handles clause on
  ''' DTEproject_itemsBO_pitem_overridepkChanged, so that handler runs alongside any outside
  ''' subscribers.
  ''' </summary>
  Public Custom Event pitem_overridepkChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_overridepkChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_overridepkChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_overridepkChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_overridepkChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_overridepkChanged(sender, e)
  End Sub

  Public Custom Event pitem_primarykeydefinitionChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_primarykeydefinitionChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_primarykeydefinitionChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_primarykeydefinitionChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_primarykeydefinitionChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_primarykeydefinitionChanged(sender, e)
  End Sub

  ''' <summary>
  ''' Raised when the row-version value is assigned a different value, including through
  ''' FieldDescriptor.SetValue.
  ''' </summary>
  Public Custom Event pitem_VersionChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      MyBase.AddEventHandler("pitem_VersionChanged", value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      MyBase.RemoveEventHandler("pitem_VersionChanged", value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim Handler As EventHandler = CType(MyBase.GetEventHandler("pitem_VersionChanged"), EventHandler)
      If Handler IsNot Nothing Then
        Handler.Invoke(sender, e)
      End If
    End RaiseEvent
  End Event

  Private Sub Onpitem_VersionChanged(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent pitem_VersionChanged(sender, e)
  End Sub

  ''' <summary>
  ''' Tells the base which enum names the fields, the same type used by CheckFieldSecurityEventArgs
  ''' and FieldDescriptor.
  ''' </summary>
  Public Overrides Function GetFieldEnumType() As System.Type
    Return GetType(DTEproject_itemsBOFieldNames)
  End Function

  ''' <summary>
  ''' Returns a CheckFieldSecurityEventArgs object
  ''' </summary>
  Protected Overrides Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As VelmeNex.StrataFrame.Security.PermissionInfo) As VelmeNex.StrataFrame.Business.CheckFieldSecurityEventArgsBase
    ' Builds args typed on this class's field enum so that OnCheckFieldSecurity can cast them
    ' back; args of another type would fail that cast.
    Return New CheckFieldSecurityEventArgs(Of DTEproject_itemsBOFieldNames)(Field, CustomField, PermissionKey, Perm)
  End Function

  ''' <summary>
  ''' Raises the CheckFieldSecurity event.
  ''' </summary>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Protected Overrides Sub OnCheckFieldSecurity(ByVal e As VelmeNex.StrataFrame.Business.CheckFieldSecurityEventArgsBase)
    ' Narrows the base args to the generic type before raising CheckFieldSecurity, so handlers
    ' read the field as DTEproject_itemsBOFieldNames.
    RaiseEvent CheckFieldSecurity(Me, CType(e, CheckFieldSecurityEventArgs(Of DTEproject_itemsBOFieldNames)))
  End Sub

  ''' <summary>
  ''' Runs once, before the first instance or shared member is used, and fills every shared map;
  ''' each entry must match the enum and CreateTableSchema name for name.
  ''' </summary>
  Shared Sub New()

    ' Descriptor types follow the property types, which is why the event-option fields below are
    ' described as FieldEventsOptions even though their data columns are Int32.
    _PropertyDescriptors.Add("pitem_pk", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_pk, GetType(System.Int32)))
    _PropertyDescriptors.Add("pitem_proj_pk", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_proj_pk, GetType(System.Int32)))
    _PropertyDescriptors.Add("pitem_filename", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_filename, GetType(System.String)))
    _PropertyDescriptors.Add("pitem_classname", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_classname, GetType(System.String)))
    _PropertyDescriptors.Add("pitem_tablename", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_tablename, GetType(System.String)))
    _PropertyDescriptors.Add("pitem_tableschema", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_tableschema, GetType(System.String)))
    _PropertyDescriptors.Add("pitem_database", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_database, GetType(System.String)))
    _PropertyDescriptors.Add("pitem_namespace", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_namespace, GetType(System.String)))
    _PropertyDescriptors.Add("pitem_structuretype", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_structuretype, GetType(System.Int32)))
    _PropertyDescriptors.Add("pitem_mdtablepk", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_mdtablepk, GetType(System.Int32)))
    _PropertyDescriptors.Add("pitem_sfdatabase", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_sfdatabase, GetType(System.String)))
    _PropertyDescriptors.Add("pitem_sftable", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_sftable, GetType(System.String)))
    _PropertyDescriptors.Add("pitem_changedevents", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_changedevents, GetType(FieldEventsOptions)))
    _PropertyDescriptors.Add("pitem_changingevents", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_changingevents, GetType(FieldEventsOptions)))
    _PropertyDescriptors.Add("pitem_accessingevents", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_accessingevents, GetType(FieldEventsOptions)))
    _PropertyDescriptors.Add("pitem_connstringoverride", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_connstringoverride, GetType(System.String)))
    _PropertyDescriptors.Add("pitem_overridepk", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_overridepk, GetType(System.Boolean)))
    _PropertyDescriptors.Add("pitem_primarykeydefinition", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_primarykeydefinition, GetType(System.String)))
    _PropertyDescriptors.Add("pitem_Version", New FieldDescriptor(DTEproject_itemsBOFieldNames.pitem_Version, GetType(System.Int32)))

    '' Cache all fields and their native and VB type for performance
    _AllFieldsList = New System.Collections.Generic.List(Of String)(19)
    ' List order matches the enum and AllFieldNames, so positions line up across the field
    ' metadata.
    _AllFieldsList.Add("pitem_pk")
    _AllFieldsList.Add("pitem_proj_pk")
    _AllFieldsList.Add("pitem_filename")
    _AllFieldsList.Add("pitem_classname")
    _AllFieldsList.Add("pitem_tablename")
    _AllFieldsList.Add("pitem_tableschema")
    _AllFieldsList.Add("pitem_database")
    _AllFieldsList.Add("pitem_namespace")
    _AllFieldsList.Add("pitem_structuretype")
    _AllFieldsList.Add("pitem_mdtablepk")
    _AllFieldsList.Add("pitem_sfdatabase")
    _AllFieldsList.Add("pitem_sftable")
    _AllFieldsList.Add("pitem_changedevents")
    _AllFieldsList.Add("pitem_changingevents")
    _AllFieldsList.Add("pitem_accessingevents")
    _AllFieldsList.Add("pitem_connstringoverride")
    _AllFieldsList.Add("pitem_overridepk")
    _AllFieldsList.Add("pitem_primarykeydefinition")
    _AllFieldsList.Add("pitem_Version")

    ' The DbType here must agree with the DataColumn type in CreateTableSchema for the same
    ' column.
    _FieldDbTypes = New Dictionary(Of String, System.Data.DbType)(19)
    _FieldDbTypes.Add("pitem_pk", System.Data.DbType.Int32)
    _FieldDbTypes.Add("pitem_proj_pk", System.Data.DbType.Int32)
    _FieldDbTypes.Add("pitem_filename", System.Data.DbType.String)
    _FieldDbTypes.Add("pitem_classname", System.Data.DbType.String)
    _FieldDbTypes.Add("pitem_tablename", System.Data.DbType.String)
    _FieldDbTypes.Add("pitem_tableschema", System.Data.DbType.String)
    _FieldDbTypes.Add("pitem_database", System.Data.DbType.String)
    _FieldDbTypes.Add("pitem_namespace", System.Data.DbType.String)
    _FieldDbTypes.Add("pitem_structuretype", System.Data.DbType.Int32)
    _FieldDbTypes.Add("pitem_mdtablepk", System.Data.DbType.Int32)
    _FieldDbTypes.Add("pitem_sfdatabase", System.Data.DbType.String)
    _FieldDbTypes.Add("pitem_sftable", System.Data.DbType.String)
    _FieldDbTypes.Add("pitem_changedevents", System.Data.DbType.Int32)
    _FieldDbTypes.Add("pitem_changingevents", System.Data.DbType.Int32)
    _FieldDbTypes.Add("pitem_accessingevents", System.Data.DbType.Int32)
    _FieldDbTypes.Add("pitem_connstringoverride", System.Data.DbType.String)
    _FieldDbTypes.Add("pitem_overridepk", System.Data.DbType.Boolean)
    _FieldDbTypes.Add("pitem_primarykeydefinition", System.Data.DbType.String)
    _FieldDbTypes.Add("pitem_Version", System.Data.DbType.Int32)

    ' Capacity 20 covers the 19 columns plus CUSTOM_FIELD.
    _FieldEnums = New BusinessLayerFieldEnumDictionary(20)
    _FieldEnums.Add("pitem_pk", DTEproject_itemsBOFieldNames.pitem_pk)
    _FieldEnums.Add("pitem_proj_pk", DTEproject_itemsBOFieldNames.pitem_proj_pk)
    _FieldEnums.Add("pitem_filename", DTEproject_itemsBOFieldNames.pitem_filename)
    _FieldEnums.Add("pitem_classname", DTEproject_itemsBOFieldNames.pitem_classname)
    _FieldEnums.Add("pitem_tablename", DTEproject_itemsBOFieldNames.pitem_tablename)
    _FieldEnums.Add("pitem_tableschema", DTEproject_itemsBOFieldNames.pitem_tableschema)
    _FieldEnums.Add("pitem_database", DTEproject_itemsBOFieldNames.pitem_database)
    _FieldEnums.Add("pitem_namespace", DTEproject_itemsBOFieldNames.pitem_namespace)
    _FieldEnums.Add("pitem_structuretype", DTEproject_itemsBOFieldNames.pitem_structuretype)
    _FieldEnums.Add("pitem_mdtablepk", DTEproject_itemsBOFieldNames.pitem_mdtablepk)
    _FieldEnums.Add("pitem_sfdatabase", DTEproject_itemsBOFieldNames.pitem_sfdatabase)
    _FieldEnums.Add("pitem_sftable", DTEproject_itemsBOFieldNames.pitem_sftable)
    _FieldEnums.Add("pitem_changedevents", DTEproject_itemsBOFieldNames.pitem_changedevents)
    _FieldEnums.Add("pitem_changingevents", DTEproject_itemsBOFieldNames.pitem_changingevents)
    _FieldEnums.Add("pitem_accessingevents", DTEproject_itemsBOFieldNames.pitem_accessingevents)
    _FieldEnums.Add("pitem_connstringoverride", DTEproject_itemsBOFieldNames.pitem_connstringoverride)
    _FieldEnums.Add("pitem_overridepk", DTEproject_itemsBOFieldNames.pitem_overridepk)
    _FieldEnums.Add("pitem_primarykeydefinition", DTEproject_itemsBOFieldNames.pitem_primarykeydefinition)
    _FieldEnums.Add("pitem_Version", DTEproject_itemsBOFieldNames.pitem_Version)
    ' CUSTOM_FIELD has no column or property; FieldDescriptor rejects it with a
    ' BusinessLayerException.
    _FieldEnums.Add("CUSTOM_FIELD", DTEproject_itemsBOFieldNames.CUSTOM_FIELD)

    ' Integer and enum columns are 4, the Boolean 1, and the two 500-length strings are the
    ' connection string override and the primary key definition.
    _FieldLengths = New Dictionary(Of String, Integer)(19)
    _FieldLengths.Add("pitem_pk", 4)
    _FieldLengths.Add("pitem_proj_pk", 4)
    _FieldLengths.Add("pitem_filename", 255)
    _FieldLengths.Add("pitem_classname", 255)
    _FieldLengths.Add("pitem_tablename", 255)
    _FieldLengths.Add("pitem_tableschema", 255)
    _FieldLengths.Add("pitem_database", 255)
    _FieldLengths.Add("pitem_namespace", 255)
    _FieldLengths.Add("pitem_structuretype", 4)
    _FieldLengths.Add("pitem_mdtablepk", 4)
    _FieldLengths.Add("pitem_sfdatabase", 255)
    _FieldLengths.Add("pitem_sftable", 255)
    _FieldLengths.Add("pitem_changedevents", 4)
    _FieldLengths.Add("pitem_changingevents", 4)
    _FieldLengths.Add("pitem_accessingevents", 4)
    _FieldLengths.Add("pitem_connstringoverride", 500)
    _FieldLengths.Add("pitem_overridepk", 1)
    _FieldLengths.Add("pitem_primarykeydefinition", 500)
    _FieldLengths.Add("pitem_Version", 4)

    ' The codes group by type: every Int32 column gets 8, every String column 12 and the Boolean
    ' 2.
    _FieldNativeDbTypes = New Dictionary(Of String, Integer)(19)
    _FieldNativeDbTypes.Add("pitem_pk", 8)
    _FieldNativeDbTypes.Add("pitem_proj_pk", 8)
    _FieldNativeDbTypes.Add("pitem_filename", 12)
    _FieldNativeDbTypes.Add("pitem_classname", 12)
    _FieldNativeDbTypes.Add("pitem_tablename", 12)
    _FieldNativeDbTypes.Add("pitem_tableschema", 12)
    _FieldNativeDbTypes.Add("pitem_database", 12)
    _FieldNativeDbTypes.Add("pitem_namespace", 12)
    _FieldNativeDbTypes.Add("pitem_structuretype", 8)
    _FieldNativeDbTypes.Add("pitem_mdtablepk", 8)
    _FieldNativeDbTypes.Add("pitem_sfdatabase", 12)
    _FieldNativeDbTypes.Add("pitem_sftable", 12)
    _FieldNativeDbTypes.Add("pitem_changedevents", 8)
    _FieldNativeDbTypes.Add("pitem_changingevents", 8)
    _FieldNativeDbTypes.Add("pitem_accessingevents", 8)
    _FieldNativeDbTypes.Add("pitem_connstringoverride", 12)
    _FieldNativeDbTypes.Add("pitem_overridepk", 2)
    _FieldNativeDbTypes.Add("pitem_primarykeydefinition", 12)
    _FieldNativeDbTypes.Add("pitem_Version", 8)

    ' No keys are added, so the dictionary stays empty.
    _FieldPermissionKeys = New Dictionary(Of String, String)(19)

  End Sub

  ''' <summary>
  ''' Reading this property has a side effect, so it must not be read just to inspect it.
  ''' </summary>
  Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated As Boolean
    Get
      ' Each read returns the previous state and then sets the flag, so only the very first read
      ' across all instances yields False; every later reader, even on another instance, gets
      ' True.
      Dim Prior As Boolean = _AreCustomDescriptorsEvaluated
      _AreCustomDescriptorsEvaluated = True
      Return Prior
    End Get
  End Property

  Protected Overrides ReadOnly Property PropertyDescriptors() As VelmeNex.StrataFrame.Business.PropertyDescriptorDictionary
    Get
      ' Returns the shared dictionary filled in the shared constructor, the same object for every
      ' instance.
      Return _PropertyDescriptors
    End Get
  End Property

  ''' <summary>
  ''' Property descriptor bound to one enum member; the base keeps that member in Field, and
  ''' GetValue and SetValue switch on it to call the matching typed property.
  ''' </summary>
  Private Class FieldDescriptor
    Inherits FieldPropertyDescriptor(Of DTEproject_itemsBOFieldNames)

      ''' <summary>
      ''' Shared because every descriptor describes the same component type.
      ''' </summary>
      Private Shared _ComponentType As System.Type = GetType(DTEproject_itemsBO)

    ''' <summary>
    ''' field picks which property this descriptor reads and writes; fieldType is the type it
    ''' reports, as passed by the shared constructor.
    ''' </summary>
    Public Sub New(ByVal field As DTEproject_itemsBOFieldNames, ByVal fieldType As System.Type)
      MyBase.New(field, fieldType)
    End Sub

    Public Overrides Function GetValue(ByVal component As Object) As Object
      ' Going through the typed property keeps the getter conversions, such as Int32 to
      ' FieldEventsOptions, identical for binding and for code.
      Select Case Me.Field
        Case DTEproject_itemsBOFieldNames.pitem_pk
          Return (CType(component, DTEproject_itemsBO)).pitem_pk
        Case DTEproject_itemsBOFieldNames.pitem_proj_pk
          Return (CType(component, DTEproject_itemsBO)).pitem_proj_pk
        Case DTEproject_itemsBOFieldNames.pitem_filename
          Return (CType(component, DTEproject_itemsBO)).pitem_filename
        Case DTEproject_itemsBOFieldNames.pitem_classname
          Return (CType(component, DTEproject_itemsBO)).pitem_classname
        Case DTEproject_itemsBOFieldNames.pitem_tablename
          Return (CType(component, DTEproject_itemsBO)).pitem_tablename
        Case DTEproject_itemsBOFieldNames.pitem_tableschema
          Return (CType(component, DTEproject_itemsBO)).pitem_tableschema
        Case DTEproject_itemsBOFieldNames.pitem_database
          Return (CType(component, DTEproject_itemsBO)).pitem_database
        Case DTEproject_itemsBOFieldNames.pitem_namespace
          Return (CType(component, DTEproject_itemsBO)).pitem_namespace
        Case DTEproject_itemsBOFieldNames.pitem_structuretype
          Return (CType(component, DTEproject_itemsBO)).pitem_structuretype
        Case DTEproject_itemsBOFieldNames.pitem_mdtablepk
          Return (CType(component, DTEproject_itemsBO)).pitem_mdtablepk
        Case DTEproject_itemsBOFieldNames.pitem_sfdatabase
          Return (CType(component, DTEproject_itemsBO)).pitem_sfdatabase
        Case DTEproject_itemsBOFieldNames.pitem_sftable
          Return (CType(component, DTEproject_itemsBO)).pitem_sftable
        Case DTEproject_itemsBOFieldNames.pitem_changedevents
          Return (CType(component, DTEproject_itemsBO)).pitem_changedevents
        Case DTEproject_itemsBOFieldNames.pitem_changingevents
          Return (CType(component, DTEproject_itemsBO)).pitem_changingevents
        Case DTEproject_itemsBOFieldNames.pitem_accessingevents
          Return (CType(component, DTEproject_itemsBO)).pitem_accessingevents
        Case DTEproject_itemsBOFieldNames.pitem_connstringoverride
          Return (CType(component, DTEproject_itemsBO)).pitem_connstringoverride
        Case DTEproject_itemsBOFieldNames.pitem_overridepk
          Return (CType(component, DTEproject_itemsBO)).pitem_overridepk
        Case DTEproject_itemsBOFieldNames.pitem_primarykeydefinition
          Return (CType(component, DTEproject_itemsBO)).pitem_primarykeydefinition
        Case DTEproject_itemsBOFieldNames.pitem_Version
          Return (CType(component, DTEproject_itemsBO)).pitem_Version

        Case Else
          ' Reached only for CUSTOM_FIELD or a value outside the enum, since every column member
          ' has its own case.
          Throw New BusinessLayerException("Field not supported.")
      End Select
    End Function

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
      ' Writing through the typed setters means the changed events and the overridepk handler fire
      ' for bound edits as well.
      Select Case Me.Field
        Case DTEproject_itemsBOFieldNames.pitem_pk
          CType(component, DTEproject_itemsBO).pitem_pk = CInt(value)
        Case DTEproject_itemsBOFieldNames.pitem_proj_pk
          CType(component, DTEproject_itemsBO).pitem_proj_pk = CInt(value)
        Case DTEproject_itemsBOFieldNames.pitem_filename
          CType(component, DTEproject_itemsBO).pitem_filename = CType(value, String)
        Case DTEproject_itemsBOFieldNames.pitem_classname
          CType(component, DTEproject_itemsBO).pitem_classname = CType(value, String)
        Case DTEproject_itemsBOFieldNames.pitem_tablename
          CType(component, DTEproject_itemsBO).pitem_tablename = CType(value, String)
        Case DTEproject_itemsBOFieldNames.pitem_tableschema
          CType(component, DTEproject_itemsBO).pitem_tableschema = CType(value, String)
        Case DTEproject_itemsBOFieldNames.pitem_database
          CType(component, DTEproject_itemsBO).pitem_database = CType(value, String)
        Case DTEproject_itemsBOFieldNames.pitem_namespace
          CType(component, DTEproject_itemsBO).pitem_namespace = CType(value, String)
        Case DTEproject_itemsBOFieldNames.pitem_structuretype
          CType(component, DTEproject_itemsBO).pitem_structuretype = CInt(value)
        Case DTEproject_itemsBOFieldNames.pitem_mdtablepk
          CType(component, DTEproject_itemsBO).pitem_mdtablepk = CInt(value)
        Case DTEproject_itemsBOFieldNames.pitem_sfdatabase
          CType(component, DTEproject_itemsBO).pitem_sfdatabase = CType(value, String)
        Case DTEproject_itemsBOFieldNames.pitem_sftable
          CType(component, DTEproject_itemsBO).pitem_sftable = CType(value, String)
        Case DTEproject_itemsBOFieldNames.pitem_changedevents
          ' The boxed value is converted to Integer before the enum conversion, matching how the
          ' getter reads the column.
          CType(component, DTEproject_itemsBO).pitem_changedevents = CType(CType(value, Integer), FieldEventsOptions)
        Case DTEproject_itemsBOFieldNames.pitem_changingevents
          CType(component, DTEproject_itemsBO).pitem_changingevents = CType(CType(value, Integer), FieldEventsOptions)
        Case DTEproject_itemsBOFieldNames.pitem_accessingevents
          CType(component, DTEproject_itemsBO).pitem_accessingevents = CType(CType(value, Integer), FieldEventsOptions)
        Case DTEproject_itemsBOFieldNames.pitem_connstringoverride
          CType(component, DTEproject_itemsBO).pitem_connstringoverride = CType(value, String)
        Case DTEproject_itemsBOFieldNames.pitem_overridepk
          CType(component, DTEproject_itemsBO).pitem_overridepk = CType(value, Boolean)
        Case DTEproject_itemsBOFieldNames.pitem_primarykeydefinition
          CType(component, DTEproject_itemsBO).pitem_primarykeydefinition = CType(value, String)
        Case DTEproject_itemsBOFieldNames.pitem_Version
          CType(component, DTEproject_itemsBO).pitem_Version = CInt(value)

        Case Else
          ' Same rejection as GetValue: CUSTOM_FIELD and unknown members cannot be written.
          Throw New BusinessLayerException("Field not supported.")
      End Select
    End Sub

    ''' <summary>
    ''' Every descriptor reports DTEproject_itemsBO as its component type.
    ''' </summary>
    Public Overrides ReadOnly Property ComponentType() As System.Type
      Get
        Return _ComponentType
      End Get
    End Property


  End Class

#End Region

  Public Overrides ReadOnly Property Database() As String
    Get
      ' Fixed database name reported to the base; every query here, including those against
      ' DTEprojects and the DBE tables, runs through this object's own ExecuteScalar, GetDataTable
      ' or FillDataTable.
      Return "StrataFrame"
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFields() As String()
    Get
      ' Returns the shared one-element array, so pitem_pk is the only key column.
      Return _PrimaryKeyFields
    End Get
  End Property

  Public Overrides ReadOnly Property TableName() As String
    Get
      ' GetCountOfClassName writes this table name into its SQL directly, while the two SELECT
      ' builders use TableNameAndSchema.
      Return "DTEproject_items"
    End Get
  End Property

  Public Overrides ReadOnly Property TableSchema() As String
    Get
      Return "dbo"
    End Get
  End Property

  Protected Overrides Function CreateTableSchema() As DataColumn()
    ' One DataColumn per field in enum order with CLR types matching _FieldDbTypes; the
    ' event-option columns are Int32, which is why their properties convert to and from
    ' FieldEventsOptions.
    Return New DataColumn() {New DataColumn("pitem_pk", GetType(System.Int32)), _
                             New DataColumn("pitem_proj_pk", GetType(System.Int32)), _
                             New DataColumn("pitem_filename", GetType(System.String)), _
                             New DataColumn("pitem_classname", GetType(System.String)), _
                             New DataColumn("pitem_tablename", GetType(System.String)), _
                             New DataColumn("pitem_tableschema", GetType(System.String)), _
                             New DataColumn("pitem_database", GetType(System.String)), _
                             New DataColumn("pitem_namespace", GetType(System.String)), _
                             New DataColumn("pitem_structuretype", GetType(System.Int32)), _
                             New DataColumn("pitem_mdtablepk", GetType(System.Int32)), _
                             New DataColumn("pitem_sfdatabase", GetType(System.String)), _
                             New DataColumn("pitem_sftable", GetType(System.String)), _
                             New DataColumn("pitem_changedevents", GetType(System.Int32)), _
                             New DataColumn("pitem_changingevents", GetType(System.Int32)), _
                             New DataColumn("pitem_accessingevents", GetType(System.Int32)), _
                             New DataColumn("pitem_connstringoverride", GetType(System.String)), _
                             New DataColumn("pitem_overridepk", GetType(System.Boolean)), _
                             New DataColumn("pitem_primarykeydefinition", GetType(System.String)), _
                             New DataColumn("pitem_Version", GetType(System.Int32))}
  End Function

  ''' <summary>
  ''' Fills the items collection with all items for all projects in the current collection.
  ''' </summary>
  ''' <param name="Proj"></param>
  ''' <remarks></remarks>
  Public Sub FillItemsForProjects(ByVal Proj As DTEprojectsBO)
    ' Loads in one query every item belonging to any project in Proj, building one OR term and one
    ' Int parameter per project row.
    Dim cmd As New SqlClient.SqlCommand
    With New System.Text.StringBuilder(1000)
      ' With no project rows nothing is queried and this object's data is left as it was.
      If Proj.Count > 0 Then

        ' Get the position of the current record.
        Dim prevrow As Integer = Proj.CurrentRowIndex
        ' i starts at 0 and counts project rows; it is both the parameter name suffix and the
        ' parameter index, which agree because only these parameters are added to cmd.
        Dim i As Integer

        ' Build a statement with an OR for each record in the projects
        ' collection using a parameter for each pk value.
        .Append("SELECT * FROM ")
        .Append(TableNameAndSchema)
        .Append(" WHERE ")
        ' Walking the rows moves Proj's current position, which is why the position was saved
        ' first and is restored after the loop.
        If Proj.MoveFirst Then
          Do
            .Append("pitem_proj_pk = @proj_pk")
            .Append(i.ToString)
            ' With three projects keyed 5, 9 and 12 the text becomes WHERE pitem_proj_pk =
            ' @proj_pk0 OR pitem_proj_pk = @proj_pk1 OR pitem_proj_pk = @proj_pk2 followed by a
            ' four-character ' OR ' that the trim below removes; the parameters hold 5, 9 and 12.
            .Append(" OR ")
            cmd.Parameters.Add(New SqlClient.SqlParameter("@proj_pk" & i.ToString, SqlDbType.Int))
            ' proj_pk is read from Proj's current row, so each parameter takes the key of the row
            ' the loop is on.
            cmd.Parameters(i).Value = Proj.proj_pk
            i += 1
          Loop Until Not Proj.MoveNext
          ' Trim off the last " OR " on the sql statement.
          .Length -= 4

          ' Restore the position of the project collection.
          Proj.MoveAbsolute(prevrow)
        End If

        ' Set the sql statement in the Command object so that
        ' it can be used with the value of the parameters by the 
        ' data adapter.
        cmd.CommandText = .ToString

        ' Loads the result into this object, so items for all listed projects end up together in
        ' one business object.
        FillDataTable(cmd)
      End If
    End With
  End Sub

  ''' <summary>
  ''' Loads the items of one project whose class name matches none of ClassNames, joining all
  ''' conditions with AND.
  ''' </summary>
  Public Sub GetOrphanClasses(ByVal ClassNames() As String, _
                              ByVal ProjectPK As Integer)
    Dim cmd As New SqlClient.SqlCommand
    With New System.Text.StringBuilder(1024)
      .Append("SELECT * FROM ")
      .Append(TableNameAndSchema)
      .Append(" WHERE ")
      .Append("pitem_proj_pk = @proj_pk AND ")
      ' @proj_pk is added first, so it sits at index 0 and each class-name parameter lands at
      ' index i + 1.
      cmd.Parameters.Add("@proj_pk", SqlDbType.Int)
      cmd.Parameters(0).Value = ProjectPK

      ' For ClassNames A and B the text grows to pitem_proj_pk = @proj_pk AND pitem_classname !=
      ' @pitem_classname0 AND pitem_classname != @pitem_classname1 AND, and the five-character
      ' trim drops the last ' AND '.
      For i As Integer = 0 To ClassNames.Length - 1
        .Append("pitem_classname != @pitem_classname")
        .Append(i.ToString)
        .Append(" AND ")
        cmd.Parameters.Add("@pitem_classname" & i.ToString, SqlDbType.NVarChar)
        cmd.Parameters(i + 1).Value = ClassNames(i)
      Next
      ' Trim the trailing " AND " from the sql statement.
      .Length -= 5

      ' With an empty ClassNames the trim removes the ' AND ' after @proj_pk instead, leaving a
      ' filter on the project alone, so every item of that project is loaded.
      cmd.CommandText = .ToString
      FillDataTable(cmd)
    End With
  End Sub

  ''' <summary>
  ''' Picks the connection string for the current item: the override when it has non-blank text,
  ''' otherwise the project column that fits the structure type.
  ''' </summary>
  Public Function GetConnectionString() As String

    ' Blank means empty or only spaces; a non-blank override is returned untrimmed.
    If pitem_connstringoverride.Trim.Length > 0 Then
      Return pitem_connstringoverride
    Else

      ' pitem_structuretype holds the integer value of BusinessObjectMapperStructureType. Each
      ' structure type reads a different connection-string column of the project row.
      Select Case pitem_structuretype
        ' Each lookup passes pitem_proj_pk, so the string comes from the parent project row in
        ' DTEprojects and is queried afresh on every call.
        Case BusinessObjectMapperStructureType.OleDb
          Return GetOleDbConnectionString(pitem_proj_pk)
        Case BusinessObjectMapperStructureType.Oracle
          Return GetOracleConnectionString(pitem_proj_pk)
        Case BusinessObjectMapperStructureType.SqlServer
          Return GetSqlConnectionString(pitem_proj_pk)
        Case BusinessObjectMapperStructureType.Db2
          Return GetDb2ConnectionString(pitem_proj_pk)
      End Select
    End If

    ' Reached when the structure type matches none of the four cases, for instance
    ' DatabaseDeploymentToolkit.
    Return String.Empty
  End Function

  ''' <summary>
  ''' Gets the SQL connection string for the project with the specified primary key value.
  ''' </summary>
  ''' <param name="ProjectPK"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetSqlConnectionString(ByVal ProjectPK As Integer) As String
    ' Reads one column of one DTEprojects row with ExecuteScalar; the DB2, OleDb and Oracle
    ' variants below differ only in the column they select.
    Dim cmd As New SqlClient.SqlCommand
    With cmd
      .CommandText = "SELECT proj_connectionstring FROM DTEprojects WHERE proj_pk = @proj_pk"
      .Parameters.Add("@proj_pk", SqlDbType.Int)
      .Parameters("@proj_pk").Value = ProjectPK
    End With

    Return CType(ExecuteScalar(cmd), String)
  End Function

  ''' <summary>
  ''' Gets the SQL connection string for the specified project.
  ''' </summary>
  ''' <param name="ProjectPK"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetDb2ConnectionString(ByVal ProjectPK As Integer) As String
    Dim cmd As New SqlClient.SqlCommand
    With cmd
      ' Same lookup as GetSqlConnectionString against the DB2 column.
      .CommandText = "SELECT proj_db2connstring FROM DTEprojects WHERE proj_pk = @proj_pk"
      .Parameters.Add("@proj_pk", SqlDbType.Int)
      .Parameters("@proj_pk").Value = ProjectPK
    End With

    Return CType(ExecuteScalar(cmd), String)
  End Function

  ''' <summary>
  ''' Gets the OleDb connection string for the specified project.
  ''' </summary>
  ''' <param name="ProjectPK"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetOleDbConnectionString(ByVal ProjectPK As Integer) As String
    Dim cmd As New SqlClient.SqlCommand
    With cmd
      ' Same single-row lookup as GetSqlConnectionString, reading the OleDb column.
      .CommandText = "SELECT proj_oledbconnstring FROM DTEprojects WHERE proj_pk = @proj_pk"
      .Parameters.Add("@proj_pk", SqlDbType.Int)
      .Parameters("@proj_pk").Value = ProjectPK
    End With

    Return CType(ExecuteScalar(cmd), String)
  End Function

  ''' <summary>
  ''' Gets the Oracle connection string for the specified project.
  ''' </summary>
  ''' <param name="ProjectPK"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetOracleConnectionString(ByVal ProjectPK As Integer) As String
    Dim cmd As New SqlClient.SqlCommand
    With cmd
      ' Same single-row lookup as GetSqlConnectionString, reading the Oracle column.
      .CommandText = "SELECT proj_oracleconnstring FROM DTEprojects WHERE proj_pk = @proj_pk"
      .Parameters.Add("@proj_pk", SqlDbType.Int)
      .Parameters("@proj_pk").Value = ProjectPK
    End With

    Return CType(ExecuteScalar(cmd), String)
  End Function

  Public Function GetProfileInfo() As DataTable
    ' Uses the current row's meta-data table key; with a key of zero the query is run for table
    ' key zero.
    Return GetProfileInfo(pitem_mdtablepk)
  End Function

  Public Function GetProfileInfo(ByVal TablePK As Integer) As DataTable
    Dim cmd As New SqlClient.SqlCommand
    ' Joins profile, database and table through the WHERE clause: a profile matches its databases
    ' on dbe_pk = db_dbe_pk and a database its tables on db_pk = tbl_db_pk, narrowed to one table
    ' key; the aliases give callers readable column names.
    cmd.CommandText = "SELECT dbe_title AS Profile_Name, db_name AS Database_Name, tbl_name AS Table_Name, " & _
      "tbl_schema AS Table_Schema " & _
      "FROM DBEProfile, DBEDatabases, DBETables " & _
      "WHERE dbe_pk = db_dbe_pk AND db_pk = tbl_db_pk AND tbl_pk = @tbl_pk"
    cmd.Parameters.Add("@tbl_pk", SqlDbType.Int)
    cmd.Parameters("@tbl_pk").Value = TablePK

    Return GetDataTable(cmd)
  End Function

  ''' <summary>
  ''' Gets a data table will all data profiles in the StrataFrame Data Profiler
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetProfiles() As DataTable
    Dim cmd As New SqlClient.SqlCommand
    ' Sorted by category and then title so profiles of one category appear together.
    cmd.CommandText = "SELECT dbe_pk AS Profile_PK, dbe_title AS Profile_Name, " & _
                      "dbe_Category As Profile_Category FROM DBEProfile ORDER BY dbe_Category, dbe_title"
    Return GetDataTable(cmd)
  End Function

  ''' <summary>
  ''' Gets a list of all database objects defined in the Strata Data Profiler for the specified profile
  ''' </summary>
  ''' <param name="ProfilePK"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetDatabases(ByVal ProfilePK As Integer) As DataTable
    Dim cmd As New SqlClient.SqlCommand
    ' Lists only the databases of one profile, sorted by name.
    cmd.CommandText = "SELECT db_pk AS Database_PK, db_name AS Database_Name FROM DBEDatabases " & _
                      "WHERE db_dbe_pk = @db_dbe_pk ORDER BY db_name"
    cmd.Parameters.Add("@db_dbe_pk", SqlDbType.Int)
    cmd.Parameters("@db_dbe_pk").Value = ProfilePK

    Return GetDataTable(cmd)
  End Function

  ''' <summary>
  ''' Gets a table of all tables in the meta-data tool for the specified database
  ''' </summary>
  ''' <param name="DatabasePK"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetTables(ByVal DatabasePK As Integer) As System.Data.DataTable
    Dim cmd As New SqlClient.SqlCommand

    ' Lists the tables of one database sorted by schema and then name, with the key aliased as
    ' Table_PK for selection.
    cmd.CommandText = "SELECT tbl_pk AS Table_PK, tbl_name AS Table_Name, tbl_schema AS Table_Schema " & _
               "FROM DBETables WHERE tbl_db_pk = @tbl_db_pk ORDER BY tbl_schema, tbl_name"
    cmd.Parameters.Add("@tbl_db_pk", SqlDbType.Int)
    cmd.Parameters("@tbl_db_pk").Value = DatabasePK

    Return GetDataTable(cmd)
  End Function

  ''' <summary>
  ''' Gets a list of all fields defined in the Strata Data Profiler for the current table item.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetFieldsFromMetaData() As DataTable
    ' Uses the current row's pitem_mdtablepk, the same key GetProfileInfo uses.
    Return GetFieldsFromMetaData(pitem_mdtablepk)
  End Function

  ''' <summary>
  ''' Gets a list of all fields defined in the Strata Data Profiler for the table specified
  ''' </summary>
  ''' <param name="TablePK"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetFieldsFromMetaData(ByVal TablePK As Integer) As DataTable
    Dim cmd As New SqlClient.SqlCommand
    Dim fldtbl As DataTable
    Dim fldrow As DataRow
    ' One parameter object is reused as a converter only: setting its SqlDbType makes ADO.NET
    ' derive the matching DbType.
    Dim sqlp As New SqlClient.SqlParameter

    cmd.CommandText = "SELECT * FROM DBEFields WHERE fld_tbl_pk = @tbl_pk ORDER BY fld_rank"
    cmd.Parameters.Add("@tbl_pk", SqlDbType.Int)
    cmd.Parameters("@tbl_pk").Value = TablePK
    ' Rows come back in fld_rank order, so the returned field list follows that ranking.
    fldtbl = GetDataTable(cmd)

    ' Strip off the sqldb type.
    fldtbl.Columns.Add(New DataColumn("fld_dotnettype", GetType(System.String)))
    fldtbl.Columns.Add(New DataColumn("fld_nativedbtype", GetType(System.Int32)))
    For Each fldrow In fldtbl.Rows
      ' Computed before fld_type is overwritten below, since both this conversion and the next one
      ' need the original SqlDbType value.
      fldrow("fld_dotnettype") = DataBasics.ConvertSqlDbTypeToSystemType(CType(fldrow("fld_type"), System.Data.SqlDbType))

      sqlp.SqlDbType = CType(fldrow("fld_type"), System.Data.SqlDbType)
      ' fld_type is rewritten in place from a SqlDbType value to the DbType it maps to; a row
      ' holding SqlDbType.NVarChar ends with DbType.String here.
      fldrow("fld_type") = sqlp.DbType
      ' The original SqlDbType survives in this added column, so nothing is lost by rewriting
      ' fld_type.
      fldrow("fld_nativedbtype") = sqlp.SqlDbType
    Next

    ' Callers get the profiler columns plus the two added ones, with fld_type now holding DbType
    ' values.
    Return fldtbl
  End Function

  ''' <summary>
  ''' Counts other items in the same project with the same class name; excluding BOPK keeps the row
  ''' under check from matching itself, so an existing item keeping its own name counts zero.
  ''' </summary>
  Private Function GetCountOfClassName(ByVal ClassName As String, ByVal BOPK As Integer, ByVal ProjectPK As Integer) As Integer
    Dim cmd As New SqlClient.SqlCommand
    cmd.CommandText = "SELECT COUNT(*) FROM DTEproject_items WHERE pitem_proj_pk = @proj_pk AND " & _
                      "pitem_classname = @classname AND pitem_pk != @pitem_pk"
    cmd.Parameters.Add("@proj_pk", SqlDbType.Int)
    cmd.Parameters("@proj_pk").Value = ProjectPK
    cmd.Parameters.Add("@classname", SqlDbType.NVarChar)
    cmd.Parameters("@classname").Value = ClassName
    cmd.Parameters.Add("@pitem_pk", SqlDbType.Int)
    cmd.Parameters("@pitem_pk").Value = BOPK
    ' COUNT always yields one row, so the scalar is a number even when no item matches.
    Return CInt(ExecuteScalar(cmd))
  End Function

  ''' <summary>
  ''' Adds a broken rule to pitem_filename for each failed test; all three tests run, so one value
  ''' can break several.
  ''' </summary>
  Private Sub ValidateFileSettings(ByVal FileSettings As String)
    Dim AsteriskCount As Integer = 0

    ' The pattern must end in .*; for example Customer.* passes and Customer.vb does not.
    If Not FileSettings.EndsWith(".*") Then
      AddBrokenRule(DTEproject_itemsBOFieldNames.pitem_filename, "The file name must end with [.*].")
    End If

    For Each c As Char In FileSettings
      If c = "*"c Then
        AsteriskCount += 1
      End If
    Next

    ' Because the required ending already contains one asterisk, no asterisk is allowed anywhere
    ' else; *.* counts two and fails.
    If AsteriskCount > 1 Then
      AddBrokenRule(DTEproject_itemsBOFieldNames.pitem_filename, "Only one asterik [*] is allowed in the file name.")
    End If

    ' A trimmed length of two or less fails, so .* alone is rejected while A.*, three characters,
    ' passes this test.
    If FileSettings.Trim.Length <= 2 Then
      AddBrokenRule(DTEproject_itemsBOFieldNames.pitem_filename, "The file name must be long than two characters.")
    End If
  End Sub

  ''' <summary>
  ''' Runs when the base checks the current row; each test adds its own rule, and the uniqueness
  ''' test queries the database on every check.
  ''' </summary>
  Private Sub DTEproject_itemsBO_CheckRulesOnCurrentRow(ByVal e As VelmeNex.StrataFrame.Business.CheckRulesEventArgs) Handles Me.CheckRulesOnCurrentRow
    If Not AddInBasics.IsValidVariableName(pitem_classname) Then
      AddBrokenRule("pitem_classname", "This does not appear to be a valid variable name.")
    End If

    ' AndAlso skips validation entirely when the namespace is empty.
    If pitem_namespace.Length > 0 AndAlso Not AddInBasics.IsValidVariableName(pitem_namespace) Then
      AddBrokenRule("pitem_namespace", "This does not appear to be a valid namespace name.")
    End If

    ' pitem_pk is passed so the current row is left out of the count.
    If GetCountOfClassName(pitem_classname, pitem_pk, pitem_proj_pk) > 0 Then
      AddBrokenRule("pitem_classname", "Another business object exists with this class name.")
    End If

    Dim StructureType As BusinessObjectMapperStructureType
    ' Converted to the enum so the Select below can name the structure types.
    StructureType = CType(pitem_structuretype, BusinessObjectMapperStructureType)

    Select Case StructureType
      Case BusinessObjectMapperStructureType.DatabaseDeploymentToolkit
        ' For the meta-data source only the table key matters; zero means no table has been
        ' chosen.
        If pitem_mdtablepk = 0 Then
          AddBrokenRule(DTEproject_itemsBOFieldNames.pitem_structuretype, "You must specify the meta-data table to use as the source of the business object structure.")
        End If

      Case Else
        ' Every other structure type needs both the SQL table and database names; OrElse flags the
        ' item if either is empty, and the rule is placed on pitem_structuretype rather than the
        ' empty field.
        If pitem_sftable.Length < 1 OrElse _
           pitem_sfdatabase.Length < 1 Then
          AddBrokenRule(DTEproject_itemsBOFieldNames.pitem_structuretype, "You must specify the SQL table to use as the source of the business object structure.")
        End If
    End Select

    ' Validate the file settings
    ValidateFileSettings(pitem_filename)
  End Sub

  ''' <summary>
  ''' Keeps the definition empty whenever the override is off; assigning String.Empty goes through
  ''' the setter and so raises pitem_primarykeydefinitionChanged when the definition had content.
  ''' </summary>
  Private Sub DTEproject_itemsBO_pitem_overridepkChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.pitem_overridepkChanged
    ' When the flag turns on, any existing definition is left in place.
    If Not pitem_overridepk Then
      pitem_primarykeydefinition = String.Empty
    End If
  End Sub

  ''' <summary>
  ''' Runs when the base sets default values for a new row; with a parent project attached, four
  ''' fields are seeded from that project's defaults, otherwise they keep the values the base gave
  ''' them.
  ''' </summary>
  Private Sub DTEproject_itemsBO_SetDefaultValues() Handles Me.SetDefaultValues
    If ParentBusinessObject IsNot Nothing Then
      Dim Proj As DTEprojectsBO
      ' The cast expects the parent to be a DTEprojectsBO, the parent type named in
      ' InitializeComponent.
      Proj = CType(ParentBusinessObject, DTEprojectsBO)
      pitem_namespace = Proj.proj_bodefaultnamespace
      pitem_database = Proj.proj_bodefaultdatabase
      pitem_tableschema = Proj.proj_bodefaultschema
      ' Assigning through the setters raises each seeded field's changed event.
      pitem_structuretype = Proj.proj_structuretypedefault
      Proj = Nothing
    End If
  End Sub

#End Region

End Class

End Namespace
