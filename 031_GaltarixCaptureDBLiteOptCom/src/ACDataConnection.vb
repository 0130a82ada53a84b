' Exposes a data connection to COM clients by wrapping a
' Galtarix.Capture.DBLiteOpt.ACDataConnection that the constructor creates and that every
' forwarding member then calls. Init2 hands the database, batch IDs, recordsets and reporting
' session to the wrapped connection. GetRootNode returns the wrapped connection's root element as
' a COM-visible ACDataElement. Dispose releases the wrapped connection once. The dual interfaces
' declared alongside describe the element, element-collection, attribute-list and bulk-update
' shapes that the other wrapper classes implement. NameValuePair is the COM-creatable holder a
' client fills to build bulk-update rows.
Option Explicit On
Imports System.Runtime.InteropServices
Imports Galtarix.IKdoLib
Imports Galtarix.AscentCapture.CaptureDataObjectsCom
Imports Galtarix.Capture.ReportingCom.Interfaces
Imports Galtarix.Capture.SDK.Data
Imports Galtarix.Capture.DBLiteOpt
Imports Galtarix.DBCopy

''' <summary>
''' Dual interface, so script clients can late-bind through IDispatch while typed clients call
''' through the vtable; the fixed GUID keeps the interface identity the same from build to build.
''' </summary>
<ComVisible(True) _
, InterfaceType(ComInterfaceType.InterfaceIsDual) _
, Guid("90F20B26-710A-4B2F-8C2C-C542B0CF910A")> _
Public Interface IACDataConnection

    Sub Init(ByRef oKdoDatabase As IKdoDatabase, ByRef oBatchStatCache As Object)

    Sub Init2(ByRef oKdoDatabase As KdoDatabase, _
            ByRef oBatchStatCache As Object, _
            ByRef nPubBatchDefID As Integer, _
            ByRef nBatchID As Integer, _
            ByRef recordsetArray As IKdoRecordsetArray, _
            ByRef reportingEditSession As IBatchEditSession)

    Function GetRootNode(ByRef strRootName As String, _
                    ByRef nHints As Integer) As IACDataElement

    Sub FlushLicensing()

    Sub Dispose()

End Interface

<ProgId("Galtarix.DBLiteOpt.ACDataConnection") _
, Guid("3f19784d-2b1e-42af-b57e-0b85946221d3") _
, ComVisible(True) _
, ClassInterface(ClassInterfaceType.None) _
    > _
Public Class ACDataConnection
    Implements IACDataConnection

    ''' <summary>
    ''' The wrapped connection, created in New and never reassigned, so every member of this class
    ''' acts on that same instance.
    ''' </summary>
    Private m_oACDataConnection As Galtarix.Capture.DBLiteOpt.ACDataConnection

    Public Sub New()
        m_oACDataConnection = New Galtarix.Capture.DBLiteOpt.ACDataConnection()
    End Sub

    ''' <summary>
    ''' Ignores its arguments and leaves the wrapped connection untouched; setup reaches the wrapped
    ''' connection only through Init2.
    ''' </summary>
    Sub Init(ByRef oKdoDatabase As IKdoDatabase, ByRef oBatchStatCacheContainer As Object) Implements IACDataConnection.Init
    End Sub

    Sub Init2(ByRef oKdoDatabase As KdoDatabase, _
             ByRef oBatchStatCacheContainer As Object, _
             ByRef nPubBatchDefID As Integer, _
             ByRef nBatchID As Integer, _
             ByRef recordsetArray As IKdoRecordsetArray, _
             ByRef reportingEditSession As IBatchEditSession) Implements IACDataConnection.Init2


        ' Stays Nothing when the caller passes no container, and that Nothing is then forwarded to
        ' the wrapped Init2 as the cache.
        Dim oNetBatchStatCache As BatchStatCache = Nothing

        If oBatchStatCacheContainer IsNot Nothing Then
            ' The container is typed Object, so its BatchStatCache member is resolved by late
            ' binding at run time; a container without that member raises MissingMemberException
            ' here, before the wrapped connection sees any setup.
            oNetBatchStatCache = oBatchStatCacheContainer.BatchStatCache
        End If

        ' Only the cache argument is unwrapped; the database, both IDs, the recordset array and
        ' the reporting session go through as received.
        m_oACDataConnection.Init2(oKdoDatabase, oNetBatchStatCache, nPubBatchDefID, nBatchID, recordsetArray, reportingEditSession)
    End Sub

    Function GetRootNode(ByRef strRootName As String, _
                    ByRef nHints As Integer) As IACDataElement Implements IACDataConnection.GetRootNode

        Dim oNetElement, oNetRootElement As Galtarix.Capture.SDK.Data.IACDataElement

        ' The wrapped call takes a third Boolean that this wrapper always sets to False, so COM
        ' callers cannot choose it.
        oNetElement = m_oACDataConnection.GetRootNode(strRootName, nHints, False)
        oNetRootElement = oNetElement

        ' A Nothing root from the wrapped connection comes back as Nothing; otherwise each call
        ' allocates a fresh ACDataElement wrapper.
        Return Utility.CreateACDataElement(oNetRootElement)

    End Function

    Sub FlushLicensing() Implements IACDataConnection.FlushLicensing
        Call m_oACDataConnection.FlushLicensing()
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IACDataConnection.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Releases the wrapped connection only on the first call, and only when disposing is True. A
    ''' call with disposing False releases nothing but still sets disposedValue, so a later
    ''' Dispose(True) would not reach the wrapped connection either.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                m_oACDataConnection.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

