' COM-creatable list of attribute names that a client fills and passes to ACDataElement's partial
' find methods. The constructor creates the inner DBLiteOpt collection and each member forwards to
' it. The find methods reach that inner collection through UnderlyingObject.
Option Explicit On
Imports System.Runtime.InteropServices
Imports Galtarix.Capture.SDK.Data
Imports Galtarix.Capture.DBLiteOpt

<ComVisible(True) _
, ClassInterface(ClassInterfaceType.None) _
, Guid("b2319f74-67a5-494b-b5ce-62135a43e1a1") _
, ProgId("Galtarix.DBLiteOpt.ACDataElementAttributeColl") _
    > _
Public Class ACDataElementAttributeColl
    Implements IACDataElementAttributeColl

    Private m_oACDataElementAttributeColl As Galtarix.Capture.SDK.Data.IACDataElementAttributeColl

    Public Sub New()
        m_oACDataElementAttributeColl = New Galtarix.Capture.DBLiteOpt.ACDataElementAttributeColl()
    End Sub

    Friend ReadOnly Property UnderlyingObject() As Galtarix.Capture.SDK.Data.IACDataElementAttributeColl
        Get
            Return m_oACDataElementAttributeColl
        End Get
    End Property

    ''' <summary>
    ''' Returns the same object as UnderlyingObject, so the two accessors are interchangeable.
    ''' </summary>
    Friend ReadOnly Property InternalACDataElementAttributeColl() As Galtarix.Capture.SDK.Data.IACDataElementAttributeColl
        Get
            Return m_oACDataElementAttributeColl
        End Get
    End Property

    Sub Add(ByRef strItem As String) Implements IACDataElementAttributeColl.Add
        Call m_oACDataElementAttributeColl.Add(strItem)
    End Sub

    Function Count() As Integer Implements IACDataElementAttributeColl.Count
        Count = m_oACDataElementAttributeColl.Count()
    End Function

    ''' <summary>
    ''' The index is untyped and passed straight through. Whether it is read as a position or a key,
    ''' and how an out-of-range value fails, is decided by the inner collection.
    ''' </summary>
    Function Item(ByRef oIndex As Object) As Object Implements IACDataElementAttributeColl.Item
        Item = m_oACDataElementAttributeColl.Item(oIndex)
    End Function

    Sub Remove(ByRef oIndex As Object) Implements IACDataElementAttributeColl.Remove
        Call m_oACDataElementAttributeColl.Remove(oIndex)
    End Sub

    Function GetEnumerator() As System.Collections.IEnumerator Implements IACDataElementAttributeColl.GetEnumerator
        GetEnumerator = m_oACDataElementAttributeColl.GetEnumerator()
    End Function

End Class
