Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Galtarix.Capture.SDK.Data
Imports Galtarix.Kacui.Interop
Imports Galtarix.KfxCollection.Interop

#Region "Instance level"
#Region "IIndexFields"
' This class is delivered to you unencapsulated, to allow customization.
' Please do not change the class name.
<ClassInterface(ClassInterfaceType.None)> _
<Guid("F797DC67-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.IndexFields")> _
<ComVisible(True)> _
Public Class IndexFields
    Implements IIndexFields, IEnumerable, IDisposable

    ''' <summary>
    ''' Dispose sets this field to Nothing. Every public path checks ThrowErrorIfDisposed
    ''' before using it.
    ''' </summary>
    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    ''' <summary>
    ''' Friend and write-only, so only code in this assembly sets the host object, and
    ''' scripts can't swap or read it.
    ''' </summary>
    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            ThrowErrorIfDisposed()
            Me.m_oImplementation.ApiInterface = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing instead of raising an error when the entry can't be converted to
    ''' IOleApiBase. vntIndexKey is passed through unchanged, so the accepted key types are
    ''' whatever Implementation.Item accepts. Each call builds a new IndexField that the
    ''' caller owns.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IIndexField Implements IIndexFields.Item
        Get
            ThrowErrorIfDisposed()
            Dim Result As IndexField = Nothing
            Dim objItem As Object
            objItem = Me.m_oImplementation.Item(vntIndexKey)
            Dim oApiInterface As Galtarix.Kacui.IOleApiBase = Nothing
            If (Me.m_oImplementation.ConvertObjectToOleApiBase(objItem, oApiInterface, False)) Then
                Result = New IndexField()
                Result.ApiInterface = oApiInterface
            End If
            Return Result
        End Get
    End Property

#Region "IEnumVARIANT support"
    ' Derived class supports the COM IEnumVARIANT interface

    Public ReadOnly Property Count() As Integer Implements IIndexFields.Count
        Get
            ' Read from the host on every call, not cached, so it reflects the current
            ' state of the host collection.
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation.Count
        End Get
    End Property

    ''' <summary>
    ''' Builds a snapshot. Count is read once, then each item is fetched by 1-based position
    ''' into a VB Collection. Later changes on the host side don't show up in this
    ''' enumerator, and a Count of 0 gives an empty one. Disposing this collection doesn't
    ''' dispose the wrappers it has handed out.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IIndexFields.GetEnumerator
        ' Retrieve the enumerator from the NewEnum property
        ThrowErrorIfDisposed()
        Dim i As Integer                                            ' Counter for count of objects
        Dim iItemCount As Integer                                   ' Count of objects
        Dim oCollection As New Microsoft.VisualBasic.Collection                           ' VB generic collection

        ' Create structure to hold objects form the NewEnum property
        iItemCount = Count
        ' Size the structure to contain appropriate number of objects
        For i = 1 To iItemCount
            ' Add each object to collection
            oCollection.Add(Item(i))
        Next

        ' Interate over the collection to allow for external enumeration
        Return oCollection.GetEnumerator

    End Function

    ''' <summary>
    ''' Private explicit IEnumerable implementation, so a .NET For Each goes through the
    ''' same snapshot as the COM enumerator.
    ''' </summary>
    Private Function NestedGetEnumerator() As System.Collections.IEnumerator _
        Implements System.Collections.IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

#End Region

#Region "IDisposable support"

    Private Sub ThrowErrorIfDisposed()
        If m_bDisposed Then
            Throw New ObjectDisposedException("IndexFields")
        End If
    End Sub

    ''' <summary>
    ''' Repeat calls do nothing, so Dispose(True) runs at most once. Afterwards every member
    ''' that calls ThrowErrorIfDisposed throws ObjectDisposedException.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_bDisposed = False Then
            ' Allow derived classes to insert their disposal calls
            Dispose(True)
            ' This object will be cleaned up by the Dispose method.
            ' Therefore, you should call GC.SupressFinalize to
            ' take this object off the finalization queue
            ' and prevent finalization code for this object
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    ''' <summary>
    ''' An empty Using block over the field calls its Dispose at End Using, and Using skips
    ''' that call when the field is Nothing. Clearing the field afterwards drops the
    ''' reference. m_bDisposed is set on every path, including bDisposing = False.
    ''' </summary>
    Private Sub Dispose(ByVal bDisposing As Boolean)

        ' This class is delivered to you unencapsulated, you will
        ' need to add cleanup code to this method.

        If Not m_bDisposed Then
            If bDisposing Then
                ' Dispose managed resources. 
                If Not IsNothing(Me.m_oImplementation) Then
                    ' Dispose of the implementation object
                    Using Me.m_oImplementation
                    End Using
                End If
                Me.m_oImplementation = Nothing
            End If
        End If
        ' Release unmanaged resources. 
        ' Set large fields to null.                
        m_bDisposed = True
    End Sub

#End Region

