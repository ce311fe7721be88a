''' <summary>
''' Links $TTable1$ to $TTable2$ through the link table $TTableLink$.
''' </summary>
Public Class $safeitemname$

    ''' <summary>
    ''' The three objects are created once with the instance and never replaced, so each property
    ''' below always returns the same object.
    ''' </summary>
    Private ReadOnly _Table1 As New $TTable1$()
    Private ReadOnly _Table2 As New $TTable2$()
    Private ReadOnly _TableLink As New $TTableLink$()

    Public ReadOnly Property Table1() As $TTable1$
        Get
            Return _Table1
        End Get
    End Property

    Public ReadOnly Property Table2() As $TTable2$
        Get
            Return _Table2
        End Get
    End Property

    Public ReadOnly Property TableLink() As $TTableLink$
        Get
            Return _TableLink
        End Get
    End Property

End Class
