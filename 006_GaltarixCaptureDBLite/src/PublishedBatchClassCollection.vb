Option Strict On
Option Explicit On
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.AbsDB
Imports Galtarix.Capture.SDK.CustomModule

''' <summary>
''' List of published batch class names from the operations session. Each name is wrapped in a
''' PublishedBatchClass that holds only the name.
''' </summary>
Public Class PublishedBatchClassCollection
  Implements IPublishedBatchClassCollection

#Region "Declarations"
  Private m_oRuntimeSession As RuntimeSession
  Private Const THIS_FILE As String = "PublishedBatchClassCollection"
  Private m_Col As Microsoft.VisualBasic.Collection
  Private disposedValue As Boolean = False
#End Region

#Region "Constructors / Destructors"
  Protected Friend Sub New()
    MyBase.New()
    m_Col = New Microsoft.VisualBasic.Collection
    m_oRuntimeSession = Nothing
  End Sub

  Friend WriteOnly Property RuntimeSession() As RuntimeSession
    Set(ByVal Value As RuntimeSession)
      m_oRuntimeSession = Value
    End Set
  End Property

  '
  ' Item
  '

  Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IPublishedBatchClass _
    Implements IPublishedBatchClassCollection.Item
    Get
      ' Items are added keyed by name, so an Integer 1-based position or the batch class name
      ' works here.
      Return CType(m_Col.Item(vntIndexKey), IPublishedBatchClass)
    End Get
  End Property

  Public ReadOnly Property Count() As Integer _
    Implements IPublishedBatchClassCollection.Count
    Get
      Count = m_Col.Count
    End Get
  End Property

#Region " IDisposable Support "
  'IDisposable
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        If m_oRuntimeSession IsNot Nothing Then
          m_oRuntimeSession = Nothing
        End If
      End If
    End If
    Me.disposedValue = True
  End Sub

  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True) ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    GC.SuppressFinalize(Me)
  End Sub

  'IDisposable
#End Region

#End Region

#Region "Methods"
  Public Function GetEnumerator() As System.Collections.IEnumerator Implements IPublishedBatchClassCollection.GetEnumerator
    Return m_Col.GetEnumerator
  End Function

  '
  ' Refresh
  '
  Public Sub Refresh(Optional ByRef bUserFilter As Boolean = True) Implements IPublishedBatchClassCollection.Refresh
    ' The old items are cleared first, so a failed read leaves the collection empty or partly
    ' filled.
    m_Col.Clear()

    ' RuntimeSession must be set first. bUserFilter is passed straight through to the session.
    Dim obs As AbsPublishedBatchDefs = m_oRuntimeSession.OpsSession.GetPublishedBatchDefs(bUserFilter)
    Dim bcName As String
    Using New ComDisposer(obs)

      For Each bcName In obs
        InternalAdd(bcName)
      Next

    End Using

  End Sub

  Friend Sub InternalAdd(ByVal strName As String)
    'InternalAdd does not deal with version number

    Dim oNewPBC As New PublishedBatchClass()
    ' The new item gets no RuntimeSession, so calling BatchClassOpen on it would fail. Its Name
    ' returns this stored value.
    oNewPBC.Name = strName

    m_Col.Add(oNewPBC, strName)
  End Sub

#End Region

End Class
