' Holds a mutable name and value, both strings, for the SDK's INameValuePair interface. The
' parameterless constructor starts both as empty strings rather than Nothing. The other
' constructor stores its arguments as they are given, Nothing included.
Option Explicit On
Option Strict On

Imports Galtarix.Capture.SDK.Data

Public Class NameValuePair
    Implements Galtarix.Capture.SDK.Data.INameValuePair

#Region "Member variables"
    Private m_strName As String
    Private m_oValue As String
#End Region

#Region "Constructors/Destructors"
    Public Sub New()
        m_strName = ""
        m_oValue = ""
    End Sub

    Public Sub New(ByVal strName As String, ByVal strValue As String)

        m_strName = strName
        m_oValue = strValue

    End Sub
#End Region

#Region "Properties"
    Public Property Name() As String Implements INameValuePair.Name
        Get
            Return m_strName
        End Get

        Set(ByVal Value As String)
            m_strName = Value
        End Set

    End Property

    Public Property Value() As String Implements INameValuePair.Value
        Get
            Return m_oValue
        End Get

        Set(ByVal Value As String)
            m_oValue = Value
        End Set
    End Property
#End Region

End Class
