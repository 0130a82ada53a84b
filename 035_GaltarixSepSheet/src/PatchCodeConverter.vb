' Converts PatchCode values to and from their display strings in both directions. ConvertFrom and
' ConvertTo use the same seven pairs, so a supported value round-trips unchanged. Conversions that
' do not involve String fall through to the base TypeConverter.
Imports System.ComponentModel
Imports Galtarix.SeparatorSheet.Forms
Public Class PatchCodeConverter
    Inherits TypeConverter
    ''' <summary>
    ''' String is the only extra source type claimed, matching the single type that ConvertFrom
    ''' handles itself.
    ''' </summary>
    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function
    ''' <summary>
    ''' Matching is against the exact text of each name; for example, "Patch II" gives PatchCode 9.
    ''' An unmatched string throws rather than falling back to the base converter, and the culture
    ''' argument is not consulted.
    ''' </summary>
    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            Select Case CStr(value)
                ' The text for "none" comes from the resources, while the patch names are fixed
                ' constants from Globals.
                Case My.Resources.strNone
                    Return CType(0, PatchCode)
                Case g_strPatch1
                    Return CType(3, PatchCode)
                Case g_strPatch2
                    Return CType(9, PatchCode)
                Case g_strPatch3
                    Return CType(5, PatchCode)
                Case g_strPatch4
                    Return CType(6, PatchCode)
                Case g_strPatch6
                    Return CType(12, PatchCode)
                Case g_strPatchT
                    Return CType(10, PatchCode)
                Case Else
                    Throw New ArgumentOutOfRangeException("value", "Invalid patch code")
            End Select
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function
    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        'Descendant Of TypeConverter
        If destinationType Is GetType(String) Then
            ' A Nothing value converts to 0 and so displays as the "none" text. Numbers other than
            ' 0, 3, 5, 6, 9, 10 and 12, such as 4, reach Case Else and throw.
            Select Case CType(value, PatchCode)
                Case CType(0, PatchCode)
                    Return My.Resources.strNone
                Case CType(3, PatchCode)
                    Return g_strPatch1
                Case CType(9, PatchCode)
                    Return g_strPatch2
                Case CType(5, PatchCode)
                    Return g_strPatch3
                Case CType(6, PatchCode)
                    Return g_strPatch4
                Case CType(12, PatchCode)
                    Return g_strPatch6
                Case CType(10, PatchCode)
                    Return g_strPatchT
                Case Else
                    Throw New ArgumentOutOfRangeException("value", "Invalid patch code")
            End Select
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class
