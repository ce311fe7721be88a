' Enumerates trim choices: none, left, right, or both ends.
Namespace AddIns
    Public Enum PropertyTrimOptions
        None
        TrimLeft
        TrimRight
        TrimLeftAndRight
    End Enum
End Namespace
