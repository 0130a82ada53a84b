Imports System.Runtime.InteropServices
Imports Galtarix.IValvoNia
Imports Xunit

Public Class MacroInfoTests

    <Fact>
    Public Sub MacroNamesTranslateBetweenLocalAndUniversal()
        Dim oInfo As IMacroInfo = New Galtarix.MacroInfo.MacroInfo
        Assert.Equal("VALIDATION OPERATOR'S STATION ID", oInfo.LocalizationID)
        ' Macro names are matched without regard to case and come back in their known spelling,
        ' while a name that is not a macro, such as Amount, comes back unchanged.
        Assert.Equal("Batch Name", oInfo.TranslateMacroToUniversal("batch name"))
        Assert.Equal("Batch Name", oInfo.TranslateMacroToLocal("BATCH NAME"))
        Assert.Equal("Amount", oInfo.TranslateMacroToUniversal("Amount"))
        ' TranslateToUniversal rewrites strText ByRef and returns True because a name changed; the
        ' $-prefixed macro and the unclosed brace stay as they are.
        Dim strText As String = "a {batch name} {$X} {"
        Assert.True(oInfo.TranslateToUniversal(strText))
        Assert.Equal("a {Batch Name} {$X} {", strText)
        Assert.False(oInfo.TranslateToLocal(strText))
        ' The delimiters are the braces, so a macro reference is the name wrapped in them.
        Assert.Equal(oInfo.StartDelimiter & "Batch ID" & oInfo.EndDelimiter, "{Batch ID}")
    End Sub

    <Fact>
    Public Sub BothProgIdsMakeAnExpanderWithTheLocalizationID()
        ' Single fails unless exactly one type in the VariableInterface assembly carries each
        ' ProgId.
        For Each strProgId As String In {"ValvoNia.Interface", "Galtarix.ValvoNiaCom.Interface"}
            Dim oType As Type = GetType(Galtarix.ValvoNia.VariableInterface).Assembly.GetTypes().Single(
                Function(t) t.GetCustomAttributes(GetType(ProgIdAttribute), False).Cast(Of ProgIdAttribute)().Any(Function(a) a.Value = strProgId))
            Dim oObject As Object = Activator.CreateInstance(oType)
            ' LocalizationID is read late-bound through Object, as a COM client would read it.
            Assert.Equal("VALIDATION OPERATOR'S STATION ID", CType(oObject.LocalizationID, String))
            Assert.Equal("{Nope}", CType(oObject, IVariableInterface).ExpandMacro("{Nope}"))
        Next
    End Sub

End Class
