Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports Galtarix.ReleaseLib

''' -----------------------------------------------------------------------------
''' <summary>
''' Disposer class for COM objects.
''' Releases COM objects if not used in a using() statement
''' </summary>
''' <remarks>
''' 2017-04-06
''' </remarks>
'''  -----------------------------------------------------------------------------
Public Class ComDisposer
    Implements IDisposable

    ''' <summary>
    ''' The disposer owns this object. After Dispose it must not be used through any other
    ''' reference, because the release below is final.
    ''' </summary>
    Private m_oCOMObject As Object

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="comObject"></param>
    '''  -----------------------------------------------------------------------------
    Public Sub New(comObject As Object)
        m_oCOMObject = comObject
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Releases the COM object
    ''' </summary>
    '''  -----------------------------------------------------------------------------
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_oCOMObject IsNot Nothing Then
            ' FinalReleaseComObject drops the runtime wrapper's reference count to zero, so
            ' every managed reference to the same COM object becomes unusable at once.
            If Marshal.IsComObject(m_oCOMObject) Then Marshal.FinalReleaseComObject(m_oCOMObject)
            ' Clearing the field makes a second Dispose call do nothing.
            m_oCOMObject = Nothing
        End If
    End Sub

End Class

''' -----------------------------------------------------------------------------
''' <summary>
''' Disposer class for enumerators.
''' Releases COM objects given by enumerators if not used in a using() statement
''' </summary>
''' <remarks>
''' 2017-04-06
''' </remarks>
'''  -----------------------------------------------------------------------------
Public Class ComEnumerator
    Implements IEnumerator
    Implements IDisposable

    ''' <summary>
    ''' Current, MoveNext and Reset pass straight through to this enumerator.
    ''' </summary>
    Private m_eEnumerator As IEnumerator

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="enumerator"></param>
    '''  -----------------------------------------------------------------------------
    Public Sub New(enumerator As IEnumerator)
        m_eEnumerator = enumerator
    End Sub

    Public ReadOnly Property Current As Object Implements IEnumerator.Current
        Get
            Return m_eEnumerator.Current
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        Return m_eEnumerator.MoveNext()
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        m_eEnumerator.Reset()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Releases the COM object
    ''' </summary>
    '''  -----------------------------------------------------------------------------
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only an enumerator that implements ICustomAdapter has a COM object behind it.
        If Not TypeOf m_eEnumerator Is ICustomAdapter Then Return
        Dim oICollectionAdapter As ICustomAdapter = m_eEnumerator
        ' GetUnderlyingObject returns the COM object behind the managed view, and that object
        ' is what gets released here, not the view itself.
        Marshal.FinalReleaseComObject(oICollectionAdapter.GetUnderlyingObject())
    End Sub
End Class

''' -----------------------------------------------------------------------------
''' <summary>
''' Manages and disposes a ReleaseLibCollection object
''' </summary>
''' <remarks>
''' 2018-10-10: Implementation for CSV work item data "BatchVariableNames"
''' 2016-06-19
''' </remarks>
'''  -----------------------------------------------------------------------------
Public Class BatchVariableNamesAdapter
    Implements IDisposable
    Implements IBatchVariablesNet

    ''' <summary>
    ''' This late-bound COM collection is owned by the adapter. Count and GetEnumerator resolve
    ''' at run time.
    ''' </summary>
    Dim releaseLibCollection As Object

    Friend Sub New(releaseLibCollection As Object)
        Me.releaseLibCollection = releaseLibCollection
    End Sub

    Public ReadOnly Property Count As Integer Implements IBatchVariablesNet.Count
        Get
            Return releaseLibCollection.Count()
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IBatchVariablesNet.GetEnumerator
        Return releaseLibCollection.GetEnumerator()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If releaseLibCollection IsNot Nothing Then
            ' ReleaseComObject removes one reference, unlike the final release used by
            ' ComDisposer. After Dispose the field is Nothing, so Count and GetEnumerator must
            ' not be called.
            If Marshal.IsComObject(releaseLibCollection) Then Marshal.ReleaseComObject(releaseLibCollection)
            releaseLibCollection = Nothing
        End If
    End Sub

End Class
