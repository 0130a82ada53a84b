Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices

''' <summary>
''' Each value is a distinct bit, so hints can be combined with Or. Pages plus index fields gives
''' &amp;H3.
''' </summary>
Public Enum ACDataElementHints
  HintDocumentPages                     = &H1
  HintDocumentIndexFields               = &H2
  HintPageCustomStorageStrings          = &H4
  HintDocumentCustomStorageStrings      = &H8
End Enum

''' <summary>
''' Each number is merged into the exception HRESULT by CalcHResult, so values must stay unique and
''' fit in the low 16 bits. Changing one changes the HRESULT that COM callers see.
''' </summary>
Public Enum ACDataElementErrorValue
  ''' <summary>
  ''' The first range starts at this base, &amp;H2AF8 (11000), and each following code is one
  ''' higher.
  ''' </summary>
  DorvolinDbLiteOptErrBase                               = &H2AF8
  ErrUnexpectedError                                = &H2AF9
  ErrMissingPrimaryKey                              = &H2AFA
  ErrHintsNotSupportedForSetup                      = &H2AFB
  ErrInvalidHintsForRuntime                         = &H2AFC
  ErrInvalidRootName                                = &H2AFD
  ErrInvalidRecordset                               = &H2AFE
  ErrInvalidElementName                             = &H2AFF
  ErrMissingParentKey                               = &H2B00
  ErrNoAttributesExists                             = &H2B01
  ErrNoDBAttributesExists                           = &H2B02
  ErrElementDeleted                                 = &H2B03
  ErrViolateReadOnly                                = &H2B04
  ErrNotAllowStructureUpdates                       = &H2B05
  ErrNotAllowAttributesForCollectionElement         = &H2B06
  ErrAttributeNotExistInDorvolinSchema                   = &H2B07
  ErrAttributeNotExistInSelectedColumns             = &H2B08
  ErrTranslateAttributeUpdateNotAllowed             = &H2B09
  ErrChildNotExist                                  = &H2B0A
  ErrFilteringAttributeNotDatabaseField             = &H2B0B
  ErrEmptySelectAttributeList                       = &H2B0C
  ErrDuplicateNamesInSelectedAttributeList          = &H2B0D
  ErrOneDatabaseRecordExpected                      = &H2B0E
  ErrNaturalKeyMissing                              = &H2B0F
  ErrTranslateTableMissing                          = &H2B10
  ErrTranslateTablePrimaryKeyMissing                = &H2B11
  ErrNoRecordsExistInTranslateTable                 = &H2B12
  ErrNaturalKeyLinkMissing                          = &H2B13
  ErrTranslateTableNotSpecifiedInNaturalKeyLinkField = &H2B14
  ErrInvalidPriorityValue                           = &H2B15
  ErrRootAttributeUpdateNotAllowed                  = &H2B16
  ErrInvalidFormTypeName                            = &H2B17
  ErrFilteringAttributeNotExistInDorvolinSchema          = &H2B18
  ErrSelectedAttributeNotExistInDorvolinSchema           = &H2B19
  ErrAttributesNotAllowedForCollectionElement       = &H2B1A
  ErrInvalidAttributeValue                          = &H2B1B
  ErrExpectPagesAsParent                            = &H2B1C
  ErrExpectPageAsSibling                            = &H2B1D
  ErrNoStatistics                                   = &H2B1E
  ErrNotAllowBitonalImageFile                       = &H2B1F

  ''' <summary>
  ''' A second range starts at &amp;H2EE0 (12000), which leaves a gap after &amp;H2B1F for the first
  ''' range to grow.
  ''' </summary>
  ErrNoVolume                                       = &H2EE0
  ErrBadResponse                                    = &H2EE1
  ErrRecordsetTableType                             = &H2EE2
  ErrCreateDocPage                                  = &H2EE3
  ErrInvalidChild                                   = &H2EE4
  ErrInvalidSource                                  = &H2EE5
  ErrInvalidDest                                    = &H2EE6
  ErrTableMismatch                                  = &H2EE7
  ErrBadParameter                                   = &H2EE8
  ErrInvalidNumberOfPrimaryKeys                     = &H2EE9
  ErrInvalidFolderClassName                         = &H2EEA
