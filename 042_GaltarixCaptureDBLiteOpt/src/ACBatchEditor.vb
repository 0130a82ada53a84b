' Edits a capture batch stored in a KDO database and counts page licenses for the batch.
' CreateElement, DeleteElement and MoveElementTo add, remove or reparent rows through indexed
' recordsets, and keep each document's PageCount in step when pages come or go. CreateElement and
' MoveElementTo join a transaction the caller already holds or else open and close their own,
' while DeleteElement always opens its own. New pages are charged against local image and
' eDocument volume counters that InitLicensing reads once. FlushLicensing reports the pending
' counts, releases the license connection and runs when the object is disposed. With Option
' Compare Text, every "=" string test below ignores case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Galtarix.Capture.SDK.Data
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects
Imports Galtarix.CaptureDataObjects.Interop
Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.ACLicClnt

Class ACBatchEditor
    Implements IDisposable

    ''' <summary>
    ''' Must be set through the KdoDatabase property before any create, delete or move call, because
    ''' those calls begin, commit and roll back transactions on it.
    ''' </summary>
    Private m_oDatabase As KdoDatabase

    ''' <summary>
    ''' Created lazily by InitLicensing and released and set to Nothing by FlushLicensing.
    ''' </summary>
    Private m_oLicenseConnection As LicClientConnection

    ''' <summary>
    ''' The Available counters stay -1 until InitLicensing fills them from the license server. The
    ''' Created counters hold pages charged locally but not yet reported, and FlushLicensing resets
    ''' them to zero.
    ''' </summary>
    Private m_nAvailableImageFilePages As Integer
    Private m_nCreatedImageFilePages As Integer
    Private m_nAvailableEDocPages As Integer
    Private m_nCreatedEDocPages As Integer
    ''' <summary>
    ''' Holds the answer to HasLicense for the eDocument page feature, read once by InitLicensing.
    ''' LicensePageReplacement checks it.
    ''' </summary>
    Private m_bHasEDocLicense As Boolean
    Private m_bLicensingInitialized As Boolean

    Private Const cm_strTempCSSNamePrefix As String = "_TempName_"

