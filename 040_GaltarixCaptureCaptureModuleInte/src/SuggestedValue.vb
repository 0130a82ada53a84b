' Wraps suggested values, and the collection that holds them, for COM clients. Each class forwards
' to its own Implementation, which is bound through the Friend ApiInterface setter, and reads or
' writes values by numeric id. SuggestedValues hands out new SuggestedValue wrappers from Item and
' Add. Each wrapper is bound to an API object converted from what the collection returns. Option
' Strict On forces every value that comes back as Object through an explicit CStr or CInt.
Option Strict On
Imports System.Runtime.InteropServices
#Region "Suggested Value object"
''' <exclude />
''' <Summary>
''' Suggested Value object
''' </Summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureModule.SuggestedValue")> <Guid("F797DC79-EB60-11E1-9374-005056C00008")> _
Public Class SuggestedValue
    Implements ISuggestedValue, System.IDisposable
    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    ''' <summary>
    ''' This constructor is Friend, so instances come only from SuggestedValues, which binds the API
    ''' interface straight after creating one.
    ''' </summary>
    Friend Sub New()
        m_oImplementation = New Implementation
    End Sub

    ''' <exclude />
    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

    ''' <exclude />
    Public Property Value() As String Implements ISuggestedValue.Value
        Get
            ThrowErrorIfDisposed()
            ' Reads id 700 through the Implementation's default indexer and converts it with CStr.
            ' The setter below writes to the same id.
            Return CStr(m_oImplementation(700))
        End Get
        Set(ByVal value As String)
            ThrowErrorIfDisposed()
            m_oImplementation(700) = value
        End Set
    End Property

    ''' <exclude />
    Public ReadOnly Property OrderNumber() As Integer Implements ISuggestedValue.OrderNumber
        Get
            ThrowErrorIfDisposed()
            ' Id 701 can only be read. CInt throws if the value cannot be converted to an Integer.
            Return CInt(m_oImplementation(701))
        End Get
    End Property

#Region "Dispose implementation for SuggestedValue"
    Private Sub ThrowErrorIfDisposed()
        If (m_bDisposed) Then
            Throw New ObjectDisposedException("SuggestedValue")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    ''' <summary>
    ''' The Using block disposes the Implementation. m_bDisposed is set even when bDisposing is
    ''' False.
    ''' </summary>
    Private Sub Dispose(ByVal bDisposing As Boolean)
        If (Not m_bDisposed) Then
            If (bDisposing) Then
                If Not (IsNothing(m_oImplementation)) Then
                    Using m_oImplementation
                    End Using
                    m_oImplementation = Nothing
                End If
            End If
        End If
        m_bDisposed = True
    End Sub
#End Region

End Class

#End Region

#Region "Suggested Values collection object"
''' <exclude />
''' <Summary>
''' Suggested Values Collection Object
''' </Summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureModule.SuggestedValues")> <Guid("F797DC7B-EB60-11E1-9374-005056C00008")> _
Public Class SuggestedValues
    Implements ISuggestedValues, System.Collections.IEnumerable, System.IDisposable
    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    Friend Sub New()
        m_oImplementation = New Implementation
    End Sub

    ''' <exclude />
    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

    ''' <exclude />
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As ISuggestedValue
        Get
            ThrowErrorIfDisposed()
            ' This stays Nothing unless the fetched item converts to an API interface. Callers
            ' therefore get Nothing, not an exception, for an item that does not convert.
            Dim objSugVal As SuggestedValue = Nothing
            Dim oProp As Object
            oProp = m_oImplementation.Item(vntIndexKey)
            Dim oApis As Galtarix.Kacui.IOleApiBase
            oApis = Nothing
            If (m_oImplementation.ConvertObjectToOleApiBase(oProp, oApis, False)) Then
                objSugVal = New SuggestedValue
                objSugVal.ApiInterface = oApis
            End If
            Return objSugVal
        End Get
    End Property

    ''' <exclude />
    Public ReadOnly Property Count() As Integer Implements ISuggestedValues.Count
        Get
            ThrowErrorIfDisposed()
            Return m_oImplementation.Count
        End Get
    End Property

    ''' <exclude />
    Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements ISuggestedValues.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
        Dim x As Integer
        ' Snapshots every item into a VB Collection by calling Item with 1 through Count, so
        ' removals made after this call do not affect the enumeration.
        ThrowErrorIfDisposed()
        Dim colEnum As New Microsoft.VisualBasic.Collection
        Dim nCount As Integer = Me.Count
        For x = 1 To nCount
            Dim oItem As ISuggestedValue = Me.Item(x)
            colEnum.Add(oItem)
        Next x
        Return colEnum.GetEnumerator
    End Function
    ''' <exclude />
    Public Function Add(ByVal Item As Object) As ISuggestedValue Implements ISuggestedValues.Add
        ThrowErrorIfDisposed()
        Dim oApis As Galtarix.Kacui.IOleApiBase
        ' The array has three slots, indexes 0 to 2. Slot 0 is unused. Slot 1 starts at 0 and is
        ' read back after the call as the new entry. Slot 2 carries the value as text.
        Dim aryParams(2) As Object
        aryParams(1) = 0
        ' CStr throws InvalidCastException for items that cannot become a string; for example,
        ' Add(5) passes "5".
        aryParams(2) = CStr(Item)
        ' The result is read from aryParams(1) after this call, which relies on the call filling
        ' that slot.
        m_oImplementation.RunMethodRef(52, aryParams)
        Dim objSugVal As SuggestedValue = Nothing
        oApis = Nothing
        ' If slot 1 does not convert, Add returns Nothing even though the call has already run.
        If (m_oImplementation.ConvertObjectToOleApiBase(aryParams(1), oApis, False)) Then
            objSugVal = New SuggestedValue
            objSugVal.ApiInterface = oApis
        End If
        Return objSugVal
    End Function
    ''' <exclude />
    Public Sub Remove(ByVal vntIndexKey As Object) Implements ISuggestedValues.Remove
        ThrowErrorIfDisposed()
        ' The key is passed through unchanged, so the Implementation decides whether it is a
        ' position or a key.
        m_oImplementation.Remove(vntIndexKey)
    End Sub
    ''' <exclude />
    Public Sub RemoveAll() Implements ISuggestedValues.RemoveAll
        ThrowErrorIfDisposed()
        m_oImplementation.RemoveAll()
    End Sub

#Region "Dispose implementation for SuggestedValues"
    Private Sub ThrowErrorIfDisposed()
        If (m_bDisposed) Then
            Throw New ObjectDisposedException("SuggestedValues")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    ''' <summary>
    ''' Unlike in SuggestedValue, the field is cleared even when it was already Nothing; either way
    ''' it ends as Nothing.
    ''' </summary>
    Private Sub Dispose(ByVal bDisposing As Boolean)
        If (Not m_bDisposed) Then
            If (bDisposing) Then
                If Not (IsNothing(m_oImplementation)) Then
                    Using m_oImplementation
                    End Using
                End If
                m_oImplementation = Nothing
            End If
        End If
        m_bDisposed = True
    End Sub
#End Region
End Class

#End Region
