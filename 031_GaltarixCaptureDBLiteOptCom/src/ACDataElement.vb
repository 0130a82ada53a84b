' Wraps one Galtarix.Capture.SDK.Data element for COM callers: each member forwards to the held
' element and rewraps whatever comes back. Returned elements and collections pass through
' Utility.CreateACDataElement or CreateACDataElementCollection, which return Nothing for Nothing
' and otherwise allocate a fresh wrapper; returned name lists are copied into Kfx collections.
' Element and attribute-list arguments go the other way: they are cast to this library's wrapper
' classes and unwrapped through UnderlyingObject. BulkUpdate rebuilds the caller's row collections
' as DBLiteOpt collections before forwarding. ACDataElementCollection snapshots its contents into
' wrappers each time it is enumerated.
Imports Microsoft.VisualBasic
Imports System.Collections
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports Galtarix.Capture.ReportingCom.Interfaces
Imports Galtarix.Capture.SDK.Data
Imports Galtarix.Capture.DBLiteOpt
Imports Galtarix.DBCopy

<ProgId("Galtarix.DBLiteOpt.ACDataElement") _
, ClassInterface(ClassInterfaceType.None) _
, Guid("f2a093b1-6d29-46bf-bf77-262bf316dd41") _
, ComVisible(True) _
    > _
