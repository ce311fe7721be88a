Namespace $Reporting_Namespace$

    ''' <summary>
    ''' The criteria and data sources of the report.
    ''' </summary>
    Public Class $safeitemname$

        $DataSource_Privates$
        $DataSource_Properties$
    End Class

End Namespace
