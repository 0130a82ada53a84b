Imports Galtarix.Capture.SDK.Data
Imports Xunit

Public Class DorvolinExceptionTests

    <Fact>
    Public Sub HResultAndMessageComeFromModuleNumberAndArguments()
        ' &H2AF9 is 11001 in decimal, the number that the bracketed prefix of MessageWithNumber
        ' shows below.
        Dim ex As New DorvolinException("Mod", &H2AF9, "File {0} in {1}", New Object() {"a.xml", "C:\x"})
        ' The expected HResult is &H800A0000 with the number in the low word: &H800A0000 plus
        ' &H2AF9 gives &H800A2AF9.
        Assert.Equal(&H800A2AF9, ex.HResult)
        Assert.Equal("Mod: File a.xml in C:\x", ex.Message)
        Assert.Equal("[11001] Mod: File a.xml in C:\x", ex.MessageWithNumber)
        ' With an empty module there is no "Mod: " prefix, and with no arguments the text stays as
        ' given, braces included.
        Assert.Equal("no {braces}", New DorvolinException("", 1, "no {braces}").Message)
    End Sub

    <Fact>
    Public Sub WrappingKeepsNumberAndArgumentsUnderTheNewModule()
        Dim inner As New InvalidArgumentException("Bad {0}", ACDataElementErrorValue.ErrUnexpectedError)
        Dim outer As New DorvolinException("Outer", inner)
        Assert.Equal(inner.HResult, outer.HResult)
        Assert.StartsWith("Outer: ", outer.Message)
        Assert.Same(inner, outer.InnerException)
        ' Source is the full type name of the object passed as the third argument.
        Assert.Equal(GetType(DorvolinExceptionTests).FullName, New LicensingException("x", 7, Me).Source)
    End Sub

    <Fact>
    Public Sub WrappingFormatsTheInnerTextOnceUnderTheNewModule()
        Dim inner As New DorvolinException("Inner", 1, "File {0}", New Object() {"a{1}.xml"})
        ' The inner argument text "a{1}.xml" comes through unchanged, so the wrapper does not
        ' format the inner message a second time.
        Assert.Equal("Outer: File a{1}.xml", New DorvolinException("Outer", inner).Message)
    End Sub
End Class
