' Exposes the available batches as a COM-visible collection that hands out AvailableBatch
' wrappers. Item passes its key to the private Implementation and converts the returned object
' with ConvertObjectToOleApiBase. On success it wraps the result in a new AvailableBatch and sets
' that wrapper's ApiInterface. GetEnumerator copies every item from 1 to Count into a Visual Basic
' Collection and enumerates that copy, and both interface-mapped enumerator methods route to it.
' Dispose disposes the implementation, after which members throw ObjectDisposedException.
Option Compare Text

Imports System.Runtime.InteropServices

''' <summary>
''' The <c>AvailableBatches</c> collection.
''' </summary>
<Guid("F797DC37-EB60-11E1-9374-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureModule.AvailableBatches"), _
ComVisible(True)> _
Public Class AvailableBatches
	Implements IAvailableBatches
       Implements System.Collections.IEnumerable
       Implements IDisposable

#Region "Private Data"
       ''' <summary>
       ''' The collection owns this object. It receives the API interface through ApiInterface and
       ''' answers Item and Count.
       ''' </summary>
       Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean = False
#End Region

	Friend Sub New()
		MyBase.New()

           m_oImplementation = New Implementation
	End Sub

	''' <summary>
	''' Set internal API interface.
	''' </summary>
       ''' <value>API Interface of the collection.</value>
       Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
           Set(value As Galtarix.Kacui.IOleApiBase)
               ' This setter is write-only and has no disposed check. After Dispose the field is
               ' Nothing, so the setter must be called before disposal.
               m_oImplementation.ApiInterface = value
           End Set
       End Property

       ''' <summary>
       ''' vntIndexKey is passed on unchanged as Object, and GetEnumerator calls this with 1-based
       ''' integers. A new AvailableBatch is built on every call, so two reads of the same key give
       ''' distinct wrappers. The result is Nothing when the conversion returns False.
       ''' </summary>
       Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IAvailableBatch
           Get

               ThrowErrorIfDisposed()

               Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
               Dim oReturnObject As AvailableBatch = Nothing

               oApiObject = Nothing

               Dim oObject As Object = Nothing
               oObject = m_oImplementation.Item(vntIndexKey)

               If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                   oReturnObject = New AvailableBatch()
                   oReturnObject.ApiInterface = oApiObject
               End If


               Return oReturnObject
           End Get
       End Property


       '''******************************************************************************
       '''  Description: Returns the number of elements in the collection.
       '''  Returns:     Integer
       '''******************************************************************************
       Public ReadOnly Property Count() As Integer Implements IAvailableBatches.Count
           Get

               ThrowErrorIfDisposed()

               ' Count is not cached here; each read goes to the implementation.
               Count = m_oImplementation.Count
           End Get
       End Property


       '''******************************************************************************
       '''  Purpose:     Enumerates over a collection
       '''  Exceptions:  none
       '''  Returns:     IEnumerator
       '''******************************************************************************
       Public Function GetEnumerator() As System.Collections.IEnumerator

           ThrowErrorIfDisposed()

           ' Every element is fetched now, so enumeration runs over a snapshot and later changes
           ' are not seen. For example, with Count = 3, Item(1), Item(2) and Item(3) are each
           ' wrapped once before the first MoveNext.
           Dim oVBCollection As New Microsoft.VisualBasic.Collection
           Dim lCount As Integer

           'add all elements from the list to the Visual Basic Collection object
           lCount = Count
           For i As Integer = 1 To lCount
               Dim oAvailableBatch As IAvailableBatch
               oAvailableBatch = Item(i)
               oVBCollection.Add(oAvailableBatch)
           Next i

           ' The returned enumerator walks the local Collection and keeps it alive for as long as
           ' the enumerator is in use.
           GetEnumerator = oVBCollection.GetEnumerator

       End Function


#Region " IDisposable Support "


       '''--------------------------------------------------------------------------------
       '''  Description : Dispose exception if object is disposed
       '''--------------------------------------------------------------------------------
       Private Sub ThrowErrorIfDisposed()
           Const KfxClassName As String = "AvailableBatches"

           If m_bDisposed Then
               Throw New System.ObjectDisposedException(KfxClassName)
           End If
       End Sub

	''' <summary>
	''' Dispose this object.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		' Repeated calls are harmless, because only the first one disposes and suppresses
		' finalization.
		If Not m_bDisposed Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	''' <summary>
	''' This method handles the Dispose pattern.
	''' </summary>
	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not m_bDisposed Then

			If bDisposing Then
				If Not IsNothing(m_oImplementation) Then
                       ' The empty Using block calls Dispose on the implementation as it exits.
                       Using (m_oImplementation)
                       End Using
                   End If

				m_oImplementation = Nothing
			End If
           End If

           m_bDisposed = True
       End Sub

#End Region

       ''' <summary>
       ''' Both interface mappings forward to the public GetEnumerator, so COM and .NET enumeration
       ''' share the same snapshot logic.
       ''' </summary>
       Private Function GetEnumerator1() As System.Collections.IEnumerator Implements IAvailableBatches.GetEnumerator
           Return Me.GetEnumerator()
       End Function

       Private Function GetEnumerator2() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
           Return Me.GetEnumerator()
       End Function
   End Class
