' Holds one function record read from the current recordset row, exposing its ID, name, order and
' workflow flag as read-only properties.
Imports Galtarix.IKdoLib
Imports System.Runtime.InteropServices

<ComVisible(True)> _
<Guid("8B83CB1D-05C9-4D5F-96DC-0685412F5500")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("BCDBCom.FunctionRow")> _
Public Class FunctionRow
    Implements IFunctionRow

#Region "Member Variables"
    Private m_lFunctionID As Integer
    Private m_strName As String
    Private m_lOrderNumber As Integer
    ''' <summary>
    ''' Declared Integer but assigned a Boolean, so it holds -1 for True or 0 for False; the
    ''' Workflow property converts it back to Boolean.
    ''' </summary>
    Private m_bWorkflow As Integer
#End Region

#Region "Public Props"
    Public ReadOnly Property FunctionID() As Integer Implements IFunctionRow.FunctionID
        Get
            Return m_lFunctionID
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IFunctionRow.Name
        Get
            Return m_strName
        End Get
    End Property

    Public ReadOnly Property OrderNumber() As Integer Implements IFunctionRow.OrderNumber
        Get
            Return m_lOrderNumber
        End Get
    End Property

    Public ReadOnly Property Workflow() As Boolean Implements IFunctionRow.Workflow
        Get
            Return m_bWorkflow
        End Get
    End Property
#End Region

#Region "Friend methods"
    Friend Sub SetData(ByRef oRecordSet As IKdoRecordset)
        m_lFunctionID = oRecordSet.FieldValueLong("FunctionID")
        m_strName = oRecordSet.FieldValueString("Name")
        m_lOrderNumber = oRecordSet.FieldValueLong("OrderNumber")
        ' Any nonzero Workflow column value counts as True; for example, 2 is stored as -1 and
        ' read back as True.
        m_bWorkflow = oRecordSet.FieldValueLong("Workflow") <> 0
    End Sub
#End Region

End Class
