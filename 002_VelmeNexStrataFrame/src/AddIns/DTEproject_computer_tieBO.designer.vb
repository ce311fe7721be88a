Option Strict Off
Option Explicit On
Option Compare Binary

Namespace AddIns

Public Class DTEproject_computer_tieBO
	Inherits VelmeNex.StrataFrame.Business.BusinessLayer
	
	#Region " VelmeNex Component Designer generated code "
	
	Private components As System.ComponentModel.IContainer 
	
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New() 
		MyBase.New() 
		
		'This call is required by the VelmeNex Component Designer.
		InitializeComponent()
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New(ByVal Container As System.ComponentModel.IContainer) 
		Me.New()
		Container.Add(Me)
		
		'This call is required by the VelmeNex Component Designer.
		InitializeComponent()
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If (disposing) Then
			If (Not components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'NOTE: The following procedure is required by the VelmeNex Component Designer
	'It can be modified using the VelmeNex Component Designer.
	<System.Diagnostics.DebuggerNonUserCode()> Private Sub InitializeComponent()
        Dim tmpParentRelationship1 As VelmeNex.StrataFrame.Business.BusinessParentRelationship = New VelmeNex.StrataFrame.Business.BusinessParentRelationship
        '
        'DTEproject_computer_tieBO
        '
        Me.DeleteUsingStoredProcedure = True
        Me.FieldsToExcludeFromInsert = New String(-1) {}
        Me.FieldsToExcludeFromUpdate = New String(-1) {}
        Me.InsertUsingStoredProcedure = True
        tmpParentRelationship1.ForeignKeyField = New String() {"pct_proj_pk"}
        tmpParentRelationship1.ParentBusinessObjectType = "VelmeNex.StrataFrame.AddIns.DTEprojectsBO"
        tmpParentRelationship1.ParentPrimaryKeyField = New String() {"proj_pk"}
        Me.ParentRelationship = tmpParentRelationship1
        Me.RowVersionOrTimestampColumn = "pct_Version"
        Me.UpdateConcurrencyType = VelmeNex.StrataFrame.Data.ConcurrencyTypeOptions.OptimisticRowVersion
        Me.UpdateUsingStoredProcedure = True
	End Sub
	
	#End Region
	
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Overrides Property RequiredFields() As VelmeNex.StrataFrame.Business.RequiredFieldsCollection
		Get
			Return MyBase.RequiredFields
		End Get
		Set
			MyBase.RequiredFields = value
		End Set
	End Property
	
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Overrides Property ParentRelationship() As VelmeNex.StrataFrame.Business.IBusinessParentRelationship
		Get
			Return MyBase.ParentRelationship
		End Get
		Set
			MyBase.ParentRelationship = value
		End Set
	End Property
	
	Protected Overrides ReadOnly Property AllFieldNames() As String
		Get
			Return "[pct_pk],[pct_proj_pk],[pct_computername],[pct_fullprojectpath],[pct_Version]"
		End Get
	End Property
	
	Public Overrides ReadOnly Property Database() As String
		Get
			Return "StrataFrame"
		End Get
	End Property
	
	Private Shared _PrimaryKeyFields() As String = {"pct_pk"}
	Public Overrides ReadOnly Property PrimaryKeyFields() As String()
		Get
			Return _PrimaryKeyFields
		End Get
	End Property
	
	Public Overrides ReadOnly Property TableName() As String
		Get
			Return "DTEproject_computer_tie"
		End Get
	End Property
	
	Public Overrides ReadOnly Property TableSchema() As String
		Get
			Return "dbo"
		End Get
	End Property
	
	Protected Overrides Function CreateTableSchema() As System.Data.DataColumn()
		Return New System.Data.DataColumn(){New System.Data.DataColumn("pct_pk", GetType(Integer)), New System.Data.DataColumn("pct_proj_pk", GetType(Integer)), New System.Data.DataColumn("pct_computername", GetType(String)), New System.Data.DataColumn("pct_fullprojectpath", GetType(String)), New System.Data.DataColumn("pct_Version", GetType(Integer))}
	End Function
	
	#Region " Custom Field Security "
	
	Public Enum DTEproject_computer_tieBOFieldNames
		pct_pk = 0
		pct_proj_pk = 1
		pct_computername = 2
		pct_fullprojectpath = 3
		pct_Version = 4
		CUSTOM_FIELD
	End Enum
	
	Protected Overloads Sub AddBrokenRule(ByVal Field As DTEproject_computer_tieBOFieldNames, ByVal ErrorMessage As String)
		MyBase.AddBrokenRule(Field, ErrorMessage)
	End Sub
	
	Protected Overloads Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)
		MyBase.AddBrokenRule(FieldName, ErrorMessage)
	End Sub
	
	Protected Overloads Sub AddBrokenRuleByKey(ByVal Field As DTEproject_computer_tieBOFieldNames, ByVal ErrorMessageKey As String)
		MyBase.AddBrokenRuleByKey(Field, ErrorMessageKey)
	End Sub
	
	Protected Overloads Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)
		MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)
	End Sub
	
	Private Shared _AllFieldsList As System.Collections.Generic.List(Of String)
    Public Overrides ReadOnly Property AllFieldsList() As System.Collections.Generic.List(Of String)
        Get
            Return _AllFieldsList
        End Get
    End Property

    Private Shared _FieldDbTypes As System.Collections.Generic.Dictionary(Of String, System.Data.DbType)
    Public Overrides ReadOnly Property FieldDbTypes() As System.Collections.Generic.Dictionary(Of String, System.Data.DbType)
        Get
            Return _FieldDbTypes
        End Get
    End Property

    Private Shared _FieldEnums As VelmeNex.StrataFrame.Business.BusinessLayerFieldEnumDictionary
    Public Overrides ReadOnly Property FieldEnums() As VelmeNex.StrataFrame.Business.BusinessLayerFieldEnumDictionary
        Get
            Return _FieldEnums
        End Get
    End Property

    Private Shared _FieldLengths As System.Collections.Generic.Dictionary(Of String, Integer)
    Public Overrides ReadOnly Property FieldLengths() As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Return _FieldLengths
        End Get
    End Property

    Private Shared _FieldNativeDbTypes As System.Collections.Generic.Dictionary(Of String, Integer)
    Public Overrides ReadOnly Property FieldNativeDbTypes() As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Return _FieldNativeDbTypes
        End Get
    End Property

    Private Shared _FieldPermissionKeys As System.Collections.Generic.Dictionary(Of String, String)
    Public Overrides ReadOnly Property FieldPermissionKeys() As System.Collections.Generic.Dictionary(Of String, String)
        Get
            Return _FieldPermissionKeys
        End Get
    End Property
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), VelmeNex.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute(), System.ComponentModel.Description("Primary Key")> Public Property pct_pk() As Integer
		Get
			Return CurrentRow.Item("pct_pk")
		End Get
		Set
			CurrentRow.Item("pct_pk") = value
		End Set
	End Property
	
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), VelmeNex.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute(), System.ComponentModel.Description("Foreign Key")> Public Property pct_proj_pk() As Integer
		Get
			Return CurrentRow.Item("pct_proj_pk")
		End Get
		Set
			CurrentRow.Item("pct_proj_pk") = value
		End Set
	End Property
	
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), VelmeNex.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute(), System.ComponentModel.Description("Computer Name")> Public Property pct_computername() As String
		Get
			Return CurrentRow.Item("pct_computername")
		End Get
		Set
			CurrentRow.Item("pct_computername") = value
		End Set
	End Property
	
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), VelmeNex.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute(), System.ComponentModel.Description("Project Path")> Public Property pct_fullprojectpath() As String
		Get
			Return CurrentRow.Item("pct_fullprojectpath")
		End Get
		Set
			CurrentRow.Item("pct_fullprojectpath") = value
		End Set
	End Property
	
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), VelmeNex.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute(), System.ComponentModel.Description("Row version column")> Public Property pct_Version() As Integer
		Get
			Return CurrentRow.Item("pct_Version")
		End Get
		Set
			CurrentRow.Item("pct_Version") = value
		End Set
	End Property
	
	Public Overrides Function GetFieldEnumType() As System.Type
		Return GetType(DTEproject_computer_tieBOFieldNames)
	End Function
	
	Protected Overrides Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As VelmeNex.StrataFrame.Security.PermissionInfo) As VelmeNex.StrataFrame.Business.CheckFieldSecurityEventArgsBase
        Return New VelmeNex.StrataFrame.Business.CheckFieldSecurityEventArgs(Of DTEproject_computer_tieBOFieldNames)(Field, CustomField, PermissionKey, Perm)
	End Function
	
	Public Shadows Event CheckFieldSecurity(ByVal sender As Object, ByVal e As VelmeNex.StrataFrame.Business.CheckFieldSecurityEventArgs(Of DTEproject_computer_tieBOFieldNames))
	
	Protected Overrides Sub OnCheckFieldSecurity(ByVal e As VelmeNex.StrataFrame.Business.CheckFieldSecurityEventArgsBase)
		RaiseEvent CheckFieldSecurity(Me, e)
	End Sub
	
	#End Region
	
	#Region " Property Descriptors "
	
	Private Class FieldDescriptor
        Inherits VelmeNex.StrataFrame.Business.FieldPropertyDescriptor(Of DTEproject_computer_tieBOFieldNames)
		
		Private Shared _ComponentType As Type = GetType(DTEproject_computer_tieBO)
		
		Public Sub New(ByVal [field] As DTEproject_computer_tieBOFieldNames, ByVal fieldType As Type)
			MyBase.New([field], fieldType)
		End Sub
		
		Public Overrides Function GetValue(ByVal component As Object) As Object
			Select Case Me.Field
				Case DTEproject_computer_tieBOFieldNames.pct_pk
					Return CType(component, DTEproject_computer_tieBO).pct_pk
				Case DTEproject_computer_tieBOFieldNames.pct_proj_pk
					Return CType(component, DTEproject_computer_tieBO).pct_proj_pk
				Case DTEproject_computer_tieBOFieldNames.pct_computername
					Return CType(component, DTEproject_computer_tieBO).pct_computername
				Case DTEproject_computer_tieBOFieldNames.pct_fullprojectpath
					Return CType(component, DTEproject_computer_tieBO).pct_fullprojectpath
				Case DTEproject_computer_tieBOFieldNames.pct_Version
					Return CType(component, DTEproject_computer_tieBO).pct_Version
				Case Else
                    Throw New VelmeNex.StrataFrame.Business.BusinessLayerException("Field not supported.")
			End Select
		End Function
		
		Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
			Select Case Me.Field
				Case DTEproject_computer_tieBOFieldNames.pct_pk
					CType(component, DTEproject_computer_tieBO).pct_pk = value
				Case DTEproject_computer_tieBOFieldNames.pct_proj_pk
					CType(component, DTEproject_computer_tieBO).pct_proj_pk = value
				Case DTEproject_computer_tieBOFieldNames.pct_computername
					CType(component, DTEproject_computer_tieBO).pct_computername = value
				Case DTEproject_computer_tieBOFieldNames.pct_fullprojectpath
					CType(component, DTEproject_computer_tieBO).pct_fullprojectpath = value
				Case DTEproject_computer_tieBOFieldNames.pct_Version
					CType(component, DTEproject_computer_tieBO).pct_Version = value
				Case Else
                    Throw New VelmeNex.StrataFrame.Business.BusinessLayerException("Field not supported.")
			End Select
		End Sub
		
		Public Overrides ReadOnly Property ComponentType() As Type
			Get
				Return _ComponentType
			End Get
		End Property
	End Class
	
	Private Shared _AreCustomDescriptorsEvaluated As Boolean = False
    Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Get
            Dim Evaluated As Boolean = _AreCustomDescriptorsEvaluated
            _AreCustomDescriptorsEvaluated = True
            Return Evaluated
        End Get
    End Property
	Private Shared _PropertyDescriptors As VelmeNex.StrataFrame.Business.PropertyDescriptorDictionary
    Protected Overrides ReadOnly Property PropertyDescriptors() As VelmeNex.StrataFrame.Business.PropertyDescriptorDictionary
        Get
            Return _PropertyDescriptors
        End Get
    End Property


	Shared Sub New()
		_PropertyDescriptors = New VelmeNex.StrataFrame.Business.PropertyDescriptorDictionary(10)
		_PropertyDescriptors.Add("pct_pk", New FieldDescriptor(DTEproject_computer_tieBOFieldNames.pct_pk, GetType(Integer)))
		_PropertyDescriptors.Add("pct_proj_pk", New FieldDescriptor(DTEproject_computer_tieBOFieldNames.pct_proj_pk, GetType(Integer)))
		_PropertyDescriptors.Add("pct_computername", New FieldDescriptor(DTEproject_computer_tieBOFieldNames.pct_computername, GetType(String)))
		_PropertyDescriptors.Add("pct_fullprojectpath", New FieldDescriptor(DTEproject_computer_tieBOFieldNames.pct_fullprojectpath, GetType(String)))
		_PropertyDescriptors.Add("pct_Version", New FieldDescriptor(DTEproject_computer_tieBOFieldNames.pct_Version, GetType(Integer)))

        _AllFieldsList = New System.Collections.Generic.List(Of String)(5)
        _AllFieldsList.Add("pct_pk")
        _AllFieldsList.Add("pct_proj_pk")
        _AllFieldsList.Add("pct_computername")
        _AllFieldsList.Add("pct_fullprojectpath")
        _AllFieldsList.Add("pct_Version")

        _FieldDbTypes = New System.Collections.Generic.Dictionary(Of String, System.Data.DbType)(5)
        _FieldDbTypes.Add("pct_pk", CType(System.Data.DbType.Int32, System.Data.DbType))
        _FieldDbTypes.Add("pct_proj_pk", CType(System.Data.DbType.Int32, System.Data.DbType))
        _FieldDbTypes.Add("pct_computername", CType(System.Data.DbType.String, System.Data.DbType))
        _FieldDbTypes.Add("pct_fullprojectpath", CType(System.Data.DbType.String, System.Data.DbType))
        _FieldDbTypes.Add("pct_Version", CType(System.Data.DbType.Int32, System.Data.DbType))

        _FieldEnums = New VelmeNex.StrataFrame.Business.BusinessLayerFieldEnumDictionary(6)
        _FieldEnums.Add("pct_pk", DTEproject_computer_tieBOFieldNames.pct_pk)
        _FieldEnums.Add("pct_proj_pk", DTEproject_computer_tieBOFieldNames.pct_proj_pk)
        _FieldEnums.Add("pct_computername", DTEproject_computer_tieBOFieldNames.pct_computername)
        _FieldEnums.Add("pct_fullprojectpath", DTEproject_computer_tieBOFieldNames.pct_fullprojectpath)
        _FieldEnums.Add("pct_Version", DTEproject_computer_tieBOFieldNames.pct_Version)
        _FieldEnums.Add("CUSTOM_FIELD", DTEproject_computer_tieBOFieldNames.CUSTOM_FIELD)

        _FieldLengths = New System.Collections.Generic.Dictionary(Of String, Integer)(5)
        _FieldLengths.Add("pct_pk", 4)
        _FieldLengths.Add("pct_proj_pk", 4)
        _FieldLengths.Add("pct_computername", 255)
        _FieldLengths.Add("pct_fullprojectpath", -1)
        _FieldLengths.Add("pct_Version", 4)

        _FieldNativeDbTypes = New System.Collections.Generic.Dictionary(Of String, Integer)(5)
        _FieldNativeDbTypes.Add("pct_pk", 8)
        _FieldNativeDbTypes.Add("pct_proj_pk", 8)
        _FieldNativeDbTypes.Add("pct_computername", 12)
        _FieldNativeDbTypes.Add("pct_fullprojectpath", 12)
        _FieldNativeDbTypes.Add("pct_Version", 8)

        _FieldPermissionKeys = New System.Collections.Generic.Dictionary(Of String, String)(5)
  
    End Sub
	#End Region
	
    Public Sub GetProjectsForComputer(ByVal ComputerName As String)
        Dim cmd As New System.Data.SqlClient.SqlCommand
        cmd.CommandText = "SELECT * FROM " & TableNameAndSchema & " WHERE pct_computername=@name"
		cmd.Parameters.Add("@name", SqlDbType.NVarChar)
		cmd.Parameters(0).Value = ComputerName
		Me.FillDataTable(cmd)
	End Sub
	
    Public Sub FillByProjectPK(ByVal ProjectPK As Integer)
		Dim cmd As New System.Data.SqlClient.SqlCommand()
        cmd.CommandText = ("SELECT " & Me.AllFieldNames & (" FROM " & Me.TableNameAndSchema & " WHERE pct_proj_pk = @ProjectPK AND pct_computername = @ComputerName"))
        cmd.Parameters.Add("@ProjectPK", System.Data.SqlDbType.Int)
        cmd.Parameters("@ProjectPK").Value = ProjectPK
        cmd.Parameters.Add("@ComputerName", System.Data.SqlDbType.NVarChar)
        cmd.Parameters("@ComputerName").Value = My.Computer.Name


        Me.FillDataTable(cmd)
	End Sub
	
    Public Function GetProjectPKByName(ByVal ProjectName As String) As Integer
		Dim cmd As New System.Data.SqlClient.SqlCommand()
        cmd.CommandText = "SELECT proj_pk FROM DTEprojects, DTEproject_computer_tie WHERE pct_proj_pk = proj_pk AND pct_fullprojectpath LIKE @ProjectName AND pct_computername = @ComputerName"
        cmd.Parameters.Add("@ProjectName", System.Data.SqlDbType.NVarChar)
        cmd.Parameters("@ProjectName").Value = ProjectName
        cmd.Parameters.Add("@ComputerName", System.Data.SqlDbType.NVarChar)
        cmd.Parameters("@ComputerName").Value = My.Computer.Name

        Dim obj As Object = ExecuteScalar(cmd)
        If (obj Is Nothing) OrElse (obj Is System.DBNull.Value) Then Return -1

        Return CInt(obj)
    End Function

    Public Sub FillByProjectName(ByVal ProjectName As String)
        Dim cmd As New System.Data.SqlClient.SqlCommand()
        cmd.CommandText = "SELECT " & Me.AllFieldNames & " FROM DTEprojects, DTEproject_computer_tie WHERE pct_proj_pk = proj_pk AND pct_fullprojectpath LIKE @ProjectName AND pct_computername = @ComputerName"
		cmd.Parameters.Add("@ProjectName", System.Data.SqlDbType.NVarChar)
        cmd.Parameters("@ProjectName").Value = ProjectName
        cmd.Parameters.Add("@ComputerName", System.Data.SqlDbType.NVarChar)
        cmd.Parameters("@ComputerName").Value = My.Computer.Name
        Me.FillDataTable(cmd)
	End Sub
	
	Public Sub FillByProjectNameOrPK(ByVal ProjectName As String, ByVal ProjectPK As Integer)
		FillByProjectName(ProjectName)
		
		If Me.Count = 0 Then FillByProjectPK(ProjectPK)
	End Sub
	
End Class

End Namespace
