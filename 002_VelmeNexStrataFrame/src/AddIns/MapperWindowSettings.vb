Imports Microsoft.Win32

Namespace AddIns

#Region " MapperWindowSettings "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Contains the values for the Mapper Window Settings enumeration used for the
    ''' storing and retrieving preferences.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Enum MapperWindowSettings
        ''' <summary>
        ''' Explicit values keep each setting's number fixed even if members are reordered or new
        ''' ones inserted.
        ''' </summary>
        Left = 0
        Top = 1
    End Enum

#End Region

End Namespace
