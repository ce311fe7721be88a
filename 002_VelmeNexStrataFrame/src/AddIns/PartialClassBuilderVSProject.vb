' Holds the data about one EnvDTE project: the DTE project object, its full name and name, a list
' of its PartialClassBuilderProjectItem entries, and a validity flag. Callers fill the properties
' directly and add items to the list in place, because the list property is read-only but returns
' the live list.
Namespace AddIns
    Friend Class PartialClassBuilderVSProject
        Private _Object As EnvDTE.Project
        Private _FullName As String
        Private _Name As String
        ''' <summary>
        ''' The list is created with the instance, so BusinessObjects is never Nothing and callers
        ''' add to it directly.
        ''' </summary>
        Private _BusinessObjects As New List(Of PartialClassBuilderProjectItem)

        ''' <summary>
        ''' A project counts as valid until a caller sets this to False.
        ''' </summary>
        Private _IsValidProject As Boolean = True
        Public Property [Object]() As EnvDTE.Project
            Get
                Return _Object
            End Get
            Set(ByVal value As EnvDTE.Project)
                _Object = value
            End Set
        End Property

        Public Property FullName() As String
            Get
                Return _FullName
            End Get
            Set(ByVal value As String)
                _FullName = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        Public ReadOnly Property BusinessObjects() As List(Of PartialClassBuilderProjectItem)
            Get
                Return _BusinessObjects
            End Get
        End Property

        Public Property IsValidProject() As Boolean
            Get
                Return _IsValidProject
            End Get
            Set(ByVal value As Boolean)
                _IsValidProject = value
            End Set
        End Property
    End Class
End Namespace
