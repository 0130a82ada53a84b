Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices
Imports Galtarix.Kacui

''' <summary>
''' COM wrapper over the API object's list of index fields. With ClassInterfaceType.None, COM
''' clients see only the members bound through Implements. The Guid and ProgId are fixed, so
''' changing either breaks clients registered against them.
''' </summary>
<ComVisible(True), _
    ClassInterface(ClassInterfaceType.None), _
    Guid("638D0020-A63C-11E1-B6C6-005056C00008"), _
    ProgId("CaptureAdminModule.IndexFields")>
Public Class IndexFields
    Implements IIndexFields
    Implements System.Collections.IEnumerable
    Implements IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    ''' <summary>
    ''' Friend, so other assemblies cannot construct it. Wrappers in this assembly create it and
    ''' must set ApiInterface before any member is used.
    ''' </summary>
    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    ''' <summary>
    ''' Write-only, so this wrapper cannot be unwrapped back to its API object the way the zone
    ''' classes can.
    ''' </summary>
    Friend WriteOnly Property ApiInterface() As IOleApiBase
        Set(value As IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property


#Region "IIndexFields Implementation"
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IIndexField
        Get
            Dim oCOMObject As Object
            Dim oOleApiBase As IOleApiBase
            Dim oIndexField As IndexField = Nothing

            oCOMObject = m_oImplementation.Item(vntIndexKey)

            oOleApiBase = Nothing

            ' A wrapper is made only when ConvertObjectToOleApiBase returns True. Otherwise the
            ' caller gets Nothing, not an exception, so scripts must test the result.
            If (m_oImplementation.ConvertObjectToOleApiBase(oCOMObject, oOleApiBase, False)) Then
                oIndexField = New IndexField
                oIndexField.ApiInterface = oOleApiBase
            End If

            Item = oIndexField
        End Get
    End Property

    Public ReadOnly Property Count() As Int32 Implements IIndexFields.Count
        Get
            Count = m_oImplementation.Count
        End Get
    End Property
#End Region

#Region "IEnumerator IIndexFields.GetEnumerator()"
    ''' <summary>
    ''' Builds a snapshot. Every item is fetched and wrapped up front into a new Collection, so
    ''' changes to the underlying list do not show in a running For Each, and all items are wrapped
    ''' even if the loop exits early. A Count of zero gives an empty enumerator.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator
        Dim oCollection As New Microsoft.VisualBasic.Collection
        Dim lCount As Int32 = Count

        ' Positions run from 1 to Count; the Int32 is handed to Item as the key.
        For lIndex As Int32 = 1 To lCount
            ' Can be Nothing wherever Item's conversion fails, and it is added as it is.
            Dim oIndexField As IIndexField = Me(lIndex)
            oCollection.Add(oIndexField)
        Next

        GetEnumerator = oCollection.GetEnumerator()
    End Function

    ''' <summary>
    ''' Delegates so that COM and .NET callers enumerate the same snapshot.
    ''' </summary>
    Private Function IIndexFields_GetEnumerator() As System.Collections.IEnumerator Implements IIndexFields.GetEnumerator
        IIndexFields_GetEnumerator = GetEnumerator()
    End Function
#End Region


#Region " IEnumerator IEnumerable.GetEnumerator() Implementation "
    Private Function GetEnumerator_2() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator_2 = GetEnumerator()
    End Function
#End Region

#Region "IDisposable Implementation"
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposed Then
            'Call the private Dispose routine and pass True since the consumer
            '  called Dispose() explictly
            Dispose(True)
            ' Take this object off the Finalization queue and prevent finalization code
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    ''' <summary>
    ''' Sets m_bDisposed whether or not bDisposing is True, so any later Dispose call returns at
    ''' once. Members do not read the flag.
    ''' </summary>
    Private Sub Dispose(ByVal bDisposing As Boolean)
        'Check whether or not this object has already been disposed
        '  before performing the dispose operation
        If Not m_bDisposed Then
            'Check whether or not Dispose() was called explictly by the 
            '  consumer.  If so, dispose of all unmanaged and managed resources
            '  that this object is holding (this includes disposing of all
            '  collaborative objects).
            If bDisposing Then
                ' A Using with an empty body only calls m_oImplementation.Dispose at End Using. If
                ' the field is Nothing, no call is made.
                Using m_oImplementation
                    'nothing to do currently
                End Using
            End If
        End If

        'Set m_bDisposed to True to indicate that this object has already
        '  been disposed
        m_bDisposed = True
    End Sub
#End Region
End Class

''' <summary>
''' COM wrapper for one group zone, with its own member zones, result-set limits and concatenation
''' settings. Only members bound through Implements are visible to COM clients.
''' </summary>
<ComVisible(True), _
    ClassInterface(ClassInterfaceType.None), _
    Guid("638D0022-A63C-11E1-B6C6-005056C00008"), _
    ProgId("CaptureAdminModule.IndexGroupZone")>
