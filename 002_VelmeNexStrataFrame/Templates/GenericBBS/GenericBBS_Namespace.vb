Namespace $Source_Namespace$

    ''' <summary>
    ''' Business binding source over $BBS_BO_FullNameToUse$.
    ''' </summary>
    Public Class $BO_Name_Only$BBS
        Inherits System.Windows.Forms.BindingSource

        Public Sub New()
            MyBase.New(New $BBS_BO_FullNameToUse$(), String.Empty)
        End Sub

    End Class

End Namespace