End Class
#End Region ' IIndexFields
#Region "IIndexField"
' This class is delivered to you unencapsulated, to allow customization.
' Please do not change the class name.
<ClassInterface(ClassInterfaceType.None)> _
<Guid("F797DC65-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.IndexField")> _
<ComVisible(True)> _
Public Class IndexField : Implements IIndexField, IDisposable

    ''' <summary>
    ''' Cleared by Dispose(Boolean), together with the suggested-values cache.
    ''' </summary>
    Private m_oImplementation As Implementation

    ''' <summary>
    ''' Cache that this field owns. It is filled on the first SuggestedValues read and
    ''' disposed in Dispose(Boolean).
    ''' </summary>
    Private m_oSuggestedValues As SuggestedValues = Nothing
    ''' <summary>
    ''' True unless SetObjectDisposable turns it off. While it is False, Dispose is a no-op.
    ''' </summary>
    Private m_bDisposable As Boolean = True
    Private m_bDisposed As Boolean = False

    ''' <summary>
    ''' This constructor is Public, while the other wrappers in this file have Friend
    ''' constructors. Together with the public ApiInterface property, this lets a COM client
    ''' create an IndexField itself and attach a host object to it.
    ''' </summary>
    Public Sub New()
        m_oImplementation = New Implementation()
    End Sub

    ''' <summary>
    ''' MarshalAs(UnmanagedType.Interface) passes the host object as an interface pointer
    ''' rather than as a VARIANT, for reads and for writes.
    ''' </summary>
    Public Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase Implements IIndexField.ApiInterface
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation.ApiInterface
        End Get
        Set(<[In](), Out(), MarshalAs(UnmanagedType.Interface)> ByVal value As Galtarix.Kacui.IOleApiBase)
            ThrowErrorIfDisposed()
            Me.m_oImplementation.ApiInterface = value
        End Set
    End Property


    ' Properties
    ''' - strname - Field name
    Public ReadOnly Property Name() As String Implements IIndexField.Name
        Get
            ThrowErrorIfDisposed()
            ' Every property in this class forwards to the host through a numeric code
            ' passed to Item. A read-write property has to use the same code in its getter
            ' and its setter, as 526, 514, 513, 533, 522, 523 and 532 do.
            Return Me.m_oImplementation(501)
        End Get
    End Property
    ''' - strDisplayLabel - 
    Public Property DisplayLabel() As String Implements IIndexField.DisplayLabel
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(526)
        End Get
        Set(ByVal value As String)
            ThrowErrorIfDisposed()
            Me.m_oImplementation(526) = value
        End Set
    End Property
    ''' - lOrderNumber - 
    Public ReadOnly Property OrderNumber() As Integer Implements IIndexField.OrderNumber
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(502)
        End Get
    End Property
    ''' - strTypeName - 
    Public ReadOnly Property TypeName() As String Implements IIndexField.TypeName
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(503)
        End Get
    End Property
    ''' <summary>
    ''' This property isn't declared on IIndexField. With ClassInterfaceType.None, COM
    ''' clients see only interface members, so only .NET code that holds the IndexField
    ''' class can reach it. It reads a keyed value under code 5300, using strName as the
    ''' key.
    ''' </summary>
    Public ReadOnly Property TypeCustomStorageString(ByVal strName As String) As String
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation.IndexedValue(5300, strName)
        End Get
    End Property
    ''' - strDescription - 
    Public ReadOnly Property Description() As String Implements IIndexField.Description
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(504)
        End Get
    End Property
    ''' - lLength - 
    Public ReadOnly Property Length() As Integer Implements IIndexField.Length
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(505)
        End Get
    End Property
    ''' - bNumeric
    Public ReadOnly Property Numeric() As Boolean Implements IIndexField.Numeric
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(515)
        End Get
    End Property
    ''' - lNumericPrecision
    Public ReadOnly Property NumericPrecision() As Integer Implements IIndexField.NumericPrecision
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(506)
        End Get
    End Property
    ''' - lNumericScale
    Public ReadOnly Property NumericScale() As Integer Implements IIndexField.NumericScale
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(507)
        End Get
    End Property
    ''' - lSqlType
    Public ReadOnly Property SqlType() As Integer Implements IIndexField.SqlType
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(508)
        End Get
    End Property
    ''' - bHidden
    Public ReadOnly Property Hidden() As Boolean Implements IIndexField.Hidden
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(509)
        End Get
    End Property
    ''' - bSticky
    Public ReadOnly Property Sticky() As Boolean Implements IIndexField.Sticky
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(510)
        End Get
    End Property
    ''' - bRequired
    Public ReadOnly Property Required() As Boolean Implements IIndexField.Required
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(511)
        End Get
    End Property
    ''' - bTotal
    Public ReadOnly Property Total() As Boolean Implements IIndexField.Total
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(512)
        End Get
    End Property
    Public Property Confidence() As Integer Implements IIndexField.Confidence
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(514)
        End Get
        Set(ByVal value As Integer)
            ThrowErrorIfDisposed()
            Me.m_oImplementation(514) = value
        End Set
    End Property
    ''' - strValue
    Public Property Value() As String Implements IIndexField.Value
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(513)
        End Get
        Set(ByVal value As String)
            ThrowErrorIfDisposed()
            Me.m_oImplementation(513) = value
        End Set
    End Property
    Public Property UserChanged() As Boolean Implements IIndexField.UserChanged
        Get
            Return Me.m_oImplementation(533)
        End Get
        Set(ByVal value As Boolean)
            Me.m_oImplementation(533) = value
        End Set
    End Property
    ''' - lZoneLeft
    Public ReadOnly Property ZoneLeft() As Integer Implements IIndexField.ZoneLeft
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(516)
        End Get
    End Property
    ''' - lZoneTop
    Public ReadOnly Property ZoneTop() As Integer Implements IIndexField.ZoneTop
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(517)
        End Get
    End Property
    ''' - lZoneWidth
    Public ReadOnly Property ZoneWidth() As Integer Implements IIndexField.ZoneWidth
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(518)
        End Get
    End Property
    ''' - lZoneHeight
    Public ReadOnly Property ZoneHeight() As Integer Implements IIndexField.ZoneHeight
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(519)
        End Get
    End Property
    ''' <summary>
    ''' Returns number of suggested values.
    ''' </summary>
    Public ReadOnly Property SuggestedValueCount() As Integer Implements IIndexField.SuggestedValueCount
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(520)
        End Get
    End Property
    ''' <summary>
    ''' This method allows to iterate through the collection of suggested values attached to the current index field.
    ''' </summary>
    Public ReadOnly Property SuggestedValues() As ISuggestedValues Implements IIndexField.SuggestedValues
        Get
            ThrowErrorIfDisposed()
            ' The SuggestedValues wrapper is built on the first read and cached, so later
            ' reads return the same instance. If RefValue 521 can't be converted to
            ' IOleApiBase, the field stays Nothing, Nothing is returned, and the next read
            ' tries again.
            If IsNothing(m_oSuggestedValues) Then
                Dim oApiInterface As Galtarix.Kacui.IOleApiBase = Nothing
                Dim objSuggestedValues As Object
                objSuggestedValues = Me.m_oImplementation.RefValue(521)
                If (Me.m_oImplementation.ConvertObjectToOleApiBase(objSuggestedValues, oApiInterface, False)) Then
                    m_oSuggestedValues = New SuggestedValues()
                    m_oSuggestedValues.ApiInterface = oApiInterface
                End If
            End If
            
            ' The cached object belongs to this field and is disposed together with it. A
            ' caller that keeps the reference after the field's Dispose is holding a
            ' disposed object.
            Return m_oSuggestedValues
        End Get
    End Property
    ''' <summary>
    ''' Returns the field's "Suggested values: Force match" setting.
    ''' </summary>
    Public Property SuggestedValuesForceMatch() As Boolean Implements IIndexField.SuggestedValuesForceMatch
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(522)
        End Get
        Set(ByVal value As Boolean)
            ThrowErrorIfDisposed()
            Me.m_oImplementation(522) = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the field's "Suggested values: Force match case" setting.
    ''' </summary>
    Public Property SuggestedValuesForceMatchCaseSensitive() As Boolean Implements IIndexField.SuggestedValuesForceMatchCaseSensitive
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(523)
        End Get
        Set(ByVal value As Boolean)
            ThrowErrorIfDisposed()
            Me.m_oImplementation(523) = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike SuggestedValues, nothing here is cached. Every read builds a new Page wrapper
    ''' that nothing else disposes, and Nothing comes back when RefValue 524 doesn't convert
    ''' to IOleApiBase.
    ''' </summary>
    Public ReadOnly Property Page() As IPage Implements IIndexField.Page
        Get
            ThrowErrorIfDisposed()
            Dim oPage As Page = Nothing
            Dim oApiInterface As Galtarix.Kacui.IOleApiBase = Nothing
            Dim objPage As Object
            objPage = Me.m_oImplementation.RefValue(524)
            If (Me.m_oImplementation.ConvertObjectToOleApiBase(objPage, oApiInterface, False)) Then
                oPage = New Page()
                oPage.ApiInterface = oApiInterface
            End If
            Return oPage
        End Get
    End Property
    Public ReadOnly Property DefaultValue() As String Implements IIndexField.DefaultValue
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(525)
        End Get
    End Property
    ''' <summary>
    ''' Builds a fresh Table wrapper on every call, using code 528. It returns Nothing when
    ''' the reference can't be converted, and the wrapper is not cached.
    ''' </summary>
    Public ReadOnly Property Table() As ITable Implements IIndexField.Table
        Get
            ThrowErrorIfDisposed()
            Dim oTable As Table = Nothing
            Dim oApiInterface As Galtarix.Kacui.IOleApiBase = Nothing
            Dim objPage As Object
            objPage = Me.m_oImplementation.RefValue(528)
            If (Me.m_oImplementation.ConvertObjectToOleApiBase(objPage, oApiInterface, False)) Then
                oTable = New Table()
                oTable.ApiInterface = oApiInterface
            End If
            Return oTable
        End Get
    End Property
    ''' <summary>
    ''' Builds a fresh Batch wrapper on every call, using code 529. It returns Nothing when
    ''' the reference can't be converted.
    ''' </summary>
    Public ReadOnly Property Batch() As IBatch Implements IIndexField.Batch
        Get
            ThrowErrorIfDisposed()
            Dim oBatch As Batch = Nothing
            Dim oApiInterface As Galtarix.Kacui.IOleApiBase = Nothing
            Dim objPage As Object
            objPage = Me.m_oImplementation.RefValue(529)
            If (Me.m_oImplementation.ConvertObjectToOleApiBase(objPage, oApiInterface, False)) Then
                oBatch = New Batch()
                oBatch.ApiInterface = oApiInterface
            End If
            Return oBatch
        End Get
    End Property
    ''' <summary>
    ''' Builds a fresh Document wrapper on every call, using code 530. It returns Nothing
    ''' when the reference can't be converted.
    ''' </summary>
    Public ReadOnly Property Document() As IDocument Implements IIndexField.Document
        Get
            ThrowErrorIfDisposed()
            Dim oDocument As Document = Nothing
            Dim oApiInterface As Galtarix.Kacui.IOleApiBase = Nothing
            Dim objPage As Object
            objPage = Me.m_oImplementation.RefValue(530)
            If (Me.m_oImplementation.ConvertObjectToOleApiBase(objPage, oApiInterface, False)) Then
                oDocument = New Document()
                oDocument.ApiInterface = oApiInterface
            End If
            Return oDocument
        End Get
    End Property
    ''' <summary>
    ''' Builds a fresh Folder wrapper on every call, using code 531. It returns Nothing when
    ''' the reference can't be converted.
    ''' </summary>
    Public ReadOnly Property Folder() As IFolder Implements IIndexField.Folder
        Get
            ThrowErrorIfDisposed()
            Dim oFolder As Folder = Nothing
            Dim oApiInterface As Galtarix.Kacui.IOleApiBase = Nothing
            Dim objPage As Object
            objPage = Me.m_oImplementation.RefValue(531)
            If (Me.m_oImplementation.ConvertObjectToOleApiBase(objPage, oApiInterface, False)) Then
                oFolder = New Folder()
                oFolder.ApiInterface = oApiInterface
            End If
            Return oFolder
        End Get
    End Property
    Public Property [ReadOnly]() As Boolean Implements IIndexField.[ReadOnly]
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(532)
        End Get
        Set(ByVal value As Boolean)
            ThrowErrorIfDisposed()
            Me.m_oImplementation(532) = value
        End Set
    End Property


    ''' <summary>
    ''' Keyed read under code 527, where strName picks the entry. There is no setter, so
    ''' scripts can read these strings but not change them.
    ''' </summary>
    Public ReadOnly Property CustomStorageString(ByVal strName As String) As String Implements IIndexField.CustomStorageString
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation.IndexedValue(527, strName)
        End Get
    End Property

#Region "IDisposable support"

    ' This method should be Private or Friend so that customers can't use it from VB script
    Private Sub SetObjectDisposable(ByVal bDisposable As Boolean)
        ' Throws once this field is disposed, so the flag can't be changed after disposal.
        ThrowErrorIfDisposed()
        Me.m_bDisposable = bDisposable
    End Sub

    Private Sub ThrowErrorIfDisposed()
        If m_bDisposed Then
            Throw New ObjectDisposedException("IndexField")
        End If
    End Sub

    ''' <summary>
    ''' When m_bDisposable is False, Dispose returns without doing anything. The field, its
    ''' Implementation and its cached suggested values then stay usable after the call.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If (Me.m_bDisposable) Then
            If m_bDisposed = False Then
                ' Allow derived classes to insert their disposal calls
                Dispose(True)
                ' This object will be cleaned up by the Dispose method.
                ' Therefore, you should call GC.SupressFinalize to
                ' take this object off the finalization queue
                ' and prevent finalization code for this object
                ' from executing a second time.
                GC.SuppressFinalize(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disposes the cached SuggestedValues first and the Implementation second. Both steps
    ''' run whatever the value of bDisposing. m_bDisposed is set only inside the guard, so a
    ''' second call finds nothing left to release.
    ''' </summary>
    Private Sub Dispose(ByVal bDisposing As Boolean)

        ' This class is delivered to you unencapsulated, you will
        ' need to add cleanup code to this method.

        If Not m_bDisposed Then
            If bDisposing Then
                ' Dispose managed resources. 
            End If
            ' Release unmanaged resources. 
            ' Set large fields to null.                
            If Not IsNothing(Me.m_oSuggestedValues) Then
                ' Dispose of the suggested values collection object
                Using Me.m_oSuggestedValues
                End Using
                Me.m_oSuggestedValues = Nothing
            End If
            If Not IsNothing(Me.m_oImplementation) Then
                ' Dispose of the implementation object
                Using Me.m_oImplementation
                End Using
                Me.m_oImplementation = Nothing
            End If
            m_bDisposed = True
        End If
    End Sub

#End Region

End Class
#End Region
#Region "IPage"
' This class is delivered to you unencapsulated, to allow customization.
' Please do not change the class name.
<ClassInterface(ClassInterfaceType.None)> _
<Guid("F797DC6F-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.Page")> _
<ComVisible(True)> _
Public Class Page : Implements IPage, IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    ''' <summary>
    ''' Friend constructor: Page objects reach scripts only through this assembly, for
    ''' example through Pages.Item or IndexField.Page.
    ''' </summary>
    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Get
            Return Me.m_oImplementation.ApiInterface
        End Get
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            Me.m_oImplementation.ApiInterface = value
        End Set
    End Property

    Public ReadOnly Property FileName() As String Implements IPage.FileName
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(400)
        End Get
    End Property
    Public ReadOnly Property OrderNumber() As Integer Implements IPage.OrderNumber
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(401)
        End Get
    End Property
    Public Property Rejected() As Boolean Implements IPage.Rejected
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(402)
        End Get
        Set(ByVal value As Boolean)
            ThrowErrorIfDisposed()
            Me.m_oImplementation(402) = value
        End Set
    End Property
    Public Property Note() As String Implements IPage.Note
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(403)
        End Get
        Set(ByVal value As String)
            ThrowErrorIfDisposed()
            Me.m_oImplementation(403) = value
        End Set
    End Property
    Public Property OriginalFileName() As String Implements IPage.OriginalFileName
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(412)
        End Get
        Set(ByVal value As String)
            ThrowErrorIfDisposed()
            Me.m_oImplementation(412) = value
        End Set
    End Property
    Public ReadOnly Property Extension() As String Implements IPage.Extension
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(413)
        End Get
    End Property

    Public ReadOnly Property EndorsingString() As String Implements IPage.EndorsingString
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(404)
        End Get
    End Property
    Public ReadOnly Property ImageAddress() As String Implements IPage.ImageAddress
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(405)
        End Get
    End Property
    Public ReadOnly Property RollNumber() As Integer Implements IPage.RollNumber
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(406)
        End Get
    End Property
    Public ReadOnly Property RegistrationConfidence() As Integer Implements IPage.RegistrationConfidence
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(407)
        End Get
    End Property

    Public ReadOnly Property ID() As Integer Implements IPage.ID
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(408)
        End Get
    End Property
    ''' <summary>
    ''' Builds a new Document wrapper on every read, using code 409. It returns Nothing when
    ''' the reference can't be converted.
    ''' </summary>
    Public ReadOnly Property Document() As IDocument Implements IPage.Document
        Get
            ThrowErrorIfDisposed()
            Dim oDocument As Document = Nothing
            Dim oApiInterface As Galtarix.Kacui.IOleApiBase = Nothing
            Dim objPage As Object
            objPage = Me.m_oImplementation.RefValue(409)
            If (Me.m_oImplementation.ConvertObjectToOleApiBase(objPage, oApiInterface, False)) Then
                oDocument = New Document()
                oDocument.ApiInterface = oApiInterface
            End If
            Return oDocument
        End Get
    End Property

    Public ReadOnly Property ImportOrderNumber() As Integer Implements IPage.ImportOrderNumber
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(410)
        End Get
    End Property
    ''' <summary>
    ''' Not declared on IPage, so under ClassInterfaceType.None it can't be reached from
    ''' COM. Unlike the IndexField version, it also has a setter, and both directions use
    ''' code 411 with strName as the key.
    ''' </summary>
    Public Property CustomStorageString(ByVal strName As String) As String
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation.IndexedValue(411, strName)
        End Get
        Set(ByVal value As String)
            ThrowErrorIfDisposed()
            Me.m_oImplementation.IndexedValue(411, strName) = value
        End Set
    End Property

    Public ReadOnly Property PageGUID() As String Implements IPage.PageGUID
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(414)
        End Get
    End Property

    Public ReadOnly Property IsFront() As Boolean Implements IPage.IsFront
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation(415)
        End Get
    End Property

    ''' <summary>
    ''' Sends this page to the host through method code 430. Both ByRef parameters are only
    ''' read and are never reassigned, so the caller's references come back unchanged.
    ''' </summary>
    Public Sub MoveToDocument(ByRef oDocument As IDocument, Optional ByRef oNextPage As IPage = Nothing) Implements IPage.MoveToDocument
        ThrowErrorIfDisposed()
        Dim objDocument As Object = Nothing
        If Not oDocument Is Nothing Then
            ' Assigning the IDocument to a Document variable needs the caller's object to
            ' be this module's Document class. Any other IDocument implementation throws
            ' InvalidCastException here, before anything reaches the host.
            Dim oDoc As Document = oDocument
            objDocument = oDoc.GetApiInterface()
        Else
            ' A missing document goes out as DispatchWrapper(Nothing), so COM receives a
            ' VT_DISPATCH holding a null pointer rather than an empty VARIANT. The
            ' next-page argument below follows the same rule.
            objDocument = New DispatchWrapper(Nothing)
        End If
        Dim objNextPage As Object = Nothing
        If Not oNextPage Is Nothing Then
            ' Same rule as for the document: oNextPage has to be a Page from this module,
            ' or the conversion throws before RunMethod runs.
            Dim oP As Page = oNextPage
            objNextPage = oP.ApiInterface
        Else
            objNextPage = New DispatchWrapper(Nothing)
        End If
        ' Both ComDisposer scopes cover the RunMethod call. Their Dispose runs once the
        ' call returns or throws, with the next-page wrapper disposed first and the
        ' document wrapper second. Keep RunMethod inside both Using blocks so the two
        ' objects are still held while the host uses them.
        Using ocomDocument As New ComDisposer(objDocument)
            Using ocomNextPAge As New ComDisposer(objNextPage)
                ' Dim args(3) makes four slots, 0 to 3. Slot 0 is left Nothing and the
                ' call data starts at slot 1, so this layout has to match what RunMethod
                ' expects for code 430. Slot 1 carries a literal 0, slot 2 the document
                ' and slot 3 the next page.
                Dim args(3) As Object
                args(1) = 0
                args(2) = objDocument
                args(3) = objNextPage
                Me.m_oImplementation.RunMethod(430, args)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Same scheme as MoveToDocument without the document argument. An omitted oNextPage is
    ''' passed as a null dispatch, and the host call uses method code 431.
    ''' </summary>
    Public Sub MoveToLoose(Optional ByRef oNextPage As IPage = Nothing) Implements IPage.MoveToLoose
        ThrowErrorIfDisposed()
        Dim objNextPage As Object = Nothing
        If Not oNextPage Is Nothing Then
            Dim oP As Page = oNextPage
            objNextPage = oP.ApiInterface
        Else
            objNextPage = New DispatchWrapper(Nothing)
        End If
        Using ocomNextPAge As New ComDisposer(objNextPage)
            ' Three slots, 0 to 2. As in MoveToDocument, slot 0 stays Nothing and slot 1
            ' carries a literal 0.
            Dim args(2) As Object
            args(1) = 0
            args(2) = objNextPage
            Me.m_oImplementation.RunMethod(431, args)
        End Using
    End Sub

    Public Property Color() As Boolean Implements IPage.Color
        Get
            Return Me.m_oImplementation(416)
        End Get
        Set(ByVal value As Boolean)
            Me.m_oImplementation(416) = value
        End Set
    End Property

#Region "IDisposable support"

    Private Sub ThrowErrorIfDisposed()
        If m_bDisposed Then
            Throw New ObjectDisposedException("Page")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_bDisposed = False Then
            ' Allow derived classes to insert their disposal calls
            Dispose(True)
            ' This object will be cleaned up by the Dispose method.
            ' Therefore, you should call GC.SupressFinalize to
            ' take this object off the finalization queue
            ' and prevent finalization code for this object
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)

        ' This class is delivered to you unencapsulated, you will
        ' need to add cleanup code to this method.

        If Not m_bDisposed Then
            If bDisposing Then
                ' Dispose managed resources. 
                If Not IsNothing(Me.m_oImplementation) Then
                    ' Dispose of the implementation object
                    Using Me.m_oImplementation
                    End Using
                End If
                Me.m_oImplementation = Nothing
            End If
        End If
        ' Release unmanaged resources. 
        ' Set large fields to null.                
        m_bDisposed = True
    End Sub

