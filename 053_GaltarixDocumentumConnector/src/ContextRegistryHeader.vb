' Supplies a WS-Security SOAP header for WCF messages that carries an optional token as a
' BinarySecurityToken. WCF calls OnWriteStartHeader first, which writes the Security element and
' declares the wsse prefix on it. It then calls OnWriteHeaderContents, which adds the token
' element only when Token is non-empty.
Imports System.ServiceModel.Channels
Imports System.Xml

Public Class ContextRegistryHeader
    Inherits MessageHeader

    ''' <summary>
    ''' Read only while the header is written, so its value at send time is what goes out.
    ''' </summary>
    Public Property Token() As String

    ''' <summary>
    ''' Together with Namespace, this gives the header the qualified name wsse:Security.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Security"
        End Get
    End Property

    Public Overrides ReadOnly Property [Namespace]() As String
        Get
            Return "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"
        End Get
    End Property

    Protected Overrides Sub OnWriteHeaderContents(writer As XmlDictionaryWriter, messageVersion As System.ServiceModel.Channels.MessageVersion)
        ' With no token, the Security header is still emitted, but with no child element.
        If String.IsNullOrEmpty(Token) Then
            Return
        End If

        writer.WriteStartElement("wsse", "BinarySecurityToken", "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd")
        writer.WriteAttributeString("QualificationValueType", "http://schemas.emc.com/documentum#ResourceAccessToken")
        ' Writes a wsu:Id attribute with the value RAD in the utility namespace. The writer
        ' declares the wsu prefix at this point.
        writer.WriteAttributeString("wsu", "Id", "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd", "RAD")
        writer.WriteValue(Token)
        writer.WriteEndElement()
    End Sub

    Protected Overrides Sub OnWriteStartHeader(writer As XmlDictionaryWriter, messageVersion As System.ServiceModel.Channels.MessageVersion)
        ' The base call opens the header element, so the xmlns declaration that follows lands on
        ' it. The BinarySecurityToken child then reuses the wsse prefix.
        MyBase.OnWriteStartHeader(writer, messageVersion)
        writer.WriteXmlnsAttribute("wsse", "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd")
    End Sub

End Class
