' Wraps a single batch for COM and .NET callers over a private Implementation object, with
' readable and writable properties and methods that create or delete content. Scalar properties
' read or write the value held under a fixed integer key. Object-valued properties fetch RefValue
' for a key, convert it with ConvertObjectToOleApiBase and, on success, wrap it in a new
' Documents, Pages, Folder or similar object whose ApiInterface is set. Methods pack their
' arguments into an Object array with slot 1 set to 0, call RunMethod or RunMethodRef, and read
' any new object back from slot 1. Arguments typed as this module's interfaces are unwrapped by
' DirectCast to the concrete class, and every public member other than Dispose checks the disposed
' flag first.
Option Compare Text

Imports System.Runtime.InteropServices

''' <summary>
''' The Guid and ProgId are how registered COM clients find this class, so changing either breaks
''' existing registrations. With ClassInterfaceType.None, COM sees only IBatch and IDisposable.
''' </summary>
<Guid("F797DC39-EB60-11E1-9374-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureModule.Batch"), _
ComVisible(True)> _
Public Class Batch
    Implements IBatch
    Implements IDisposable


#Region "Private Data"

    ''' <summary>
    ''' Created in the constructor and used by every member. Scalar keys go through the indexer,
    ''' object keys through RefValue, named storage through IndexedValue, and actions through
    ''' RunMethod or RunMethodRef.
    ''' </summary>
    Private m_oImplementation As Implementation
    ''' <summary>
    ''' Defaults to True. When False, the public Dispose returns without touching anything, so the
    ''' implementation stays in place for whatever else still uses it.
    ''' </summary>
    Private m_bDisposable As Boolean = True
    ''' <summary>
    ''' This flag is set only in Dispose(Boolean). Once True, each public member throws
    ''' ObjectDisposedException through ThrowErrorIfDisposed.
    ''' </summary>
    Private m_bDisposed As Boolean = False
#End Region

    '''--------------------------------------------------------------------------------
    '''  Description : Create an instance of this class
    '''--------------------------------------------------------------------------------
    Friend Sub New()
        ' The constructor is Friend, so only this assembly creates a Batch. COM activation needs a
        ' public parameterless constructor, so COM clients receive instances but can't create
        ' them.
        MyBase.New()
        m_oImplementation = New Implementation
    End Sub

    '''--------------------------------------------------------------------------------
    '''  Description : Internal API interface property
    '''--------------------------------------------------------------------------------
    Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Set(ByVal value As Galtarix.Kacui.IOleApiBase)
            ' The disposed flag is checked before writing, so assigning after Dispose throws
            ' ObjectDisposedException instead of touching the cleared field.
            ThrowErrorIfDisposed()

            m_oImplementation.ApiInterface = value
        End Set
    End Property

    ' ----------------------------------------------------------------------------------
    ' Name: Name
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property Name() As String Implements IBatch.Name
        Get

            ThrowErrorIfDisposed()

            ' Scalar getters in this class use Return and assignment to the property name
            ' interchangeably. Both set the value the getter hands back, converted to the declared
            ' type.
            Return m_oImplementation(200)
        End Get
    End Property

    ' ----------------------------------------------------------------------------------
    '  Name: Description
    '  Purpose: Sets or Gets the Description property for this object.
    ' ----------------------------------------------------------------------------------
    Public Property Description() As String Implements IBatch.Description
        Get

            ThrowErrorIfDisposed()

            Return m_oImplementation(201)
        End Get
        Set(ByVal value As String)

            ThrowErrorIfDisposed()

            ' The setter writes under the same key, 201, that the getter reads. Apart from
            ' CustomStorageString, Description is the only read-write string here.
            m_oImplementation(201) = value

        End Set
    End Property

    ' ----------------------------------------------------------------------------------
    ' Name: ExternalID
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property ExternalID() As Integer Implements IBatch.ExternalID
        Get
            ThrowErrorIfDisposed()

            ExternalID = m_oImplementation(202)
        End Get
    End Property

    ' ----------------------------------------------------------------------------------
    '  Name: ClassName
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property ClassName() As String Implements IBatch.ClassName
        Get
            ThrowErrorIfDisposed()

            ClassName = m_oImplementation(203)
        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: ClassID
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property ClassID() As Integer Implements IBatch.ClassID
        Get
            ThrowErrorIfDisposed()

            ClassID = m_oImplementation(204)
        End Get
    End Property

    ' ----------------------------------------------------------------------------------
    ' Name: DocumentCount
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property DocumentCount() As Integer Implements IBatch.DocumentCount
        Get
            ThrowErrorIfDisposed()

            ' The count is read from its own key, 205, rather than from the Documents collection,
            ' so counting builds no wrapper object.
            DocumentCount = m_oImplementation(205)
        End Get
    End Property

    ' ----------------------------------------------------------------------------------
    '  Name: Documents
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property Documents() As IDocuments Implements IBatch.Documents
        Get
            ThrowErrorIfDisposed()

            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oReturnObject As Documents = Nothing

            oApiObject = Nothing

            Dim oObject As Object = Nothing
            ' In this class RefValue serves every object-valued key and the indexer every scalar
            ' key. The result still has to pass ConvertObjectToOleApiBase before it can be
            ' wrapped.
            oObject = m_oImplementation.RefValue(207)

            ' A new Documents wrapper is built on each read. Nothing is returned when the
            ' conversion returns False, so callers should test for Nothing before use.
            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oReturnObject = New Documents()
                oReturnObject.ApiInterface = oApiObject
            End If

            Return oReturnObject
        End Get
    End Property

    ' ----------------------------------------------------------------------------------
    '  Name: ActiveDocument
    ' ----------------------------------------------------------------------------------
    Public Property ActiveDocument() As IDocument Implements IBatch.ActiveDocument
        Get
            ThrowErrorIfDisposed()

            Dim oDocument As Document = Nothing
            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oObject As Object = Nothing
            ' The setter below writes the same key, 206. Each read wraps whatever RefValue returns
            ' in a new Document, so two reads never give the same .NET instance.
            oObject = m_oImplementation.RefValue(206)

            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oDocument = New Document()
                oDocument.ApiInterface = oApiObject
            End If

            Return oDocument
        End Get

        Set(ByVal Value As IDocument)

            ThrowErrorIfDisposed()

            ' A Nothing value skips the write, so assigning Nothing never reaches key 206.
            Dim oDocumentApi As Galtarix.Kacui.IOleApiBase = Nothing

            'Try to cast value into OLE automation object that implements IOleApiBase
            If IsNothing(Value) = False Then

                'This will throw an exception if it is not our object
                oDocumentApi = DirectCast(Value, Document).GetApiInterface()

                ' Document hands out its interface through GetApiInterface(), whereas Folder,
                ' IndexField and Page expose an ApiInterface property. The ComDisposer's Dispose
                ' runs when the block exits, after the RefValue write returns or throws.
                Using (New ComDisposer(oDocumentApi))
                    m_oImplementation.RefValue(206) = oDocumentApi
                End Using
            End If

        End Set
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: LoosePageCount
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property LoosePageCount() As Integer Implements IBatch.LoosePageCount
        Get
            ThrowErrorIfDisposed()

            ' The count of loose pages comes from key 208. The pages themselves come from key 209
            ' through LoosePages.
            LoosePageCount = m_oImplementation(208)
        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: LoosePages
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property LoosePages() As IPages Implements IBatch.LoosePages
        Get
            ThrowErrorIfDisposed()

            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oReturnObject As Pages = Nothing

            oApiObject = Nothing

            Dim oObject As Object = Nothing
            ' Same fetch, convert and wrap sequence as Documents, producing a Pages wrapper or
            ' Nothing.
            oObject = m_oImplementation.RefValue(209)

            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oReturnObject = New Pages()
                oReturnObject.ApiInterface = oApiObject
            End If

            Return oReturnObject
        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: ActiveLoosePage
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property ActiveLoosePage() As IPage Implements IBatch.ActiveLoosePage
        Get
            ThrowErrorIfDisposed()

            Dim oPage As Page = Nothing
            Dim strError As String = ""

            ' The whole fetch is inside Try, so a failure in RefValue, in the conversion or in the
            ' Page setup is caught here. The getter then returns Nothing instead of throwing.
            Try
                Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
                Dim oObject As Object = Nothing

                oObject = m_oImplementation.RefValue(210)

                If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                    oPage = New Page()
                    oPage.ApiInterface = oApiObject
                End If

            Catch ex As System.Runtime.InteropServices.COMException
                ' ErrorCode is the HRESULT of the COM failure. ToString formats it in decimal, so
                ' a failure HRESULT, which has its high bit set, appears as a negative number.
                strError = ex.Message & " - " & ex.StackTrace & " - " & ex.ErrorCode.ToString

            Catch ex As System.Exception
                strError = ex.Message & " - " & ex.StackTrace

            End Try

            Return oPage
        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: DocumentClasses
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property DocumentClasses() As IDocumentClasses Implements IBatch.DocumentClasses
        Get
            ThrowErrorIfDisposed()

            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oReturnObject As DocumentClasses = Nothing

            oApiObject = Nothing

            Dim oObject As Object = Nothing
            ' DocumentClasses, FormTypes, BatchFields, ExpectedBatchTotals, Folders, FolderClasses
            ' and BatchClass all follow this pattern, differing only in key and wrapper type.
            oObject = m_oImplementation.RefValue(211)

            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oReturnObject = New DocumentClasses()
                oReturnObject.ApiInterface = oApiObject
            End If

            Return oReturnObject

        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: FormTypes
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property FormTypes() As IFormTypes Implements IBatch.FormTypes
        Get
            ThrowErrorIfDisposed()

            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oReturnObject As FormTypes = Nothing

            oApiObject = Nothing

            Dim oObject As Object = Nothing
            oObject = m_oImplementation.RefValue(212)

            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oReturnObject = New FormTypes()
                oReturnObject.ApiInterface = oApiObject
            End If

            Return oReturnObject

        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: Priority
    '  Purpose: Sets or Gets the Priority property for this object.
    '
    '  Exceptions:
    '    E_INVALIDARG (0x80070057)              One or more arguments are invalid.
    '
    ' ----------------------------------------------------------------------------------
    Public Property Priority() As Integer Implements IBatch.Priority
        Get
            ThrowErrorIfDisposed()

            Priority = m_oImplementation(213)
        End Get
        Set(ByVal value As Integer)

            ThrowErrorIfDisposed()

            ' No range check is made here before the write to key 213.
            m_oImplementation(213) = value

        End Set
    End Property


    ' ----------------------------------------------------------------------------------
    ' Name: PublishTime
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property PublishTime() As DateTime Implements IBatch.PublishTime
        Get
            ThrowErrorIfDisposed()

            Dim strTimestamp As String
            Dim dTimestamp As DateTime

            strTimestamp = m_oImplementation(214)

            ' The result of TryParse is ignored. Text that doesn't parse, including Nothing,
            ' leaves dTimestamp at DateTime.MinValue, and that value is returned instead of an
            ' error.
            DateTime.TryParse(strTimestamp, dTimestamp)
            PublishTime = dTimestamp
        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: CreateTime
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property CreateTime() As DateTime Implements IBatch.CreateTime
        Get
            ThrowErrorIfDisposed()


            Dim strTimestamp As String
            Dim dTimestamp As DateTime

            strTimestamp = m_oImplementation(215)

            ' Same parsing rule as PublishTime, applied to key 215.
            DateTime.TryParse(strTimestamp, dTimestamp)
            CreateTime = dTimestamp
        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: SupportsAutomaticSeparationAndFormID
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property SupportsAutomaticSeparationAndFormID() As Boolean Implements IBatch.SupportsAutomaticSeparationAndFormID
        Get
            ThrowErrorIfDisposed()

            ' The value is converted to Boolean on assignment. This property is read-only, while
            ' AutomaticSeparationAndFormID below is read-write under key 217.
            SupportsAutomaticSeparationAndFormID = m_oImplementation(216)
        End Get
    End Property

    ' ----------------------------------------------------------------------------------
    '  Name: AutomaticSeparationAndFormID
    ' ----------------------------------------------------------------------------------
    Public Property AutomaticSeparationAndFormID() As Boolean Implements IBatch.AutomaticSeparationAndFormID
        Get
            ThrowErrorIfDisposed()

            AutomaticSeparationAndFormID = m_oImplementation(217)
        End Get
        Set(ByVal value As Boolean)

            ThrowErrorIfDisposed()

            ' No check against SupportsAutomaticSeparationAndFormID is made before this write.
            m_oImplementation(217) = value
        End Set
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: BatchFields
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property BatchFields() As IBatchFields Implements IBatch.BatchFields
        Get
            ThrowErrorIfDisposed()

            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oReturnObject As BatchFields = Nothing

            oApiObject = Nothing

            Dim oObject As Object = Nothing
            oObject = m_oImplementation.RefValue(218)

            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oReturnObject = _
                    New BatchFields()
                oReturnObject.ApiInterface = oApiObject
            End If

            Return oReturnObject

        End Get
    End Property

    ' ----------------------------------------------------------------------------------
    '  Name: ExpectedBatchTotals
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property ExpectedBatchTotals() As IExpectedBatchTotals Implements IBatch.ExpectedBatchTotals
        Get
            ThrowErrorIfDisposed()

            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oReturnObject As ExpectedBatchTotals = Nothing

            oApiObject = Nothing

            Dim oObject As Object = Nothing
            oObject = m_oImplementation.RefValue(219)

            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oReturnObject = _
                    New ExpectedBatchTotals()
                oReturnObject.ApiInterface = oApiObject
            End If

            Return oReturnObject
        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: CustomStorageString
    ' ----------------------------------------------------------------------------------
    Public Property CustomStorageString(ByVal strName As String) As String
        Get
            ThrowErrorIfDisposed()

            ' This property takes a caller-supplied name along with key 220 through IndexedValue.
            ' It implements no IBatch member, so it is reached through the Batch type itself.
            CustomStorageString = m_oImplementation.IndexedValue(220, strName)
        End Get
        Set(ByVal Value As String)
            ThrowErrorIfDisposed()

            m_oImplementation.IndexedValue(220, strName) = Value
        End Set
    End Property


    ' ----------------------------------------------------------------------------------
    ' Name: BatchEndorsingNumber
    ' ----------------------------------------------------------------------------------
    Public Property BatchEndorsingNumber() As Integer Implements IBatch.BatchEndorsingNumber
        Get
            ThrowErrorIfDisposed()

            BatchEndorsingNumber = m_oImplementation(221)
        End Get
        Set(ByVal value As Integer)

            ThrowErrorIfDisposed()

            m_oImplementation(221) = value

        End Set
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: PagesPerDoc
    ' ----------------------------------------------------------------------------------
    Public Property PagesPerDoc() As Integer Implements IBatch.PagesPerDoc
        Get
            ThrowErrorIfDisposed()

            PagesPerDoc = m_oImplementation(222)
        End Get
        Set(ByVal value As Integer)

            ThrowErrorIfDisposed()

            ' PagesPerDoc, PagesPerBatch and DocumentsPerBatch each write their own key, 222, 223
            ' and 224. No cross-check between them is made here.
            m_oImplementation(222) = value
        End Set
    End Property

    ' ----------------------------------------------------------------------------------
    '  Name: PagesPerBatch
    ' ----------------------------------------------------------------------------------
    Public Property PagesPerBatch() As Integer Implements IBatch.PagesPerBatch
        Get
            ThrowErrorIfDisposed()

            PagesPerBatch = m_oImplementation(223)
        End Get
        Set(ByVal value As Integer)

            ThrowErrorIfDisposed()

            m_oImplementation(223) = value
        End Set
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: DocumentsPerBatch
    ' ----------------------------------------------------------------------------------
    Public Property DocumentsPerBatch() As Integer Implements IBatch.DocumentsPerBatch
        Get
            ThrowErrorIfDisposed()

            DocumentsPerBatch = m_oImplementation(224)
        End Get
        Set(ByVal value As Integer)

            ThrowErrorIfDisposed()

            m_oImplementation(224) = value
        End Set
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: RowSeparator
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property RowSeparator() As String Implements IBatch.RowSeparator
        Get
            ThrowErrorIfDisposed()

            RowSeparator = m_oImplementation(248)
        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: ActiveFolder
    ' ----------------------------------------------------------------------------------
    Public Property ActiveFolder() As IFolder Implements IBatch.ActiveFolder
        Get
            ThrowErrorIfDisposed()

            Dim oFolder As Folder = Nothing
            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oObject As Object = Nothing
            ' The setter shares key 225. Each read builds a new Folder around the converted
            ' result.
            oObject = m_oImplementation.RefValue(225)

            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oFolder = New Folder()
                oFolder.ApiInterface = oApiObject
            End If

            Return oFolder

        End Get
        Set(ByVal Value As IFolder)

            ThrowErrorIfDisposed()


            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing

            ' Nothing skips the write. Any IFolder that isn't this module's Folder fails the
            ' DirectCast with InvalidCastException before key 225 is touched.
            If IsNothing(Value) = False Then

                'This will throw an exception if it is not our object
                oApiObject = DirectCast(Value, Folder).ApiInterface

                ' The ComDisposer is scoped to the write and is disposed as the block ends, even
                ' on failure.
                Using (New ComDisposer(oApiObject))
                    m_oImplementation.RefValue(225) = oApiObject
                End Using
            End If
        End Set
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: ActiveIndexField
    ' ----------------------------------------------------------------------------------
    Public Property ActiveIndexField() As IIndexField Implements IBatch.ActiveIndexField
        Get
            ThrowErrorIfDisposed()

            Dim oIndexField As IndexField = Nothing
            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            Dim oObject As Object = Nothing
            ' Same read pattern as ActiveFolder, with key 226 and an IndexField wrapper.
            oObject = m_oImplementation.RefValue(226)

            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oIndexField = New IndexField()
                oIndexField.ApiInterface = oApiObject
            End If

            Return oIndexField
        End Get
        Set(ByVal Value As IIndexField)

            ThrowErrorIfDisposed()


            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing

            ' Mirrors the ActiveFolder setter: Nothing is ignored, and only this module's
            ' IndexField is accepted.
            If IsNothing(Value) = False Then

                'This will throw an exception if it is not our object
                oApiObject = DirectCast(Value, IndexField).ApiInterface

                Using (New ComDisposer(oApiObject))
                    m_oImplementation.RefValue(226) = oApiObject
                End Using
            End If
        End Set
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: FolderCount
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property FolderCount() As Integer Implements IBatch.FolderCount
        Get
            ThrowErrorIfDisposed()

            ' The count comes from key 228. The Folders collection itself comes from key 229.
            FolderCount = m_oImplementation(228)
        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: ActivePage
    ' ----------------------------------------------------------------------------------
    Public Property ActivePage() As IPage Implements IBatch.ActivePage
        Get
            ThrowErrorIfDisposed()


            Dim oPage As Page = Nothing


            ' Both handlers below are empty. Any failure in the fetch leaves oPage as Nothing, and
            ' the getter returns Nothing with no error.
            Try


                Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing

                Dim oObject As Object = Nothing

                oObject = m_oImplementation.RefValue(227)

                If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                    oPage = New Page()
                    oPage.ApiInterface = oApiObject
                End If

            Catch ex As System.Runtime.InteropServices.COMException

            Catch ex As System.Exception

            End Try

            Return oPage
        End Get
        Set(ByVal Value As IPage)

            ThrowErrorIfDisposed()


            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing

            ' Mirrors the other Active setters: Nothing is ignored, and an IPage that isn't a Page
            ' raises InvalidCastException before key 227 is written.
            If IsNothing(Value) = False Then

                'This will throw an exception if it is not our object
                oApiObject = DirectCast(Value, Page).ApiInterface

                Using (New ComDisposer(oApiObject))
                    m_oImplementation.RefValue(227) = oApiObject
                End Using
            End If
        End Set
    End Property

    ' ----------------------------------------------------------------------------------
    '  Name: Folders
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property Folders() As IFolders Implements IBatch.Folders
        Get
            ThrowErrorIfDisposed()


            Dim oFolders As Folders = Nothing
            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            oApiObject = Nothing

            Dim oObject As Object = Nothing
            oObject = m_oImplementation.RefValue(229)

            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oFolders = New Folders()
                oFolders.ApiInterface = oApiObject
            End If

            Return oFolders

        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: FolderClasses
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property FolderClasses() As IFolderClasses Implements IBatch.FolderClasses
        Get
            ThrowErrorIfDisposed()


            Dim oFolderClasses As FolderClasses = Nothing
            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            oApiObject = Nothing

            Dim oObject As Object = Nothing
            oObject = m_oImplementation.RefValue(249)

            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oFolderClasses = New FolderClasses()
                oFolderClasses.ApiInterface = oApiObject
            End If

            Return oFolderClasses

        End Get
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: SupportsSingleDocProcessing
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property SupportsSingleDocProcessing() As Boolean Implements IBatch.SupportsSingleDocProcessing
        Get
            ThrowErrorIfDisposed()

            ' This is a read-only flag from key 236. SingleDocProcessing, under key 237, is the
            ' read-write one, and its setter does not consult this flag.
            SupportsSingleDocProcessing = m_oImplementation(236)
        End Get
    End Property

    ' ----------------------------------------------------------------------------------
    '  Name: SingleDocProcessing
    ' ----------------------------------------------------------------------------------
    Public Property SingleDocProcessing() As Boolean Implements IBatch.SingleDocProcessing
        Get
            ThrowErrorIfDisposed()

            SingleDocProcessing = m_oImplementation(237)
        End Get
        Set(ByVal value As Boolean)

            ThrowErrorIfDisposed()

            m_oImplementation(237) = value
        End Set
    End Property


    ' ----------------------------------------------------------------------------------
    '  Name: BatchClass
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property BatchClass() As IBatchClass Implements IBatch.BatchClass
        Get
            ThrowErrorIfDisposed()

            Dim oBatchClass As BatchClass = Nothing
            Dim oApiObject As Galtarix.Kacui.IOleApiBase = Nothing
            oApiObject = Nothing

            Dim oObject As Object = Nothing
            oObject = m_oImplementation.RefValue(268)

            If m_oImplementation.ConvertObjectToOleApiBase(oObject, oApiObject, False) = True Then
                oBatchClass = New BatchClass()
                oBatchClass.ApiInterface = oApiObject

            End If

            Return oBatchClass

        End Get
    End Property

    ' ----------------------------------------------------------------------------------
    '  Name: BatchGUID
    ' ----------------------------------------------------------------------------------
    Public ReadOnly Property BatchGUID() As String Implements IBatch.BatchGUID
        Get
            ThrowErrorIfDisposed()

            ' The GUID is returned as the stored string; it is not parsed into a System.Guid here.
            Return m_oImplementation(244)
        End Get
    End Property

    ' ----------------------------------------------------------------------------------
    '  Name: CreateDocument
    ' ----------------------------------------------------------------------------------
    Public Function CreateDocument(Optional ByRef oNextDocument As IDocument = Nothing) As IDocument Implements IBatch.CreateDocument
        ThrowErrorIfDisposed()


        Dim objNextDocument As Object = Nothing
        Dim oReturnDocument As Document = Nothing

        ' oNextDocument is ByRef but never reassigned. When given, it must be this module's
        ' Document. When it is Nothing, a DispatchWrapper around Nothing is passed instead, and
        ' COM interop marshals that as a null IDispatch rather than an empty variant.
        If Not oNextDocument Is Nothing Then

            'This will throw an exception if it is not our object
            objNextDocument = DirectCast(oNextDocument, Document).GetApiInterface()
        Else
            objNextDocument = New DispatchWrapper(Nothing)
        End If

        ' Whichever object was chosen is wrapped in a ComDisposer. The ComDisposer is disposed
        ' after the new document has been wrapped, or when the call throws.
        Using (New ComDisposer(objNextDocument))
            ' Dim avNewParams(2) gives slots 0 to 2. Slot 0 stays unset, slot 1 starts as 0 and is
            ' read back as the new document, and slot 2 carries the next document. For example,
            ' with no next document the array is {Nothing, 0, DispatchWrapper}.
            Dim avNewParams(2) As Object

            avNewParams(1) = 0
            avNewParams(2) = objNextDocument
            ' RunMethodRef is used wherever a result is read back from the array afterwards.
            ' RunMethod is used where nothing is read back.
            m_oImplementation.RunMethodRef(230, avNewParams)

            Dim oAPIDocument As Galtarix.Kacui.IOleApiBase = Nothing

            ' If slot 1 doesn't convert, the method returns Nothing rather than throwing.
            If m_oImplementation.ConvertObjectToOleApiBase(avNewParams(1), oAPIDocument, False) = True Then
                ' The returned Document gets its interface through the ApiInterface setter, while
                ' input documents are unwrapped through GetApiInterface().
                oReturnDocument = New Document()
                oReturnDocument.ApiInterface = oAPIDocument
            End If
        End Using

        Return oReturnDocument
    End Function

    ' ----------------------------------------------------------------------------------
    '  Name: DeleteDocument
    ' ----------------------------------------------------------------------------------
    Public Sub DeleteDocument(ByRef oDocument As IDocument) Implements IBatch.DeleteDocument


        ThrowErrorIfDisposed()


        Dim oDocumentAPI As Galtarix.Kacui.IOleApiBase = Nothing

        ' A Nothing argument makes the method do nothing. oDocument is ByRef but never reassigned,
        ' so the caller's variable still references the wrapper after the delete.
        If Not oDocument Is Nothing Then
            'This will throw an exception if it is not our object
            oDocumentAPI = DirectCast(oDocument, Document).GetApiInterface()

            Using (New ComDisposer(oDocumentAPI))
                Dim avNewParams(2) As Object

                avNewParams(1) = 0
                avNewParams(2) = oDocumentAPI
                ' Nothing is read back here, yet slot 1 is still filled with 0. That keeps the
                ' argument in slot 2, as in the Create methods.
                m_oImplementation.RunMethod(231, avNewParams)
            End Using
        End If

    End Sub


    ' ----------------------------------------------------------------------------------
    '  Name: ImportFile
    ' ----------------------------------------------------------------------------------
    Public Function ImportFile(ByVal strFileName As String) As IPages Implements IBatch.ImportFile

        ThrowErrorIfDisposed()


        ' Slot 1 starts at 0 and returns the imported pages. Slot 2 carries strFileName, passed on
        ' as given without any check here.
        Dim avNewParams(2) As Object

        avNewParams(1) = 0
        avNewParams(2) = strFileName
        m_oImplementation.RunMethodRef(232, avNewParams)

        Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
        Dim oReturnValue As Pages = Nothing

        ' When slot 1 doesn't convert to an API object, ImportFile returns Nothing.
        If m_oImplementation.ConvertObjectToOleApiBase(avNewParams(1), oApi, False) = True Then
            oReturnValue = New Pages()
            oReturnValue.ApiInterface = oApi
        End If

        Return oReturnValue

    End Function


    ' ----------------------------------------------------------------------------------
    '  Name: DeletePage
    ' ----------------------------------------------------------------------------------
    Public Sub DeletePage(ByRef oPage As IPage) Implements IBatch.DeletePage
        ThrowErrorIfDisposed()

        Dim oPageAPI As Galtarix.Kacui.IOleApiBase = Nothing

        ' Same shape as DeleteDocument, but Page exposes its interface through the ApiInterface
        ' property rather than GetApiInterface().
        If Not oPage Is Nothing Then
            'This will throw an exception if it is not our object
            oPageAPI = DirectCast(oPage, Page).ApiInterface


            Using (New ComDisposer(oPageAPI))
                Dim avNewParams(2) As Object

                avNewParams(1) = 0
                avNewParams(2) = oPageAPI
                m_oImplementation.RunMethod(233, avNewParams)
            End Using
        End If
    End Sub

    ' ----------------------------------------------------------------------------------
    '  Name: CreateFolder
    ' ----------------------------------------------------------------------------------
    Public Function CreateFolder() As IFolder Implements IBatch.CreateFolder
        ThrowErrorIfDisposed()

        ' Dim avNewParams(1) gives slots 0 and 1 only. The method takes no argument, so slot 1,
        ' starting at 0, serves purely as the result slot.
        Dim avNewParams(1) As Object

        avNewParams(1) = 0
        m_oImplementation.RunMethodRef(234, avNewParams)

        Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
        Dim oReturnValue As Folder = Nothing

        If m_oImplementation.ConvertObjectToOleApiBase(avNewParams(1), oApi, False) = True Then
            oReturnValue = New Folder()
            oReturnValue.ApiInterface = oApi
        End If

        Return oReturnValue
    End Function

    ' ----------------------------------------------------------------------------------
    '  Name: DeleteFolder
    ' ----------------------------------------------------------------------------------
    Public Sub DeleteFolder(ByRef oFolder As IFolder) Implements IBatch.DeleteFolder


        ThrowErrorIfDisposed()


        Dim oFolderAPI As Galtarix.Kacui.IOleApiBase = Nothing

        ' Nothing is ignored. Any IFolder other than this module's Folder fails the DirectCast
        ' with InvalidCastException before RunMethod is reached.
        If Not oFolder Is Nothing Then


            'This will throw an exception if it is not our object
            oFolderAPI = DirectCast(oFolder, Folder).ApiInterface

            Using (New ComDisposer(oFolderAPI))
                Dim avNewParams(2) As Object

                avNewParams(1) = 0
                avNewParams(2) = oFolderAPI
                m_oImplementation.RunMethod(235, avNewParams)
            End Using
        End If
    End Sub

    ' ----------------------------------------------------------------------------------
    '  Name: SetReserved01
    ' ----------------------------------------------------------------------------------
    'This method is reserved for internal use and should not be called by client applications
    Public Sub SetReserved01(ByVal nValue As Short) Implements IBatch.SetReserved01
        ThrowErrorIfDisposed()

        ' The Short is written through the indexer under key 269, and no member of this class
        ' reads that key back.
        m_oImplementation(269) = nValue
    End Sub

    ' ----------------------------------------------------------------------------------
    '  Name: CreateDocumentWithID
    ' ----------------------------------------------------------------------------------
    Public Function CreateDocumentWithID(ByVal strGUID As String, Optional ByRef oNextDocument As IDocument = Nothing) As IDocument Implements IBatch.CreateDocumentWithID
        ThrowErrorIfDisposed()


        Dim objNextDocument As Object = Nothing
        Dim oReturnDocument As Document = Nothing

        ' Same next-document handling as CreateDocument, including the DispatchWrapper around
        ' Nothing.
        If Not oNextDocument Is Nothing Then

            'This will throw an exception if it is not our object
            objNextDocument = DirectCast(oNextDocument, Document).GetApiInterface()
        Else
            objNextDocument = New DispatchWrapper(Nothing)
        End If

        Using (New ComDisposer(objNextDocument))


            ' Slots 0 to 3 are used. Slot 1 starts at 0 and returns the document, slot 2 holds the
            ' next document and slot 3 holds strGUID, so the order matches CreateDocument with the
            ' ID appended.
            Dim avNewParams(3) As Object

            avNewParams(1) = 0
            avNewParams(2) = objNextDocument
            avNewParams(3) = strGUID
            m_oImplementation.RunMethodRef(238, avNewParams)


            Dim oAPIDocument As Galtarix.Kacui.IOleApiBase = Nothing

            If m_oImplementation.ConvertObjectToOleApiBase(avNewParams(1), oAPIDocument, False) = True Then
                oReturnDocument = New Document()
                oReturnDocument.ApiInterface = oAPIDocument
            End If
        End Using

        Return oReturnDocument

    End Function

    ' ----------------------------------------------------------------------------------
    '  Name: CreateFolderWithID
    ' ----------------------------------------------------------------------------------
    Public Function CreateFolderWithID(ByVal strGUID As String) As IFolder Implements IBatch.CreateFolderWithID
        ThrowErrorIfDisposed()

        ' Slot 1 starts at 0 and returns the folder. Slot 2 carries strGUID as given, with no
        ' format check here.
        Dim avNewParams(2) As Object

        avNewParams(1) = 0
        avNewParams(2) = strGUID
        m_oImplementation.RunMethodRef(239, avNewParams)

        Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
        Dim oReturnValue As Folder = Nothing

        If m_oImplementation.ConvertObjectToOleApiBase(avNewParams(1), oApi, False) = True Then
            oReturnValue = New Folder()
            oReturnValue.ApiInterface = oApi
        End If

        Return oReturnValue
    End Function

    ' ----------------------------------------------------------------------------------
    '  Name: ImportFileWithID
    ' ----------------------------------------------------------------------------------
    Public Function ImportFileWithID(ByVal strFileName As String, ByVal strIDs As String) As IPages Implements IBatch.ImportFileWithID

        ThrowErrorIfDisposed()


        ' Slot 2 holds strFileName and slot 3 holds strIDs, both passed as given. The result comes
        ' back in slot 1, as for ImportFile.
        Dim avNewParams(3) As Object

        avNewParams(1) = 0
        avNewParams(2) = strFileName
        avNewParams(3) = strIDs
        m_oImplementation.RunMethodRef(240, avNewParams)

        Dim oReturnValue As Pages = Nothing
        Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
        If m_oImplementation.ConvertObjectToOleApiBase(avNewParams(1), oApi, False) = True Then
            oReturnValue = New Pages()
            oReturnValue.ApiInterface = oApi
        End If

        Return oReturnValue

    End Function

    ' ----------------------------------------------------------------------------------
    '  Name: SetObjectDisposable
    '
    '  Purpose: Internal use: Tells the object if it should be disposed or not
    '           This is needed for all objects that are contained by its parent
    '           object. These object may not be disposed by the .Net garbage 
    '           collector because they actual implementation is still in the 
    '           parent object.
    '           Example: The Pages object inside the Document object.
    '           When setting this property to false, the object will not be
    '           freed in its Dispose method.
    ' ----------------------------------------------------------------------------------
    Private Sub SetObjectDisposable(ByVal bDisposable As Boolean)
        ' The disposed flag is checked first, so the setting can only change while the object is
        ' live. Passing False makes the public Dispose a no-op.
        ThrowErrorIfDisposed()

        m_bDisposable = bDisposable
    End Sub

#Region " IDisposable Support "


    '''--------------------------------------------------------------------------------
    '''  Description : Dispose exception if object is disposed
    '''--------------------------------------------------------------------------------
    Private Sub ThrowErrorIfDisposed()
        ' This name is passed as the object name of the ObjectDisposedException, so its message
        ' names this class.
        Const KfxClassName As String = "Batch"

        If m_bDisposed Then
            Throw New System.ObjectDisposedException(KfxClassName)
        End If
    End Sub


    '''--------------------------------------------------------------------------------
    '''  Description : Dispose this object
    '''--------------------------------------------------------------------------------
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Both conditions must hold. A non-disposable Batch ignores Dispose entirely and keeps
        ' working, and a second Dispose is a no-op. SuppressFinalize runs only when disposal
        ' actually happens.
        If m_bDisposable AndAlso Not m_bDisposed Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub


    '''--------------------------------------------------------------------------------
    '''  Description : Implementation of Dispose pattern
    '''--------------------------------------------------------------------------------
    Private Sub Dispose(ByVal bDisposing As Boolean)
        If Not m_bDisposed Then
            ' The bDisposing branch is empty, so the implementation below is released on either
            ' path. AvailableBatch, by contrast, releases it only when bDisposing is True.
            If bDisposing Then
            End If

            If Not IsNothing(m_oImplementation) Then
                ' The empty Using block calls Dispose on the implementation as it exits, and then
                ' the reference is cleared.
                Using (m_oImplementation)
                End Using

                m_oImplementation = Nothing
            End If

            ' The flag is set inside the outer check, so only the first call through here does any
            ' work.
            m_bDisposed = True
        End If
    End Sub

#End Region


End Class
