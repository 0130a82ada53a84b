' Models directory domains and a collection of them keyed by domain SID. A DomainInfo is filled
' either from a stored DomainRow or from a live INetDomain, and each starts with empty user and
' group collections. DomainInfoColl, a SortedList, stores them under their SID string. It resolves
' the domain for a user or group directory path by SID first and by case-insensitive name second.
Imports BCDBCom
Imports System.DirectoryServices
Imports System.Collections.Generic
Imports Galtarix.Collection

''' <summary>
''' Describes one domain. Both Copy methods overwrite every field, including fresh empty Users and
''' Groups collections.
''' </summary>
Public Class DomainInfo
    Private m_lDomainID As Integer
    Private m_strName As String
    Private m_strSID As String
    Private m_bConnected As Boolean
    Private m_oUserColl As UserInfoColl
    Private m_oGroupColl As GroupInfoColl
    Private m_bLocal As Boolean

    ' member functions
    Public Property DomainID() As Integer
        Get
            Return m_lDomainID
        End Get
        Set(ByVal Value As Integer)
            m_lDomainID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property
    Public Property SID() As String
        Get
            Return m_strSID
        End Get
        Set(ByVal Value As String)
            m_strSID = Value
        End Set
    End Property
    Public Property Connected() As Boolean
        Get
            Return m_bConnected
        End Get
        Set(ByVal Value As Boolean)
            m_bConnected = Value
        End Set
    End Property
    Public Property Users() As UserInfoColl
        Get
            Return m_oUserColl
        End Get
        Set(ByVal Value As UserInfoColl)
            m_oUserColl = Value
        End Set
    End Property
    Public Property Groups() As GroupInfoColl
        Get
            Return m_oGroupColl
        End Get
        Set(ByVal Value As GroupInfoColl)
            m_oGroupColl = Value
        End Set
    End Property
    Public Property IsLocal() As Boolean
        Get
            Return m_bLocal
        End Get
        Set(ByVal Value As Boolean)
            m_bLocal = Value
        End Set
    End Property
    Friend Sub CopyDomainRow(ByRef oDomainRow As DomainRow)
        m_lDomainID = oDomainRow.DomainID
        m_strName = oDomainRow.Name
        m_strSID = oDomainRow.SID
        m_bLocal = oDomainRow.IsLocal
        ' A domain loaded from a stored row starts disconnected, while CopyNetDomain marks its
        ' result connected.
        m_bConnected = False
        m_oUserColl = New UserInfoColl
        m_oGroupColl = New GroupInfoColl
    End Sub
    Friend Sub CopyNetDomain(ByRef oNetDomain As Global.Galtarix.PlatSDK.INetDomain)
        ' A domain read from the network gets ID 0 and is never marked local.
        m_lDomainID = 0
        m_strName = oNetDomain.Name
        m_strSID = oNetDomain.SID
        m_bLocal = False
        m_bConnected = True
        m_oUserColl = New UserInfoColl
        m_oGroupColl = New GroupInfoColl
    End Sub
    Public Sub New()

    End Sub
End Class

Public Class DomainInfoColl
    Inherits SortedList(Of String, DomainInfo)
    ' member functions
    Public Function AddDomainRow(ByRef oDomainRow As DomainRow) As DomainInfo
        Dim oDomainInfo As DomainInfo
        oDomainInfo = New DomainInfo
        Call oDomainInfo.CopyDomainRow(oDomainRow)
        Me.AddDomainInfo(oDomainInfo)
        Return oDomainInfo
    End Function
    Public Function AddNetDomain(ByRef oNetDomain As Global.Galtarix.PlatSDK.INetDomain) As DomainInfo
        Dim oDomainInfo As DomainInfo
        oDomainInfo = New DomainInfo
        Call oDomainInfo.CopyNetDomain(oNetDomain)
        Me.AddDomainInfo(oDomainInfo)
        Return oDomainInfo
    End Function

    ''' <summary>
    ''' The SID is the key. Adding a second domain with the same SID throws ArgumentException, and a
    ''' Nothing SID throws ArgumentNullException. Entries enumerate in sorted SID order.
    ''' </summary>
    Public Sub AddDomainInfo(ByRef oDomainInfo As DomainInfo)
        MyBase.Add(oDomainInfo.SID, oDomainInfo)
    End Sub

    ''' <summary>
    ''' Adds one DomainInfo per DomainRow. A duplicate SID among the rows stops the loop with an
    ''' exception, and the domains added before it are kept.
    ''' </summary>
    Friend Sub CopyGroupRows(ByRef oDomainRows As IKfxCollection)
        Dim oDomainRow As DomainRow
        Dim oDomainInfo As DomainInfo
        oDomainInfo = New DomainInfo
        For Each oDomainRow In oDomainRows
            Call Me.AddDomainRow(oDomainRow)
        Next
    End Sub
    ''' <summary>
    ''' Returns Nothing when no domain has this SID, where the indexer would throw instead.
    ''' </summary>
    Friend Function Lookup(ByVal sid As String) As DomainInfo
        Dim oDomainInfo As DomainInfo = Nothing
        TryGetValue(sid, oDomainInfo)
        Return oDomainInfo
    End Function
    ''' <summary>
    ''' Binds the given path and reads the domain SID and name through GetDomainSID and
    ''' GetDomainNameFromEntry. An empty or missing SID goes straight to a name search. Otherwise a
    ''' SID match wins and the name search is the fallback. Nothing means neither matched, and the
    ''' entry is disposed when the Using block ends.
    ''' </summary>
    Friend Function LookupFromUserADsPath( _
        ByRef oADsPAth As String) As DomainInfo
        Dim strDomainSID As String
        Dim strDomainName As String
        Dim oDomainInfo As DomainInfo
        Using oDomainEntry = New DirectoryEntry(oADsPAth)
            strDomainSID = GetDomainSID(oDomainEntry)
            strDomainName = GetDomainNameFromEntry(oDomainEntry)
            If String.IsNullOrEmpty(strDomainSID) Then
                Return LookupByName(strDomainName)
            Else
                oDomainInfo = Lookup(strDomainSID)
                If oDomainInfo Is Nothing Then
                    oDomainInfo = LookupByName(strDomainName)
                End If
            End If
            Return oDomainInfo
        End Using
    End Function

    ''' <summary>
    ''' Resolves group paths the same way LookupFromUserADsPath resolves user paths.
    ''' </summary>
    Friend Function LookupFromGroupADsPath( _
        ByRef oADsPAth As String) As DomainInfo
        Dim strDomainSID As String
        Dim strDomainName As String
        Using oDomainEntry = New DirectoryEntry(oADsPAth)
            strDomainSID = GetDomainSID(oDomainEntry)
            strDomainName = GetDomainNameFromEntry(oDomainEntry)
            If String.IsNullOrEmpty(strDomainSID) Then
                Return LookupByName(strDomainName)
            Else
                Dim oDomainInfo As DomainInfo = Lookup(strDomainSID)
                If oDomainInfo Is Nothing Then
                    oDomainInfo = LookupByName(strDomainName)
                End If
                Return oDomainInfo
            End If
        End Using
    End Function

    ''' <summary>
    ''' Linear, case-insensitive scan by name, e.g. "corp" matches "CORP". When names are
    ''' duplicated, the first one in SID order wins.
    ''' </summary>
    Private Function LookupByName(ByVal strDomain As String) As DomainInfo
        For Each oDomainInfo As DomainInfo In Values
            If String.Compare(oDomainInfo.Name, strDomain, True) = 0 Then
                Return oDomainInfo
            End If
        Next
        Return Nothing
    End Function

End Class
