' Holds only a library name behind the library interface, and stores and returns it unchanged.
Imports Galtarix.eDocs.ConnectorInterface

Public Class BackendLibrary
    Implements ConnectorInterface.IBackendLibrary

#Region "Instance veriables"
    Private m_strName As String
#End Region

#Region "Public Properties"
    Public Property Name As String Implements IBackendLibrary.Name
        Get
            Return m_strName
        End Get
        Set(value As String)
            m_strName = value
        End Set
    End Property
#End Region
End Class