Public Class ACDataElement
    Implements IACDataElement

    ''' <summary>
    ''' The inner element that every member delegates to. It is Nothing until it is set through the
    ''' Friend constructor or through UnderlyingObject, and any member called while it is Nothing
    ''' throws NullReferenceException.
    ''' </summary>
    Private m_oACDataElement As Galtarix.Capture.SDK.Data.IACDataElement

    ''' <summary>
    ''' COM creation path. It leaves the inner element unset, so an instance made this way can be
    ''' used only after code in this assembly assigns UnderlyingObject.
    ''' </summary>
    Public Sub New()
    End Sub

    Protected Friend Sub New(ByRef oACDataElement As Galtarix.Capture.SDK.Data.IACDataElement)
        m_oACDataElement = oACDataElement
    End Sub

    ''' <summary>
    ''' The move methods and MoveElementToBatch read this property on their argument to reach its
    ''' inner element. It is settable, so assembly code can rebind a wrapper to another inner
    ''' element.
    ''' </summary>
    Friend Property UnderlyingObject() As Galtarix.Capture.SDK.Data.IACDataElement
        Get
            Return m_oACDataElement
        End Get
        Set(ByVal value As Galtarix.Capture.SDK.Data.IACDataElement)
            m_oACDataElement = value
        End Set
    End Property

    Function AttributeExists(ByVal strAttributeName As String) As Boolean Implements IACDataElement.AttributeExists
        Return m_oACDataElement.AttributeExists(strAttributeName)
    End Function

    ReadOnly Property AttributeNames() As Galtarix.Collection.IKfxCollection Implements IACDataElement.AttributeNames
        Get
            ' Copies the inner ArrayList into a new Kfx collection on every read, so the caller
            ' gets a snapshot; changing that snapshot leaves the element's own list alone. A
            ' Nothing list is returned as Nothing.
            Return Utility.ArrayListToKfxCollection(m_oACDataElement.AttributeNames)
        End Get
    End Property

    Property AttributeValue(ByVal strAttributeName As String) As String Implements IACDataElement.AttributeValue
        Get
            Return m_oACDataElement.AttributeValue(strAttributeName)
        End Get
        Set(ByVal value As String)
            ' Writes go straight to the inner element; this wrapper does no validation or
            ' conversion.
            m_oACDataElement.AttributeValue(strAttributeName) = value
        End Set
    End Property

    ReadOnly Property ElementName() As String Implements IACDataElement.ElementName
        Get
            Return m_oACDataElement.ElementName
        End Get
    End Property

    ReadOnly Property ChildElementNames() As Galtarix.Collection.IKfxCollection Implements IACDataElement.ChildElementNames
        Get
            ' Same snapshot copy as AttributeNames, taken fresh on each read.
            Return Utility.ArrayListToKfxCollection(m_oACDataElement.ChildElementNames)
        End Get
    End Property

    Function FindChildElementByName(ByVal strChildElementName As String) As IACDataElement Implements IACDataElement.FindChildElementByName

        Dim oNetElement, oNetNewElement As Galtarix.Capture.SDK.Data.IACDataElement

        ' Whatever the inner lookup returns is rewrapped. Nothing stays Nothing, and any element
        ' gets a new wrapper on every call, so two lookups of the same child give distinct COM
        ' objects.
        oNetElement = m_oACDataElement.FindChildElementByName(strChildElementName)
        oNetNewElement = oNetElement

        Return Utility.CreateACDataElement(oNetNewElement)

    End Function

    Function FindChildElementByAttribute(ByVal strChildElementName As String, _
                                         ByVal strAttributeName As String, _
                                         ByVal strAttributeValue As String) As IACDataElement Implements IACDataElement.FindChildElementByAttribute

        Dim oNetElement, oNetNewElement As Galtarix.Capture.SDK.Data.IACDataElement

        ' All three strings are forwarded unchanged; the matching rules belong to the inner
        ' element.
        oNetElement = m_oACDataElement.FindChildElementByAttribute(strChildElementName, strAttributeName, strAttributeValue)
        oNetNewElement = oNetElement

        Return Utility.CreateACDataElement(oNetNewElement)

    End Function

    Function FindChildElementsByName(ByVal strChildElementName As String) As IACDataElementCollection Implements IACDataElement.FindChildElementsByName

        Dim oNetElementColl, oNetNewElementColl As Galtarix.Capture.SDK.Data.IACDataElementCollection

        ' The collection is wrapped, not copied; its elements are wrapped only when the result is
        ' indexed or enumerated.
        oNetElementColl = m_oACDataElement.FindChildElementsByName(strChildElementName)
        oNetNewElementColl = oNetElementColl

        Return Utility.CreateACDataElementCollection(oNetNewElementColl)

    End Function

    Function FindChildElementsByAttribute(ByVal strChildElementName As String, _
                                          ByVal strAttributeName As String, _
                                          ByVal strAttributeValue As String) As IACDataElementCollection Implements IACDataElement.FindChildElementsByAttribute

        Dim oNetElementColl, oNetNewElementColl As Galtarix.Capture.SDK.Data.IACDataElementCollection

        ' Same lazy wrapping as FindChildElementsByName.
        oNetElementColl = m_oACDataElement.FindChildElementsByAttribute(strChildElementName, _
                                                                      strAttributeName, _
                                                                      strAttributeValue)
        oNetNewElementColl = oNetElementColl

        Return Utility.CreateACDataElementCollection(oNetNewElementColl)

    End Function

    Function FindPartialChildElementsByName(ByRef oAttributeList As IACDataElementAttributeColl, _
                                            ByVal strChildElementName As String) As IACDataElementCollection Implements IACDataElement.FindPartialChildElementsByName

        Dim oNetElementColl, oNetNewElementColl As Galtarix.Capture.SDK.Data.IACDataElementCollection
        Dim oNetPropAttributeColl As ACDataElementAttributeColl

        ' Implicit narrowing cast from the interface to this library's class. A COM object that
        ' implements IACDataElementAttributeColl some other way raises InvalidCastException here,
        ' and Nothing causes NullReferenceException when UnderlyingObject is read.
        oNetPropAttributeColl = oAttributeList
        oNetElementColl = m_oACDataElement.FindPartialChildElementsByName(oNetPropAttributeColl.UnderlyingObject, _
                                                                        strChildElementName)
        oNetNewElementColl = oNetElementColl

        Return Utility.CreateACDataElementCollection(oNetNewElementColl)

    End Function

    Function FindPartialChildElementsByAttribute(ByRef oAttributeList As IACDataElementAttributeColl, _
                                                 ByVal strChildElementName As String, _
                                                 ByVal strAttributeName As String, _
                                                 ByVal strAttributeValue As String) As IACDataElementCollection Implements IACDataElement.FindPartialChildElementsByAttribute

        Dim oNetElementColl, oNetNewElementColl As Galtarix.Capture.SDK.Data.IACDataElementCollection
        Dim oNetPropAttributeColl As ACDataElementAttributeColl

        ' Same unwrap rule as FindPartialChildElementsByName: the list must be an
        ' ACDataElementAttributeColl created through this library.
        oNetPropAttributeColl = oAttributeList
        oNetElementColl = m_oACDataElement.FindPartialChildElementsByAttribute(oNetPropAttributeColl.UnderlyingObject, _
                                                                             strChildElementName, _
                                                                             strAttributeName, _
                                                                             strAttributeValue)
        oNetNewElementColl = oNetElementColl

        Return Utility.CreateACDataElementCollection(oNetNewElementColl)

    End Function

    Sub Delete() Implements IACDataElement.Delete
        ' Only the inner element is told to delete; this wrapper keeps holding it, and what later
        ' calls through the wrapper do is up to the inner element.
        Call m_oACDataElement.Delete()
    End Sub

    Sub MoveElementBefore(ByRef oAfterSib As IACDataElement) Implements IACDataElement.MoveElementBefore

        Dim oNetPropACDataElement As ACDataElement

        ' oAfterSib must be an ACDataElement from this library. The cast fails for any other
        ' implementation, and Nothing causes NullReferenceException when UnderlyingObject is read.
        oNetPropACDataElement = oAfterSib
        Call m_oACDataElement.MoveElementBefore(oNetPropACDataElement.UnderlyingObject)

    End Sub

    Sub MoveToBack(ByRef oParent As IACDataElement) Implements IACDataElement.MoveToBack

        Dim oNetPropACDataElement As ACDataElement

        ' Same cast rule: the parent must be one of this library's ACDataElement wrappers.
        oNetPropACDataElement = oParent
        Call m_oACDataElement.MoveToBack(oNetPropACDataElement.UnderlyingObject)

    End Sub

    Sub MoveToFront(ByRef oParent As IACDataElement) Implements IACDataElement.MoveToFront

        Dim oNetPropACDataElement As ACDataElement

        ' As in MoveToBack, the parent is unwrapped before forwarding.
        oNetPropACDataElement = oParent
        Call m_oACDataElement.MoveToFront(oNetPropACDataElement.UnderlyingObject)

    End Sub

    Function CreateChildElement(ByVal strElementName As String) As IACDataElement Implements IACDataElement.CreateChildElement

        Dim oNetElement, oNetNewElement As Galtarix.Capture.SDK.Data.IACDataElement

        oNetElement = m_oACDataElement.CreateChildElement(strElementName)
        oNetNewElement = oNetElement

        Return Utility.CreateACDataElement(oNetNewElement)

    End Function

    Function CreateChildElement2(ByVal strElementName As String, Optional ByVal strGUID As String = Nothing) As IACDataElement Implements IACDataElement.CreateChildElement2

        Dim oNetElement, oNetNewElement As Galtarix.Capture.SDK.Data.IACDataElement

        ' strGUID, which is Nothing when omitted, is passed unchanged to the inner create call.
        oNetElement = m_oACDataElement.CreateChildElement2(strElementName, strGUID)
        oNetNewElement = oNetElement

        Return Utility.CreateACDataElement(oNetNewElement)

    End Function

    Function CreatePageChildElement(ByVal strPageFileName As String) As IACDataElement Implements IACDataElement.CreatePageChildElement

        Dim oNetElement, oNetNewElement As Galtarix.Capture.SDK.Data.IACDataElement

        ' The file name is forwarded as given; the inner element decides how the page child is
        ' built.
        oNetElement = m_oACDataElement.CreatePageChildElement(strPageFileName)
        oNetNewElement = oNetElement

        Return Utility.CreateACDataElement(oNetNewElement)

    End Function

    Function CreatePageChildElement2(ByVal strElementName As String, Optional ByVal strGUID As String = Nothing) As IACDataElement Implements IACDataElement.CreatePageChildElement2

        Dim oNetElement, oNetNewElement As Galtarix.Capture.SDK.Data.IACDataElement

        oNetElement = m_oACDataElement.CreatePageChildElement2(strElementName, strGUID)
        oNetNewElement = oNetElement

        Return Utility.CreateACDataElement(oNetNewElement)

    End Function


    Function MoveElementToBatch(ByRef oElement As IACDataElement) As IACDataElement Implements IACDataElement.MoveElementToBatch

        Dim oNetElement, oNetNewElement As Galtarix.Capture.SDK.Data.IACDataElement
        Dim oNetPropACDataElement As ACDataElement

        ' The element to move is unwrapped the same way as the move arguments. The result is the
        ' element the inner call returns, wrapped anew, so it is a different object from the
        ' wrapper that was passed in.
        oNetPropACDataElement = oElement
        oNetElement = m_oACDataElement.MoveElementToBatch(oNetPropACDataElement.UnderlyingObject)
        oNetNewElement = oNetElement

        Return Utility.CreateACDataElement(oNetNewElement)

    End Function

    ''' <summary>
    ''' Converts the COM row collections into Galtarix.Capture.DBLiteOpt types, because the inner
    ''' BulkUpdate receives a DBLiteOpt.BulkUpdateDataColl. For example, oData holding two rows of
    ''' three pairs each becomes a BulkUpdateDataColl of two AttributeValueColl objects, each
    ''' holding three new NameValuePair copies in the same order.
    ''' </summary>
    Sub BulkUpdate(ByVal strElementName As String, ByVal oData As IBulkUpdateDataColl) Implements IACDataElement.BulkUpdate

        Dim oBulkUpdateDataColl As Galtarix.Capture.DBLiteOpt.BulkUpdateDataColl = New Galtarix.Capture.DBLiteOpt.BulkUpdateDataColl
        Dim oNetNameValuePair As Galtarix.Capture.SDK.Data.INameValuePair
        Dim oPropNameValuePair As INameValuePair
        Dim oNPNetCol As Galtarix.Capture.DBLiteOpt.AttributeValueColl
        Dim oNPPropCol As IAttributeValueColl
        Dim nIndex1, nIndex2 As Integer

        ' A Nothing payload returns before the inner call. A payload whose Count is 0 skips both
        ' loops and still calls the inner BulkUpdate with an empty collection.
        If (oData Is Nothing) Then
            Exit Sub
        End If

        'Turn our proxy collection into a fully-implemented Ascent Collection object
        For nIndex1 = 0 To oData.Count - 1
            ' A fresh DBLiteOpt row is made for each input row, so no two rows share a collection.
            oNPNetCol = New Galtarix.Capture.DBLiteOpt.AttributeValueColl
            oNPPropCol = oData.Item(nIndex1)

            For nIndex2 = 0 To oNPPropCol.Count - 1
                oPropNameValuePair = oNPPropCol.Item(nIndex2)
                ' Name and Value are read once here into a new DBLiteOpt pair, so changing the
                ' caller's pair later does not alter the data passed on.
                oNetNameValuePair = New Galtarix.Capture.DBLiteOpt.NameValuePair(oPropNameValuePair.Name, oPropNameValuePair.Value)
                oNPNetCol.Add(oNetNameValuePair)
            Next

            Call oBulkUpdateDataColl.Add(oNPNetCol)
        Next

        ' This is reached only after every row has been converted, so an exception while reading
        ' any row leaves the inner element untouched.
        m_oACDataElement.BulkUpdate(strElementName, oBulkUpdateDataColl)
    End Sub

