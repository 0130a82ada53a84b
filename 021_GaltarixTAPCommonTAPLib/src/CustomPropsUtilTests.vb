Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib.Mockup

''' <summary>
''' Test fixture for CustomPropsUtil; props is declared without a value, so it stays Nothing until
''' assigned.
''' </summary>
Public Class CustomPropsUtilTests

    Dim propsUtil As New Galtarix.TAPCommon.TAPLib.CustomPropsUtil
    Dim propsMock As New CustomPropertiesMock
    Dim props As ICustomPropertiesNet
    Const valueSuffix As String = "Value"
    ' I need a set of strings to use within my custom properties so I don't have to mess with hand generating them.
    Dim propStrings() As String = {"One", "Two", "Three", "Four", "Five"}

End Class
