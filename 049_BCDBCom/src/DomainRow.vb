' Holds one domain record as read-only properties. They are set only through SetData from the
' current recordset row, which MakeDomainCollection in BatchCatDBClient calls once per row.
Imports Galtarix.IKdoLib
Imports System.Runtime.InteropServices

<ClassInterface(ClassInterfaceType.None)> _
<ComVisible(True)> _
<Guid("334093C8-AE73-42A6-BD45-B2994AD2C151")> _
<ProgId("BCDBCom.DomainRow")> _
Public Class DomainRow
    Implements IDomainRow

#Region "Member Variables"
    Private m_lDomainID As Integer
    Private m_strName As String
    Private m_strSID As String
    Private m_bLocal As Boolean
#End Region

#Region "Public Props"
    Public ReadOnly Property DomainID() As Integer Implements IDomainRow.DomainID
        Get
            Return m_lDomainID
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IDomainRow.Name
        Get
            Return m_strName
        End Get
    End Property

    Public ReadOnly Property SID() As String Implements IDomainRow.SID
        Get
            Return m_strSID
        End Get
    End Property

    Public ReadOnly Property IsLocal() As Boolean Implements IDomainRow.IsLocal
        Get
            Return m_bLocal
        End Get
    End Property
#End Region

#Region "Friend Methods"
    ''' <summary>
    ''' Given a recordset of database rows initializes the data
    ''' for this row
    ''' </summary>
    ''' <param name="oRecordSet">A row from a recordset</param>
    Friend Sub SetData(ByRef oRecordSet As IKdoRecordset)
        ' Reads the current row without moving the cursor, so the recordset must not be at EOF.
        m_lDomainID = oRecordSet.FieldValueLong("DomainID")
        m_strName = oRecordSet.FieldValueString("Name")
        m_strSID = oRecordSet.FieldValueString("SID")
        ' Local is read as an untyped value and converted with CBool, so a nonzero number or the
        ' string "True" becomes True.
        m_bLocal = CBool(oRecordSet.FieldValue("Local"))
    End Sub
#End Region

End Class