#End Region

End Class
#End Region ' IPage
#Region "IPages"
' This class is delivered to you unencapsulated, to allow customization.
' Please do not change the class name.
<ClassInterface(ClassInterfaceType.None)> _
<Guid("F797DC71-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.Pages")> _
<ComVisible(True)> _
Public Class Pages : Implements IPages, IEnumerable, IDisposable

    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

    Friend Sub New()
        m_oImplementation = New Implementation()
    End Sub

    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            Me.m_oImplementation.ApiInterface = value
        End Set
    End Property

    ''' <summary>
    ''' Same contract as IndexFields.Item. It returns Nothing when conversion fails, and
    ''' every call yields a new Page that the caller owns.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IPage Implements IPages.Item
        Get
            ThrowErrorIfDisposed()
            Dim result As Page = Nothing
            Dim objItem As Object
            objItem = Me.m_oImplementation.Item(vntIndexKey)
            Dim oApiInterface As Galtarix.Kacui.IOleApiBase = Nothing
            If (Me.m_oImplementation.ConvertObjectToOleApiBase(objItem, oApiInterface, False)) Then
                result = New Page()
                result.ApiInterface = oApiInterface
            End If
            Return result
        End Get
    End Property

#Region "IEnumVariant support"
    ' Sub-classed classes should handle functionality of the implementation object

    Public ReadOnly Property Count() As Integer Implements IPages.Count
        Get
            ThrowErrorIfDisposed()
            Return Me.m_oImplementation.Count
        End Get
    End Property

    ''' <summary>
    ''' Snapshot by 1-based position, exactly as in IndexFields. Count is read once, and the
    ''' Page wrappers are not disposed with this collection.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IPages.GetEnumerator
        ThrowErrorIfDisposed()
        ' Retrieve the enumerator from the NewEnum property

        Dim i As Integer
        Dim iItemCount As Integer
        Dim oCollection As New Microsoft.VisualBasic.Collection

        ' Create structure to hold objects form the NewEnum property
        iItemCount = Count
        ' Size the structure to contain appropriate number of objects
        For i = 1 To iItemCount
            ' Add each object to collection
            oCollection.Add(Item(i))
        Next

        ' Interate over the collection to allow for external enumeration
        Return oCollection.GetEnumerator

    End Function

    ''' <summary>
    ''' Routes .NET For Each through the same snapshot enumerator.
    ''' </summary>
    Private Function NestedGetEnumerator() As System.Collections.IEnumerator _
        Implements System.Collections.IEnumerable.GetEnumerator

        Return GetEnumerator()
    End Function
#End Region

#Region "IDisposable support"

    Private Sub ThrowErrorIfDisposed()
        If m_bDisposed Then
            Throw New ObjectDisposedException("Pages")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_bDisposed = False Then
            ' Allow derived classes to insert their disposal calls
            Dispose(True)
            ' This object will be cleaned up by the Dispose method.
            ' Therefore, you should call GC.SupressFinalize to
            ' take this object off the finalization queue
            ' and prevent finalization code for this object
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)

        ' This class is delivered to you unencapsulated, you will
        ' need to add cleanup code to this method.

        If Not m_bDisposed Then
            If bDisposing Then
                ' Dispose managed resources. 
                If Not IsNothing(Me.m_oImplementation) Then
                    ' Dispose of the implementation object
                    Using Me.m_oImplementation
                    End Using
                End If
                Me.m_oImplementation = Nothing
            End If
        End If
        ' Release unmanaged resources. 
        ' Set large fields to null.                
        m_bDisposed = True
    End Sub

#End Region

End Class
#End Region ' IPages
#Region "INewBatchParameters"
' This class is delivered to you unencapsulated, to allow customization.
' Please do not change the class name.
<ClassInterface(ClassInterfaceType.None)> _
<Guid("F797DC69-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.NewBatchParameters")> _
<ComVisible(True)> _
<Obsolete("This interface is no longer supported.")> _
Public Class NewBatchParameters
    Implements INewBatchParameters

    ''' <summary>
    ''' Plain value holder. Both strings start as Nothing, and nothing in this class passes
    ''' them on to the host.
    ''' </summary>
    Private m_strBatchName As String
    Private m_strBatchClassName As String

    Public Property BatchName() As String Implements INewBatchParameters.BatchName
        Get
            Return m_strBatchName
        End Get
        Set(ByVal value As String)
            m_strBatchName = value
        End Set
    End Property
    Public Property BatchClassName() As String Implements INewBatchParameters.BatchClassName
        Get
            Return m_strBatchClassName
        End Get
        Set(ByVal value As String)
            m_strBatchClassName = value
        End Set
    End Property

End Class

#End Region ' INewBatchParameters
#Region "IRGB"
' This class is delivered to you unencapsulated, to allow customization.
' Please do not change the class name.
<ClassInterface(ClassInterfaceType.None)> _
<Guid("F797DC73-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.RGB")> _
<ComVisible(True)> _
Public Class RGB
    Implements IRGB

    Private m_nRed As Short
    Private m_nGreen As Short
    Private m_nBlue As Short

    ''' <summary>
    ''' Friend constructor: scripts receive RGB objects and cannot create them. All three
    ''' components are 0 until SetRGBValue runs.
    ''' </summary>
    Friend Sub New()
    End Sub

    Public ReadOnly Property Red() As Short Implements IRGB.Red
        Get
            Return m_nRed
        End Get
    End Property
    Public ReadOnly Property Green() As Short Implements IRGB.Green
        Get
            Return m_nGreen
        End Get
    End Property
    Public ReadOnly Property Blue() As Short Implements IRGB.Blue
        Get
            Return m_nBlue
        End Get
    End Property

    ''' <summary>
    ''' Stores the values as given, with no check against a 0 to 255 range. The ByRef
    ''' parameters are only read. Because the public properties have no setters, COM clients
    ''' can't change a colour once it is set.
    ''' </summary>
    Friend Sub SetRGBValue(ByRef nRed As Short, ByRef nGreen As Short, ByRef nBlue As Short)
        m_nRed = nRed
        m_nGreen = nGreen
        m_nBlue = nBlue
    End Sub