End Class

''' <summary>
''' Lazy wrapper over an inner element collection. Count reads through to the inner collection each
''' time, while Item and GetEnumerator wrap elements on demand.
''' </summary>
<ProgId("Galtarix.DBLiteOpt.ACDataElementCollection") _
, ClassInterface(ClassInterfaceType.None) _
, COMVisible(True) _
, Guid("4f3f8bc9-31d0-45b7-b0bb-8b379903ffca") _
    > _
Public Class ACDataElementCollection
    Implements IACDataElementCollection

    Private m_oACDataElementCollection As Galtarix.Capture.SDK.Data.IACDataElementCollection
    ''' <summary>
    ''' Holds the snapshot built by the most recent GetEnumerator call; each call replaces it.
    ''' </summary>
    Private m_oCollection As Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Private, so instances come only from the Friend constructor, which
    ''' Utility.CreateACDataElementCollection uses.
    ''' </summary>
    Private Sub New()
    End Sub

    Friend Sub New(ByRef oACDataElementCollection As Galtarix.Capture.SDK.Data.IACDataElementCollection)
        m_oACDataElementCollection = oACDataElementCollection
    End Sub

    Friend ReadOnly Property UnderlyingObject() As Galtarix.Capture.SDK.Data.IACDataElementCollection
        Get
            Return m_oACDataElementCollection
        End Get
    End Property

    ''' <summary>
    ''' Not declared on IACDataElementCollection, so under ClassInterfaceType.None COM clients
    ''' cannot reach it and must enumerate instead. Each read wraps the indexed element anew,
    ''' Nothing stays Nothing, and the index base is that of the inner collection.
    ''' </summary>
    ReadOnly Property Item(ByVal nIndex As Integer) As IACDataElement

        Get
            Dim oNetElement, oNetNewElement As Galtarix.Capture.SDK.Data.IACDataElement

            oNetElement = m_oACDataElementCollection.item(nIndex)
            oNetNewElement = oNetElement

            Return Utility.CreateACDataElement(oNetNewElement)
        End Get

    End Property

    ReadOnly Property Count() As Integer Implements IACDataElementCollection.Count
        Get
            Return m_oACDataElementCollection.Count
        End Get
    End Property

    Function GetEnumerator() As System.Collections.IEnumerator Implements IACDataElementCollection.GetEnumerator
        Dim oNetElement As Galtarix.Capture.SDK.Data.IACDataElement
        Dim oNetNewElement As Galtarix.Capture.SDK.Data.IACDataElement

        ' Rebuilds the snapshot on every call by wrapping each inner element now. Later changes to
        ' the inner collection do not show in an enumeration already handed out, and two
        ' enumerations yield distinct wrapper objects.
        m_oCollection = New Microsoft.VisualBasic.Collection()
        For Each oNetElement In m_oACDataElementCollection
            oNetNewElement = oNetElement
            m_oCollection.Add(Utility.CreateACDataElement(oNetNewElement))
        Next

        Return m_oCollection.GetEnumerator()

    End Function

End Class