End Enum

  ' Represents a single element of ACData
  Public Interface IACDataElement
    ' Check whether an attribute exists
    Function AttributeExists(ByVal strAttributeName As String) As Boolean

    ' Get all attribute names of the element
    ReadOnly Property AttributeNames() As ArrayList
    ' Get current attribute value
    Default Property AttributeValue(ByVal strAttributeName As String) As String

    ' The name of the element
    ReadOnly Property ElementName() As String

    ' Get names of all child elements
    ReadOnly Property ChildElementNames() As ArrayList
    ' Find the first child element with a given name
    Function FindChildElementByName(ByVal strChildElementName As String) As IACDataElement
    ' Find the first child element with given name and attribute value
    Function FindChildElementByAttribute(ByVal strChildElementName As String, ByVal strAttributeName As String, ByVal strAttributeValue As String) As IACDataElement
    ' Find all child elements with a given name
    Function FindChildElementsByName(ByVal strChildElementName As String) As IACDataElementCollection
    ' Find all child elements with given name and attribute value
    Function FindChildElementsByAttribute(ByVal strChildElementName As String, ByVal strAttributeName As String, ByVal strAttributeValue As String) As IACDataElementCollection
    ' Find all child elements with a given name, but not all attribute values are specified
    Function FindPartialChildElementsByName(ByRef oAttributeList As IACDataElementAttributeColl, ByVal strChildElementName As String) As IACDataElementCollection
    ' Find all child elements with given name and attribute value, but not all attribute values are specified
    Function FindPartialChildElementsByAttribute(ByRef oAttributeList As IACDataElementAttributeColl, ByVal strChildElementName As String, ByVal strAttributeName As String, ByVal strAttributeValue As String) As IACDataElementCollection

    ' Delete current element
    Sub Delete()
    ' Move current element before the specific sibling
    Sub MoveElementBefore(ByRef oAfterSib As IACDataElement)
    ' Move current element to the back of specified parent
    Sub MoveToBack(ByRef oParent As IACDataElement)
    ' Move current element to the front of specified parent
    Sub MoveToFront(ByRef oParent As IACDataElement)

    ' Create a child element with default (empty) attribute values
    ' Note CreateChildElement2
    Function CreateChildElement(ByVal strElementName As String) As IACDataElement
    ''' <summary>
    ''' strGUID is Optional and defaults to Nothing, so callers may leave it out.
    ''' </summary>
    Function CreateChildElement2(ByVal strElementName As String, Optional ByVal strGUID As String = Nothing) As IACDataElement

    ' Create a page object and add it as a child element
    ' Note CreatePageChildElement2
    Function CreatePageChildElement(ByVal strPageFileName As String) As IACDataElement
    ''' <summary>
    ''' strGUID is Optional and defaults to Nothing, as in CreateChildElement2.
    ''' </summary>
    Function CreatePageChildElement2(ByVal strPageFileName As String, Optional ByVal strGUID As String = Nothing) As IACDataElement


    ' Move the page object referenced into the current batch
    Function MoveElementToBatch(ByRef oElement As IACDataElement) As IACDataElement
    ' Bulk update an array of element-attribute pairs to the database.
    Sub BulkUpdate(ByVal strElementName As String, ByVal oData As IBulkUpdateDataColl)

  End Interface

  ''' <summary>
  ''' Read-only view of elements. Callers get Count and indexed access, and can enumerate through
  ''' IEnumerable.
  ''' </summary>
  Public Interface IACDataElementCollection
    Inherits System.Collections.IEnumerable
    ' The number of elements in the collection
    ReadOnly Property Count() As Integer
    ' The default collection method for retrieving the element object for the given index
    Default ReadOnly Property Item(ByVal nIndex As Integer) As IACDataElement
  End Interface

  ''' <summary>
  ''' Add and Remove take their arguments ByRef for COM callers. Item is keyed by Object rather than
  ''' by Integer.
  ''' </summary>
  Public Interface IACDataElementAttributeColl
    Inherits System.Collections.IEnumerable
    ' Add the new item to the collection
    Sub Add(ByRef strItem As String)
    ' The number of elements in the collection
    ReadOnly Property Count() As Integer
    ' The default collection method for retrieving the element object for the given index
    Default ReadOnly Property Item(ByVal oIndex As Object) As String
    ' Remove an attribute from this collection
    Sub Remove(ByRef oIndex As Object)
  End Interface

  ' A collection of name-value pairs
  Public Interface IAttributeValueColl
    Inherits System.Collections.IEnumerable
    ''' <summary>
    ''' Here Count is a method, not a property as in the element collections. Item and Remove take
    ''' an Integer passed ByRef.
    ''' </summary>
    Sub Add(ByVal oItem As INameValuePair)
    Function Count() As Integer
    Function Item(ByRef strKey As Integer) As INameValuePair
    Sub Remove(ByRef strKey As Integer)
  End Interface

  ' A collection of attribute value collections for bulk updates
  Public Interface IBulkUpdateDataColl
    Inherits System.Collections.IEnumerable
    ''' <summary>
    ''' Each item is one IAttributeValueColl of name-value pairs. The whole collection goes to
    ''' IACDataElement.BulkUpdate together with an element name.
    ''' </summary>
    Sub Add(ByVal oItem As IAttributeValueColl)
    Function Count() As Integer
    Function Item(ByRef nIndex As Integer) As IAttributeValueColl
    Sub Remove(ByRef nIndex As Integer)
  End Interface

  ' A key value pair
  Public Interface INameValuePair
    Property Name() As String
    Property Value() As String
  End Interface

  ''' <summary>
  ''' Inherits IDisposable, so whoever opens a connection releases it with Dispose or a Using block.
  ''' GetRootNode takes nHints as an Integer, so ACDataElementHints flags need CInt.
  ''' Init, Init2 and CachedRecordSets take the database library's types and stay on the class.
  ''' </summary>
  Public Interface IACDataConnection
    Inherits IDisposable
    ' Return the root element; bReadOnlyMode opens it read-only
    Sub Init(ByRef oKdoDatabase As Galtarix.IKdoLib.IKdoDatabase, ByRef oBatchStatCache As Galtarix.DBCopy.BatchStatCache)
    Sub Init2(ByRef oKdoDatabase As Galtarix.IKdoLib.KdoDatabase, ByRef oBatchStatCache As Galtarix.DBCopy.BatchStatCache, ByRef nPubBatchDefID As Integer, ByRef nBatchID As Integer, Optional ByRef recordsetArray As Galtarix.AscentCapture.CaptureDataObjectsCom.IKdoRecordsetArray = Nothing, Optional ByRef oReportingEditSession As Galtarix.Capture.ReportingCom.Interfaces.IBatchEditSession = Nothing)
    ReadOnly Property CachedRecordSets As Galtarix.AscentCapture.CaptureDataObjectsCom.IKdoRecordsetArray
    Function GetRootNode(ByRef strRootName As String, ByRef nHints As Integer, ByVal bReadOnlyMode As Boolean) As IACDataElement
    Sub FlushLicensing()
  End Interface
