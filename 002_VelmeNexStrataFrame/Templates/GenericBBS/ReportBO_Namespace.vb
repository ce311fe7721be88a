Namespace $Source_Namespace$

    ''' <summary>
    ''' Reporting business object over $Source_BusinessObject_FullName$.
    ''' </summary>
    Public Class $BO_Name_Only$
        Inherits $Source_BusinessObject_FullName$

    End Class

End Namespace
