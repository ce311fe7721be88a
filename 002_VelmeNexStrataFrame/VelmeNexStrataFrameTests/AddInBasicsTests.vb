' Checks IsValidVariableName on sample names: dotted names and a leading underscore pass, while a
' leading digit, a space, an empty dotted segment or an empty string fail.
Imports VelmeNex.StrataFrame.AddIns

Public Class AddInBasicsTests

    <Theory>
    <InlineData("CustomerBO", True)>
    <InlineData("_Field1", True)>
    <InlineData("MyApp.Business", True)>
    <InlineData("1Customer", False)>
    <InlineData("Customer BO", False)>
    <InlineData("MyApp..Business", False)>
    <InlineData("", False)>
    Public Sub IsValidVariableNameFollowsTheIdentifierRules(ByVal Name As String, ByVal Expected As Boolean)
        Assert.Equal(Expected, AddInBasics.IsValidVariableName(Name))
    End Sub

End Class
