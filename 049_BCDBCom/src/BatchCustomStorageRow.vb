' Holds one name and value pair stored for a batch, with read-write properties that SetData can
' fill from the current recordset row.
Imports Galtarix.IKdoLib
Imports System.Runtime.InteropServices

<ComVisible(True)> _
<Guid("26C8BD53-1CBB-437E-8E4F-BCB1E7D32CA5")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("BCDBCom.BatchCustomStorageRow")> _
Public Class BatchCustomStorageRow
    Implements IBatchCustomStorageRow

#Region "Member Variables"
    Private m_lBatchID As Integer
    Private m_strName As String
    Private m_strValue As String
#End Region

#Region "Public Props"
    Public Property BatchID() As Integer Implements IBatchCustomStorageRow.BatchID
        Get
            BatchID = m_lBatchID
        End Get
        Set(ByVal Value As Integer)
            m_lBatchID = Value
        End Set
    End Property

    Public Property Name() As String Implements IBatchCustomStorageRow.Name
        Get
            Name = m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property

    Public Property Value() As String Implements IBatchCustomStorageRow.Value
        Get
            Value = m_strValue
        End Get
        Set(ByVal Value As String)
            m_strValue = Value
        End Set
    End Property
#End Region

#Region "Friend methods"
    ''' <summary>
    ''' Reads the current row without moving the cursor, so the caller must ensure the recordset is
    ''' not at EOF. The ExternalBatchID column is what becomes BatchID.
    ''' </summary>
    Friend Sub SetData(ByRef oRecordSet As IKdoRecordset)
        m_lBatchID = oRecordSet.FieldValueLong("ExternalBatchID")
        m_strName = oRecordSet.FieldValueString("Name")
        m_strValue = oRecordSet.FieldValueString("Value")
    End Sub
#End Region

End Class