End Class
#End Region ' IRGB
#End Region

#Region "Class level"
#Region "IObjectID"
' This class is delivered to you unencapsulated, to allow customization.
' Please do not change the class name.
<ClassInterface(ClassInterfaceType.None)> _
<Guid("F797DC6B-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.ObjectID")> _
<ComVisible(True)> _
Public Class ObjectID
Implements IObjectID, IDisposable

Private m_oImplementation As Implementation
Private m_bDisposed As Boolean = False

Friend Sub New()
    m_oImplementation = New Implementation()
End Sub

Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
    Get
        Return Me.m_oImplementation.ApiInterface
    End Get
    Set(ByVal value As Galtarix.Kacui.IOleApiBase)
        Me.m_oImplementation.ApiInterface = value
    End Set
End Property

Public ReadOnly Property ID() As Integer Implements IObjectID.ID
    Get
        ThrowErrorIfDisposed()
        ' Read from the host on every call through code 2100, and never cached.
        Return Me.m_oImplementation(2100)
    End Get
End Property


#Region "IDisposable support"

Private Sub ThrowErrorIfDisposed()
    If m_bDisposed Then
        Throw New ObjectDisposedException("ObjectID")
    End If
End Sub

Public Sub Dispose() Implements IDisposable.Dispose
    If m_bDisposed = False Then
        ' Allow derived classes to insert their disposal calls
        Dispose(True)
        ' This object will be cleaned up by the Dispose method.
        ' Therefore, you should call GC.SupressFinalize to
        ' take this object off the finalization queue
        ' and prevent finalization code for this object
        ' from executing a second time.
        GC.SuppressFinalize(Me)
    End If
