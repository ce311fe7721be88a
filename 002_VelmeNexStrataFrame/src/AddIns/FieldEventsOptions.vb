Namespace AddIns
    ''' <summary>
    ''' Values follow declaration order from 0, so DoNotGenerateEvents is the default and inserting
    ''' a member shifts the later values.
    ''' </summary>
    Public Enum FieldEventsOptions
        ''' <summary>
        ''' Fields will not be generated to support Triggers.
        ''' </summary>
        DoNotGenerateEvents

        ''' <summary>
        ''' Fields in the class are set to Private WithEvents along with a single event handler method for all fields.
        ''' </summary>
        SingleEventForAllProperties

        ''' <summary>
        ''' Fields in the class are set to Private WithEvents along with a unique event handler method for each field.
        ''' </summary>
        UniqueEventForEachProperty
    End Enum
End Namespace
