' Holds one group profile record as read-only properties, set only by SetData from the current
' recordset row; MakeGroupCollection in BatchCatDBClient builds one per row.
Imports Galtarix.IKdoLib
Imports System.Runtime.InteropServices

<ComVisible(True)> _
<Guid("011BE16A-9E2C-4001-91FB-E16F3EB09F1F")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("BCDBCom.GroupRow")> _
Public Class GroupRow
    Implements IGroupRow

#Region "Member Variables"
    Private m_lProfilePrimaryKey As Integer
    Private m_strName As String
    Private m_strDescription As String
    Private m_bReadOnly As Boolean
    Private m_bLinked As Boolean
    Private m_lDomainID As Integer
    Private m_strSID As String
    Private m_lTimeOut As Integer
#End Region

#Region "Public Props"
    Public ReadOnly Property ProfilePrimaryKey() As Integer Implements IGroupRow.ProfilePrimaryKey
        Get
            Return m_lProfilePrimaryKey
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IGroupRow.Name
        Get
            Return m_strName
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IGroupRow.Description
        Get
            Return m_strDescription
        End Get
    End Property

    Public ReadOnly Property [ReadOnly]() As Boolean Implements IGroupRow.[ReadOnly]
        Get
            Return m_bReadOnly
        End Get
    End Property

    Public ReadOnly Property Linked() As Boolean Implements IGroupRow.Linked
        Get
            Return m_bLinked
        End Get
    End Property

    Public ReadOnly Property DomainID() As Integer Implements IGroupRow.DomainID
        Get
            Return m_lDomainID
        End Get
    End Property

    Public ReadOnly Property SID() As String Implements IGroupRow.SID
        Get
            Return m_strSID
        End Get
    End Property

    Public ReadOnly Property TimeOut() As Integer Implements IGroupRow.TimeOut
        Get
            Return m_lTimeOut
        End Get
    End Property
#End Region

#Region "Friend Implementations"
    ''' <summary>
    ''' Given a recordset of database rows initializes the data
    ''' for this row
    ''' </summary>
    ''' <param name="oRecordSet">A row from a recordset</param>
    Friend Sub SetData(ByRef oRecordSet As Galtarix.IKdoLib.IKdoRecordset)
        ' Reads the current row without moving the cursor, so the recordset must not be at EOF.
        m_lProfilePrimaryKey = oRecordSet.FieldValueLong("ProfilePrimaryKey")
        m_strName = oRecordSet.FieldValueString("Name")
        m_strDescription = oRecordSet.FieldValueString("Description")
        ' ReadOnly and Linked are read as strings and converted to Boolean implicitly. Values such
        ' as "True", "False", "1" or "0" are accepted, and other text throws an
        ' InvalidCastException.
        m_bReadOnly = oRecordSet.FieldValueString("ReadOnly")
        m_bLinked = oRecordSet.FieldValueString("Linked")
        Dim oDomainValue As Object = oRecordSet.FieldValue("DomainID")
        ' A null DomainID field is stored as 0, so callers cannot tell a null from a real 0.
        If IsDBNull(oDomainValue) Then
            m_lDomainID = 0
        Else
            m_lDomainID = CInt(oDomainValue)
        End If
        m_strSID = oRecordSet.FieldValueString("SID")
        m_lTimeOut = oRecordSet.FieldValueLong("TimeOut")
    End Sub
#End Region

End Class