End Sub

Private Sub Dispose(ByVal bDisposing As Boolean)

    ' This class is delivered to you unencapsulated, you will
    ' need to add cleanup code to this method.

    If Not m_bDisposed Then
        If bDisposing Then
            ' Dispose managed resources. 
            If Not IsNothing(Me.m_oImplementation) Then
                ' Dispose of the implementation object
                Using Me.m_oImplementation
                End Using
                Me.m_oImplementation = Nothing
            End If
        End If
    End If
    ' Release unmanaged resources. 
    ' Set large fields to null.                
    m_bDisposed = True
End Sub

#End Region

End Class
#End Region ' IObjectID
#Region "IObjectIDs"
' This class is delivered to you unencapsulated, to allow customization.
' Please do not change the class name.
<ClassInterface(ClassInterfaceType.None)> _
<Guid("F797DC6D-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.ObjectIDs")> _
<ComVisible(True)> _
Public Class ObjectIDs : Implements IObjectIDs, IEnumerable, IDisposable

Private m_oImplementation As Implementation
Private m_bDisposed As Boolean = False

Friend Sub New()
    m_oImplementation = New Implementation()
End Sub

Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
    Set(ByVal value As Galtarix.Kacui.IOleApiBase)
        Me.m_oImplementation.ApiInterface = value
    End Set
