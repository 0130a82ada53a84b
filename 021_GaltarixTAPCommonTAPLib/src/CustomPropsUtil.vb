''' <summary>
''' Reads and writes the named custom properties in which a release script keeps its settings.
''' </summary>
Public Class CustomPropsUtil

    ''' <summary>
    ''' The value of the property, or an empty string when there is no property of that name.
    ''' </summary>
    Public Shared Function ReadCustomProperty(ByVal customProperties As ICustomPropertiesNet, ByVal name As String) As String
        Dim found As ReleaseLib.ICustomProperty = FindCustomProperty(customProperties, name)
        If found Is Nothing OrElse found.Value Is Nothing Then
            Return String.Empty
        End If
        Return found.Value
    End Function

    ''' <summary>
    ''' Sets the value of the property, adding the property when there is none of that name.
    ''' </summary>
    Public Shared Sub WriteCustomProperty(ByVal customProperties As ICustomPropertiesNet, ByVal name As String, ByVal value As String)
        Dim found As ReleaseLib.ICustomProperty = FindCustomProperty(customProperties, name)
        If found Is Nothing Then
            customProperties.Add(name, value)
        Else
            found.Value = value
        End If
    End Sub

    ''' <summary>
    ''' Removes the property; a missing one is no error.
    ''' </summary>
    Public Shared Sub DeleteCustomProperty(ByVal customProperties As ICustomPropertiesNet, ByVal name As String)
        If FindCustomProperty(customProperties, name) IsNot Nothing Then
            customProperties.Remove(name)
        End If
    End Sub

    Private Shared Function FindCustomProperty(ByVal customProperties As ICustomPropertiesNet, ByVal name As String) As ReleaseLib.ICustomProperty
        Dim enumerator As IEnumerator = customProperties.GetEnumerator()
        While enumerator.MoveNext()
            Dim customProperty As ReleaseLib.ICustomProperty = CType(enumerator.Current, ReleaseLib.ICustomProperty)
            If String.Equals(customProperty.Name, name, StringComparison.OrdinalIgnoreCase) Then
                Return customProperty
            End If
        End While
        Return Nothing
    End Function
End Class
