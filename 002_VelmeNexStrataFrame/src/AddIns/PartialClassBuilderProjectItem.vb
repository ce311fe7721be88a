' Plain data holder pairing a project item's full name with its short name.
Namespace AddIns
Public Class PartialClassBuilderProjectItem

#Region "Constructor"
    Public Sub New()
    End Sub
#End Region 'Constructor

#Region "Properties"
    Public Property FullName() As String

    Public Property Name() As String

#End Region 'Properties

End Class
End Namespace