End Property

''' <summary>
''' Returns Nothing when the entry doesn't convert, and a new ObjectID on every successful
''' call.
''' </summary>
Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IObjectID
    Get
        ThrowErrorIfDisposed()
        Dim result As ObjectID = Nothing
        Dim objItem As Object
        objItem = Me.m_oImplementation.Item(vntIndexKey)
        Dim oApiInterface As Galtarix.Kacui.IOleApiBase = Nothing
        If (Me.m_oImplementation.ConvertObjectToOleApiBase(objItem, oApiInterface, False)) Then
            result = New ObjectID()
            result.ApiInterface = oApiInterface
        End If
        Return result
    End Get
End Property

#Region "IEnumVariant support"
' Sub-classed classes should handle functionality of the implementation object

Public ReadOnly Property Count() As Integer Implements IObjectIDs.Count
    Get
        ThrowErrorIfDisposed()
        Return Me.m_oImplementation.Count
    End Get
End Property

''' <summary>
''' Same snapshot as the other collections: Count is read once, items are fetched by 1-based
''' position, and an empty collection gives an empty enumerator.
''' </summary>
Public Function GetEnumerator() As System.Collections.IEnumerator Implements IObjectIDs.GetEnumerator
    ThrowErrorIfDisposed()
    ' Retrieve the enumerator from the NewEnum property

    Dim i As Integer
    Dim iItemCount As Integer
    Dim oCollection As New Microsoft.VisualBasic.Collection

    ' Create structure to hold objects form the NewEnum property
    iItemCount = Count
    ' Size the structure to contain appropriate number of objects
    For i = 1 To iItemCount
        ' Add each object to collection
        oCollection.Add(Item(i))
    Next

    ' Interate over the collection to allow for external enumeration
    Return oCollection.GetEnumerator

