' Stand-in for the native CaptureDataObjectsCom helper: the recordsets a batch session keeps open.
Imports System.Collections.Generic

Namespace Global.Galtarix.AscentCapture.CaptureDataObjectsCom

    ''' <summary>The recordsets a batch session keeps open.</summary>
    Public Interface IKdoRecordsetArray
        Inherits IDisposable
        ReadOnly Property Count As Integer
        Function GetItem(ByVal nIndex As Integer) As Galtarix.IKdoLib.KdoRecordset
        Sub Add(ByVal oRecordset As Galtarix.IKdoLib.KdoRecordset)
    End Interface

    Public Class KdoRecordsetArray
        Implements IKdoRecordsetArray

        Private ReadOnly m_oRecordsets As New List(Of Galtarix.IKdoLib.KdoRecordset)

        Public ReadOnly Property Count As Integer Implements IKdoRecordsetArray.Count
            Get
                Return m_oRecordsets.Count
            End Get
        End Property

        Public Function GetItem(ByVal nIndex As Integer) As Galtarix.IKdoLib.KdoRecordset Implements IKdoRecordsetArray.GetItem
            Return m_oRecordsets(nIndex)
        End Function

        Public Sub Add(ByVal oRecordset As Galtarix.IKdoLib.KdoRecordset) Implements IKdoRecordsetArray.Add
            m_oRecordsets.Add(oRecordset)
        End Sub

        ''' <summary>Closes the recordsets and forgets them.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            For Each oRecordset As Galtarix.IKdoLib.KdoRecordset In m_oRecordsets
                oRecordset.Close()
            Next
            m_oRecordsets.Clear()
        End Sub
    End Class

End Namespace
