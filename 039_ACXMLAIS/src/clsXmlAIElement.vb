' Base wrapper for all element classes: it holds one data element, reads the Name, ErrorCode and
' ErrorMessage attributes they share, and writes or removes error information on that element.
' Subclasses and list properties assign DataElement after construction to point the wrapper at a
' node in the loaded document.
Imports Galtarix.RENLETEC.Xml

Friend Class clsXmlAIElement
    ''' <summary>
    ''' Starts as a new, empty element so accessors have an object to read before DataElement is
    ''' assigned.
    ''' </summary>
    Private m_oDataElement As New Galtarix.RENLETEC.Xml.DataElement

    #Region "Accessors"
    ''' <summary>
    '''  Gets or sets the wrapped data element.
    ''' </summary>
    Public Property DataElement() As Galtarix.RENLETEC.Xml.DataElement
        Get
            Return m_oDataElement
        End Get
        Set(ByVal value As Galtarix.RENLETEC.Xml.DataElement)
            m_oDataElement = value
        End Set
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_oDataElement.GetStringAttribute("Name")
        End Get
    End Property

    Public ReadOnly Property ErrorCode() As Integer
        Get
            ' CInt narrows the stored long and raises OverflowException outside the Integer range.
            Return CInt(m_oDataElement.GetLongAttribute("ErrorCode"))
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return m_oDataElement.GetStringAttribute("ErrorMessage")
        End Get
    End Property
#End Region

    ''' <summary>
    '''  Sets the errorCode and errorMessage attributes.
    ''' </summary>
    Public Sub SetErrorInfo(ByVal lErrorCode As Integer, ByVal strErrorMessage As String)
        If Not m_oDataElement.IsNull Then
            m_oDataElement.SetLongAttribute("ErrorCode", lErrorCode)
            m_oDataElement.SetStringAttribute("ErrorMessage", strErrorMessage)
        End If
    End Sub

    ''' <summary>
    '''  Resets the errorCode and the errorMessage attributes.
    ''' </summary>
    Public Sub ResetErrorInfo()
        m_oDataElement.DeleteAttribute("ErrorCode")
        m_oDataElement.DeleteAttribute("ErrorMessage")
    End Sub
End Class
