''' <summary>
''' Saves an XDocument to a file with indentation, byte-order-mark and encoding choices.
''' </summary>
Public Interface IXmlUtil
    Sub Save(ByVal m_oDoc As System.Xml.Linq.XDocument, ByVal strFilename As String, ByVal indent As Boolean, ByVal produceByteOrderMark As Boolean, ByVal encodingType As String)
End Interface