End Class

''' <summary>
''' Element interface seen by COM. Members that return elements or collections hand back new
''' wrappers from this library, and members that take an element or attribute list expect one of
''' those wrappers.
''' </summary>
<ComVisible(True) _
, InterfaceType(ComInterfaceType.InterfaceIsDual) _
, Guid("7a4cf916-49cd-43c6-8d64-e750de21fab0") _
    > _
Public Interface IACDataElement
    Function AttributeExists(ByVal strAttributeName As String) As Boolean
    ReadOnly Property AttributeNames() As Galtarix.Collection.IKfxCollection
    Property AttributeValue(ByVal strAttributeName As String) As String
    ReadOnly Property ElementName() As String
    ReadOnly Property ChildElementNames() As Galtarix.Collection.IKfxCollection
    Function FindChildElementByName(ByVal strChildElementName As String) As IACDataElement
    Function FindChildElementByAttribute(ByVal strChildElementName As String, _
                                         ByVal strAttributeName As String, _
                                         ByVal strAttributeValue As String) As IACDataElement
    Function FindChildElementsByName(ByVal strChildElementName As String) As IACDataElementCollection
    Function FindChildElementsByAttribute(ByVal strChildElementName As String, _
                                          ByVal strAttributeName As String, _
                                          ByVal strAttributeValue As String) As IACDataElementCollection
    ''' <summary>
    ''' oAttributeList must be an ACDataElementAttributeColl from this library, because the
    ''' implementation casts it to that class and unwraps the inner attribute collection.
    ''' </summary>
    Function FindPartialChildElementsByName(ByRef oAttributeList As IACDataElementAttributeColl, _
                                            ByVal strChildElementName As String) As IACDataElementCollection
    Function FindPartialChildElementsByAttribute(ByRef oAttributeList As IACDataElementAttributeColl, _
                                                 ByVal strChildElementName As String, _
                                                 ByVal strAttributeName As String, _
                                                 ByVal strAttributeValue As String) As IACDataElementCollection
    Sub Delete()
    Sub MoveElementBefore(ByRef oAfterSib As IACDataElement)
    Sub MoveToBack(ByRef oParent As IACDataElement)
    Sub MoveToFront(ByRef oParent As IACDataElement)
    Function CreateChildElement(ByVal strElementName As String) As IACDataElement
    Function CreatePageChildElement(ByVal strPageFileName As String) As IACDataElement
    Function MoveElementToBatch(ByRef oElement As IACDataElement) As IACDataElement
    ''' <summary>
    ''' strGUID defaults to Nothing, and that Nothing is forwarded unchanged to the underlying
    ''' create call.
    ''' </summary>
    Function CreateChildElement2(ByVal strElementName As String, Optional ByVal strGUID As String = Nothing) As IACDataElement
    Function CreatePageChildElement2(ByVal strElementName As String, Optional ByVal strGUID As String = Nothing) As IACDataElement
    ''' <summary>
    ''' oData is a list of rows, each row an IAttributeValueColl of name/value pairs; passing
    ''' Nothing for oData makes the call return without doing anything.
    ''' </summary>
    Sub BulkUpdate(ByVal strElementName As String, ByVal oData As IBulkUpdateDataColl)
End Interface

''' <summary>
''' Attribute-name list handed to the partial find methods. Item and Remove take an untyped index
''' that the implementation passes straight to the wrapped collection.
''' </summary>
<ComVisible(True) _
, InterfaceType(ComInterfaceType.InterfaceIsDual) _
, Guid("9f272ca5-94b7-4896-89d9-1d9acf19cc6e") _
    > _
Public Interface IACDataElementAttributeColl
    Sub Add(ByRef strItem As String)
    Function Count() As Integer
    Function Item(ByRef oIndex) As Object
    Sub Remove(ByRef oIndex)
    Function GetEnumerator() As System.Collections.IEnumerator
End Interface

<ComVisible(True) _
, InterfaceType(ComInterfaceType.InterfaceIsDual) _
, Guid("67d2ccdc-c328-4faf-9e30-4e0c8dd628f2") _
    > _
Public Interface IACDataElementCollection
    ReadOnly Property Count() As Integer
    Function GetEnumerator() As System.Collections.IEnumerator
End Interface

<ComVisible(True) _
, InterfaceType(ComInterfaceType.InterfaceIsDual) _
, Guid("EE6B4D05-F597-408D-9C19-77E21AE8EC13") _
    > _
Public Interface IAttributeValueColl
    ''' <summary>
    ''' One row for BulkUpdate: an ordered set of name/value pairs, addressed by zero-based position
    ''' in the implementation.
    ''' </summary>
    Sub Add(ByVal oElement As INameValuePair)
    Function Count() As Integer
    Function Item(ByRef nIndex As Integer) As INameValuePair
    Sub Remove(ByRef nInteger As Integer)
    Function GetEnumerator() As System.Collections.IEnumerator
End Interface

<ComVisible(True) _
, InterfaceType(ComInterfaceType.InterfaceIsDual) _
, Guid("FB531511-C034-4BA0-977E-CF8611A3DFDF") _
    > _
Public Interface IBulkUpdateDataColl
    ''' <summary>
    ''' Outer list for BulkUpdate, holding one IAttributeValueColl per row; it is read by index from
    ''' 0 to Count - 1.
    ''' </summary>
    Sub Add(ByVal oElement As IAttributeValueColl)
    Function Count() As Integer
    Function Item(ByRef nIndex As Integer) As IAttributeValueColl
    Sub Remove(ByRef nIndex As Integer)
    Function GetEnumerator() As System.Collections.IEnumerator
End Interface

''' <summary>
''' Plain holder that a COM client creates and fills. BulkUpdate reads Name and Value from it into
''' new DBLiteOpt pairs, so changing this object after the call does not alter the data already
''' passed on.
''' </summary>
<ProgId("Galtarix.DBLiteOpt.NameValuePair") _
, Guid("616AEA0A-72ED-4661-8AB7-B1C28A1AF33A") _
, ComVisible(True) _
, ClassInterface(ClassInterfaceType.None) _
    > _
Public Class NameValuePair
    Implements INameValuePair

    ''' <summary>
    ''' Both fields start out empty, so a pair whose properties were never set reads back as empty
    ''' strings rather than Nothing.
    ''' </summary>
    Private m_strName As String = ""
    Private m_oValue As String = ""

    Public Property Name() As String Implements INameValuePair.Name
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property

    Public Property Value() As String Implements INameValuePair.Value
        Get
            Return m_oValue
        End Get
        Set(ByVal value As String)
            m_oValue = value
        End Set
    End Property

End Class
