Namespace AddIns
	''' <summary>
	''' An enumeration of different structure types that can be mapped.
	''' </summary>
	Public Enum BusinessObjectMapperStructureType
		''' <summary>
		''' The values are explicit. SqlServer is 0 and is the default, even though it is listed
		''' second.
		''' </summary>
		DatabaseDeploymentToolkit = 1
		SqlServer = 0
		Oracle = 2
		OLEDB = 3
		Db2 = 4
	End Enum
End Namespace