#Region "Public APIs of the Capture 7.0 DBLiteOpt Class"

    ''' <summary>
    ''' ePageTypeNull is never licensed. LicenseOnePage throws for it and for any value other than
    ''' Image or EDoc.
    ''' </summary>
    Public Enum enumPageType
        ePageTypeNull = 0
        ePageTypeImage = 1
        ePageTypeEDoc = 2
    End Enum

    Public Sub New()
        m_nAvailableImageFilePages = -1
        m_nCreatedImageFilePages = 0
        m_nAvailableEDocPages = -1
        m_nCreatedEDocPages = 0
        m_bHasEDocLicense = False

        m_bLicensingInitialized = False

        ' Seeds Rnd, which InitLicensing uses for the lock cookie it passes with the feature
        ' license request.
        Call Randomize() 'Randomize the random number generator

    End Sub

    ''' <summary>
    ''' Runs in two stages. The connection and feature request happen only while no connection
    ''' exists. The volume counts and the eDocument flag are read only once, guarded by
    ''' m_bLicensingInitialized. After FlushLicensing drops the connection, a later call opens a new
    ''' connection, but the flag is still True, so the counts are not read again.
    ''' </summary>
    Private Sub InitLicensing()

        If m_oLicenseConnection Is Nothing Then
            m_oLicenseConnection = New LicClientConnection()
            m_oLicenseConnection.InitWithName(My.Application.Info.Title)

            ' Rnd returns a value in [0, 1), so the cookie runs from 1 to about 90001 after CInt
            ' rounding.
            Dim nLockCookie As Integer = CInt(90000 * Rnd() + 1)
            m_oLicenseConnection.RequestFeatureLicense(KFS_FEATURE.FEATURE_OCR_SCAN_FOR_ROUTING, nLockCookie)
        End If

        If (m_bLicensingInitialized = False) Then
            ' Passing 0 pages asks for the current available volume without using any, so this
            ' only fills the two Available counters.
            m_nAvailableImageFilePages = m_oLicenseConnection.UseVolumeLicense(KFS_FEATURE.FEATURE_IMAGEERS_STANDARD_PAGES_LICENSED, 0, 0)
            m_nAvailableEDocPages = m_oLicenseConnection.UseVolumeLicense(KFS_FEATURE.FEATURE_IMAGEERS_PLUS_PAGES_LICENSED, 0, 0)
            m_bHasEDocLicense = m_oLicenseConnection.HasLicense(KFS_FEATURE.FEATURE_IMAGEERS_PLUS_PAGES_LICENSED)
            m_bLicensingInitialized = True
        End If

    End Sub

    Public Property KdoDatabase() As KdoDatabase
        Get
            KdoDatabase = m_oDatabase
        End Get
        Set(ByVal Value As KdoDatabase)
            m_oDatabase = Value
        End Set
    End Property

    ''' <summary>
    ''' The new row is built under the parent key given as a string, which must convert with CInt
    ''' wherever it is used as an index. If oSourceElementRS is supplied, the row is copied from it.
    ''' Otherwise a blank row is made, and a new Page is also licensed as eType. The method returns
    ''' the updated recordset, which is left on the new row.
    ''' </summary>
    Public Function CreateElement(ByRef strParentTableKeyValue As String,
                             ByRef oNewElementACDataTable As ACDataTable,
                             ByRef eType As enumPageType,
                             ByRef oSourceElementRS As KdoRecordset,
                             Optional ByVal strGUID As String = Nothing) As IKdoRecordset

        Dim bTransactionWasStarted As Boolean, oNewRS As IKdoRecordset = Nothing

        Try

            Dim strElementName As String,
                strParentTableName As String,
                strMsg As String,
                strNameValue As String,
                strProcID As String
            Dim oKfxTable As KfxTableWrapper

            ' True here means the caller already holds a transaction. It turns False only when
            ' this method begins one, and only then does this method commit or roll back.
            bTransactionWasStarted = True

            strElementName = oNewElementACDataTable.ElementName
            strParentTableName = oNewElementACDataTable.ParentTableName

            If m_oDatabase.IsInTransaction = False Then
                m_oDatabase.BeginTransaction()
                bTransactionWasStarted = False
            End If

            ' Checks which element and parent pairs are allowed. For Page, Document and Folder,
            ' the named nested parents are accepted only when copying from a source row. A parent
            ' outside the listed ones passes without error. The custom storage strings and
            ' TableRow need their exact parent table, DocumentProperty also needs a source row,
            ' and any other element name is rejected.
            If String.Compare(strElementName, "Page", StringComparison.OrdinalIgnoreCase) = 0 Then
                If String.Compare(strParentTableName, "Batch", StringComparison.OrdinalIgnoreCase) = 0 Then
                ElseIf String.Compare(strParentTableName, "BatchDocument", StringComparison.OrdinalIgnoreCase) = 0 And (oSourceElementRS Is Nothing) Then
                    strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidChild, strParentTableName)
                    Throw New InvalidOperationException(strMsg, ACDataElementErrorValue.ErrInvalidChild)
                End If
            ElseIf String.Compare(strElementName, "PageCustomStorageString", StringComparison.OrdinalIgnoreCase) = 0 Then
                If String.Compare(strParentTableName, "BatchPage", StringComparison.OrdinalIgnoreCase) = 0 Then
                Else
                    strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidChild, strParentTableName)
                    Throw New InvalidOperationException(strMsg, ACDataElementErrorValue.ErrInvalidChild)
                End If
            ElseIf String.Compare(strElementName, "Document", StringComparison.OrdinalIgnoreCase) = 0 Then
                If String.Compare(strParentTableName, "Batch", StringComparison.OrdinalIgnoreCase) = 0 Then
                ElseIf String.Compare(strParentTableName, "BatchFolder", StringComparison.OrdinalIgnoreCase) = 0 And (oSourceElementRS Is Nothing) Then
                    strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidChild, strParentTableName)
                    Throw New InvalidOperationException(strMsg, ACDataElementErrorValue.ErrInvalidChild)
                End If
            ElseIf String.Compare(strElementName, "DocumentCustomStorageString", StringComparison.OrdinalIgnoreCase) = 0 Then
                If String.Compare(strParentTableName, "BatchDocument", StringComparison.OrdinalIgnoreCase) = 0 Then
                Else
                    strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidChild, strParentTableName)
                    Throw New InvalidOperationException(strMsg, ACDataElementErrorValue.ErrInvalidChild)
                End If
            ElseIf String.Compare(strElementName, "Folder", StringComparison.OrdinalIgnoreCase) = 0 Then
                If String.Compare(strParentTableName, "Batch", StringComparison.OrdinalIgnoreCase) = 0 Then
                ElseIf String.Compare(strParentTableName, "BatchFolder", StringComparison.OrdinalIgnoreCase) = 0 And (oSourceElementRS Is Nothing) Then
                    strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidChild, strParentTableName)
                    Throw New InvalidOperationException(strMsg, ACDataElementErrorValue.ErrInvalidChild)
                End If
            ElseIf String.Compare(strElementName, "FolderCustomStorageString", StringComparison.OrdinalIgnoreCase) = 0 Then
                If String.Compare(strParentTableName, "BatchFolder", StringComparison.OrdinalIgnoreCase) = 0 Then
                Else
                    strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidChild, strParentTableName)
                    Throw New InvalidOperationException(strMsg, ACDataElementErrorValue.ErrInvalidChild)
                End If
            ElseIf String.Compare(strElementName, "TableRow", StringComparison.OrdinalIgnoreCase) = 0 Then
                If String.Compare(strParentTableName, "BatchTable", StringComparison.OrdinalIgnoreCase) = 0 Then
                Else
                    strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidChild, strParentTableName)
                    Throw New InvalidOperationException(strMsg, ACDataElementErrorValue.ErrInvalidChild)
                End If
            ElseIf String.Compare(strElementName, "DocumentProperty", StringComparison.OrdinalIgnoreCase) = 0 Then
                If String.Compare(strParentTableName, "BatchDocument", StringComparison.OrdinalIgnoreCase) = 0 And (oSourceElementRS IsNot Nothing) Then
                Else
                    strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidChild, strParentTableName)
                    Throw New InvalidOperationException(strMsg, ACDataElementErrorValue.ErrInvalidChild)
                End If
            Else
                strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidChild, strElementName)
                Throw New InvalidOperationException(strMsg, ACDataElementErrorValue.ErrInvalidChild)
            End If

            ' All later steps work through IndexedRecordset and IndexedMoveChildTo, so a table
            ' that is not indexed is rejected before any row is added.
            If oNewElementACDataTable.Indexed = False Then
                strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrRecordsetTableType, "Operation requires an indexed recordset.")
                Throw New OptimizedCustomModuleException(strMsg, ACDataElementErrorValue.ErrRecordsetTableType)
            End If

            oKfxTable = oNewElementACDataTable.KfxTable

            ' In a copy, custom storage strings and document properties reuse the positioned row:
            ' bIsCSS is True for them, so CreateRawElement calls AddNew. Other element types get
            ' no AddNew here and are filled by RuntimeCopy in CopyElementRS. In the end, storage
            ' strings copy Name and Value, document properties copy Name, ProcessID and Value, and
            ' everything else is copied whole.
            If oSourceElementRS IsNot Nothing Then
                Dim bRequiresSpecialHandling As Boolean, bIsCSS As Boolean
                If String.Compare(strElementName, "FolderCustomStorageString", StringComparison.OrdinalIgnoreCase) = 0 Or
            String.Compare(strElementName, "DocumentCustomStorageString", StringComparison.OrdinalIgnoreCase) = 0 Or
            String.Compare(strElementName, "PageCustomStorageString", StringComparison.OrdinalIgnoreCase) = 0 Then
                    bRequiresSpecialHandling = True
                    bIsCSS = True
                ElseIf String.Compare(strElementName, "DocumentProperty", StringComparison.OrdinalIgnoreCase) = 0 Then
                    bIsCSS = True
                End If
                oNewRS = CreateRawElement(oNewElementACDataTable, strParentTableKeyValue, bIsCSS)
                CopyElementRS(oSourceElementRS, oNewRS, bRequiresSpecialHandling, strParentTableKeyValue, bIsCSS)
            Else
                ' A blank element always gets a fresh row. Documents and folders get a definition
                ' ID of 0, and a GUID is stored only if the caller gave a non-empty one.
                oNewRS = CreateRawElement(oNewElementACDataTable, strParentTableKeyValue, True)

                If String.Compare(strElementName, "Document", StringComparison.OrdinalIgnoreCase) = 0 Then
                    With oNewRS
                        .FieldValue("FormDefID") = 0
                        If Not String.IsNullOrEmpty(strGUID) Then
                            .FieldValue("BatchDocGUID") = strGUID
                        End If
                    End With
                ElseIf String.Compare(strElementName, "Folder", StringComparison.OrdinalIgnoreCase) = 0 Then
                    With oNewRS
                        .FieldValue("FolderDefID") = 0
                        If Not String.IsNullOrEmpty(strGUID) Then
                            .FieldValue("FolderGUID") = strGUID
                        End If
                    End With
                ElseIf String.Compare(strElementName, "Page", StringComparison.OrdinalIgnoreCase) = 0 Then
                    If Not String.IsNullOrEmpty(strGUID) Then
                        oNewRS.FieldValue("PageGUID") = strGUID
                    End If
                End If

                If String.Compare(strElementName, "FolderCustomStorageString", StringComparison.OrdinalIgnoreCase) = 0 Or
            String.Compare(strElementName, "DocumentCustomStorageString", StringComparison.OrdinalIgnoreCase) = 0 Or
            String.Compare(strElementName, "PageCustomStorageString", StringComparison.OrdinalIgnoreCase) = 0 Then
                    ' A new storage string is placed first (order 0) under its parent and gets a
                    ' unique name in braced GUID form, such as "{…}", plus an empty value, so
                    ' blank entries never share a name.
                    With oNewRS
                        strProcID = CStr(oNewElementACDataTable.ACDataConnection.BatchID)
                        strNameValue = System.Guid.NewGuid.ToString("B")
                        .IndexedMoveChildTo(CInt(strParentTableKeyValue), 0)
                        .FieldValue("Name") = strNameValue
                        .FieldValue("Value") = ""
                    End With
                End If

                ' Only pages created from scratch are charged. Copied pages skip LicenseOnePage,
                ' so a copy never uses up volume.
                If strElementName = "Page" Then
                    ' May throw LicensingException before Update runs. The handler below then
                    ' cancels the pending row.
                    LicenseOnePage(eType)
                End If
            End If

            oNewRS.Update()

            If bTransactionWasStarted = False Then
                m_oDatabase.CommitTransaction()
            End If

            Return oNewRS

        Catch ex As Exception

            ' Drops the pending AddNew or edit so nothing half-built is saved, and rolls back only
            ' a transaction this call began, leaving the caller's transaction for the caller to
            ' end.
            If oNewRS Is Nothing = False Then oNewRS.CancelUpdate()
            If m_oDatabase.IsInTransaction And bTransactionWasStarted = False Then
                m_oDatabase.RollbackTransaction()
            End If
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Deletes the row the table's recordset is on, together with its dependent rows. It returns
    ''' False without touching the database when the recordset is at EOF. It always starts its own
    ''' transaction, so calling it while a transaction is already open depends on how KdoDatabase
    ''' handles nesting.
    ''' </summary>
    Public Function DeleteElement(ByRef oACDataTable As ACDataTable) As Boolean
        Dim bIsFolder As Boolean
        Try
            Dim bDidDelete As Boolean
            bDidDelete = False
            If oACDataTable.KdoRecordset.EOF = False Then
                Dim bIsDocument As Boolean, bIsPage As Boolean

                bIsDocument = False
                bIsPage = False

                m_oDatabase.BeginTransaction()

                Dim strParentName As String
                Dim nSelfID As Integer, nParentID As Integer
                Dim strMsg As String
                strParentName = oACDataTable.KdoRecordset.Table

                ' Only documents, pages and folders get cascading work. The three custom storage
                ' tables and BatchTableRow fall through to the plain Delete below. Any other table
                ' is refused as a structure change, named by its external name or, when that is
                ' empty, by its internal name.
                If (strParentName = "BatchDocument") Then
                    'Flag this as being a document deletion
                    bIsDocument = True
                ElseIf (strParentName = "BatchPage") Then
                    'Flag this as being a page deletion
                    bIsPage = True
                ElseIf (strParentName = "BatchFolder") Then
                    'Flag this as being a folder deletion
                    bIsFolder = True
                ElseIf (strParentName = "FolderCustomStringStorage" Or
                    strParentName = "DocumentCustomStringStorage" Or
                    strParentName = "PageCustomStringStorage" Or
                    strParentName = "BatchTableRow") Then

                    'we do not (and probably never will) have an SDK 
                    'method to delete one CSS row...
                Else
                    Dim strObjName As String
                    strObjName = oACDataTable.KfxTable.ExternalName
                    If (Len(strObjName) = 0) Then
                        strObjName = oACDataTable.KfxTable.Name
                    End If
                    strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrNotAllowStructureUpdates, strObjName)
                    Throw New InvalidOperationException(strMsg, ACDataElementErrorValue.ErrNotAllowStructureUpdates)
                End If

                ' The element type was chosen from the recordset's table name, so a data table
                ' whose definition names another table is refused before anything is deleted.
                If oACDataTable.KfxTable.Name <> oACDataTable.KdoRecordset.Table Then
                    strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrTableMismatch, oACDataTable.KfxTable.Name & ", " & oACDataTable.KdoRecordset.Table)
                    Throw New InvalidArgumentException(strMsg, ACDataElementErrorValue.ErrTableMismatch)
                End If

                'First handle any special heavy-handed delete stuff
                If bIsFolder Then
                    nSelfID = oACDataTable.KdoRecordset.FieldValue("FolderID")
                    DeleteFolder(oACDataTable.ACDataConnection, oACDataTable.IndexedRecordset, nSelfID)
                ElseIf bIsDocument Then
                    Dim oTempAcdt As ACDataTable, oTempRS As IKdoRecordset
                    oTempAcdt = oACDataTable
                    ' Clears the document's pages first so that no page rows are left without a
                    ' parent. The document row itself is removed by the Delete below.
                    nParentID = GetValueForIndexing(oTempAcdt.RetrieveFieldValue("DocID", oACDataTable.KdoRecordset.Bookmark))
                    'Delete the pages...
                    oTempRS = GetIndexedRecordset(oACDataTable.ACDataConnection, "Page")
                    oTempRS.IndexedDeleteChildren(nParentID)
                ElseIf bIsPage Then
                    ' Lowers the owning document's PageCount by one before the page is removed. If
                    ' the page has no DocID, GetValueForIndexing gives -1, and UpdatePageCount
                    ' then does nothing.
                    UpdatePageCount(oACDataTable.ACDataConnection,
                                GetValueForIndexing(oACDataTable.RetrieveFieldValue("DocID",
                                                                oACDataTable.KdoRecordset.Bookmark)),
                                -1) '-1 since we are going to delete and remove one page..
                End If
                ' Update is called right after Delete so that the removal is written inside the
                ' same transaction that is then committed.
                oACDataTable.KdoRecordset.Delete()
                oACDataTable.KdoRecordset.Update()
                m_oDatabase.CommitTransaction()
                bDidDelete = True
            End If
            Return bDidDelete

        Catch ex As Exception

            ' Any failure rolls back whatever transaction is open, including the cascade deletions
            ' already done, and then rethrows.
            If m_oDatabase.IsInTransaction Then
                m_oDatabase.RollbackTransaction()
            End If
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Moves the current row to nDestOrderNumber under nDestParentID through IndexedMoveChildTo. It
    ''' uses the same join-or-own transaction rule as CreateElement.
    ''' </summary>
    Public Sub MoveElementTo(ByRef oSrcAcDataTable As ACDataTable, nDestParentID As Integer, nDestOrderNumber As Integer)
        Dim bWasTransactionStarted As Boolean
        Try
            Dim nOrgParentID As Integer, nID As Integer
            Dim strElementName As String
            Dim oRS As IKdoRecordset
            bWasTransactionStarted = True

            If Not m_oDatabase.IsInTransaction Then
                m_oDatabase.BeginTransaction()
                bWasTransactionStarted = False
            End If

            strElementName = oSrcAcDataTable.KfxTable.Name
            ' The parent ID is read before the move, because the move overwrites it. An empty
            ' value becomes -1.
            nOrgParentID = GetValueForIndexing(oSrcAcDataTable.RetrieveFieldValue(oSrcAcDataTable.IndexedParentColumnName, oSrcAcDataTable.KdoRecordset.Bookmark))
            nID = GetValueForIndexing(oSrcAcDataTable.RetrieveFieldValue(oSrcAcDataTable.RetrievePrimaryKeyField.Name, oSrcAcDataTable.KdoRecordset.Bookmark))

            oRS = oSrcAcDataTable.KdoRecordset
            Call oRS.IndexedMoveChildTo(nDestParentID, nDestOrderNumber)
            oRS.Update()

            ' A page moved to another document changes two counts. For example, moving from
            ' document 3 to document 5 lowers document 3 by 1 and raises document 5 by 1.
            ' Reordering inside the same document leaves both counts as they are.
            If strElementName = "BatchPage" Then
                If nOrgParentID <> nDestParentID Then
                    UpdatePageCount(oSrcAcDataTable.ACDataConnection, nOrgParentID, -1)
                    UpdatePageCount(oSrcAcDataTable.ACDataConnection, nDestParentID, 1)
                End If
            End If
            If bWasTransactionStarted = False Then
                m_oDatabase.CommitTransaction()
            End If
        Catch ex As Exception

            If m_oDatabase.IsInTransaction And Not bWasTransactionStarted Then
                m_oDatabase.RollbackTransaction()
            End If
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Call this after page creation so that locally counted pages reach the license server. It
    ''' does nothing when no connection was ever opened, and it ends by releasing the routing
    ''' feature and disposing of the connection.
    ''' </summary>
    Public Sub FlushLicensing()

        Dim nBefore As Integer, nAfter As Integer

        If (m_oLicenseConnection IsNot Nothing) Then

            If (m_nCreatedEDocPages > 0) Then

                ' Reports the pending eDocument pages with rollover. The call's return value
                ' becomes the new eDocument availability. When the reported after-value nAfter is
                ' zero or more, it replaces the image page availability.
                m_nAvailableEDocPages = m_oLicenseConnection.UseVolumeLicenseWithRollover(
                    KFS_FEATURE.FEATURE_IMAGEERS_PLUS_PAGES_LICENSED,
                    m_nCreatedEDocPages,
                    nBefore,
                    nAfter,
                    0)
                If nAfter >= 0 Then
                    m_nAvailableImageFilePages = nAfter
                End If

                m_nCreatedEDocPages = 0
            End If

            If (m_nCreatedImageFilePages > 0) Then

                ' Uses up the pending image pages, and the returned value becomes the new image
                ' availability.
                m_nAvailableImageFilePages = m_oLicenseConnection.UseVolumeLicense(
                    KFS_FEATURE.FEATURE_IMAGEERS_STANDARD_PAGES_LICENSED,
                    m_nCreatedImageFilePages,
                    0)
                m_nCreatedImageFilePages = 0
            End If

            m_oLicenseConnection.ReleaseFeatureLicense(KFS_FEATURE.FEATURE_OCR_SCAN_FOR_ROUTING)
            m_oLicenseConnection.ClientDispose()

            m_oLicenseConnection = Nothing
        End If

    End Sub

#End Region

#Region "Helper Functions"


    'Encapsulated method for creating a KdoRecordset and positioning it properly 
    '  for a later "AddNew()" call (because out of the box, KDO doesn't 
    '  necessarily move to the EOF along an id at the same time an object is 
    '  created.  That move is delayed until the AddNew() method).
    Private Function CreateRawElement(ByRef oNewElementACDataTable As ACDataTable, ByRef strParentTableKeyValue As String,
                                      ByRef bCreateNewRow As Boolean) As IKdoRecordset
        Dim oNewRS As IKdoRecordset

        ' The table's own indexed recordset is used, except for BatchTableRow, where the child
        ' recordset under the parent row is opened. A parent key that is not numeric makes CInt
        ' throw here.
        oNewRS = oNewElementACDataTable.IndexedRecordset


        If oNewElementACDataTable.KfxTable.Name = "BatchTableRow" Then
            oNewRS = oNewRS.IndexedOpenChildRecordset(CInt(strParentTableKeyValue))
        End If

        ' Test if we add a new record or - if CssRecord is used - if we just reuse a part of this record

        If bCreateNewRow Then
            oNewRS.AddNew()
        End If

        Return oNewRS
    End Function


    ''' <summary>
    ''' Turns a DBNull field into nDefaultValue. Any other value goes through the Integer return
    ''' conversion, which Option Strict Off allows without a cast.
    ''' </summary>
    Private Function GetFieldValue(ByRef strFieldName As String, ByRef oRecordset As KdoRecordset, ByRef nDefaultValue As Integer) As Integer


        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++ This function checks if a field in a (current) record  ++
        '++ holds a value or - alternatively - a DBNull            ++
        '++                                                        ++
        '++ Par.   :   strFieldName    Name of field               ++
        '++            oRecordset      Recordset                   ++
        '++            nDefaultValue   Value that shall be taken   ++
        '++                            if the field is empty       ++
        '++                                                        ++
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim var As Object

        var = oRecordset.FieldValue(strFieldName)

        If IsDBNull(var) = True Then
            ' Set var to the default values
            var = nDefaultValue
        End If

        GetFieldValue = var

    End Function

    ''' <summary>
    ''' Builds a temporary ACDataTable for an element name through the connection's translator and
    ''' returns its indexed recordset for the current batch. ParentTableName is set to the map's
    ''' indexed parent column name.
    ''' </summary>
    Private Function GetIndexedRecordset(ByRef oACDataConnection As ACDataConnection, ByRef strElement As String) As IKdoRecordset

        Dim oMap As ElementToTableMap, strCollection As String, strIndexField As String
        Dim oTempDT As ACDataTable

        oMap = oACDataConnection.Translator.RetrieveTableMap(strElement)
        strIndexField = oMap.IndexedParentColumn("").Name
        strCollection = oMap.KfxTable.ExtCollectionName

        oTempDT = New ACDataTable
        Call oTempDT.Init(strCollection, False, True, oACDataConnection, oMap.KfxTable, True)

        'OK, setup the two properties we will need...
        oTempDT.BatchID = CStr(oACDataConnection.BatchID)
        oTempDT.ParentTableName = strIndexField

        GetIndexedRecordset = oTempDT.IndexedRecordset

    End Function

    ''' <summary>
    ''' Opens the document by its ID, adds nDelta to PageCount and saves it. IDs below 1, including
    ''' the -1 that GetValueForIndexing returns for an empty value, leave every count unchanged.
    ''' </summary>
    Friend Sub UpdatePageCount(ByRef oACDataConnection As ACDataConnection, ByRef nDocID As Integer, ByRef nDelta As Integer)

        If nDocID < 1 Then Exit Sub

        Dim oDTM As ElementToTableMap, oAcDt As ACDataTable, oRS As KdoRecordset

        oDTM = oACDataConnection.Translator.RetrieveTableMap("Document")

        oAcDt = New ACDataTable
        Call oAcDt.Init("Documents", False, True, oACDataConnection, oDTM.KfxTable, True)

        'Set the properties we need for the RS to obtain...
        oAcDt.BatchID = CStr(oACDataConnection.BatchID)
        oAcDt.ParentTableName = "BatchFolder"

        oRS = oAcDt.IndexedRecordset.IndexedOpenIDRecordset(nDocID)
        ' The KcRecordset wrapper is used only so that the Using block disposes of the opened
        ' recordset after the update.
        Using oWrap As New CaptureDataObjects.KcRecordset(oRS)
            Dim nPageCount As Integer
            nPageCount = oRS.FieldValue("PageCount")
            nPageCount = nPageCount + nDelta
            oRS.FieldValue("PageCount") = nPageCount
            oRS.Update()
        End Using
    End Sub

    ''' <summary>
    ''' Maps an empty field value to -1 so that callers can test for no parent. A value that is not
    ''' numeric makes CInt throw.
    ''' </summary>
    Private Function GetValueForIndexing(ByRef strValue As String) As Integer

        If Len(strValue) = 0 Then
            GetValueForIndexing = -1
        Else
            GetValueForIndexing = CInt(strValue)
        End If
    End Function

    ''' <summary>
    ''' Deletes everything under nFolderID, depth first. Subfolders are emptied recursively, then
    ''' each document's pages are deleted, then the folder's documents, and last the subfolder rows
    ''' themselves. The folder's own row is left for the caller to delete.
    ''' </summary>
    Private Sub DeleteFolder(ByRef oACDataConnection As ACDataConnection, ByRef oFoldersIndexedRs As IKdoRecordset, ByRef nFolderID As Integer)

        'NOTE: This routine has to be recursive :-(

        Dim nSubFolderID As Integer, nDocParentFieldVal As Integer, oDocsIndexedRS As IKdoRecordset
        Dim oSubFolderRs As KdoRecordset, oDocsRMRS As KdoRecordset

        oSubFolderRs = oFoldersIndexedRs.IndexedOpenChildRecordset(nFolderID)

        'First handle any child folders...
        Using oWrap As New CaptureDataObjects.KcRecordset(oSubFolderRs)
            While oSubFolderRs.EOF = False
                nSubFolderID = oSubFolderRs.FieldValue("FolderID")

                ' The recursive call empties a subfolder but does not remove its row. That row is
                ' removed by the IndexedDeleteChildren call at the end of this call.
                DeleteFolder(oACDataConnection, oFoldersIndexedRs, nSubFolderID)
                oSubFolderRs.MoveNext()
            End While
        End Using

        'Then handle any documents..
        oDocsIndexedRS = GetIndexedRecordset(oACDataConnection, "Documents")
        oDocsRMRS = oDocsIndexedRS.IndexedOpenChildRecordset(nFolderID)

        Using oWrap As New CaptureDataObjects.KcRecordset(oDocsRMRS)
            While oDocsRMRS.EOF = False
                'Ok, we are in the document set for this folder. Delete all pages for this doc.
                nDocParentFieldVal = oDocsRMRS.FieldValue("DocID")

                GetIndexedRecordset(oACDataConnection, "Pages").IndexedDeleteChildren(nDocParentFieldVal)

                oDocsRMRS.MoveNext()
            End While
        End Using

        'Never forget the parent table!
        oDocsIndexedRS.IndexedDeleteChildren(nFolderID)

        ' The rows of this folder's subfolders are deleted only after their contents are gone, so
        ' no children are left pointing at a missing parent.
        oFoldersIndexedRs.IndexedDeleteChildren(nFolderID)

    End Sub

    ''' <summary>
    ''' Charges one page against the local counters. Pages beyond the eDocument volume spill over
    ''' into image pages. For example, with 10 eDocument pages available and 10 already used, an
    ''' eleventh is counted as one image page, and the eDocument count stays at 10. If image
    ''' availability is then 5 with 5 used, 5 &gt;= 6 fails and a LicensingException is thrown.
    ''' </summary>
    Private Sub LicenseOnePage(ByRef eType As enumPageType)

        ' Makes sure the Available counters hold server values and not the -1 set by the
        ' constructor before any comparison is made.
        InitLicensing()

        Dim nImageFileCount As Integer
        Dim nImageEDocCount As Integer

        nImageFileCount = 0
        nImageEDocCount = 0

        Select Case eType
            Case enumPageType.ePageTypeImage
                nImageFileCount = 1
            Case enumPageType.ePageTypeEDoc
                nImageEDocCount = 1
            Case Else
                Dim strMsg As String
                strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrRecordsetTableType, "Unknown page type (" & CStr(eType) & ")")
                Throw New OptimizedCustomModuleException(strMsg, ACDataElementErrorValue.ErrRecordsetTableType)
        End Select

        If nImageEDocCount > 0 Then
            m_nCreatedEDocPages = m_nCreatedEDocPages + nImageEDocCount
            If m_nCreatedEDocPages > m_nAvailableEDocPages Then
                nImageFileCount = nImageFileCount + (m_nCreatedEDocPages - m_nAvailableEDocPages)
                m_nCreatedEDocPages = m_nAvailableEDocPages
            End If
        End If

        If nImageFileCount > 0 Then
            If m_nAvailableImageFilePages >= m_nCreatedImageFilePages + nImageFileCount Then
                m_nCreatedImageFilePages = m_nCreatedImageFilePages + nImageFileCount
            Else
                Dim strMsg As String
                strMsg = Utility.GetErrorMessage(ACDataElementErrorValue.ErrRecordsetTableType, "")
                Throw New LicensingException(strMsg, ACDataElementErrorValue.ErrNoVolume)
            End If
        End If

    End Sub

    '
    '  For Page Replacement, we have to make an odd assignment of licensing.  For all
    '    pages with a scanned image, we license it as such.  For all other pages
    '    (but not EMPTY PAGES), we license a Standard image (since VRS would have to
    '     convert the APF to an image when it copies the APF data because of Page
    '     Replacement.  For EMPTY PAGES, we never license a page (that's why
    '     the default eNewType if AddScannedImage() equals enumPageType.ePageTypeImage -
    '     i.e., the SDK is assuming a regular page unless eNewType is EMPTY PAGE.
    '
    Public Sub LicensePageReplacement(ByRef eOldType As enumPageType, ByRef eNewType As enumPageType)
        ' Charges only when an eDocument page is replaced by an image page and an eDocument
        ' license exists, and then it charges one image page. Every other pair of types costs
        ' nothing.
        Call InitLicensing()
        If eOldType = enumPageType.ePageTypeEDoc And eNewType = enumPageType.ePageTypeImage Then
            If m_bHasEDocLicense Then
                Call LicenseOnePage(enumPageType.ePageTypeImage)
            End If
        End If
    End Sub

    Private Function GetExpectedResponse(ByRef nChallenge As Integer, ByRef nLicenseID As Integer) As Integer
        Dim nTemp As Integer

        nTemp = nChallenge + nLicenseID
        GetExpectedResponse = CInt(Fix(((nTemp * (nTemp Mod 41)) - (nTemp Mod 931)) / ((nTemp Mod 97) * (nTemp Mod 7) + 1)))
    End Function

    ''' <summary>
    ''' When bRequiresSpecialHandling is False, the whole source row is copied and the cursor is
    ''' stepped back onto the copied row. Otherwise bIsCSS chooses between copying Name and Value,
    ''' and copying Name, ProcessID and Value.
    ''' </summary>
    Private Sub CopyElementRS(oSourceRS As KdoRecordset, oDestRS As IKdoRecordset,
                          bIsCSS As Boolean, strParentTableKeyValue As String,
                          bRequiresSpecialHandling As Boolean)
        If Not bRequiresSpecialHandling Then
            ' Copy data record
            oDestRS.RuntimeCopy(oSourceRS)
            ' Move the record pointer back to the previous record
            oDestRS.MovePrevious()
        Else
            If bIsCSS Then
                CreateCSS(oSourceRS, oDestRS, strParentTableKeyValue)
            Else
                CreateDocProp(oSourceRS, oDestRS, strParentTableKeyValue)
            End If ' bIsCSS
        End If

    End Sub

    ''' <summary>
    ''' Places the destination row first (order 0) under the parent, then copies the source's name
    ''' and value as strings.
    ''' </summary>
    Private Sub CreateCSS(oSourceRS As IKdoRecordset, oDestRS As IKdoRecordset, strParentTableKeyValue As String)

        oDestRS.IndexedMoveChildTo(CInt(strParentTableKeyValue), 0)
        oDestRS.FieldValue("Name") = oSourceRS.FieldValueString("Name")
        oDestRS.FieldValue("Value") = oSourceRS.FieldValueString("Value")

    End Sub

    ''' <summary>
    ''' Same as CreateCSS, but it also carries the ProcessID field of the document property.
    ''' </summary>
    Private Sub CreateDocProp(oSourceRS As IKdoRecordset, oDestRS As IKdoRecordset, strParentTableKeyValue As String)

        oDestRS.IndexedMoveChildTo(CInt(strParentTableKeyValue), 0)
        oDestRS.FieldValue("Name") = oSourceRS.FieldValueString("Name")
        oDestRS.FieldValue("ProcessID") = oSourceRS.FieldValueString("ProcessID")
        oDestRS.FieldValue("Value") = oSourceRS.FieldValueString("Value")

    End Sub

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                FlushLicensing()
            End If

        End If
        Me.disposedValue = True
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