End Function

''' <summary>
''' Keeps .NET For Each on the same snapshot as the COM enumerator.
''' </summary>
Private Function NestedGetEnumerator() As System.Collections.IEnumerator _
     Implements System.Collections.IEnumerable.GetEnumerator

    Return GetEnumerator()
End Function
#End Region

#Region "IDisposable support"

Private Sub ThrowErrorIfDisposed()
    If m_bDisposed Then
        Throw New ObjectDisposedException("ObjectIDs")
    End If
End Sub

Public Sub Dispose() Implements IDisposable.Dispose
    If m_bDisposed = False Then
        ' Allow derived classes to insert their disposal calls
        Dispose(True)
        ' This object will be cleaned up by the Dispose method.
        ' Therefore, you should call GC.SupressFinalize to
        ' take this object off the finalization queue
        ' and prevent finalization code for this object
        ' from executing a second time.
        GC.SuppressFinalize(Me)
    End If
End Sub

Private Sub Dispose(ByVal bDisposing As Boolean)

    ' This class is delivered to you unencapsulated, you will
    ' need to add cleanup code to this method.

    If Not m_bDisposed Then
        If bDisposing Then
            ' Dispose managed resources. 
            If Not IsNothing(Me.m_oImplementation) Then
                ' Dispose of the implementation object
                Using Me.m_oImplementation
                End Using
            End If
            Me.m_oImplementation = Nothing
        End If
    End If
    ' Release unmanaged resources. 
    ' Set large fields to null.                
    m_bDisposed = True
End Sub

#End Region

End Class
#End Region ' IObjectIDs
#End Region ' Class level

#Region "Namespace docs"
' Just defines a class to carry the documentation comment below.
'''<summary>
''' Use this namespace to implement the classes required for the Galtarix Capture SDK.
'''</summary>
'''<remarks>This namespace is for COM interoperability only.</remarks>
Friend Class NamespaceDoc
End Class
#End Region ' Namespace docs
