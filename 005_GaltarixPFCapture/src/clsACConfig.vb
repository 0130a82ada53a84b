' Reads and updates an XML configuration document held by an ACConfig object that the constructor
' creates and initializes once. Each query re-reads the whole XML from Read, wraps it in a
' DataElement and looks up one child element by name, so it reflects the configuration as
' currently stored. The update path takes the XML from PreWrite instead, sets an attribute on a
' named child element (creating that element if it is absent) and passes the full document back to
' Write.
Imports Galtarix.RENLETEC
Imports Galtarix.ACConfiguration

Friend Class clsACConfig
    'Constants

    Const ACCONFIG_ACISERVER = "ACIServer"
    Const ACCONFIG_CACHE = "Cache"
    Const ACCONFIG_REMOTESITE = "RemoteSite"
    Const ACCONFIG_TIMEOUTWARNINGDURATION = "TimeoutWarningDuration"

    'Member variables

    Dim m_oACConfig As ACConfig
    Dim m_strACConfigXML As String

    Public Sub New()
        m_oACConfig = New ACConfig()
        m_oACConfig.Initialize(Nothing, Nothing)
    End Sub


    'Public Methods

    Public Function CacheFoldersExist() As Boolean
        Dim oConfigXMLDataElement As New Galtarix.RENLETEC.Xml.DataElement
        Dim oCacheDataElement As New Galtarix.RENLETEC.Xml.DataElement

        oConfigXMLDataElement.SetXmlString(m_oACConfig.Read)
        ' Only the presence of a Cache element is tested; its attributes and content are not
        ' examined.
        oCacheDataElement = oConfigXMLDataElement.FindSingleChildElementByName(ACCONFIG_CACHE)
        If oCacheDataElement.IsNull Then
            CacheFoldersExist = False
        Else
            CacheFoldersExist = True
        End If
    End Function

    Public Sub ACConfigAddAttribute(strElement As String, strAttributeName As String, strAttributeValue As String)
        Dim oConfigXMLDataElement As New Galtarix.RENLETEC.Xml.DataElement
        Dim oAttributeDataElement As New Galtarix.RENLETEC.Xml.DataElement
        Dim oAttributeChildDataElement As Galtarix.RENLETEC.Xml.DataElement

        oConfigXMLDataElement.SetXmlString(m_oACConfig.PreWrite)
        oAttributeDataElement = oConfigXMLDataElement.FindSingleChildElementByName(strElement)
        ' A missing element is created with just this one attribute; otherwise the attribute is
        ' set on the existing element, and the whole document is written back either way.
        If oAttributeDataElement.IsNull Then
            oAttributeChildDataElement = oConfigXMLDataElement.CreateChildElement(strElement)
            oAttributeChildDataElement.SetStringAttribute(strAttributeName, strAttributeValue)
        Else
            oAttributeDataElement.SetStringAttribute(strAttributeName, strAttributeValue)
        End If
        m_oACConfig.Write(oConfigXMLDataElement.GetXmlString(False))
    End Sub

    Public Function RemoteSite() As Boolean
        Dim oConfigXMLDataElement As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServerDataElement As Galtarix.RENLETEC.Xml.DataElement

        oConfigXMLDataElement.SetXmlString(m_oACConfig.Read)
        oACIServerDataElement = oConfigXMLDataElement.FindSingleChildElementByName(ACCONFIG_ACISERVER)

        If Not oACIServerDataElement.IsNull Then
            ' A missing or zero RemoteSite attribute gives False; any other value, e.g. 1 or -1,
            ' gives True.
            RemoteSite = oACIServerDataElement.GetLongAttribute(ACCONFIG_REMOTESITE, 0L) <> 0L
        Else
            RemoteSite = False
        End If
    End Function

    Public Function TimeoutWarningDuration(nDefault As Integer) As Integer
        Dim oConfigXMLDataElement As New Galtarix.RENLETEC.Xml.DataElement
        Dim oTimeoutWarningDurationDataElement As Galtarix.RENLETEC.Xml.DataElement

        oConfigXMLDataElement.SetXmlString(m_oACConfig.Read)
        oTimeoutWarningDurationDataElement = oConfigXMLDataElement.FindSingleChildElementByName(ACCONFIG_TIMEOUTWARNINGDURATION)

        If Not oTimeoutWarningDurationDataElement.IsNull Then
            Dim numVal As Integer = 0
            ' Parsing follows the current thread's culture; unparsable or out-of-range text, e.g.
            ' "abc", throws, is caught and yields nDefault, as does a missing element.
            Dim myCIFormat As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
            Try
                numVal = Int32.Parse(oTimeoutWarningDurationDataElement.ElementText, myCIFormat)
                TimeoutWarningDuration = numVal
            Catch ex As Exception
                TimeoutWarningDuration = nDefault
            End Try
        Else
            TimeoutWarningDuration = nDefault
        End If
    End Function
End Class