Public Class IndexGroupZone
    Implements IIndexGroupZone
    Implements IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False


    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    ''' <summary>
    ''' Readable, so this wrapper can be unwrapped back to its API object, as the IndexField and
    ''' RecognitionProf setters do with theirs.
    ''' </summary>
    Friend Property ApiInterface() As IOleApiBase
        Get
            Return m_oImplementation.ApiInterface
        End Get
        Set(value As IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

#Region "IIndexGroupZone implementation"
    Public ReadOnly Property Field() As String Implements IIndexGroupZone.Field
        Get
            ' Scalar properties read and write the default indexer by numeric id. It returns
            ' Object, so Option Strict On requires the explicit CStr, CInt and CBool. CInt rounds
            ' fractions to even and throws OverflowException outside the Int32 range.
            Field = CStr(m_oImplementation(1401))
        End Get
    End Property

    Public ReadOnly Property Count() As Int32 Implements IIndexGroupZone.Count
        Get
            ' Read from the group zone itself by id 1540, not from Implementation.Count.
            Count = CInt(m_oImplementation(1540))
        End Get
    End Property

    Public Property ZoneLeft() As Int32 Implements IIndexGroupZone.ZoneLeft
        Get
            ' Ids 1401 to 1407 are the same in IndexZone and IndexGrpMemZone, so the zone members
            ' of all three classes use one numbering.
            ZoneLeft = CInt(m_oImplementation(1402))
        End Get
        Set(value As Int32)
            ' Written without any check here for negative or oversized values.
            m_oImplementation(1402) = value
        End Set
    End Property

    Public Property ZoneTop() As Int32 Implements IIndexGroupZone.ZoneTop
        Get
            ' Read through CInt; a stored value that is not numeric throws InvalidCastException.
            ZoneTop = CInt(m_oImplementation(1403))
        End Get
        Set(value As Int32)
            m_oImplementation(1403) = value
        End Set
    End Property

    Public Property ZoneWidth() As Int32 Implements IIndexGroupZone.ZoneWidth
        Get
            ZoneWidth = CInt(m_oImplementation(1404))
        End Get
        Set(value As Int32)
            m_oImplementation(1404) = value
        End Set
    End Property

    Public Property ZoneHeight() As Int32 Implements IIndexGroupZone.ZoneHeight
        Get
            ZoneHeight = CInt(m_oImplementation(1405))
        End Get
        Set(value As Int32)
            m_oImplementation(1405) = value
        End Set
    End Property

    Public Property IndexField() As IIndexField Implements IIndexGroupZone.IndexField
        Get
            Dim oCOMObject As Object
            Dim oOleApiBase As IOleApiBase
            Dim oIndexField As IndexField = Nothing

            ' Object-valued properties go through RefValue; scalar ones go through the default
            ' indexer.
            oCOMObject = m_oImplementation.RefValue(1406)

            oOleApiBase = Nothing

            If (m_oImplementation.ConvertObjectToOleApiBase(oCOMObject, oOleApiBase, False)) Then
                oIndexField = New IndexField
                oIndexField.ApiInterface = oOleApiBase
            End If

            IndexField = oIndexField
        End Get
        Set(value As IIndexField)
            Dim oOleApiBase As IOleApiBase

            oOleApiBase = Nothing
            If (value IsNot Nothing) Then
                ' DirectCast needs the concrete IndexField class of this assembly. Any other
                ' IIndexField implementation throws InvalidCastException here instead of being
                ' converted.
                oOleApiBase = DirectCast(value, IndexField).ApiInterface
            End If

            ' When value is Nothing, oOleApiBase stays Nothing, and that is what gets wrapped and
            ' written. The Using block ends the ComDisposer scope right after the write, even when
            ' the write throws.
            Using New ComDisposer(oOleApiBase)
                m_oImplementation.RefValue(1406) = Utility.GetCOMObject(oOleApiBase)
            End Using
        End Set
    End Property

    Public ReadOnly Property IndexGrpMemZones() As IIndexGrpMemZones Implements IIndexGroupZone.IndexGrpMemZones
        Get
            Dim oCOMObject As Object
            Dim oOleApiBase As IOleApiBase
            Dim oIndexGrpMemZones As IndexGrpMemZones = Nothing

            ' Read-only. Returns Nothing when conversion fails, so scripts must test it before
            ' use.
            oCOMObject = m_oImplementation.RefValue(1541)

            oOleApiBase = Nothing

            If (m_oImplementation.ConvertObjectToOleApiBase(oCOMObject, oOleApiBase, False)) Then
                oIndexGrpMemZones = New IndexGrpMemZones
                oIndexGrpMemZones.ApiInterface = oOleApiBase
            End If

            IndexGrpMemZones = oIndexGrpMemZones
        End Get
    End Property

    ''' <summary>
    ''' Converted with CBool on read; a stored value that cannot convert to Boolean throws here.
    ''' </summary>
    Public Property ValidationDisplay() As Boolean Implements IIndexGroupZone.ValidationDisplay
        Get
            ValidationDisplay = CBool(m_oImplementation(1542))
        End Get
        Set(value As Boolean)
            m_oImplementation(1542) = value
        End Set
    End Property

    ''' <summary>
    ''' Passed through with no range check. Nothing here keeps it at or below MaximumResultSet.
    ''' </summary>
    Public Property MinimumResultSet() As Int32 Implements IIndexGroupZone.MinimumResultSet
        Get
            MinimumResultSet = CInt(m_oImplementation(1543))
        End Get
        Set(value As Int32)
            m_oImplementation(1543) = value
        End Set
    End Property

    Public Property MaximumResultSet() As Int32 Implements IIndexGroupZone.MaximumResultSet
        Get
            MaximumResultSet = CInt(m_oImplementation(1544))
        End Get
        Set(value As Int32)
            m_oImplementation(1544) = value
        End Set
    End Property

    Public Property PickBest() As Boolean Implements IIndexGroupZone.PickBest
        Get
            PickBest = CBool(m_oImplementation(1545))
        End Get
        Set(value As Boolean)
            m_oImplementation(1545) = value
        End Set
    End Property

    ''' <summary>
    ''' Passed through as a string with no length check here.
    ''' </summary>
    Public Property ConcatenateCharacter() As String Implements IIndexGroupZone.ConcatenateCharacter
        Get
            ConcatenateCharacter = CStr(m_oImplementation(1546))
        End Get
        Set(value As String)
            m_oImplementation(1546) = value
        End Set
    End Property

    ''' <summary>
    ''' Keyed by name under id 1547. The member zone uses 1549 and the plain zone 1408, so stored
    ''' values do not carry across classes. It has no Implements clause, so with
    ''' ClassInterfaceType.None it is not part of the COM interface.
    ''' </summary>
    Default Public Property CustomStorageString(strName As String) As String
        Get
            CustomStorageString = CStr(m_oImplementation.IndexedValue(1547, strName))
        End Get
        Set(value As String)
            m_oImplementation.IndexedValue(1547, strName) = value
        End Set
    End Property

    ''' <summary>
    ''' Runs method 1548 with a four-slot argument array. The API object writes its result back into
    ''' slot 1, which is read after the call returns. Slots 0 and 3 stay Nothing. A Nothing batch
    ''' class sends Nothing in slot 2 rather than failing here.
    ''' </summary>
    Public Function ShowPropertiesDialog(ByRef oBatchClass As BatchClass) As Boolean Implements IIndexGroupZone.ShowPropertiesDialog
        Dim oOleApiBase As IOleApiBase = Nothing

        If (oBatchClass IsNot Nothing) Then oOleApiBase = oBatchClass.ApiInterface

        Using New ComDisposer(oOleApiBase)
            Dim Values(0 To 3) As Object

            ' Preset to 0 so that CBool yields False if the call leaves slot 1 untouched. Whatever
            ' ends up in this slot must convert to Boolean, or the return throws.
            Values(1) = 0
            Values(2) = Utility.GetCOMObject(oOleApiBase)

            m_oImplementation.RunMethod(1548, Values)

            ' The result is converted before the Using block exits, and leaving through Return
            ' still ends the ComDisposer scope.
            Return CBool(Values(1))
        End Using
    End Function
#End Region

#Region "IDisposable Implementation"
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposed Then
            'Call the private Dispose routine and pass True since the consumer
            '  called Dispose() explictly
            Dispose(True)
            ' Take this object off the Finalization queue and prevent finalization code
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        'Check whether or not this object has already been disposed
        '  before performing the dispose operation
        If Not m_bDisposed Then
            'Check whether or not Dispose() was called explictly by the 
            '  consumer.  If so, dispose of all unmanaged and managed resources
            '  that this object is holding (this includes disposing of all
            '  collaborative objects).
            If bDisposing Then
                Using m_oImplementation
                    'nothing to do currently
                End Using
            End If
        End If

        'Set m_bDisposed to True to indicate that this object has already
        '  been disposed
        m_bDisposed = True
    End Sub
#End Region
End Class

''' <summary>
''' COM wrapper over the group zone list. Item yields Nothing for entries that fail conversion.
''' </summary>
<ComVisible(True), _
    ClassInterface(ClassInterfaceType.None), _
    Guid("638D0024-A63C-11E1-B6C6-005056C00008"), _
    ProgId("CaptureAdminModule.IndexGroupZones")>
Public Class IndexGroupZones
    Implements IIndexGroupZones
    Implements System.Collections.IEnumerable
    Implements IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False


    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    Friend WriteOnly Property ApiInterface() As IOleApiBase
        Set(value As IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property


#Region "IIndexGroupZones Implementation"
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IIndexGroupZone
        Get
            Dim oCOMObject As Object
            Dim oOleApiBase As IOleApiBase
            Dim oIndexGroupZone As IndexGroupZone = Nothing

            oCOMObject = m_oImplementation.Item(vntIndexKey)

            oOleApiBase = Nothing

            If (m_oImplementation.ConvertObjectToOleApiBase(oCOMObject, oOleApiBase, False)) Then
                oIndexGroupZone = New IndexGroupZone
                oIndexGroupZone.ApiInterface = oOleApiBase
            End If

            Item = oIndexGroupZone
        End Get
    End Property

    Public ReadOnly Property Count() As Int32 Implements IIndexGroupZones.Count
        Get
            Count = m_oImplementation.Count
        End Get
    End Property
#End Region

#Region "IEnumerator IIndexGroupZones.GetEnumerator()"
    ''' <summary>
    ''' Snapshot of positions 1 to Count, taken when enumeration starts. Items whose conversion
    ''' fails are added as Nothing.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator
        Dim oCollection As New Microsoft.VisualBasic.Collection
        Dim lCount As Int32 = Count

        For lIndex As Int32 = 1 To lCount
            Dim oIndexGroupZone As IIndexGroupZone = Me(lIndex)
            oCollection.Add(oIndexGroupZone)
        Next

        GetEnumerator = oCollection.GetEnumerator()
    End Function

    Private Function IIndexGroupZones_GetEnumerator() As System.Collections.IEnumerator Implements IIndexGroupZones.GetEnumerator
        IIndexGroupZones_GetEnumerator = GetEnumerator()
    End Function
#End Region

#Region " IEnumerator IEnumerable.GetEnumerator() Implementation "
    Private Function GetEnumerator_2() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator_2 = GetEnumerator()
    End Function
#End Region

#Region "IDisposable Implementation"
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposed Then
            'Call the private Dispose routine and pass True since the consumer
            '  called Dispose() explictly
            Dispose(True)
            ' Take this object off the Finalization queue and prevent finalization code
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        'Check whether or not this object has already been disposed
        '  before performing the dispose operation
        If Not m_bDisposed Then
            'Check whether or not Dispose() was called explictly by the 
            '  consumer.  If so, dispose of all unmanaged and managed resources
            '  that this object is holding (this includes disposing of all
            '  collaborative objects).
            If bDisposing Then
                Using m_oImplementation
                    'nothing to do currently
                End Using
            End If
        End If

        'Set m_bDisposed to True to indicate that this object has already
        '  been disposed
        m_bDisposed = True
    End Sub
#End Region
End Class


''' <summary>
''' COM wrapper for one member zone of a group zone. It shares zone ids 1401 to 1407 and dialog id
''' 1409 with IndexZone, but keeps its custom values under 1549.
''' </summary>
<ComVisible(True), _
    ClassInterface(ClassInterfaceType.None), _
    Guid("638D0026-A63C-11E1-B6C6-005056C00008"), _
    ProgId("CaptureAdminModule.IndexGrpMemZone")>
Public Class IndexGrpMemZone
    Implements IIndexGrpMemZone
    Implements IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False


    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    ''' <summary>
    ''' Readable, so the wrapper can be unwrapped back to its API object.
    ''' </summary>
    Friend Property ApiInterface() As IOleApiBase
        Get
            Return m_oImplementation.ApiInterface
        End Get
        Set(value As IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

#Region "IIndexGrpMemZone Implementation"
    Public ReadOnly Property Field() As String Implements IIndexGrpMemZone.Field
        Get
            Field = CStr(m_oImplementation(1401))
        End Get
    End Property

    Public Property ZoneLeft() As Int32 Implements IIndexGrpMemZone.ZoneLeft
        Get
            ZoneLeft = CInt(m_oImplementation(1402))
        End Get
        Set(value As Int32)
            m_oImplementation(1402) = value
        End Set
    End Property

    Public Property ZoneTop() As Int32 Implements IIndexGrpMemZone.ZoneTop
        Get
            ZoneTop = CInt(m_oImplementation(1403))
        End Get
        Set(value As Int32)
            m_oImplementation(1403) = value
        End Set
    End Property

    Public Property ZoneWidth() As Int32 Implements IIndexGrpMemZone.ZoneWidth
        Get
            ZoneWidth = CInt(m_oImplementation(1404))
        End Get
        Set(value As Int32)
            m_oImplementation(1404) = value
        End Set
    End Property

    Public Property ZoneHeight() As Int32 Implements IIndexGrpMemZone.ZoneHeight
        Get
            ZoneHeight = CInt(m_oImplementation(1405))
        End Get
        Set(value As Int32)
            m_oImplementation(1405) = value
        End Set
    End Property

    Public Property IndexField() As IIndexField Implements IIndexGrpMemZone.IndexField
        Get
            Dim oCOMObject As Object
            Dim oOleApiBase As IOleApiBase
            Dim oIndexField As IndexField = Nothing

            oCOMObject = m_oImplementation.RefValue(1406)

            oOleApiBase = Nothing

            If (m_oImplementation.ConvertObjectToOleApiBase(oCOMObject, oOleApiBase, False)) Then
                oIndexField = New IndexField
                oIndexField.ApiInterface = oOleApiBase
            End If

            IndexField = oIndexField
        End Get
        Set(value As IIndexField)
            Dim oOleApiBase As IOleApiBase

            oOleApiBase = Nothing
            If (value IsNot Nothing) Then
                ' Only this assembly's IndexField passes the DirectCast; any other IIndexField
                ' throws InvalidCastException.
                oOleApiBase = DirectCast(value, IndexField).ApiInterface
            End If

            ' A Nothing value is wrapped and written as Nothing. The ComDisposer scope ends after
            ' the write, even if it throws.
            Using New ComDisposer(oOleApiBase)
                m_oImplementation.RefValue(1406) = Utility.GetCOMObject(oOleApiBase)
            End Using
        End Set
    End Property

    Public Property RecognitionProf() As IRecognitionProf Implements IIndexGrpMemZone.RecognitionProf
        Get
            Dim oCOMObject As Object
            Dim oOleApiBase As IOleApiBase
            Dim oRecognitionProf As RecognitionProf = Nothing

            oCOMObject = m_oImplementation.RefValue(1407)

            oOleApiBase = Nothing

            If (m_oImplementation.ConvertObjectToOleApiBase(oCOMObject, oOleApiBase, False)) Then
                oRecognitionProf = New RecognitionProf
                oRecognitionProf.ApiInterface = oOleApiBase
            End If

            RecognitionProf = oRecognitionProf
        End Get
        Set(value As IRecognitionProf)
            Dim oOleApiBase As IOleApiBase

            oOleApiBase = Nothing
            If (value IsNot Nothing) Then
                ' Only this assembly's RecognitionProf passes the DirectCast; any other
                ' IRecognitionProf throws InvalidCastException.
                oOleApiBase = DirectCast(value, RecognitionProf).ApiInterface
            End If

            Using New ComDisposer(oOleApiBase)
                m_oImplementation.RefValue(1407) = Utility.GetCOMObject(oOleApiBase)
            End Using
        End Set
    End Property

    ''' <summary>
    ''' Keyed by name under id 1549. It has no Implements clause, so it is outside the COM
    ''' interface.
    ''' </summary>
    Default Public Property CustomStorageString(strName As String) As String
        Get
            CustomStorageString = CStr(m_oImplementation.IndexedValue(1549, strName))
        End Get
        Set(value As String)
            m_oImplementation.IndexedValue(1549, strName) = value
        End Set
    End Property

    ''' <summary>
    ''' Same argument layout as IndexGroupZone.ShowPropertiesDialog: slot 1 carries the result back
    ''' and slot 2 the batch class. The method id is 1409, the id IndexZone also uses.
    ''' </summary>
    Public Function ShowPropertiesDialog(ByRef oBatchClass As BatchClass) As Boolean Implements IIndexGrpMemZone.ShowPropertiesDialog
        Dim oOleApiBase As IOleApiBase = Nothing

        If (oBatchClass IsNot Nothing) Then oOleApiBase = oBatchClass.ApiInterface

        Using New ComDisposer(oOleApiBase)
            Dim Values(0 To 3) As Object

            Values(1) = 0
            Values(2) = Utility.GetCOMObject(oOleApiBase)

            m_oImplementation.RunMethod(1409, Values)

            Return CBool(Values(1))
        End Using
    End Function
#End Region

#Region "IDisposable Implementation"
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposed Then
            'Call the private Dispose routine and pass True since the consumer
            '  called Dispose() explictly
            Dispose(True)
            ' Take this object off the Finalization queue and prevent finalization code
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        'Check whether or not this object has already been disposed
        '  before performing the dispose operation
        If Not m_bDisposed Then
            'Check whether or not Dispose() was called explictly by the 
            '  consumer.  If so, dispose of all unmanaged and managed resources
            '  that this object is holding (this includes disposing of all
            '  collaborative objects).
            If bDisposing Then
                Using m_oImplementation
                    'nothing to do currently
                End Using
            End If
        End If

        'Set m_bDisposed to True to indicate that this object has already
        '  been disposed
        m_bDisposed = True
    End Sub
#End Region
End Class

''' <summary>
''' COM wrapper over a group zone's member zones. Instances come from
''' IndexGroupZone.IndexGrpMemZones.
''' </summary>
<ComVisible(True), _
    ClassInterface(ClassInterfaceType.None), _
    Guid("638D0028-A63C-11E1-B6C6-005056C00008"), _
    ProgId("CaptureAdminModule.IndexGrpMemZones")>
Public Class IndexGrpMemZones
    Implements IIndexGrpMemZones
    Implements System.Collections.IEnumerable
    Implements IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False


    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    Friend WriteOnly Property ApiInterface() As IOleApiBase
        Set(value As IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property


#Region "IIndexGrpMemZones Implementation"
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IIndexGrpMemZone
        Get
            Dim oCOMObject As Object
            Dim oOleApiBase As IOleApiBase
            Dim oIndexGrpMemZone As IndexGrpMemZone = Nothing

            oCOMObject = m_oImplementation.Item(vntIndexKey)

            oOleApiBase = Nothing

            If (m_oImplementation.ConvertObjectToOleApiBase(oCOMObject, oOleApiBase, False)) Then
                oIndexGrpMemZone = New IndexGrpMemZone
                oIndexGrpMemZone.ApiInterface = oOleApiBase
            End If

            Item = oIndexGrpMemZone
        End Get
    End Property

    Public ReadOnly Property Count() As Int32 Implements IIndexGrpMemZones.Count
        Get
            Count = m_oImplementation.Count
        End Get
    End Property
#End Region

#Region "IEnumerator IIndexGrpMemZones.GetEnumerator()"
    ''' <summary>
    ''' Snapshot of positions 1 to Count, taken when enumeration starts. Items whose conversion
    ''' fails are added as Nothing.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator
        Dim oCollection As New Microsoft.VisualBasic.Collection
        Dim lCount As Int32 = Count

        For lIndex As Int32 = 1 To lCount
            Dim oIndexGrpMemZone As IIndexGrpMemZone = Me(lIndex)
            oCollection.Add(oIndexGrpMemZone)
        Next

        GetEnumerator = oCollection.GetEnumerator()
    End Function

    Private Function IIndexGrpMemZones_GetEnumerator() As System.Collections.IEnumerator Implements IIndexGrpMemZones.GetEnumerator
        IIndexGrpMemZones_GetEnumerator = GetEnumerator()
    End Function
#End Region

#Region " IEnumerator IEnumerable.GetEnumerator() Implementation "
    Private Function GetEnumerator_2() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator_2 = GetEnumerator()
    End Function
#End Region

#Region "IDisposable Implementation"
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposed Then
            'Call the private Dispose routine and pass True since the consumer
            '  called Dispose() explictly
            Dispose(True)
            ' Take this object off the Finalization queue and prevent finalization code
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        'Check whether or not this object has already been disposed
        '  before performing the dispose operation
        If Not m_bDisposed Then
            'Check whether or not Dispose() was called explictly by the 
            '  consumer.  If so, dispose of all unmanaged and managed resources
            '  that this object is holding (this includes disposing of all
            '  collaborative objects).
            If bDisposing Then
                Using m_oImplementation
                    'nothing to do currently
                End Using
            End If
        End If

        'Set m_bDisposed to True to indicate that this object has already
        '  been disposed
        m_bDisposed = True
    End Sub
#End Region
End Class

''' <summary>
''' COM wrapper for one index zone: position, linked index field, recognition profile, custom values
''' and properties dialog.
''' </summary>
<ComVisible(True), _
    ClassInterface(ClassInterfaceType.None), _
    Guid("646AB5C3-A63C-11E1-B6C6-005056C00008"), _
    ProgId("CaptureAdminModule.IndexZone")>
Public Class IndexZone
    Implements IIndexZone
    Implements IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False


    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    ''' <summary>
    ''' Readable, so the wrapper can be unwrapped back to its API object.
    ''' </summary>
    Friend Property ApiInterface() As IOleApiBase
        Get
            Return m_oImplementation.ApiInterface
        End Get
        Set(value As IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

#Region "IIndexZone Implementation"
    Public ReadOnly Property Field() As String Implements IIndexZone.Field
        Get
            Field = CStr(m_oImplementation(1401))
        End Get
    End Property

    Public Property ZoneLeft() As Int32 Implements IIndexZone.ZoneLeft
        Get
            ZoneLeft = CInt(m_oImplementation(1402))
        End Get
        Set(value As Int32)
            m_oImplementation(1402) = value
        End Set
    End Property

    Public Property ZoneTop() As Int32 Implements IIndexZone.ZoneTop
        Get
            ZoneTop = CInt(m_oImplementation(1403))
        End Get
        Set(value As Int32)
            m_oImplementation(1403) = value
        End Set
    End Property

    Public Property ZoneWidth() As Int32 Implements IIndexZone.ZoneWidth
        Get
            ZoneWidth = CInt(m_oImplementation(1404))
        End Get
        Set(value As Int32)
            m_oImplementation(1404) = value
        End Set
    End Property

    Public Property ZoneHeight() As Int32 Implements IIndexZone.ZoneHeight
        Get
            ZoneHeight = CInt(m_oImplementation(1405))
        End Get
        Set(value As Int32)
            m_oImplementation(1405) = value
        End Set
    End Property

    Public Property IndexField() As IIndexField Implements IIndexZone.IndexField
        Get
            Dim oCOMObject As Object
            Dim oOleApiBase As IOleApiBase
            Dim oIndexField As IndexField = Nothing

            oCOMObject = m_oImplementation.RefValue(1406)

            oOleApiBase = Nothing

            If (m_oImplementation.ConvertObjectToOleApiBase(oCOMObject, oOleApiBase, False)) Then
                oIndexField = New IndexField
                oIndexField.ApiInterface = oOleApiBase
            End If

            IndexField = oIndexField
        End Get
        Set(value As IIndexField)
            Dim oOleApiBase As IOleApiBase

            oOleApiBase = Nothing
            If (value IsNot Nothing) Then
                ' Only this assembly's IndexField passes the DirectCast; any other IIndexField
                ' throws InvalidCastException.
                oOleApiBase = DirectCast(value, IndexField).ApiInterface
            End If

            Using New ComDisposer(oOleApiBase)
                m_oImplementation.RefValue(1406) = Utility.GetCOMObject(oOleApiBase)
            End Using
        End Set
    End Property

    Public Property RecognitionProf() As IRecognitionProf Implements IIndexZone.RecognitionProf
        Get
            Dim oCOMObject As Object
            Dim oOleApiBase As IOleApiBase
            Dim oRecognitionProf As RecognitionProf = Nothing

            oCOMObject = m_oImplementation.RefValue(1407)

            oOleApiBase = Nothing

            If (m_oImplementation.ConvertObjectToOleApiBase(oCOMObject, oOleApiBase, False)) Then
                oRecognitionProf = New RecognitionProf
                oRecognitionProf.ApiInterface = oOleApiBase
            End If

            RecognitionProf = oRecognitionProf
        End Get
        Set(value As IRecognitionProf)
            Dim oOleApiBase As IOleApiBase

            oOleApiBase = Nothing
            If (value IsNot Nothing) Then
                ' Only this assembly's RecognitionProf passes the DirectCast; any other
                ' IRecognitionProf throws InvalidCastException.
                oOleApiBase = DirectCast(value, RecognitionProf).ApiInterface
            End If

            ' A Nothing value is wrapped and written as Nothing. The ComDisposer scope ends after
            ' the write, even if it throws.
            Using New ComDisposer(oOleApiBase)
                m_oImplementation.RefValue(1407) = Utility.GetCOMObject(oOleApiBase)
            End Using
        End Set
    End Property

    ''' <summary>
    ''' Keyed by name under id 1408. It has no Implements clause, so it is outside the COM
    ''' interface.
    ''' </summary>
    Default Public Property CustomStorageString(strName As String) As String
        Get
            CustomStorageString = CStr(m_oImplementation.IndexedValue(1408, strName))
        End Get
        Set(value As String)
            m_oImplementation.IndexedValue(1408, strName) = value
        End Set
    End Property

    ''' <summary>
    ''' Slot 1 carries the result back and slot 2 the batch class, or Nothing when none is given.
    ''' Slots 0 and 3 stay Nothing.
    ''' </summary>
    Public Function ShowPropertiesDialog(ByRef oBatchClass As BatchClass) As Boolean Implements IIndexZone.ShowPropertiesDialog
        Dim oOleApiBase As IOleApiBase = Nothing

        If (oBatchClass IsNot Nothing) Then oOleApiBase = oBatchClass.ApiInterface

        Using New ComDisposer(oOleApiBase)
            Dim Values(0 To 3) As Object

            Values(1) = 0
            Values(2) = Utility.GetCOMObject(oOleApiBase)

            m_oImplementation.RunMethod(1409, Values)

            Return CBool(Values(1))
        End Using
    End Function
#End Region

#Region "IDisposable Implementation"
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposed Then
            'Call the private Dispose routine and pass True since the consumer
            '  called Dispose() explictly
            Dispose(True)
            ' Take this object off the Finalization queue and prevent finalization code
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        'Check whether or not this object has already been disposed
        '  before performing the dispose operation
        If Not m_bDisposed Then
            'Check whether or not Dispose() was called explictly by the 
            '  consumer.  If so, dispose of all unmanaged and managed resources
            '  that this object is holding (this includes disposing of all
            '  collaborative objects).
            If bDisposing Then
                Using m_oImplementation
                    'nothing to do currently
                End Using
            End If
        End If

        'Set m_bDisposed to True to indicate that this object has already
        '  been disposed
        m_bDisposed = True
    End Sub
#End Region
End Class

''' <summary>
''' COM wrapper over the index zone list. Item yields Nothing for entries that fail conversion.
''' </summary>
<ComVisible(True), _
    ClassInterface(ClassInterfaceType.None), _
    Guid("646AB5C7-A63C-11E1-B6C6-005056C00008"), _
    ProgId("CaptureAdminModule.IndexZones")>
Public Class IndexZones
    Implements IIndexZones
    Implements System.Collections.IEnumerable
    Implements IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False


    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    Friend WriteOnly Property ApiInterface() As IOleApiBase
        Set(value As IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property


#Region "IIndexZones Implementation"
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IIndexZone
        Get
            Dim oCOMObject As Object
            Dim oOleApiBase As IOleApiBase
            Dim oIndexZone As IndexZone = Nothing

            oCOMObject = m_oImplementation.Item(vntIndexKey)

            oOleApiBase = Nothing

            If (m_oImplementation.ConvertObjectToOleApiBase(oCOMObject, oOleApiBase, False)) Then
                oIndexZone = New IndexZone
                oIndexZone.ApiInterface = oOleApiBase
            End If

            Item = oIndexZone
        End Get
    End Property

    Public ReadOnly Property Count() As Int32 Implements IIndexZones.Count
        Get
            Count = m_oImplementation.Count
        End Get
    End Property
#End Region

#Region "IEnumerator IIndexZones.GetEnumerator()"
    ''' <summary>
    ''' Snapshot of positions 1 to Count, taken when enumeration starts. Items whose conversion
    ''' fails are added as Nothing.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator
        Dim oCollection As New Microsoft.VisualBasic.Collection
        Dim lCount As Int32 = Count

        For lIndex As Int32 = 1 To lCount
            Dim oIndexZone As IIndexZone = Me(lIndex)
            oCollection.Add(oIndexZone)
        Next

        GetEnumerator = oCollection.GetEnumerator()
    End Function

    Private Function IIndexZones_GetEnumerator() As System.Collections.IEnumerator Implements IIndexZones.GetEnumerator
        IIndexZones_GetEnumerator = GetEnumerator()
    End Function
#End Region

#Region " IEnumerator IEnumerable.GetEnumerator() Implementation "
    Private Function GetEnumerator_2() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator_2 = GetEnumerator()
    End Function
#End Region

#Region "IDisposable Implementation"
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposed Then
            'Call the private Dispose routine and pass True since the consumer
            '  called Dispose() explictly
            Dispose(True)
            ' Take this object off the Finalization queue and prevent finalization code
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        'Check whether or not this object has already been disposed
        '  before performing the dispose operation
        If Not m_bDisposed Then
            'Check whether or not Dispose() was called explictly by the 
            '  consumer.  If so, dispose of all unmanaged and managed resources
            '  that this object is holding (this includes disposing of all
            '  collaborative objects).
            If bDisposing Then
                Using m_oImplementation
                    'nothing to do currently
                End Using
            End If
        End If

        'Set m_bDisposed to True to indicate that this object has already
        '  been disposed
        m_bDisposed = True
    End Sub
#End Region
End Class

''' <summary>
''' Holds no members and implements nothing.
''' </summary>
Friend Class NamespaceDoc
End Class

''' <summary>
''' COM wrapper for one page-level barcode. It exposes only the read-only field name.
''' </summary>
<ComVisible(True), _
    ClassInterface(ClassInterfaceType.None), _
    Guid("646AB5C9-A63C-11E1-B6C6-005056C00008"), _
    ProgId("CaptureAdminModule.PageLevelBarcode")>
Public Class PageLevelBarcode
    Implements IPageLevelBarcode
    Implements IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    ''' <summary>
    ''' Write-only, so this wrapper cannot be unwrapped back to its API object.
    ''' </summary>
    Friend WriteOnly Property ApiInterface() As IOleApiBase
        Set(value As IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

#Region "IPageLevelBarcode Implementation"
    Public ReadOnly Property Field() As String Implements IPageLevelBarcode.Field
        Get
            ' Read by id 1651. There is no setter, so scripts cannot rename it here.
            Field = CStr(m_oImplementation(1651))
        End Get
    End Property
#End Region

#Region "IDisposable Implementation"
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposed Then
            'Call the private Dispose routine and pass True since the consumer
            '  called Dispose() explictly
            Dispose(True)
            ' Take this object off the Finalization queue and prevent finalization code
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        'Check whether or not this object has already been disposed
        '  before performing the dispose operation
        If Not m_bDisposed Then
            'Check whether or not Dispose() was called explictly by the 
            '  consumer.  If so, dispose of all unmanaged and managed resources
            '  that this object is holding (this includes disposing of all
            '  collaborative objects).
            If bDisposing Then
                Using m_oImplementation
                    'nothing to do currently
                End Using
            End If
        End If

        'Set m_bDisposed to True to indicate that this object has already
        '  been disposed
        m_bDisposed = True
    End Sub
#End Region
End Class

''' <summary>
''' COM wrapper over page-level barcodes. Its Count comes from a property id rather than from the
''' implementation's count.
''' </summary>
<ComVisible(True), _
    ClassInterface(ClassInterfaceType.None), _
    Guid("646AB5CB-A63C-11E1-B6C6-005056C00008"), _
    ProgId("CaptureAdminModule.PgLvlBarcodeColl")>
Public Class PgLvlBarcodeColl
    Implements IPgLvlBarcodeColl
    Implements System.Collections.IEnumerable
    Implements IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False


    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    Friend WriteOnly Property ApiInterface() As IOleApiBase
        Set(value As IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property


#Region "IPgLvlBarcodeColl Implementation"
    ''' <summary>
    ''' Returns Nothing when the entry fails conversion, as the other collection wrappers do.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IPageLevelBarcode
        Get
            Dim oCOMObject As Object
            Dim oOleApiBase As IOleApiBase
            Dim oPageLevelBarcode As PageLevelBarcode = Nothing

            oCOMObject = m_oImplementation.Item(vntIndexKey)

            oOleApiBase = Nothing
            If (m_oImplementation.ConvertObjectToOleApiBase(oCOMObject, oOleApiBase, False)) Then
                oPageLevelBarcode = New PageLevelBarcode
                oPageLevelBarcode.ApiInterface = oOleApiBase
            End If

            Item = oPageLevelBarcode
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other collection wrappers, Count reads property 1551 rather than
    ''' Implementation.Count. Enumeration visits exactly that many positions.
    ''' </summary>
    Public ReadOnly Property Count() As Int32 Implements IPgLvlBarcodeColl.Count
        Get
            Count = CInt(m_oImplementation(1551))
        End Get
    End Property
#End Region

#Region "IEnumerator IPgLvlBarcodeColl.GetEnumerator()"
    ''' <summary>
    ''' Builds a snapshot of positions 1 to Count as Count reports them. Zero gives an empty
    ''' enumerator.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator
        Dim oCollection As New Microsoft.VisualBasic.Collection
        Dim lCount As Int32 = Count

        For lIndex As Int32 = 1 To lCount
            Dim oPageLevelBarcode As IPageLevelBarcode = Me(lIndex)
            oCollection.Add(oPageLevelBarcode)
        Next

        GetEnumerator = oCollection.GetEnumerator()
    End Function

    Private Function IPgLvlBarcodeColl_GetEnumerator() As System.Collections.IEnumerator Implements IPgLvlBarcodeColl.GetEnumerator
        IPgLvlBarcodeColl_GetEnumerator = GetEnumerator()
    End Function
#End Region

#Region " IEnumerator IEnumerable.GetEnumerator() Implementation "
    Private Function GetEnumerator_2() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator_2 = GetEnumerator()
    End Function
#End Region

#Region "IDisposable Implementation"
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposed Then
            'Call the private Dispose routine and pass True since the consumer
            '  called Dispose() explictly
            Dispose(True)
            ' Take this object off the Finalization queue and prevent finalization code
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        'Check whether or not this object has already been disposed
        '  before performing the dispose operation
        If Not m_bDisposed Then
            'Check whether or not Dispose() was called explictly by the 
            '  consumer.  If so, dispose of all unmanaged and managed resources
            '  that this object is holding (this includes disposing of all
            '  collaborative objects).
            If bDisposing Then
                Using m_oImplementation
                    'nothing to do currently
                End Using
            End If
        End If

        'Set m_bDisposed to True to indicate that this object has already
        '  been disposed
        m_bDisposed = True
    End Sub
#End Region
End Class


''' <summary>
''' COM wrapper for one processing queue. It exposes only the read-only name.
''' </summary>
<ComVisible(True), _
    ClassInterface(ClassInterfaceType.None), _
    Guid("646AB5CD-A63C-11E1-B6C6-005056C00008"), _
    ProgId("CaptureAdminModule.Queue")>
Public Class Queue
    Implements IQueue
    Implements IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False


    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    ''' <summary>
    ''' Readable, so the wrapper can be unwrapped back to its API object.
    ''' </summary>
    Friend Property ApiInterface() As IOleApiBase
        Get
            Return m_oImplementation.ApiInterface
        End Get
        Set(value As IOleApiBase)
            m_oImplementation.ApiInterface = value
        End Set
    End Property

#Region "IQueue Implementation"
    Public ReadOnly Property Name() As String Implements IQueue.Name
        Get
            ' Read by id 1891. There is no setter.
            Name = CStr(m_oImplementation(1891))
        End Get
    End Property
#End Region

#Region "IDisposable Implementation"
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposed Then
            'Call the private Dispose routine and pass True since the consumer
            '  called Dispose() explictly
            Dispose(True)
            ' Take this object off the Finalization queue and prevent finalization code
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        'Check whether or not this object has already been disposed
        '  before performing the dispose operation
        If Not m_bDisposed Then
            'Check whether or not Dispose() was called explictly by the 
            '  consumer.  If so, dispose of all unmanaged and managed resources
            '  that this object is holding (this includes disposing of all
            '  collaborative objects).
            If bDisposing Then
                Using m_oImplementation
                    'nothing to do currently
                End Using
            End If
        End If

        'Set m_bDisposed to True to indicate that this object has already
        '  been disposed
        m_bDisposed = True
    End Sub
#End Region
End Class
