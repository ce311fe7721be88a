' Enumerates null-handling choices, each tagged with a display string through EnumDisplayValue;
' with no explicit values, the members number 0 through 4 in declaration order.
Imports VelmeNex.StrataFrame.Tools

Namespace AddIns
    Public Enum AllowNullTypeOptions
        <EnumDisplayValue("Don't Allow Nulls")> DoNotAllowNulls
        <EnumDisplayValue("Use Nullable Generic (value types only)")> UseNullableGeneric
        <EnumDisplayValue("Return Alternate on Null")> ReturnAlternateOnNull
        <EnumDisplayValue("Return Alternate on Null / Set Null on Alternate (reference type)")> ReturnAndSetAlternateOnNullReferenceType
        <EnumDisplayValue("Return Alternate on Null / Set Null on Alternate (value type)")> ReturnAndSetAlternateOnNullValueType
    End Enum
End Namespace
