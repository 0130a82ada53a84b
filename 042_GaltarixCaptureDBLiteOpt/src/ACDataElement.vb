' Wraps one row of a batch data tree (or a collection node, or the root) and exposes it through
' SDK.Data.IACDataElement. It reads and writes attribute values, finds and creates child elements,
' deletes, reorders and bulk-updates document data, and moves pages, documents and folders between
' batches. Each element shares an ACDataTable with its sibling rows and holds its own bookmark
' into that table's recordset; its ExtractionKeyValue is the key used to load its children, so
' every child lookup descends from the parent's key. Structural changes go through the
' connection's ACBatchEditor, are then echoed to the ReportingEditSession when one exists, and
' finally flag the element so IsNotInColl returns True. Cross-batch moves copy files with a
' BatchDataFileCopier and copy rows inside a transaction that the code opens only when none is
' open; on failure they undo both. Option Compare Text makes every string = and Select Case here
' case-insensitive, while String.Equals calls stay ordinal.
Option Compare Text

Imports System.Collections.Generic
Imports Galtarix

Public Class ACDataElement
    Implements SDK.Data.IACDataElement

#Region "Private members"
    ''' <summary>
    ''' Set after a move, re-parent or delete. IsNotInColl combines it with m_bDeleted so that the
    ''' move rollback paths can tell whether the source element still sits in its collection.
    ''' </summary>
    Private m_bNotInColl As Boolean
    ''' <summary>
    ''' Once True, every reading, attribute and structural entry point throws ErrElementDeleted.
    ''' Delete sets it even when DeleteElement reports that nothing was removed.
    ''' </summary>
    Private m_bDeleted As Boolean
    ''' <summary>
    ''' Cached from the shared table's KfxTable at initialisation. It drives every per-table branch:
    ''' the UTC attributes, reporting, move rules and macro expansion.
    ''' </summary>
    Private m_eTableName As CustomTableName
    ''' <summary>
    ''' Shared state: CreateACDataElements hands the same child ACDataTable to every element it
    ''' builds, so its KdoRecordset and current bookmark are common to all siblings. Delete and the
    ''' move methods therefore reposition that recordset on their own bookmark before the batch
    ''' editor acts.
    ''' </summary>
    Private m_oACDataTable As ACDataTable
    ''' <summary>
    ''' This element's row in the shared recordset. It wraps Nothing for collection nodes built
    ''' without a bookmark, and it is never set for the root.
    ''' </summary>
    Private m_oKdoBookMark As KfxBookmarkWrapper
    ''' <summary>
    ''' Key handed down when opening or querying children: the primary key value of this row, or the
    ''' parent's key for collection nodes under a record. It stays empty when the table has no child
    ''' tables.
    ''' </summary>
    Private m_strExtractionKeyValue As String
#End Region
#Region "Untility"
    ''' <summary>
    ''' Only clears the flags. The element has no table until InitRootNode or InitSubNode is called,
    ''' and every member that touches m_oACDataTable needs one of them first.
    ''' </summary>
    Friend Sub New()
        m_bNotInColl = False
        m_bDeleted = False
        m_strExtractionKeyValue = ""
    End Sub
    ''' <summary>
    ''' Builds the root: the translator resolves the root table by name, and a fresh ACDataTable is
    ''' initialised with the read-only and structural-update switches and marked as root. No
    ''' bookmark is set, so root reads go through RootAttributeValue and the setter refuses root
    ''' updates.
    ''' </summary>
    Friend Sub InitRootNode(ByRef strRootName As String, ByRef bReadOnly As Boolean, ByRef bAllowStructuralUpdates As Boolean, ByRef oACDataConnection As ACDataConnection)
        Dim oKfxTable As KfxTableWrapper = oACDataConnection.Translator.RetrieveKfxTable(strRootName)
        m_oACDataTable = New ACDataTable
        m_oACDataTable.Init(strRootName, bReadOnly, bAllowStructuralUpdates, oACDataConnection, oKfxTable, False)
        m_oACDataTable.SetAsRoot()
        m_eTableName = m_oACDataTable.KfxTable.TableNameEnum
    End Sub
    ''' <summary>
    ''' Attaches a row or collection node to an existing, usually shared, ACDataTable. A Nothing
    ''' bookmark is still wrapped, so KdoBookMark returns Nothing for such nodes instead of failing.
    ''' </summary>
    Friend Sub InitSubNode(ByRef oACDataTable As ACDataTable, Optional ByVal oKdoBookMark As Galtarix.IKdoLib.KdoBookmark = Nothing)
        m_oACDataTable = oACDataTable
        m_oKdoBookMark = New KfxBookmarkWrapper(oKdoBookMark)
        m_eTableName = m_oACDataTable.KfxTable.TableNameEnum
    End Sub
    Friend Sub SetNotInColl()
        m_bNotInColl = True
    End Sub
    ''' <summary>
    ''' Uses a non-short-circuit Or of the two flags. The result is True after any move, re-parent
    ''' or delete.
    ''' </summary>
    Friend Function IsNotInColl() As Boolean
        Return m_bNotInColl Or m_bDeleted
    End Function

    ''' <summary>
    ''' Names that exist only as derived UTC views of another column: CreationDateTimeUTC on Batch,
    ''' and StartDateTimeUTC or EndDateTimeUTC on BatchStatistics. Any other table, or any other
    ''' name, yields False. Matching ignores case.
    ''' </summary>
    Private Function AttributeExistsExt(ByVal strAttributeName As String) As Boolean
        Dim attrExists As Boolean = False
        Select Case m_eTableName
            Case CustomTableName.Batch
                attrExists = String.Compare(strAttributeName, "CreationDateTimeUTC", True) = 0
            Case CustomTableName.BatchStatistics
                attrExists = String.Compare(strAttributeName, "StartDateTimeUTC", True) = 0 OrElse _
                    String.Compare(strAttributeName, "EndDateTimeUTC", True) = 0
        End Select
        Return attrExists
    End Function

    ''' <summary>
    ''' Strips a trailing "UTC", matched ignoring case:
    ''' "StartDateTimeUTC" gives "StartDateTime".
    ''' </summary>
    Private Function GetOriginalAttributeName(ByVal strAttributeName As String) As String
        If strAttributeName.EndsWith("UTC", StringComparison.OrdinalIgnoreCase) Then
            Return strAttributeName.Substring(0, strAttributeName.Length - 3)
        Else
            Return strAttributeName
        End If
    End Function

    ''' <summary>
    ''' Shifts the Batch creation time by the row's CreationTimeZone value, read as minutes through
    ''' the default property. For example, 10:00 with CreationTimeZone 120 gives 12:00, and -60
    ''' would give 09:00.
    ''' </summary>
    Private Function CalcCreationDate(ByVal creationDate As Date) As Date
        Dim creationTimeZone As Integer = CType(Me("CreationTimeZone"), Integer)
        Return creationDate.AddMinutes(creationTimeZone)
    End Function

    ''' <summary>
    ''' Converts a database time to this machine's local time. With no database, or a
    ''' mono-time-zone architecture, dt is returned unchanged. The local offset used is the one
    ''' in effect at dt, not now.
    ''' </summary>
    Private Function CalcDateTimeWithTimeZone(dt As Date) As Date
        Dim conn As ACDataConnection = m_oACDataTable.ACDataConnection
        ' Example: with DbTimeOffset 60, a stored 10:00 becomes 09:00 UTC; if the local offset at
        ' that instant is +120, the returned value is 11:00.
        If conn.KdoDatabase Is Nothing OrElse conn.KdoDatabase.Dbms.GetDataArchitecture() = Galtarix.IKdoLib.KfxDbmsType.kdaMonoTimeZone Then
            Return dt
        End If
        ' Convert from DB TimeZone to UTC time zone.
        Dim dtUtc As Date = dt.AddMinutes(-conn.DbTimeOffset)
        ' convert from UTC time zone to local time zone
        Return dtUtc.AddMinutes(TimeZoneInfo.Local.GetUtcOffset(Date.SpecifyKind(dtUtc, DateTimeKind.Utc)).TotalMinutes)
    End Function

#End Region

#Region "ACDataElement Functionality"

#Region "Reading Functionality"
    ''' <summary>
    ''' Refuses deleted elements first. It then checks the table's own attributes, falling back to
    ''' the derived UTC names, so CreationDateTimeUTC counts as existing on a Batch element.
    ''' </summary>
    Public Function AttributeExists(ByVal strAttributeName As String) As Boolean Implements SDK.Data.IACDataElement.AttributeExists
        If m_bDeleted Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrElementDeleted, "")
            Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrElementDeleted)
        End If
        Dim attrExists As Boolean = m_oACDataTable.AttributeExists(strAttributeName)
        If attrExists Then
            Return True
        Else
            Return AttributeExistsExt(strAttributeName)
        End If
    End Function

    Public ReadOnly Property AttributeNames() As ArrayList Implements SDK.Data.IACDataElement.AttributeNames
        Get
            If m_bDeleted Then
                Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrElementDeleted, "")
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrElementDeleted)
            End If
            Return m_oACDataTable.RetrieveAttributeNames
        End Get
    End Property

    ''' <summary>
    ''' Reads go through validation, then either the root path or the row path. The row path
    ''' applies, in order: the custom routine, the stored value, key-to-value translation, type
    ''' formatting and macro expansion.
    ''' </summary>
    Default Public Property AttributeValue(ByVal strAttributeName As String) As String Implements SDK.Data.IACDataElement.AttributeValue
        Get
            ' A derived UTC name is rewritten to its stored column (EndDateTimeUTC becomes
            ' EndDateTime) and flagged. The stored column is then validated and read normally, and
            ' only the final formatting step differs.
            Dim isCreationDateUTCRequested As Boolean = False
            Dim origAttrName As String = strAttributeName
            If AttributeExistsExt(strAttributeName) Then
                strAttributeName = GetOriginalAttributeName(strAttributeName)
                isCreationDateUTCRequested = True
            End If

            Dim oKfxField As KfxFieldWrapper = ValidateAttributeAccessConditions(strAttributeName)
            ' A root element has no row, so its values come from schema defaults or the database
            ' version table.
            If m_oACDataTable.IsRoot() Then
                Return RootAttributeValue(oKfxField)
            Else
                Dim bIsContinue As Boolean
                Dim strValue As String = String.Empty
                bIsContinue = True
                ' Custom filter and Blob fields go to RetrievalRoutine first. When it returns
                ' False, the value it filled is returned as is, with no translation, formatting or
                ' macro expansion. When it returns True, its output is overwritten by the stored
                ' value below.
                If oKfxField.CustomFilterRoutine = True OrElse oKfxField.DataType = KfxDataTypeEnum.Blob Then
                    bIsContinue = m_oACDataTable.ACDataConnection.CustomRoutines.RetrievalRoutine(Me, oKfxField.FieldNameEnum, strValue)
                End If
                If bIsContinue Then
                    strValue = m_oACDataTable.RetrieveFieldValue(oKfxField.Name, m_oKdoBookMark)
                    ' A translate table turns the stored key into its display value through the
                    ' translator, before any type formatting is applied.
                    Dim strTransTable As String = oKfxField.TranslateTable
                    If strTransTable <> "" Then
                        strValue = m_oACDataTable.ACDataConnection.Translator.TranslateKeyToValue(Me, strTransTable, strValue)
                    End If
                    ' Boolean and Signature values stored as True/False text in any case become 1
                    ' or 0. Any other text, such as an existing 1, passes through unchanged.
                    If oKfxField.DataType = KfxDataTypeEnum.Boolean Or oKfxField.DataType = KfxDataTypeEnum.Signature Then
                        If String.Compare(strValue, "True", StringComparison.OrdinalIgnoreCase) = 0 Then
                            strValue = "1"
                        ElseIf String.Compare(strValue, "False", StringComparison.OrdinalIgnoreCase) = 0 Then
                            strValue = "0"
                        End If
                    ElseIf (oKfxField.DataType = KfxDataTypeEnum.DateTime) OrElse (oKfxField.DataType = KfxDataTypeEnum.TimeStamp) Then
                        ' Empty date text stays empty. Otherwise the value is reformatted as
                        ' yyyy-MM-dd HH:mm:ss. For a derived UTC name, the raw Date object is read
                        ' again and rendered ISO-style with milliseconds and a Z suffix, replacing
                        ' that text.
                        If Len(strValue) > 0 Then
                            Dim datetimeValue As Date = CType(strValue, Date)
                            ' Even if DAL departs off from the DB local time, result is same 'cause both were converted from db's timezone to AC's local timezone.
                            strValue = datetimeValue.ToString("yyyy-MM-dd HH:mm:ss")
                            If isCreationDateUTCRequested Then
                                datetimeValue = CType(m_oACDataTable.RetrieveFieldValueObject(oKfxField.Name, m_oKdoBookMark), Date)
                                ' Batch creation time is shifted by CreationTimeZone. The
                                ' BatchStatistics start and end times go through the
                                ' database-time-zone conversion and then ToUniversalTime. The =
                                ' comparison ignores case under Option Compare Text.
                                If (m_eTableName = CustomTableName.Batch AndAlso origAttrName = "CreationDateTimeUTC") Then
                                    datetimeValue = CalcCreationDate(datetimeValue)
                                    strValue = datetimeValue.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss'.'fff'Z'")
                                Else
                                    ' make sure to convert the date time value respecting the db timezone
                                    datetimeValue = CalcDateTimeWithTimeZone(datetimeValue)
                                    strValue = datetimeValue.ToUniversalTime().ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss'.'fff'Z'")
                                End If
                            End If
                        End If
                    End If
                    ' Runs last, on the already formatted and translated value. It only acts on
                    ' BatchField Value and MarkedValue that contain a known placeholder.
                    TranslateMacro(oKfxField, strValue)
                End If
                Return strValue
            End If
        End Get
        Set(ByVal Value As String)
            Dim strErrmes As String
            ' These three GUID attributes are refused before the attribute is even validated. They
            ' therefore fail with ErrViolateReadOnly even on tables that are otherwise writable.
            If strAttributeName.Equals("FolderGUID") Or strAttributeName.Equals("PageGUID") Or strAttributeName.Equals("BatchDocGUID") Then
                strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrViolateReadOnly, GetElementAndAttribute(strAttributeName))
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrViolateReadOnly)
            End If
            ' Refusals are checked in this order: deleted element, collection node or unknown
            ' attribute, then root element, then read-only table, then preserved primary key.
            Dim oKfxField As KfxFieldWrapper = ValidateAttributeAccessConditions(strAttributeName)
            If m_oACDataTable.IsRoot() Then
                strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrRootAttributeUpdateNotAllowed, "")
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrRootAttributeUpdateNotAllowed)
            End If
            If m_oACDataTable.IsReadOnly Then
                strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrViolateReadOnly, GetElementAndAttribute(strAttributeName))
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrViolateReadOnly)
            End If
            If oKfxField.PreservePrimaryKey Then
                strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrViolateReadOnly, GetElementAndAttribute(strAttributeName))
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrViolateReadOnly)
            End If
            ' Only Boolean is normalised on write (Signature is not): TRUE becomes 1 and false
            ' becomes 0, while any other text is written as given.
            If oKfxField.DataType = KfxDataTypeEnum.Boolean Then
                If String.Compare(Value, "True", StringComparison.OrdinalIgnoreCase) = 0 Then
                    Value = "1"
                ElseIf String.Compare(Value, "False", StringComparison.OrdinalIgnoreCase) = 0 Then
                    Value = "0"
                End If
            End If
            ' A translated field can be written only when the table allows that attribute;
            ' otherwise the setter throws InvalidArgumentException with
            ' ErrTranslateAttributeUpdateNotAllowed.
            If m_oACDataTable.IsTranslateField(oKfxField) And Not m_oACDataTable.AllowedTranslateAttribute(strAttributeName) Then
                strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrTranslateAttributeUpdateNotAllowed, GetElementAndAttribute(strAttributeName))
                Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrTranslateAttributeUpdateNotAllowed)
            End If
            Dim enType As CustomTableName = TableNameEnum
            ' ValidChanged and ValueChanged are read-only on BatchField and TableRowField rows.
            ' Select Case matches them ignoring case because of Option Compare Text.
            If (enType = CustomTableName.BatchField OrElse _
                enType = CustomTableName.TableRowField) Then
                Select Case strAttributeName

                    Case "ValidChanged", "ValueChanged"
                        strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrViolateReadOnly, GetElementAndAttribute(strAttributeName))
                        Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrViolateReadOnly)
                End Select
            End If
            Dim bIsContinue As Boolean
            bIsContinue = True
            ' UpdateRoutine runs for fields with a custom filter or a translate table, and for
            ' every Blob field; returning False skips the direct write. A plain Text field with no
            ' filter and no translate table skips the routine and is written directly.
            If Not (oKfxField.CustomFilterRoutine = False AndAlso oKfxField.TranslateTable = "") OrElse oKfxField.DataType = KfxDataTypeEnum.Blob Then
                bIsContinue = m_oACDataTable.ACDataConnection.CustomRoutines.UpdateRoutine(Me, oKfxField, Value)
            End If
            If bIsContinue Then
                m_oACDataTable.UpdateFieldValue(oKfxField.Name, Value, Me.KdoBookMark)
            End If
            ' Reporting below runs even when the custom routine suppressed the write. Only pages
            ' and documents report; for any other table the setter ends here.
            If Me.ACDataTable.ACDataConnection.ReportingEditSession IsNot Nothing Then
                Dim strRejectGUID As String = ""
                Dim strChildGUID As String = ""
                ' For a page, strRejectGUID is the page's own GUID and strChildGUID is its parent
                ' document GUID. For a document, strChildGUID is the document GUID and
                ' strRejectGUID stays empty.
                If Me.TableNameEnum = CustomTableName.BatchPage Then
                    strRejectGUID = m_oACDataTable.RetrieveFieldValue("PageGUID", m_oKdoBookMark)
                    strChildGUID = GetParentDocGUID()

                ElseIf Me.TableNameEnum = CustomTableName.BatchDocument Then
                    strChildGUID = m_oACDataTable.RetrieveFieldValue("BatchDocGUID", m_oKdoBookMark)
                Else
                    Return
                End If
                Dim rData As ReportingData
                ' REJECTED set to 1 queues a reject record; any other value calls
                ' ReportingUnreject with both GUIDs. With a non-empty strChildGUID the record is
                ' keyed by it and flagged True; otherwise it is keyed by the page GUID and flagged
                ' False.
                If String.Compare(strAttributeName, "REJECTED", StringComparison.OrdinalIgnoreCase) = 0 Then
                    If Value = "1" Then
                        If strChildGUID.Length > 0 Then
                            rData = New ReportingData(True, strChildGUID, ReportingData.ReportingDataType.RejectChildElement, "", "")
                        Else
                            rData = New ReportingData(False, strRejectGUID, ReportingData.ReportingDataType.RejectChildElement, strChildGUID, "")
                        End If
                        Me.ACDataTable.ACDataConnection.QueueReportingData(rData)
                    Else
                        Me.ACDataTable.ACDataConnection.ReportingUnreject(strChildGUID, strRejectGUID)
                    End If
                ElseIf String.Compare(strAttributeName, "NOTE", StringComparison.OrdinalIgnoreCase) = 0 Then
                    ' A NOTE change queues a Note record that carries the new value, keyed the
                    ' same way as a rejection.
                    If strChildGUID.Length > 0 Then
                        rData = New ReportingData(True, strChildGUID, ReportingData.ReportingDataType.Note, "", Value)
                    Else
                        rData = New ReportingData(False, strRejectGUID, ReportingData.ReportingDataType.Note, strChildGUID, Value)
                    End If
                    Me.ACDataTable.ACDataConnection.QueueReportingData(rData)
                ElseIf String.Compare(strAttributeName, "IMAGEFILE", StringComparison.OrdinalIgnoreCase) = 0 Then
                    ' IMAGEFILE calls ReplacePage on the session directly instead of queueing. For
                    ' a document, the first argument is the empty strRejectGUID.
                    Me.ACDataTable.ACDataConnection.ReportingEditSession.ReplacePage(strRejectGUID, strChildGUID)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fails on deleted elements. Otherwise it returns the shared table's element name, which the
    ''' move methods compare against expected names.
    ''' </summary>
    Public ReadOnly Property ElementName() As String Implements SDK.Data.IACDataElement.ElementName
        Get
            If m_bDeleted Then
                Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrElementDeleted, "")
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrElementDeleted)
            End If
            Return m_oACDataTable.ElementName
        End Get
    End Property

    ''' <summary>
    ''' Fails on deleted elements. The child names come from the table schema, not from existing
    ''' rows.
    ''' </summary>
    Public ReadOnly Property ChildElementNames() As ArrayList Implements SDK.Data.IACDataElement.ChildElementNames
        Get
            If m_bDeleted Then
                Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrElementDeleted, "")
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrElementDeleted)
            End If
            Return m_oACDataTable.RetrieveChildElementNames()
        End Get
    End Property



    Friend ReadOnly Property ACDataTable() As ACDataTable
        Get
            Return m_oACDataTable
        End Get
    End Property
    Friend ReadOnly Property TableNameEnum() As CustomTableName
        Get
            Return m_eTableName
        End Get
    End Property
    ''' <summary>
    ''' Delete and the move methods assign this bookmark to the shared recordset to position it on
    ''' this row before calling the batch editor.
    ''' </summary>
    Friend ReadOnly Property KdoBookMark() As Galtarix.IKdoLib.KdoBookmark
        Get
            Return m_oKdoBookMark.KdoBookmark
        End Get
    End Property

    ''' <summary>
    ''' Set by the element creators in this class. MoveToFront and MoveToBackInternal also read it
    ''' as the new parent ID and convert it with CType to Integer.
    ''' </summary>
    Friend Property ExtractionKeyValue() As String
        Get
            Return m_strExtractionKeyValue
        End Get
        Set(ByVal value As String)
            m_strExtractionKeyValue = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the schema default for every root attribute except DatabaseVersion. That value is
    ''' read from the first row of the configured version table and column when both are named; an
    ''' empty table keeps the default.
    ''' </summary>
    Private ReadOnly Property RootAttributeValue(ByVal oKfxField As KfxFieldWrapper) As String
        Get
            Dim strValue As String = oKfxField.XmlDefault
            If oKfxField.FieldNameEnum = CustomFieldName.DatabaseVersion Then
                Dim oRootTable As KfxTableWrapper = m_oACDataTable.KfxTable
                If Len(oRootTable.DbVersionTable) > 0 And Len(oRootTable.DbVersionColumn) > 0 Then
                    ' The whole version table is selected and only its first row is used.
                    Dim oRS As Galtarix.IKdoLib.KdoRecordset = m_oACDataTable.ACDataConnection.KdoDatabase.OpenRecordset("SELECT * FROM " & oRootTable.DbVersionTable)
                    Using New CaptureDataObjects.KcRecordset(oRS)

                        If Not oRS.EOF Then
                            strValue = oRS.FieldValueString(oRootTable.DbVersionColumn)
                        End If
                        oRS.Close()

                    End Using

                End If
            End If
            Return strValue
        End Get
    End Property

    ''' <summary>
    ''' Public wrapper that returns the first child with that name, or Nothing when none exists.
    ''' </summary>
    Public Function FindChildElementByName(ByVal strChildElementName As String) As SDK.Data.IACDataElement Implements SDK.Data.IACDataElement.FindChildElementByName
#Disable Warning BC40008 ' Type or member is obsolete
        Return FindChildElementByNameInternal(strChildElementName)
#Enable Warning BC40008 ' Type or member is obsolete
    End Function

    ''' <summary>
    ''' Passes True for bOneElement, so loading stops at the first matching child. Returns Nothing
    ''' when nothing matches.
    ''' </summary>
    Public Function FindChildElementByAttribute(ByVal strChildElementName As String, ByVal strAttributeName As String, ByVal strAttributeValue As String) As SDK.Data.IACDataElement Implements SDK.Data.IACDataElement.FindChildElementByAttribute
        ValidateChildConditions(strChildElementName)
        Dim oExtractedElements As List(Of ACDataElement) = ExtractChildElementsByAttribute(strChildElementName, strAttributeName, strAttributeValue, True)
        If oExtractedElements.Count = 0 Then
            Return Nothing
        Else
            Return oExtractedElements(0)
        End If
    End Function

    ''' <summary>
    ''' Public wrapper that returns every child with that name, as a new collection.
    ''' </summary>
    Public Function FindChildElementsByName(ByVal strChildElementName As String) As SDK.Data.IACDataElementCollection Implements SDK.Data.IACDataElement.FindChildElementsByName
#Disable Warning BC40008 ' Type or member is obsolete
        Return FindChildElementsByNameInternal(strChildElementName)
#Enable Warning BC40008 ' Type or member is obsolete
    End Function

    ''' <summary>
    ''' Returns all matches wrapped in a new collection; the collection is empty when nothing
    ''' matches.
    ''' </summary>
    Public Function FindChildElementsByAttribute(ByVal strChildElementName As String, ByVal strAttributeName As String, ByVal strAttributeValue As String) As SDK.Data.IACDataElementCollection Implements SDK.Data.IACDataElement.FindChildElementsByAttribute
        ValidateChildConditions(strChildElementName)
        Dim oExtractedElements As List(Of ACDataElement) = ExtractChildElementsByAttribute(strChildElementName, strAttributeName, strAttributeValue, False)
        Return CreateACDataElementCollection(oExtractedElements)
    End Function

    ''' <summary>
    ''' oAttributeList narrows the attributes loaded for the children. It is refused for collection
    ''' children with ErrNotAllowAttributesForCollectionElement.
    ''' </summary>
    Public Function FindPartialChildElementsByName( _
        ByRef oAttributeList As SDK.Data.IACDataElementAttributeColl, _
        ByVal strChildElementName As String) As SDK.Data.IACDataElementCollection Implements SDK.Data.IACDataElement.FindPartialChildElementsByName

        ValidateChildConditions(strChildElementName)
        Dim oExtractedElements As List(Of ACDataElement) = ExtractChildElementsByName(strChildElementName, False, oAttributeList)
        Return CreateACDataElementCollection(oExtractedElements)
    End Function

    ''' <summary>
    ''' Same filter path as FindChildElementsByAttribute, but with oAttributeList applied to the
    ''' child table before rows are loaded.
    ''' </summary>
    Public Function FindPartialChildElementsByAttribute( _
        ByRef oAttributeList As SDK.Data.IACDataElementAttributeColl, _
        ByVal strChildElementName As String, _
        ByVal strAttributeName As String, _
        ByVal strAttributeValue As String) As SDK.Data.IACDataElementCollection Implements SDK.Data.IACDataElement.FindPartialChildElementsByAttribute
        ValidateChildConditions(strChildElementName)
        Dim oExtractedElements As List(Of ACDataElement) = ExtractChildElementsByAttribute(strChildElementName, strAttributeName, strAttributeValue, False, oAttributeList)
        Return CreateACDataElementCollection(oExtractedElements)
    End Function

#End Region
#Region "Writing Functionality"
    ''' <summary>
    ''' The public delete reports to the session. The move methods call the Friend overload with
    ''' True because they report a move out instead.
    ''' </summary>
    Public Sub Delete() Implements SDK.Data.IACDataElement.Delete
        Delete(False)
    End Sub

    ''' <summary>
    ''' Positions the shared recordset on this row, because DeleteElement acts on the table's
    ''' current element. Reporting reads GUIDs afterwards: a document sends its GUID with all its
    ''' page GUIDs to DeleteDocument, and a page sends its GUID and its parent document GUID to
    ''' DeletePage.
    ''' </summary>
    Friend Sub Delete(bIsSuppressReporting As Boolean)
        ValidateStructuralUpdateConditions()
        m_oACDataTable.KdoRecordset.Bookmark = KdoBookMark
        Dim bIsDeleted As Boolean = m_oACDataTable.ACDataConnection.ACBatchEditor.DeleteElement(m_oACDataTable)
        If bIsDeleted Then
            If Not bIsSuppressReporting Then
                If Me.ACDataTable.ACDataConnection.ReportingEditSession IsNot Nothing Then
                    Dim docGUID As String = ""
                    Dim pageGUID As String = ""
                    Dim pCollection As Galtarix.Capture.ReportingCom.Interfaces.IPageCollection = Nothing
                    If Me.TableNameEnum = CustomTableName.BatchDocument Then
                        Dim oPageCollEle As ACDataElement = Me.FindChildElementByNameInternal("Pages")
                        Dim oPagesColl As ACDataElementCollection = oPageCollEle.FindChildElementsByNameInternal("Page")
                        pCollection = New Capture.ReportingCom.PageCollection()
                        For Each oPageEle As ACDataElement In oPagesColl
                            pCollection.AddPage(oPageEle("PageGUID"))
                        Next
                        docGUID = CType(Me("BatchDocGUID"), String)
                        Me.ACDataTable.ACDataConnection.ReportingEditSession.DeleteDocument(docGUID, pCollection)

                    ElseIf Me.TableNameEnum = CustomTableName.BatchPage Then
                        docGUID = Me.GetParentDocGUID()
                        pageGUID = CType(Me("PageGUID"), String)
                        Me.ACDataTable.ACDataConnection.ReportingEditSession.DeletePage(pageGUID, docGUID)
                    End If
                End If
            End If
        End If
        ' Both flags are set unconditionally, even when DeleteElement returned False.
        m_bDeleted = True
        m_bNotInColl = True

    End Sub

    ''' <summary>
    ''' Creates one child row under this element. oSourceElementRS, when given, is the source row
    ''' the batch editor creates from (used by the cross-batch moves), and strGUID is passed through
    ''' to it. Reporting is suppressed by default, so only callers that pass False report.
    ''' </summary>
    Friend Function CreateChildElementInternal( _
        ByVal strElementName As String, _
        ByRef ePageType As ACBatchEditor.enumPageType, _
        Optional ByRef oSourceElementRS As Galtarix.IKdoLib.KdoRecordset = Nothing, _
        Optional ByVal strGUID As String = Nothing, _
        Optional ByVal bSuppressReporting As Boolean = True) As ACDataElement

        ValidateStructuralUpdateConditions()
        ' An unknown child name fails before anything is written.
        If Not m_oACDataTable.ChildExists(strElementName) Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrChildNotExist, strElementName)
            Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrChildNotExist)
        End If
        Dim bIsOne As Boolean = m_oACDataTable.IsChildCollectionElement(strElementName)
        Dim oChildACDataTable As ACDataTable = m_oACDataTable.CreateChildACDataTable(strElementName, bIsOne)

        ' The new row is created under this element's key m_strExtractionKeyValue. The returned
        ' recordset becomes the child table's shared recordset, and a Nothing or empty result is
        ' treated as an unexpected error.
        Dim oNewRs As Galtarix.IKdoLib.IKdoRecordset = m_oACDataTable.ACDataConnection.ACBatchEditor.CreateElement(m_strExtractionKeyValue, oChildACDataTable, ePageType, oSourceElementRS, strGUID)
        oChildACDataTable.KdoRecordset = oNewRs
        If oNewRs Is Nothing OrElse oNewRs.RowCount = 0 Then
            Dim strErrorMess As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrUnexpectedError, "ACBatchEditor returned an empty recordset for CreateChildElement.")
            Throw New SDK.Data.OptimizedCustomModuleException(strErrorMess, ACDataElementErrorValue.ErrUnexpectedError)
        End If
        Dim objNewACDEnt As New ACDataElement
        Dim kbm As Galtarix.IKdoLib.KdoBookmark = oNewRs.Bookmark
        objNewACDEnt.InitSubNode(oChildACDataTable, kbm)
        ' Only elements whose table has child tables get a key. A new Batch element also gets
        ' BatchID and ImageDir, which BatchDataFileCopier.Begin later receives in the move
        ' methods.
        If oChildACDataTable.AnyChildTableExists Then
            objNewACDEnt.ExtractionKeyValue = m_oACDataTable.ACDataConnection.RetrieveFieldValue(oNewRs, oChildACDataTable.RetrievePrimaryKeyField.Name, kbm)
            If Me.TableNameEnum = CustomTableName.Batch Then
                objNewACDEnt.ACDataTable.BatchID = objNewACDEnt.ExtractionKeyValue
                objNewACDEnt.ACDataTable.ImageDir = objNewACDEnt("ImageDirectory")
            End If

        End If

        ' Runs only when reporting is not suppressed and a session exists. The GUID reported is
        ' read from the new child through the default property.
        If Not bSuppressReporting Then
            If objNewACDEnt.ACDataTable.ACDataConnection.ReportingEditSession IsNot Nothing Then
                If Me.TableNameEnum = CustomTableName.BatchDocument Then
                    objNewACDEnt.ACDataTable.ACDataConnection.ReportingEditSession.CreateDocument(objNewACDEnt("BatchDocGUID"))
                ElseIf Me.TableNameEnum = CustomTableName.BatchPage Then
                    Dim parentGuid As String = objNewACDEnt.GetParentDocGUID()
                    objNewACDEnt.ACDataTable.ACDataConnection.ReportingEditSession.ScanPage(objNewACDEnt("PageGUID"), parentGuid)
                End If

            End If
        End If

        Return objNewACDEnt
    End Function


    ''' <summary>
    ''' Moves this page, document or folder in front of oAfterSib, which must be the same kind
    ''' (checked by element name, ignoring case). Any other element type fails with ErrInvalidSource
    ''' before the structural checks run.
    ''' </summary>
    Public Sub MoveElementBefore(ByRef oAfterSib As SDK.Data.IACDataElement) Implements SDK.Data.IACDataElement.MoveElementBefore
        If oAfterSib Is Nothing Then
            Dim strErrMes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, "")
            Throw New SDK.Data.InvalidOperationException(strErrMes, ACDataElementErrorValue.ErrInvalidDest)
        End If
        Select Case Me.TableNameEnum
            Case CustomTableName.BatchPage
                If String.Compare(oAfterSib.ElementName, "Page", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrExpectPagesAsParent, oAfterSib.ElementName)
                    Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrExpectPagesAsParent)
                End If
            Case CustomTableName.BatchDocument
                If String.Compare(oAfterSib.ElementName, "Document", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, oAfterSib.ElementName)
                    Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
                End If
            Case CustomTableName.BatchFolder
                If String.Compare(oAfterSib.ElementName, "Folder", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, oAfterSib.ElementName)
                    Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
                End If
            Case Else
                Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidSource, ElementName)
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidSource)
        End Select

        ValidateStructuralUpdateConditions()

        ' Parent and order are read from the indexed columns of both rows. An empty sibling
        ' parent, or a sibling whose table's parent table is Batch, maps the new parent to -1.
        Dim strCurParent As String = Me.ACDataTable.RetrieveFieldValue(Me.ACDataTable.IndexedParentColumnName, m_oKdoBookMark)
        Dim nCurOrder As Integer = Me.ACDataTable.RetrieveFieldValue(Me.ACDataTable.IndexedOrderColumnName, m_oKdoBookMark)
        Dim strNewParent As String = CType(oAfterSib, ACDataElement).ACDataTable.RetrieveFieldValue(CType(oAfterSib, ACDataElement).ACDataTable.IndexedParentColumnName, CType(oAfterSib, ACDataElement).KdoBookMark)
        Dim nNewParent As Integer
        If Len(strNewParent) = 0 Or CType(oAfterSib, ACDataElement).ACDataTable.ParentTableName = "Batch" Then
            nNewParent = -1
        Else
            nNewParent = CType(strNewParent, Integer)
        End If
        Dim nNewOrder As Integer = CType(oAfterSib, ACDataElement).ACDataTable.RetrieveFieldValue(CType(oAfterSib, ACDataElement).ACDataTable.IndexedOrderColumnName, CType(oAfterSib, ACDataElement).KdoBookMark)
        ' If both share a parent and this element comes earlier, removing it shifts later siblings
        ' up by one. For example, order 2 moving before the sibling at order 5 is sent as order 4.
        If strCurParent = strNewParent And nCurOrder < nNewOrder Then
            nNewOrder -= 1
        End If
        ' The batch editor acts on the table's current row, so the shared recordset is positioned
        ' on this element first.
        m_oACDataTable.KdoRecordset.Bookmark = KdoBookMark
        m_oACDataTable.ACDataConnection.ACBatchEditor.MoveElementTo(m_oACDataTable, nNewParent, nNewOrder)

        ' A moved document reports its GUID together with all its page GUIDs; a moved page reports
        ' its GUID and its parent document GUID.
        If Me.ACDataTable.ACDataConnection.ReportingEditSession IsNot Nothing Then
            If Me.TableNameEnum = CustomTableName.BatchDocument Then
                Dim oPageCollEle As ACDataElement = Me.FindChildElementByNameInternal("Pages")
                Dim oPagesColl As ACDataElementCollection = oPageCollEle.FindChildElementsByNameInternal("Page")
                Dim pCollection As Galtarix.Capture.ReportingCom.Interfaces.IPageCollection = New Galtarix.Capture.ReportingCom.PageCollection()
                For Each oPageEle As ACDataElement In oPagesColl
                    pCollection.AddPage(oPageEle("PageGUID"))
                Next
                Me.ACDataTable.ACDataConnection.ReportingEditSession.MoveDocument(Me("BatchDocGUID"), pCollection)

            ElseIf Me.TableNameEnum = CustomTableName.BatchPage Then
                Dim docGUID As String = Me.GetParentDocGUID()
                Me.ACDataTable.ACDataConnection.ReportingEditSession.MovePage(Me("PageGUID"), docGUID)
            End If
        End If

        ' The element stays usable but is flagged, so IsNotInColl now returns True.
        m_bNotInColl = True
    End Sub

#Enable Warning BC40008 ' Type or member is obsolete

    ''' <summary>
    ''' Casts to ACDataElement, so any other IACDataElement implementation fails with
    ''' InvalidCastException. Nothing passes through and is refused by MoveToBackInternal.
    ''' </summary>
    Public Sub MoveToBack(ByRef oParent As SDK.Data.IACDataElement) Implements SDK.Data.IACDataElement.MoveToBack
        MoveToBackInternal(CType(oParent, ACDataElement))
    End Sub

#Enable Warning BC40008 ' Type or member is obsolete


    ''' <summary>
    ''' Expects the parent collection node (Pages, Documents or Folders) rather than a sibling.
    ''' Order 1 places the element first.
    ''' </summary>
    Public Sub MoveToFront(ByRef oParent As SDK.Data.IACDataElement) Implements SDK.Data.IACDataElement.MoveToFront
        Dim nNewParent As Integer
        Dim nNewOrder As Integer
        Dim strErrmes As String
        If oParent Is Nothing Then
            strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, "")
            Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
        End If
        Select Case TableNameEnum
            Case CustomTableName.BatchPage
                If String.Compare(oParent.ElementName, "Pages", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrExpectPageAsSibling, oParent.ElementName)
                    Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrExpectPageAsSibling)
                End If
            Case CustomTableName.BatchDocument
                If String.Compare(oParent.ElementName, "Documents", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, oParent.ElementName)
                    Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
                End If
            Case CustomTableName.BatchFolder
                If String.Compare(oParent.ElementName, "Folders", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, oParent.ElementName)
                    Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
                End If
            Case Else
                strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidSource, ElementName)
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidSource)
        End Select

        ValidateStructuralUpdateConditions()

        m_oACDataTable.KdoRecordset.Bookmark = KdoBookMark

        ' The new parent ID is the collection node's ExtractionKeyValue. An empty key, or a node
        ' whose parent table is Batch, maps to -1; a non-numeric key throws in CType.
        If Len(CType(oParent, ACDataElement).ExtractionKeyValue) = 0 Or CType(oParent, ACDataElement).ACDataTable.ParentTableName = "Batch" Then
            nNewParent = -1
        Else
            nNewParent = CType(CType(oParent, ACDataElement).ExtractionKeyValue, Integer)
        End If
        nNewOrder = 1
        m_oACDataTable.ACDataConnection.ACBatchEditor.MoveElementTo(m_oACDataTable, nNewParent, nNewOrder)
        If Me.ACDataTable.ACDataConnection.ReportingEditSession IsNot Nothing Then
            If Me.TableNameEnum = CustomTableName.BatchDocument Then
                Dim oPageCollEle As ACDataElement = Me.FindChildElementByNameInternal("Pages")
                Dim oPagesColl As ACDataElementCollection = oPageCollEle.FindChildElementsByNameInternal("Page")
                Dim pCollection As Galtarix.Capture.ReportingCom.Interfaces.IPageCollection = New Galtarix.Capture.ReportingCom.PageCollection()
                For Each oPageEle As ACDataElement In oPagesColl
                    pCollection.AddPage(oPageEle("PageGUID"))
                Next
                Me.ACDataTable.ACDataConnection.ReportingEditSession.MoveDocument(Me("BatchDocGUID"), pCollection)

            ElseIf Me.TableNameEnum = CustomTableName.BatchPage Then
                Dim docGUID As String = Me.GetParentDocGUID()
                Me.ACDataTable.ACDataConnection.ReportingEditSession.MovePage(Me("PageGUID"), docGUID)

            End If


        End If

        m_bNotInColl = True
    End Sub

    ''' <summary>
    ''' A PAGE child, matched ignoring case, is created as an image page; every other child gets the
    ''' null page type. Reporting is on.
    ''' </summary>
    Public Shadows Function CreateChildElement(ByVal strElementName As String) As SDK.Data.IACDataElement Implements SDK.Data.IACDataElement.CreateChildElement
#Disable Warning BC40008 ' Type or member is obsolete
        Dim ePageType As ACBatchEditor.enumPageType = ACBatchEditor.enumPageType.ePageTypeNull

        If String.Compare(strElementName, "PAGE", StringComparison.OrdinalIgnoreCase) = 0 Then
            ePageType = ACBatchEditor.enumPageType.ePageTypeImage
        End If
        Return CreateChildElementInternal(strElementName, ePageType, Nothing, Nothing, False)
#Enable Warning BC40008 ' Type or member is obsolete
    End Function

    ''' <summary>
    ''' Same as CreateChildElement, but Utility.ValidateGuid checks the optional caller GUID first
    ''' and the GUID is passed to the batch editor.
    ''' </summary>
    Public Function CreateChildElement2(ByVal strElementName As String, Optional ByVal strGUID As String = Nothing) As SDK.Data.IACDataElement Implements SDK.Data.IACDataElement.CreateChildElement2
        Utility.ValidateGuid(strGUID)
        Dim ePageType As ACBatchEditor.enumPageType = ACBatchEditor.enumPageType.ePageTypeNull

        If String.Compare(strElementName, "PAGE", StringComparison.OrdinalIgnoreCase) = 0 Then
            ePageType = ACBatchEditor.enumPageType.ePageTypeImage
        End If

        Return CreateChildElementInternal(strElementName, ePageType, Nothing, strGUID, False)
    End Function


    Public Shadows Function CreatePageChildElement(ByVal strPageFileName As String) As SDK.Data.IACDataElement Implements SDK.Data.IACDataElement.CreatePageChildElement
        Return CreatePageChildElement2(strPageFileName)
    End Function

    ''' <summary>
    ''' The page type comes from the text after the last dot. scan.TIFF gives TIFF and an image
    ''' page, while report.pdf or a name without a dot gives the EDoc type. A dot in the first
    ''' position (nPos 0) counts as no extension.
    ''' </summary>
    Public Function CreatePageChildElement2(ByVal strPageFileName As String, Optional ByVal strGUID As String = Nothing) As SDK.Data.IACDataElement Implements SDK.Data.IACDataElement.CreatePageChildElement2
        Utility.ValidateGuid(strGUID)
        Dim strExt As String
        Dim nPos As Integer = strPageFileName.LastIndexOf(".")
        If nPos > 0 Then
            strExt = strPageFileName.Substring(nPos + 1)
        Else
            strExt = ""
        End If
        Dim ePageType As ACBatchEditor.enumPageType = ACBatchEditor.enumPageType.ePageTypeEDoc
        If String.Compare(strExt, "TIF", StringComparison.OrdinalIgnoreCase) = 0 OrElse _
           String.Compare(strExt, "TIFF", StringComparison.OrdinalIgnoreCase) = 0 Then
            ePageType = ACBatchEditor.enumPageType.ePageTypeImage
        End If
        Dim oPageEE As ACDataElement = CreateChildElementInternal("Page", ePageType, Nothing, strGUID, False)

        ' Set through the default property, so the full setter runs, including the IMAGEFILE
        ' reporting for pages.
        oPageEE("ImageFile") = strPageFileName
        Return oPageEE

    End Function

    ''' <summary>
    ''' Only documents accept bulk updates. A Nothing data collection does nothing, and element
    ''' names other than IndexFields and DocumentCustomStorageStrings (any case) are silently
    ''' ignored.
    ''' </summary>
    Public Sub BulkUpdate(ByVal strElementName As String, ByVal oData As SDK.Data.IBulkUpdateDataColl) Implements SDK.Data.IACDataElement.BulkUpdate


        If Me.TableNameEnum <> CustomTableName.BatchDocument Then
            Throw New SDK.Data.InvalidOperationException(String.Concat("Can't use this operation on ", Me.ElementName), ACDataElementErrorValue.ErrNotAllowStructureUpdates)
        End If

        If oData Is Nothing Then
            Return
        End If

        If "INDEXFIELDS".Equals(strElementName, StringComparison.InvariantCultureIgnoreCase) Then
            DocIndexFieldsUpdate(oData)
        ElseIf "DOCUMENTCUSTOMSTORAGESTRINGS".Equals(strElementName, StringComparison.InvariantCultureIgnoreCase) Then
            DocCSSsUpdate(oData)
        End If

    End Sub

#End Region
#Region "SupportFunctions"
    ''' <summary>
    ''' Loads the child rows of this element as elements sharing oChildACDataTable. Indexed tables
    ''' open rows by this element's key and filter in memory; other tables get a query built with
    ''' the filter and keep every row it returns. Returns an empty list when there are no rows, and
    ''' bOneElement stops at the first kept row.
    ''' </summary>
    Friend Function CreateACDataElements(ByRef oChildACDataTable As ACDataTable, ByRef bOneElement As Boolean, Optional ByRef strFilterAttributeName As String = "", Optional ByRef strFilterAttributeValue As String = "") As List(Of ACDataElement)
        Dim objNewACDEnt As ACDataElement
        Dim oNewRs As Galtarix.IKdoLib.KdoRecordset

        Dim oElements As New List(Of ACDataElement)

        If oChildACDataTable.Indexed Then
            oNewRs = oChildACDataTable.IndexedOpenChildRecordset(m_strExtractionKeyValue)
        Else
            Dim objCmd As Galtarix.IKdoLib.KdoCommand = oChildACDataTable.BuildSubElementQuery(m_strExtractionKeyValue, strFilterAttributeName, strFilterAttributeValue)
            Using New CaptureDataObjects.KcCommand(objCmd)

                oNewRs = oChildACDataTable.ACDataConnection.RetrieveKdoRecordset(objCmd)
            End Using
        End If
        If oNewRs Is Nothing Then
            Dim strErrorMess As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrUnexpectedError, "RetrieveKdoRecordset returned nothing in CreateACDataElements")
            Throw New SDK.Data.OptimizedCustomModuleException(strErrorMess, ACDataElementErrorValue.ErrUnexpectedError)
        End If
        ' The new recordset replaces the child table's shared recordset, and each element created
        ' below stores its own bookmark into it.
        oChildACDataTable.KdoRecordset = oNewRs
        If oNewRs.RowCount = 0 Then
            Return oElements
        End If
        oNewRs.MoveFirst()
        Dim bMatch As Boolean
        Dim strValue As String
        Dim oKfxField As KfxFieldWrapper
        Do While Not oNewRs.EOF
            objNewACDEnt = New ACDataElement
            objNewACDEnt.InitSubNode(oChildACDataTable, oNewRs.Bookmark)
            bMatch = True
            If oChildACDataTable.Indexed Then
                ' Under a document, a BatchField row is kept only when TableDefID is empty.
                If oChildACDataTable.KfxTable.TableNameEnum = CustomTableName.BatchField And
                    oChildACDataTable.ParentTableName = "BatchDocument" Then
                    'filter out table index fields
                    strValue = oChildACDataTable.RetrieveFieldValue("TableDefID", objNewACDEnt.m_oKdoBookMark)
                    bMatch = (Len(strValue) = 0)
                End If
                ' The in-memory attribute filter ignores case: filter value abc keeps a row whose
                ' value is ABC.
                If bMatch And Len(strFilterAttributeName) <> 0 Then
                    strValue = oChildACDataTable.RetrieveFieldValue(strFilterAttributeName, objNewACDEnt.m_oKdoBookMark)
                    bMatch = String.Compare(strValue, strFilterAttributeValue, StringComparison.OrdinalIgnoreCase) = 0
                End If
            End If
            If bMatch Then
                ' Only elements whose table has child tables get a key; a Batch row also gets
                ' BatchID and ImageDir for later file copies.
                If oChildACDataTable.AnyChildTableExists Then
                    oKfxField = oChildACDataTable.RetrievePrimaryKeyField()
                    objNewACDEnt.ExtractionKeyValue = oChildACDataTable.RetrieveFieldValue(oKfxField.Name, objNewACDEnt.m_oKdoBookMark)
                    If oChildACDataTable.KfxTable.TableNameEnum = CustomTableName.Batch Then
                        objNewACDEnt.ACDataTable.BatchID = objNewACDEnt.ExtractionKeyValue
                        objNewACDEnt.ACDataTable.ImageDir = objNewACDEnt("ImageDirectory")
                    End If
                End If
                oElements.Add(objNewACDEnt)
                If bOneElement Then
                    Exit Do
                End If
            End If
            oNewRs.MoveNext()
        Loop
        ' Clears the table's current bookmark after the loop, including after an early Exit Do;
        ' the empty-recordset return above skips this step.
        oChildACDataTable.ClearCurrentBookmark()
        Return oElements
    End Function

    ''' <summary>
    ''' Returns at most one element, because True is passed for bOneElement; returns Nothing when no
    ''' row matches.
    ''' </summary>
    Friend Function CreateACDataElement(ByRef oChildACDataTable As ACDataTable, Optional ByRef strFilterAttributeName As String = "", Optional ByRef strFilterAttributeValue As String = "") As ACDataElement
        Dim oElements As List(Of ACDataElement) = CreateACDataElements(oChildACDataTable, True, strFilterAttributeName, strFilterAttributeValue)
        If oElements.Count = 0 Then
            Return Nothing
        Else
            If oElements.Count > 1 Then
                Dim strErrMes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrOneDatabaseRecordExpected, "")
                Throw New SDK.Data.DataErrorException(strErrMes, ACDataElementErrorValue.ErrOneDatabaseRecordExpected)
            Else
                Return oElements(0)
            End If
        End If
    End Function
    Private Function CreateACDataElementCollection(ByRef oElements As List(Of ACDataElement)) As ACDataElementCollection
        Dim oCol As New ACDataElementCollection()
        oCol.Init(oElements)
        Return oCol
    End Function

    ''' <summary>
    ''' Under the root, a collection child becomes one node without a row, and a record child loads
    ''' rows. Under a collection node only record children are allowed. Under a record, a collection
    ''' child becomes a node that inherits this element's key, BatchID and ImageDir, while a record
    ''' child loads at most one row.
    ''' </summary>
    Private Function ExtractChildElementsByName( _
            ByVal strChildElementName As String, _
            ByRef bOneElement As Boolean, _
            Optional ByRef oAttributeList As SDK.Data.IACDataElementAttributeColl = Nothing) As List(Of ACDataElement)

        Dim oExtractedElements As New List(Of ACDataElement)
        Dim bIsOne As Boolean = m_oACDataTable.IsChildCollectionElement(strChildElementName)
        Dim oChildACDataTable As ACDataTable = m_oACDataTable.CreateChildACDataTable(strChildElementName, bIsOne)
        ' An attribute list is accepted only for record children and is set on the child table
        ' before any rows load.
        If oAttributeList IsNot Nothing Then
            If bIsOne Then
                Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrNotAllowAttributesForCollectionElement, "")
                Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrNotAllowAttributesForCollectionElement)
            End If
            oChildACDataTable.SetExternalAttributeList(oAttributeList)
        End If

        If m_oACDataTable.IsRoot Then

            If oChildACDataTable.IsCollectionElement Then
                Dim objNewACDEnt As New ACDataElement
                objNewACDEnt.InitSubNode(oChildACDataTable, Nothing)
                oExtractedElements.Add(objNewACDEnt)

            Else
                oExtractedElements = CreateACDataElements(oChildACDataTable, bOneElement)
            End If

        ElseIf m_oACDataTable.IsCollectionElement Then
            If oChildACDataTable.IsCollectionElement Then
                Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrUnexpectedError, "Parent element cannot be collection and child be a collection in ExtractChildElementsByName")
                Throw New SDK.Data.OptimizedCustomModuleException(strErrmes, ACDataElementErrorValue.ErrUnexpectedError)

            Else
                oExtractedElements = CreateACDataElements(oChildACDataTable, bOneElement)
            End If

        Else
            If bIsOne Then
                Dim obj As New ACDataElement
                obj.InitSubNode(oChildACDataTable, Nothing)
                obj.ExtractionKeyValue = m_strExtractionKeyValue
                obj.ACDataTable.BatchID = m_oACDataTable.BatchID
                obj.ACDataTable.ImageDir = m_oACDataTable.ImageDir
                oExtractedElements.Add(obj)
            Else
                Dim obj As ACDataElement = CreateACDataElement(oChildACDataTable)
                If obj IsNot Nothing Then
                    oExtractedElements.Add(obj)
                End If
            End If
        End If
        Return oExtractedElements

    End Function

    ''' <summary>
    ''' Finds children whose attribute equals a value. A translated attribute is first converted
    ''' from display value to stored key, so the comparison runs on stored data.
    ''' </summary>
    Private Function ExtractChildElementsByAttribute(ByVal strChildElementName As String, _
             ByVal strAttributeName As String, _
             ByVal strAttributeValue As String, _
             ByRef bOneElement As Boolean, _
             Optional ByRef oAttributeList As SDK.Data.IACDataElementAttributeColl = Nothing) As List(Of ACDataElement)
        ' Batch filtered by ModuleID ignores the attribute and value and returns children by name.
        If String.Compare(strChildElementName, "Batch", StringComparison.OrdinalIgnoreCase) = 0 And
            String.Compare(strAttributeName, "ModuleID", StringComparison.OrdinalIgnoreCase) = 0 Then
            Return ExtractChildElementsByName(strChildElementName, bOneElement, oAttributeList)
        End If
        Dim bIsOne As Boolean = m_oACDataTable.IsChildCollectionElement(strChildElementName)
        Dim strErrmes As String
        ' Filtering a collection child is refused before the child table is created.
        If bIsOne Then
            strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrNotAllowAttributesForCollectionElement, "")
            Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrNotAllowAttributesForCollectionElement)
        End If
        Dim oChildACDataTable As ACDataTable = m_oACDataTable.CreateChildACDataTable(strChildElementName, bIsOne)
        ValidateFilteringAttributeConditions(oChildACDataTable, strChildElementName, strAttributeName)
        Dim oKfxField As KfxFieldWrapper
        Dim strValue As String
        Dim strAttributeValue1 As String
        Dim oExtractedElements As New List(Of ACDataElement)

        oKfxField = m_oACDataTable.ACDataConnection.Translator.RetrieveKfxField(strChildElementName, strAttributeName)
        Dim strAttrVal As String = ""
        If oKfxField.TranslateTable <> "" Then
            Dim nDocTypeID As Integer = -1
            Dim oRS As Galtarix.IKdoLib.KdoRecordset
            ' For IndexField, the document or folder definition ID of this element's first child
            ' row scopes the key lookup. FolderDefID is used when this table's parent table is
            ' BatchFolder, DocDefID otherwise. Any exception is swallowed and the lookup is
            ' retried below with -1.
            If String.Compare(strChildElementName, "IndexField", StringComparison.OrdinalIgnoreCase) = 0 Then
                Try
                    Dim bIsKeyForFolderIndex As Boolean = (String.Compare(m_oACDataTable.ParentTableName, "BatchFolder", StringComparison.OrdinalIgnoreCase) = 0)
                    If m_oACDataTable.Indexed Then
                        oRS = m_oACDataTable.IndexedOpenChildRecordset(Me.m_strExtractionKeyValue)
                        Using New CaptureDataObjects.KcRecordset(oRS)

                            If oRS.RowCount > 0 Then
                                If bIsKeyForFolderIndex Then
                                    nDocTypeID = oRS.FieldValueLong("FolderDefID")
                                Else
                                    nDocTypeID = oRS.FieldValueLong("DocDefID")
                                End If
                            End If

                        End Using
                    End If
                    strAttrVal = m_oACDataTable.ACDataConnection.Translator.TranslateValueToKey(Me, oKfxField.TranslateTable, strAttributeValue, nDocTypeID)
                Catch ex As Exception
                    strAttrVal = ""
                End Try
            End If
            If strAttrVal = "" Then
#Disable Warning BC40008 ' Type or member is obsolete
                strAttrVal = m_oACDataTable.ACDataConnection.Translator.TranslateValueToKey(Me, oKfxField.TranslateTable, strAttributeValue, -1)
#Enable Warning BC40008 ' Type or member is obsolete
            End If
            ' No key after both attempts means the value has no translation, and the method throws
            ' InvalidArgumentException.
            If strAttrVal = "" Then
                strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidAttributeValue, "")
                Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrInvalidAttributeValue)
            End If
            strAttributeValue1 = strAttrVal
        Else
            strAttributeValue1 = strAttributeValue
        End If
        If oAttributeList IsNot Nothing Then
            oChildACDataTable.SetExternalAttributeList(oAttributeList)
        End If
        ' Root and collection parents load and filter rows. A record parent returns at most one
        ' match, and a collection child under a record is refused.
        If m_oACDataTable.IsRoot Then

            If oChildACDataTable.IsCollectionElement Then
                strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrUnexpectedError, "Cannot extract with attributes on collection elements from root")
                Throw New SDK.Data.OptimizedCustomModuleException(strErrmes, ACDataElementErrorValue.ErrUnexpectedError)

            Else
                oExtractedElements = CreateACDataElements(oChildACDataTable, bOneElement, oKfxField.Name, strAttributeValue1)
            End If

        ElseIf m_oACDataTable.IsCollectionElement Then
            If oChildACDataTable.IsCollectionElement Then
                strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrUnexpectedError, "Cannot extract collection from collection")
                Throw New SDK.Data.OptimizedCustomModuleException(strErrmes, ACDataElementErrorValue.ErrUnexpectedError)

            Else
                oExtractedElements = CreateACDataElements(oChildACDataTable, bOneElement, oKfxField.Name, strAttributeValue1)

            End If

        Else
            If bIsOne Then
                strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrUnexpectedError, "Cannot extract with attributes on collection elements")
                Throw New SDK.Data.OptimizedCustomModuleException(strErrmes, ACDataElementErrorValue.ErrUnexpectedError)

            Else
                Dim obj As ACDataElement = CreateACDataElement(oChildACDataTable, oKfxField.Name, strAttributeValue1)
                If obj IsNot Nothing Then
                    oExtractedElements.Add(obj)
                End If
            End If
        End If

        Return oExtractedElements


    End Function

#End Region
#Region "Validation Functions"

    ''' <summary>
    ''' Gate for every attribute read and write: deleted elements, collection nodes (which have no
    ''' columns) and unknown names throw. For an unknown name, IsValidSchemaAttribute decides which
    ''' of two error codes is raised.
    ''' </summary>
    Private Function ValidateAttributeAccessConditions(ByVal strAttributeName As String) As KfxFieldWrapper
        Dim oKfxField As KfxFieldWrapper
        If m_bDeleted Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrElementDeleted, "")
            Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrElementDeleted)
        End If
        If m_oACDataTable.IsCollectionElement Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrAttributeNotExistInSelectedColumns, GetElementAndAttribute(strAttributeName))
            Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrAttributeNotExistInSelectedColumns)
        End If
        oKfxField = m_oACDataTable.RetrieveAttribute(strAttributeName)
        If oKfxField Is Nothing Then
            Dim strErrmes As String
            If Not m_oACDataTable.IsValidSchemaAttribute(strAttributeName) Then
                strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrSelectedAttributeNotExistInDorvolinSchema, GetElementAndAttribute(strAttributeName))
                Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrSelectedAttributeNotExistInDorvolinSchema)
            End If
            strErrmes = Utility.GetErrorMessage(ACDataElementErrorValue.ErrAttributeNotExistInDorvolinSchema, GetElementAndAttribute(strAttributeName))
            Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrAttributeNotExistInDorvolinSchema)
        End If
        Return oKfxField
    End Function
    ''' <summary>
    ''' Builds the "element, attribute" text passed into error messages.
    ''' </summary>
    Private Function GetElementAndAttribute(ByVal strAttributeName As String) As String
        Return ElementName + ", " + strAttributeName
    End Function
    ''' <summary>
    ''' Shared guard for child lookups and creation: fails on a deleted element or on a child name
    ''' the table does not define.
    ''' </summary>
    Private Sub ValidateChildConditions(ByVal strChildElementName As String)

        If m_bDeleted Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrElementDeleted, "")
            Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrElementDeleted)
        End If

        If Not m_oACDataTable.ChildExists(strChildElementName) Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrChildNotExist, strChildElementName)
            Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrChildNotExist)
        End If
    End Sub

    ''' <summary>
    ''' A filtering attribute must exist in the child table and also be a real database field,
    ''' because the filter is applied to stored columns.
    ''' </summary>
    Private Sub ValidateFilteringAttributeConditions(ByRef oChildACDataTable As ACDataTable, ByVal strChildElementName As String, ByVal strAttributeName As String)
        If Not oChildACDataTable.AttributeExists(strAttributeName) Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrEmptySelectAttributeList, strAttributeName)
            Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrEmptySelectAttributeList)
        End If
        If Not oChildACDataTable.ACDataConnection.IsDatabaseField(strChildElementName, strAttributeName) Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrFilteringAttributeNotExistInDorvolinSchema, strChildElementName + ", " + strAttributeName)
            Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrFilteringAttributeNotExistInDorvolinSchema)
        End If
    End Sub
    ''' <summary>
    ''' Structural changes need a live element, a writable table and a table that allows structural
    ''' updates, checked in that order.
    ''' </summary>
    Private Sub ValidateStructuralUpdateConditions()
        If m_bDeleted Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrElementDeleted, "")
            Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrElementDeleted)
        End If
        If m_oACDataTable.IsReadOnly Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrViolateReadOnly, "")
            Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrViolateReadOnly)
        End If
        If Not m_oACDataTable.AllowStructuralUpdates Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrNotAllowStructureUpdates, "")
            Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrNotAllowStructureUpdates)
        End If
    End Sub
#End Region

#Region "Move Batch Functions"
    ''' <summary>
    ''' Copies oElement from another batch into this element and returns the new copy. This
    ''' element's table must match the source kind: BatchPage takes a Page, BatchDocument a
    ''' Document, and BatchFolder a Folder.
    ''' </summary>
    Public Function MoveElementToBatch(ByRef oElement As SDK.Data.IACDataElement) As SDK.Data.IACDataElement Implements SDK.Data.IACDataElement.MoveElementToBatch
        If oElement Is Nothing Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, "")
            Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
        End If
        ' A source from the same batch (equal BatchID, compared ignoring case) is refused.
        If CheckBatchSource(CType(oElement, ACDataElement)) Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, "")
            Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
        End If
        Dim bIsPageMove As Boolean
        Dim bIsDocumentMove As Boolean
        Dim bIsFolderMove As Boolean

        Select Case Me.TableNameEnum

            Case CustomTableName.BatchPage
                If String.Compare(oElement.ElementName, "Page", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, oElement.ElementName)
                    Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
                End If
                bIsPageMove = True
            Case CustomTableName.BatchDocument
                If String.Compare(oElement.ElementName, "Document", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, oElement.ElementName)
                    Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
                End If
                bIsDocumentMove = True
            Case CustomTableName.BatchFolder
                If String.Compare(oElement.ElementName, "Folder", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, oElement.ElementName)
                    Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
                End If
                bIsFolderMove = True
            Case Else
                Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, Me.ElementName)
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
        End Select
        ' The batch class check runs before the structural checks, and pages skip it.
        ValidateBatchClassForMove(CType(oElement, ACDataElement))
        ValidateStructuralUpdateConditions()
        Dim pageEE As ACDataElement = Nothing
        If bIsPageMove Then
            pageEE = MovePageToThisBatch(CType(oElement, ACDataElement), True, False)
        End If
        If bIsDocumentMove Then
            Return MoveDocToThisBatch(CType(oElement, ACDataElement), True, New BatchDataFileCopier())
        ElseIf bIsFolderMove Then
            Return MoveFolderToThisBatch(CType(oElement, ACDataElement))
        Else
            Return pageEE
        End If

    End Function

    Private Sub ValidateBatchClassForMove(ByVal oSourceElement As ACDataElement)
        If Me.TableNameEnum <> CustomTableName.BatchPage Then
            Dim destBatchClassDefID As Long = oSourceElement.ACDataTable.ACDataConnection.PubBatchDefID
            Dim curBatchClassDefID As Long = m_oACDataTable.ACDataConnection.PubBatchDefID
            If destBatchClassDefID <> curBatchClassDefID Then
                Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, oSourceElement.ElementName)
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies one page into this element as a new Page row with the source's GUID and custom
    ''' storage strings. With bDeletePage True, the image file is copied first, and after the rows
    ''' commit the source is deleted, the file copy committed and stats and reporting updated. With
    ''' False, no file is copied here and the source stays.
    ''' </summary>
    Friend Function MovePageToThisBatch(ByRef oSourcePage As ACDataElement, ByRef bDeletePage As Boolean, ByVal bSuppressReportAction As Boolean) As ACDataElement
        Dim bIsInTransaction As Boolean
        Dim oBatchDataCopier As New BatchDataFileCopier()
        Dim pageEE As ACDataElement = Nothing
        Try
            ' ImageID keys both the file copy and the source row lookup.
            Dim nImgPageID As Integer = oSourcePage("ImageID")

            If bDeletePage Then
                Dim strOrigFileExtension As String = CType(oSourcePage("Extension"), String)
                oBatchDataCopier.Begin(
                    CInt(oSourcePage.ACDataTable.BatchID), oSourcePage.ACDataTable.ImageDir,
                    CInt(Me.ACDataTable.BatchID), Me.ACDataTable.ImageDir, Me.ACDataTable.ACDataConnection.KdoDatabase)

                oBatchDataCopier.CopyPage(nImgPageID, strOrigFileExtension)
            End If
            Dim oNewPagesRs As Galtarix.IKdoLib.KdoRecordset
            Dim strID As String
            Dim oPageCustStrEE As ACDataElement
            Dim oPageCustStrRS As Galtarix.IKdoLib.KdoRecordset
            oNewPagesRs = oSourcePage.ACDataTable.IndexedRecordset.IndexedOpenIDRecordset(nImgPageID)
            oPageCustStrEE = oSourcePage.FindChildElementByNameInternal("PageCustomStorageStrings")
            oPageCustStrRS = oPageCustStrEE.ACDataTable.IndexedOpenChildRecordset(CStr(nImgPageID))
            ' bIsInTransaction ends up True when a caller's transaction was already open. This
            ' method then commits or rolls back only a transaction it started itself.
            bIsInTransaction = True
            If Not Me.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction Then
                Me.ACDataTable.ACDataConnection.KdoDatabase.BeginTransaction()
                bIsInTransaction = False
            End If
            strID = oSourcePage("PageGUID")
            Using New CaptureDataObjects.KcRecordset(oNewPagesRs)

                ' The new page is created from the source page row and keeps its PageGUID.
                pageEE = CreateChildElementInternal("Page", ACBatchEditor.enumPageType.ePageTypeImage, oNewPagesRs, strID)
            End Using

            Using New CaptureDataObjects.KcRecordset(oPageCustStrRS)

                CopyChildObjects(pageEE, oPageCustStrRS, "PageCustomStorageStrings", "PageCustomStorageString")
            End Using

            If Not bIsInTransaction Then
                Me.ACDataTable.ACDataConnection.KdoDatabase.CommitTransaction()
            End If
            ' The source is deleted after the row commit and before the file commit. Reporting is
            ' suppressed in Delete because a MovePageOut/MovePageIn pair is reported instead.
            If bDeletePage Then
                oSourcePage.Delete(True)
                oBatchDataCopier.Commit()
                oSourcePage.ACDataTable.ACDataConnection.BatchStatCache.AddPagesDeleted(1)
                If Not bSuppressReportAction Then
                    If oSourcePage.ACDataTable.ACDataConnection.ReportingEditSession IsNot Nothing Then
                        oSourcePage.ACDataTable.ACDataConnection.ReportingEditSession.MovePageOut(strID)
                    End If
                End If
            End If
            ' Pages scanned are counted on this batch's statistics in both modes.
            pageEE.ACDataTable.ACDataConnection.BatchStatCache.AddPagesScanned(1)
            If Not bSuppressReportAction Then
                If Me.ACDataTable.ACDataConnection.ReportingEditSession IsNot Nothing Then
                    Me.ACDataTable.ACDataConnection.ReportingEditSession.MovePageIn(strID)
                End If
            End If
        Catch
            ' On failure: roll back only a transaction this method began, undo the file copies,
            ' and, if the source is still in place, delete the partial copy. The exception is then
            ' rethrown.
            If Me.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction And Not bIsInTransaction Then
                Me.ACDataTable.ACDataConnection.KdoDatabase.RollbackTransaction()
            End If
            oBatchDataCopier.Rollback()
            If Not oSourcePage.IsNotInColl() Then
                If pageEE IsNot Nothing Then
                    pageEE.Delete()
                End If
            End If
            Throw
        End Try
        Return pageEE
    End Function

    ''' <summary>
    ''' Copies a document with its pages, custom storage strings, properties, form type, index
    ''' fields, tables and OCR/PDF names. With bIsDocumentMove True it copies the files itself and
    ''' deletes the source afterwards. With False (folder moves), the caller has already filled
    ''' oBatchDataCopier, which is used here only to look up new file names, and the source is left
    ''' alone.
    ''' </summary>
    Private Function MoveDocToThisBatch(ByRef oSourceDoc As ACDataElement, ByVal bIsDocumentMove As Boolean, ByRef oBatchDataCopier As BatchDataFileCopier) As ACDataElement
        Dim nNewDocID As Integer
        Dim bIsInTransaction As Boolean = True
        Dim strOldDocGUID As String = oSourceDoc("BatchDocGUID")
        Dim oNew As ACDataElement = Nothing
        Dim oPageCollection As New Galtarix.Capture.ReportingCom.PageCollection()
        Try
            Dim oPagesCol As ACDataElement = oSourceDoc.FindChildElementByNameInternal("Pages")
            Dim oPagesColEle As ACDataElementCollection = oPagesCol.FindChildElementsByNameInternal("Page")
            Dim sOCRFile As String = oSourceDoc.ACDataTable.RetrieveFieldValue("OcrConvertedFileName", oSourceDoc.KdoBookMark)
            Dim sPDFFile As String = oSourceDoc.ACDataTable.RetrieveFieldValue("PDFGenerationFileName", oSourceDoc.KdoBookMark)
            ' Page GUIDs are collected for reporting only in this branch, so a folder-driven move
            ' reports an empty page collection.
            If bIsDocumentMove Then
                oBatchDataCopier.Begin(
                    CInt(oSourceDoc.ACDataTable.BatchID), oSourceDoc.ACDataTable.ImageDir,
                    CInt(Me.ACDataTable.BatchID), Me.ACDataTable.ImageDir, Me.ACDataTable.ACDataConnection.KdoDatabase)
                Dim nOrigPageID As Integer
                Dim strOrigFileExtension As String
                For Each oItem As ACDataElement In oPagesColEle
                    nOrigPageID = oItem("ImageID")
                    strOrigFileExtension = oItem("Extension")
                    oPageCollection.AddPage(oItem("PageGUID"))
                    oBatchDataCopier.CopyPage(nOrigPageID, strOrigFileExtension)
                Next
                oBatchDataCopier.CopyOcrFile(sOCRFile)
                oBatchDataCopier.CopyPdfFile(sPDFFile)
            End If
            ' LookupCopiedFile maps the source OCR and PDF file names to the names given to their
            ' copies.
            Dim sNewDocOCRFile As String = oBatchDataCopier.LookupCopiedFile(sOCRFile)
            Dim sNewDocPDFFile As String = oBatchDataCopier.LookupCopiedFile(sPDFFile)
            Dim strSourceDocOldID As String = oSourceDoc.ACDataTable.RetrieveFieldValue("DocID", oSourceDoc.KdoBookMark)
            Dim nSourceDocOldID As Integer = CType(strSourceDocOldID, Integer)

            ' All source collections and recordsets are read before the transaction starts and
            ' before any new row is written.
            Dim oNewDocRs As Galtarix.IKdoLib.KdoRecordset = oSourceDoc.ACDataTable.IndexedRecordset.IndexedOpenIDRecordset(nSourceDocOldID)

            Dim oSourceDocCusstom As ACDataElement = oSourceDoc.FindChildElementByNameInternal("DocumentCustomStorageStrings")
            Dim oSourceDocCusstomRS As Galtarix.IKdoLib.KdoRecordset = oSourceDocCusstom.ACDataTable.IndexedOpenChildRecordset(strSourceDocOldID)

            Dim nPageCount As Integer = oPagesColEle.Count

            Dim oSourceDocProperties As ACDataElement = oSourceDoc.FindChildElementByNameInternal("DocumentProperties")
            Dim oSourceDocPropertiesRS As Galtarix.IKdoLib.KdoRecordset = oSourceDocProperties.ACDataTable.IndexedOpenChildRecordset(strSourceDocOldID)

            Dim sFormTypeName As String = oSourceDoc("FormTypeName")

            Dim oNewSourceIF As ACDataElement = oSourceDoc.FindChildElementByNameInternal("IndexFields")
            Dim oNewSourceIFColl As ACDataElementCollection = oNewSourceIF.FindChildElementsByNameInternal("IndexField")

            Dim oNewSourceTables As ACDataElement = oSourceDoc.FindChildElementByNameInternal("Tables")
            Dim oNewSourceTableColl As ACDataElementCollection = oNewSourceTables.FindChildElementsByNameInternal("Table")
            If Not Me.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction Then
                Me.ACDataTable.ACDataConnection.KdoDatabase.BeginTransaction()
                bIsInTransaction = False
            End If
            Using New CaptureDataObjects.KcRecordset(oNewDocRs)

                ' The new document keeps the source GUID. Its DocID is then read back for the
                ' page-count reset in CopyDocPages.
                oNew = CreateChildElementInternal("Document", ACBatchEditor.enumPageType.ePageTypeImage, oNewDocRs, strOldDocGUID)

            End Using

            nNewDocID = oNew.ACDataTable.RetrieveFieldValue("DocID", oNew.KdoBookMark)
            CopyDocPages(oNew, nNewDocID, oPagesColEle)

            Using New CaptureDataObjects.KcRecordset(oSourceDocCusstomRS)

                CopyChildObjects(oNew, oSourceDocCusstomRS, "DocumentCustomStorageStrings", "DocumentCustomStorageString")
            End Using

            Using New CaptureDataObjects.KcRecordset(oSourceDocPropertiesRS)

                CopyChildObjects(oNew, oSourceDocPropertiesRS, "DocumentProperties", "DocumentProperty")
            End Using

            ' Form type, index fields and tables are copied only when the source has them;
            ' UpdateFormType goes through the custom routines.
            If sFormTypeName.Length > 0 Then
                oNew.ACDataTable.ACDataConnection.CustomRoutines.UpdateFormType(oNew, sFormTypeName)
            End If

            If oNewSourceIFColl.Count > 0 Then
                CopyIndexFields(oNew, oNewSourceIFColl)
            End If

            If oNewSourceTableColl.Count > 0 Then
                CopyTables(oNew, oNewSourceTableColl)
            End If

            ' New OCR and PDF file names are written last, and only when they are non-empty.
            UpdateOcrPdfFields(oNew, sNewDocOCRFile, sNewDocPDFFile)
            If Not bIsInTransaction Then
                Me.ACDataTable.ACDataConnection.KdoDatabase.CommitTransaction()
            End If
            ' Stats record the source's page count and one document as deleted. MoveDocumentOut
            ' and MoveDocumentIn both use the old GUID, which the new document also carries.
            If bIsDocumentMove Then
                oSourceDoc.Delete(True)
                oBatchDataCopier.Commit()
                oSourceDoc.ACDataTable.ACDataConnection.BatchStatCache.AddPagesDeleted(nPageCount)
                oSourceDoc.ACDataTable.ACDataConnection.BatchStatCache.AddDocumentsDeleted(1)
                If oSourceDoc.ACDataTable.ACDataConnection.ReportingEditSession IsNot Nothing Then
                    oSourceDoc.ACDataTable.ACDataConnection.ReportingEditSession.MoveDocumentOut(strOldDocGUID, oPageCollection)
                End If
            End If
            oNew.ACDataTable.ACDataConnection.BatchStatCache.AddDocumentsCreated(1)
            If oNew.ACDataTable.ACDataConnection.ReportingEditSession IsNot Nothing Then
                Dim strNewDocGUID As String = oNew.ACDataTable.RetrieveFieldValue("BatchDocGUID", oNew.KdoBookMark)
                oNew.ACDataTable.ACDataConnection.ReportingEditSession.MoveDocumentIn(strOldDocGUID, oPageCollection)
            End If
        Catch
            If Me.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction And Not bIsInTransaction Then
                Me.ACDataTable.ACDataConnection.KdoDatabase.RollbackTransaction()
            End If
            If bIsDocumentMove Then
                oBatchDataCopier.Rollback()
            End If
            If Not oSourceDoc.IsNotInColl() Then
                If oNew IsNot Nothing Then
                    oNew.Delete()
                End If
            End If
            Throw
        End Try
        Return oNew
    End Function

    ''' <summary>
    ''' Moves each source page into the new document's Pages node in source order. The PageCount the
    ''' new row carries is first subtracted with UpdatePageCount, so 3 becomes an update of -3. Each
    ''' page is copied with bDeletePage False and reporting suppressed, then moved to the back.
    ''' </summary>
    Private Sub CopyDocPages(ByRef oNewDoc As ACDataElement, ByRef nNewDocID As Integer, ByRef oSourceDocPagesCol As ACDataElementCollection)
        Dim nNumPagesToDelete As Integer = oNewDoc.ACDataTable.RetrieveFieldValue("PageCount", oNewDoc.KdoBookMark)
        Dim oPage As ACDataElement
        Dim oDocPages As ACDataElement
        Dim nCount As Integer
        If nNumPagesToDelete > 0 Then
            oNewDoc.ACDataTable.ACDataConnection.ACBatchEditor.UpdatePageCount(m_oACDataTable.ACDataConnection, nNewDocID, -nNumPagesToDelete)
        End If
        oDocPages = oNewDoc.FindChildElementByNameInternal("Pages")
        nCount = oSourceDocPagesCol.Count()
        For nPageNo As Integer = 1 To nCount
            oPage = oDocPages.MovePageToThisBatch(oSourceDocPagesCol.GetItemInternal(nPageNo), False, True)
            oPage.MoveToBackInternal(oDocPages)
        Next
    End Sub

    ''' <summary>
    ''' Moves a whole folder tree. All files are copied first, outside any transaction; all rows are
    ''' then created inside a transaction this method begins; the source folder is deleted with
    ''' reporting and the files are committed. Pages and documents created are measured as deltas of
    ''' this connection's counters: scanned 10 before and 17 after books 7 pages as deleted on the
    ''' source.
    ''' </summary>
    Friend Function MoveFolderToThisBatch(ByVal oSourceFolder As ACDataElement) As ACDataElement
        Dim oBatchDataCopier As New BatchDataFileCopier()
        Dim oNewFolder As ACDataElement = Nothing
        Try
            Dim pagesScanned As Integer = Me.ACDataTable.ACDataConnection.BatchStatCache.GetPagesScanned()
            Dim docsCreated As Integer = Me.ACDataTable.ACDataConnection.BatchStatCache.GetDocumentsCreated()
            oBatchDataCopier.Begin(
                CInt(oSourceFolder.ACDataTable.BatchID), oSourceFolder.ACDataTable.ImageDir,
                CInt(Me.ACDataTable.BatchID), Me.ACDataTable.ImageDir, Me.ACDataTable.ACDataConnection.KdoDatabase)
            CopyFolderDocImages(oSourceFolder, oBatchDataCopier)
            Me.ACDataTable.ACDataConnection.KdoDatabase.BeginTransaction()
            oNewFolder = MoveFolderElements(oSourceFolder, oBatchDataCopier)
            Me.ACDataTable.ACDataConnection.KdoDatabase.CommitTransaction()

            ' Uses the public Delete, so the source folder's removal is reported.
            oSourceFolder.Delete()
            oBatchDataCopier.Commit()
            pagesScanned = Me.ACDataTable.ACDataConnection.BatchStatCache.GetPagesScanned() - pagesScanned
            docsCreated = Me.ACDataTable.ACDataConnection.BatchStatCache.GetDocumentsCreated() - docsCreated
            oSourceFolder.ACDataTable.ACDataConnection.BatchStatCache.AddPagesDeleted(pagesScanned)
            oSourceFolder.ACDataTable.ACDataConnection.BatchStatCache.AddDocumentsDeleted(docsCreated)
            Return oNewFolder
        Catch
            If Me.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction Then
                Me.ACDataTable.ACDataConnection.KdoDatabase.RollbackTransaction()
            End If
            oBatchDataCopier.Rollback()
            If Not oSourceFolder.IsNotInColl() Then
                If oNewFolder IsNot Nothing Then
                    oNewFolder.Delete()
                End If
            End If
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Recursively queues into the copier every page image, plus each document's OCR and PDF file,
    ''' of the folder and all nested folders, without touching any rows.
    ''' </summary>
    Friend Sub CopyFolderDocImages(oFolder As ACDataElement, oBatchDataCopier As BatchDataFileCopier)
        Dim oPages As SDK.Data.IACDataElementCollection
        Dim oPage As ACDataElement
        Dim nImageID As Integer
        Dim strExtension As String
        Dim oDocuments As SDK.Data.IACDataElement = oFolder.FindChildElementByName("Documents")
        Dim oDocumentElements As SDK.Data.IACDataElementCollection = oDocuments.FindChildElementsByName("Document")
        Dim oDocsEE As ACDataElement
        Dim oPagesEE As SDK.Data.IACDataElement
        Dim oFolders As SDK.Data.IACDataElement
        Dim oFolderElements As SDK.Data.IACDataElementCollection


        For Each oDocsEE In oDocumentElements
            oPagesEE = oDocsEE.FindChildElementByName("Pages")
            oPages = oPagesEE.FindChildElementsByName("Page")
            For Each oPage In oPages
                nImageID = oPage("ImageID")
                strExtension = oPage("Extension")
                oBatchDataCopier.CopyPage(nImageID, strExtension)
            Next

            Dim sOCRFile As String = oDocsEE.ACDataTable.RetrieveFieldValue("OcrConvertedFileName", oDocsEE.KdoBookMark)
            Dim sPDFFile As String = oDocsEE.ACDataTable.RetrieveFieldValue("PDFGenerationFileName", oDocsEE.KdoBookMark)

            oBatchDataCopier.CopyOcrFile(sOCRFile)
            oBatchDataCopier.CopyPdfFile(sPDFFile)

        Next

        oFolders = oFolder.FindChildElementByName("Folders")
        oFolderElements = oFolders.FindChildElementsByName("Folder")
        Dim oNewSourceFolders As ACDataElement

        For Each oNewSourceFolders In oFolderElements

            CopyFolderDocImages(oNewSourceFolders, oBatchDataCopier)
        Next
    End Sub

    ''' <summary>
    ''' Creates the folder row from the source row, then copies its class, index fields and custom
    ''' strings. Each document is then moved without copying files or deleting its source, and
    ''' subfolders are handled by recursion. Each new item is appended at the back, so source order
    ''' is kept, and nothing from the source is deleted here.
    ''' </summary>
    Friend Function MoveFolderElements(ByVal oSourceFolder As ACDataElement, oBatchFileCopier As BatchDataFileCopier) As ACDataElement
        Dim oFolder As ACDataElement
        Dim strSourceFolderClassName As String = oSourceFolder("FolderClassName")

        Dim oNewSourceFolderIF As SDK.Data.IACDataElement = oSourceFolder.FindChildElementByName("IndexFields")
        Dim oNewSourceFolderIFColl As SDK.Data.IACDataElementCollection = oNewSourceFolderIF.FindChildElementsByName("IndexField")
        Dim strSourceFolderOldID As String = oSourceFolder.ACDataTable.RetrieveFieldValue("FolderID", oSourceFolder.KdoBookMark)

        Dim oSourceFolderCusstom As ACDataElement = CType(oSourceFolder.FindChildElementByName("FolderCustomStorageStrings"), ACDataElement)
        Dim oSourceFolderCusstomRS As Galtarix.IKdoLib.KdoRecordset = oSourceFolderCusstom.ACDataTable.IndexedOpenChildRecordset(strSourceFolderOldID)
        Dim oSourceFolderDocuments As SDK.Data.IACDataElement = oSourceFolder.FindChildElementByName("Documents")
        Dim oSourceDocumentList As SDK.Data.IACDataElementCollection = oSourceFolderDocuments.FindChildElementsByName("Document")
        Dim oSourceFolderFolders As SDK.Data.IACDataElement = oSourceFolder.FindChildElementByName("Folders")
        Dim oSourceFoldersList As SDK.Data.IACDataElementCollection = oSourceFolderFolders.FindChildElementsByName("Folder")

        Dim nSourceFolderOldID As Integer = CType(strSourceFolderOldID, Integer)

        Dim oNewSourceFolderRS As Galtarix.IKdoLib.KdoRecordset = oSourceFolder.ACDataTable.IndexedRecordset.IndexedOpenIDRecordset(nSourceFolderOldID)

        Using New CaptureDataObjects.KcRecordset(oNewSourceFolderRS)

            oFolder = CreateChildElementInternal("Folder", ACBatchEditor.enumPageType.ePageTypeImage, oNewSourceFolderRS)
            If Len(strSourceFolderClassName) > 0 Then
                oFolder.ACDataTable.ACDataConnection.CustomRoutines.UpdateFolderClass(oFolder, strSourceFolderClassName)
            End If
            If oNewSourceFolderIFColl.Count > 0 Then
                CopyIndexFields(oFolder, CType(oNewSourceFolderIFColl, ACDataElementCollection))
            End If

            Using New CaptureDataObjects.KcRecordset(oSourceFolderCusstomRS)
                CopyChildObjects(oFolder, oSourceFolderCusstomRS, "FolderCustomStorageStrings", "FolderCustomStorageString")
            End Using
        End Using
        Dim oDocuments As SDK.Data.IACDataElement = oFolder.FindChildElementByName("Documents")
        Dim SourceDoc As ACDataElement
        Dim oDoc As ACDataElement
        For Each SourceDoc In oSourceDocumentList

            ' Passes False for bIsDocumentMove, because the caller already copied the files and
            ' owns both the transaction and the source deletion.
            oDoc = DirectCast(oDocuments, ACDataElement).MoveDocToThisBatch(SourceDoc, False, oBatchFileCopier)
            oDoc.MoveToBack(oDocuments)
        Next
        Dim oFolders As SDK.Data.IACDataElement = oFolder.FindChildElementByName("Folders")
        Dim SourceFolder As ACDataElement
        Dim oNewFolder As SDK.Data.IACDataElement


        For Each SourceFolder In oSourceFoldersList
            oNewFolder = DirectCast(oFolders, ACDataElement).MoveFolderElements(SourceFolder, oBatchFileCopier)
            oNewFolder.MoveToBack(oFolders)
        Next

        Return oFolder

    End Function

    ''' <summary>
    ''' Pairs new and source index fields by 1-based position and copies values only when both
    ''' IndexFieldID and Name (ignoring case) agree; a mismatched pair is skipped. This relies on
    ''' both collections listing fields in the same order.
    ''' </summary>
    Private Sub CopyIndexFields(ByVal oNewParent As ACDataElement, ByVal oSourceIFCol As ACDataElementCollection)
        Dim oNewIF As ACDataElement = oNewParent.FindChildElementByNameInternal("IndexFields")
        Dim oNewIFCOl As ACDataElementCollection = oNewIF.FindChildElementsByNameInternal("IndexField")
        Dim oItem As ACDataElement
        Dim oSourceItem As ACDataElement
        Dim strNewID As Integer
        Dim strOrigID As Integer
        Dim strItemName As String
        Dim strSourceItemName As String
        Dim bIDMatch As Boolean
        Dim bNameMatch As Boolean
        Dim nCount As Integer = oSourceIFCol.Count()
        For nPos As Integer = 1 To nCount
            oItem = oNewIFCOl.GetItemInternal(nPos)
            Dim iTemp As Integer = nPos
            oSourceItem = oSourceIFCol.GetItemInternal(iTemp)
            strNewID = oItem.ACDataTable.RetrieveFieldValue("IndexFieldID", oItem.KdoBookMark)
            strOrigID = oSourceItem.ACDataTable.RetrieveFieldValue("IndexFieldID", oSourceItem.KdoBookMark)
            bIDMatch = (strNewID = strOrigID)
            strItemName = oItem("Name")
            strSourceItemName = oSourceItem("Name")
            bNameMatch = String.Compare(strItemName, strSourceItemName, StringComparison.OrdinalIgnoreCase) = 0
            If bIDMatch And bNameMatch Then
                ' Plain values are copied as stored text, empty values included. Valid and
                ' UserChanged go through CopyBoolFieldValue.
                CopyFieldValue("Value", oItem, oSourceItem)
                CopyFieldValue("PageNumber", oItem, oSourceItem)
                CopyFieldValue("ConfidenceVal", oItem, oSourceItem)
                CopyFieldValue("RectTop", oItem, oSourceItem)
                CopyFieldValue("RecogType", oItem, oSourceItem)
                CopyFieldValue("RectLeft", oItem, oSourceItem)
                CopyFieldValue("RectWidth", oItem, oSourceItem)
                CopyFieldValue("RectHeight", oItem, oSourceItem)
                CopyFieldValue("RowNumber", oItem, oSourceItem)
                CopyFieldValue("AutoIndexed", oItem, oSourceItem)
                CopyFieldValue("MarkedValue", oItem, oSourceItem)
                CopyBoolFieldValue("Valid", oItem, oSourceItem)
                CopyBoolFieldValue("UserChanged", oItem, oSourceItem)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Copies only True/False text, as 1 or 0. An empty or any other source value leaves the target
    ''' unchanged.
    ''' </summary>
    Private Sub CopyBoolFieldValue(ByVal strFieldName As String, ByVal oNewItem As ACDataElement, ByVal oSourceItem As ACDataElement)
        Dim strFieldValue As String = oSourceItem.ACDataTable.RetrieveFieldValue(strFieldName, oSourceItem.KdoBookMark)
        If Not String.IsNullOrEmpty(strFieldValue) Then
            If String.Compare(strFieldValue, "True", StringComparison.OrdinalIgnoreCase) = 0 Then
                oNewItem.ACDataTable.UpdateFieldValue(strFieldName, "1", oNewItem.KdoBookMark)
            ElseIf String.Compare(strFieldValue, "False", StringComparison.OrdinalIgnoreCase) = 0 Then
                oNewItem.ACDataTable.UpdateFieldValue(strFieldName, "0", oNewItem.KdoBookMark)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the source's stored text straight to the target row, bypassing the attribute setter
    ''' and its checks.
    ''' </summary>
    Private Sub CopyFieldValue(ByVal strFieldName As String, ByVal oNewItem As ACDataElement, ByVal oSourceItem As ACDataElement)
        oNewItem.ACDataTable.UpdateFieldValue(strFieldName, oSourceItem.ACDataTable.RetrieveFieldValue(strFieldName, oSourceItem.KdoBookMark), oNewItem.KdoBookMark)
    End Sub

    ''' <summary>
    ''' Pairs tables by position and tops up the new table's rows to the source count; for example,
    ''' source 5 and new 2 creates 3, and rows are never removed. It then re-reads the rows and
    ''' copies each row's index fields by position.
    ''' </summary>
    Private Sub CopyTables(ByVal oNewDoc As ACDataElement, ByVal oSourceTableCol As ACDataElementCollection)
        Dim oNewTable As ACDataElement = oNewDoc.FindChildElementByNameInternal("Tables")
        Dim oNewTableCol As ACDataElementCollection = oNewTable.FindChildElementsByNameInternal("Table")
        Dim oItem As ACDataElement
        Dim oSourceItem As ACDataElement
        Dim strItemName As String
        Dim strSourceItemName As String
        Dim nCount As Integer = oSourceTableCol.Count()
        For nPos As Integer = 1 To nCount
            oItem = oNewTableCol.GetItemInternal(nPos)
            oSourceItem = oSourceTableCol.GetItemInternal(nPos)
            strItemName = oItem("Name")
            strSourceItemName = oSourceItem("Name")
            Dim oNewCollage As ACDataElement = oItem.FindChildElementByNameInternal("TableRows")
            Dim oOldCollage As ACDataElement = oSourceItem.FindChildElementByNameInternal("TableRows")
            Dim oNewRowsCol As ACDataElementCollection = oNewCollage.FindChildElementsByNameInternal("TableRow")
            Dim oOldRowsCol As ACDataElementCollection = oOldCollage.FindChildElementsByNameInternal("TableRow")
            Dim nRowsToCopy As Integer = oOldRowsCol.Count - oNewRowsCol.Count
            For nNewPos As Integer = 1 To nRowsToCopy
                ' Uses the public CreateChildElement, so each new row goes through the reporting
                ' path.
                oNewCollage.CreateChildElement("TableRow")
            Next
            oNewRowsCol = oNewCollage.FindChildElementsByNameInternal("TableRow")
            Dim nColcount As Integer = oOldRowsCol.Count
            Dim nColPos As Integer

            For nColPos = 1 To nColcount
                Dim oRowEE As ACDataElement = oNewRowsCol.GetItemInternal(nColPos)
                Dim oSourceRowEE As ACDataElement = oOldRowsCol.GetItemInternal(nColPos)
                Dim oNewSourceIF As ACDataElement = oSourceRowEE.FindChildElementByNameInternal("IndexFields")
                Dim oNewSourceIFColl As ACDataElementCollection = oNewSourceIF.FindChildElementsByNameInternal("IndexField")


                CopyIndexFields(oRowEE, oNewSourceIFColl)

            Next
        Next
    End Sub

    Private Sub UpdateOcrPdfFields(ByRef oNewDoc As ACDataElement, ByRef strNewDocOCRFile As String, ByRef strNewDocPDFFile As String)
        If strNewDocOCRFile.Length > 0 Then
            oNewDoc.ACDataTable.UpdateFieldValue("OcrConvertedFileName", strNewDocOCRFile, oNewDoc.KdoBookMark)
        End If
        If strNewDocPDFFile.Length > 0 Then
            oNewDoc.ACDataTable.UpdateFieldValue("PDFGenerationFileName", strNewDocPDFFile, oNewDoc.KdoBookMark)
        End If
    End Sub

    ''' <summary>
    ''' True means the same batch, which MoveElementToBatch refuses. The = comparison ignores case
    ''' under Option Compare Text.
    ''' </summary>
    Private Function CheckBatchSource(ByRef oSourceElement As ACDataElement) As Boolean
        Dim strDestBatchID As String = Me.ACDataTable.BatchID
        Dim strSourceBatchID As String = oSourceElement.ACDataTable.BatchID
        Return (strDestBatchID = strSourceBatchID)
    End Function

    ''' <summary>
    ''' Recreates one child element per source row under the named collection node, each built from
    ''' that row. A Nothing or empty recordset does nothing.
    ''' </summary>
    Private Sub CopyChildObjects(ByVal oNewParentElement As ACDataElement, ByRef oSourceRS As Galtarix.IKdoLib.KdoRecordset, ByVal strCollectionElement As String, ByVal strElement As String)
        Dim oNewPageCustStrEE As ACDataElement
        If oSourceRS IsNot Nothing Then
            If oSourceRS.EOF Then
                Return
            End If
            oNewPageCustStrEE = oNewParentElement.FindChildElementByNameInternal(strCollectionElement)
            oSourceRS.MoveFirst()
            Do While Not oSourceRS.EOF
                oNewPageCustStrEE.CreateChildElementInternal(strElement, ACBatchEditor.enumPageType.ePageTypeImage, oSourceRS)
                oSourceRS.MoveNext()
            Loop
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Internal name lookups; both validate the child name and fail on deleted elements.
    ''' </summary>
    Private Function FindChildElementByNameInternal(ByVal strChildElementName As String) As ACDataElement
        ValidateChildConditions(strChildElementName)
        Dim oExtractedElements As List(Of ACDataElement) = ExtractChildElementsByName(strChildElementName, True)
        If oExtractedElements.Count = 0 Then
            Return Nothing
        Else
            Return oExtractedElements(0)
        End If
    End Function
    Private Function FindChildElementsByNameInternal(ByVal strChildElementName As String) As ACDataElementCollection
        ValidateChildConditions(strChildElementName)
        Dim oExtractedElements As List(Of ACDataElement) = ExtractChildElementsByName(strChildElementName, False)
        Return CreateACDataElementCollection(oExtractedElements)
    End Function
    ''' <summary>
    ''' Same checks as MoveToFront, but order -1 places the element last under oParent. CopyDocPages
    ''' and MoveToBack rely on this to append.
    ''' </summary>
    Public Sub MoveToBackInternal(ByRef oParent As ACDataElement)
        If oParent Is Nothing Then
            Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, "")
            Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
        End If
        Select Case Me.TableNameEnum
            Case CustomTableName.BatchPage
                If String.Compare(oParent.ElementName, "Pages", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrExpectPageAsSibling, oParent.ElementName)
                    Throw New SDK.Data.InvalidArgumentException(strErrmes, ACDataElementErrorValue.ErrExpectPageAsSibling)
                End If
            Case CustomTableName.BatchDocument
                If String.Compare(oParent.ElementName, "Documents", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, oParent.ElementName)
                    Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
                End If
            Case CustomTableName.BatchFolder
                If String.Compare(oParent.ElementName, "Folders", StringComparison.OrdinalIgnoreCase) <> 0 Then
                    Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidDest, oParent.ElementName)
                    Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidDest)
                End If
            Case Else
                Dim strErrmes As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidSource, Me.ElementName)
                Throw New SDK.Data.InvalidOperationException(strErrmes, ACDataElementErrorValue.ErrInvalidSource)
        End Select

        ValidateStructuralUpdateConditions()

        m_oACDataTable.KdoRecordset.Bookmark = KdoBookMark

        Dim nNewParent As Integer

        ' Same parent mapping as MoveToFront: an empty key, or a node directly under Batch, gives
        ' -1.
        If Len(oParent.ExtractionKeyValue) = 0 Or oParent.ACDataTable.ParentTableName = "Batch" Then
            nNewParent = -1
        Else
            nNewParent = CType(oParent.ExtractionKeyValue, Integer)
        End If
        Dim nNewOrder As Integer = -1

        m_oACDataTable.ACDataConnection.ACBatchEditor.MoveElementTo(m_oACDataTable, nNewParent, nNewOrder)

        If Me.ACDataTable.ACDataConnection.ReportingEditSession IsNot Nothing Then
            If Me.TableNameEnum = CustomTableName.BatchDocument Then
                Dim oPageColl As ACDataElementCollection = Me.FindChildElementByNameInternal("Pages").FindChildElementsByNameInternal("Page")
                Dim pCollection As Galtarix.Capture.ReportingCom.Interfaces.IPageCollection = New Galtarix.Capture.ReportingCom.PageCollection()
                For Each oPageEle As ACDataElement In oPageColl
                    pCollection.AddPage(oPageEle("PageGUID"))
                Next
                Me.ACDataTable.ACDataConnection.ReportingEditSession.MoveDocument(Me("BatchDocGUID"), pCollection)
            ElseIf Me.TableNameEnum = CustomTableName.BatchPage Then
                Dim docGUID As String = Me.GetParentDocGUID()
                Me.ACDataTable.ACDataConnection.ReportingEditSession.MovePage(Me("PageGUID"), docGUID)
            End If
        End If

        m_bNotInColl = True
    End Sub

    ''' <summary>
    ''' Pages only; other tables throw System.InvalidOperationException rather than the SDK type.
    ''' The page's DocID is resolved to a GUID by the connection.
    ''' </summary>
    Private Function GetParentDocGUID() As String

        If Not Me.TableNameEnum = CustomTableName.BatchPage Then
            Throw New System.InvalidOperationException("Invalid operation exception on " + m_oACDataTable.ElementName + " Element.")
        End If
        Dim parentDoc As String = String.Empty
        parentDoc = Me.ACDataTable.RetrieveFieldValue("DocID", m_oKdoBookMark)
        Return m_oACDataTable.ACDataConnection.GetDocGUID(parentDoc)
    End Function

    ''' <summary>
    ''' Expands three placeholders in BatchField Value and MarkedValue: scan operator user ID, scan
    ''' station ID and validation station ID. Cheap string checks run first, so the statistics query
    ''' runs only when a placeholder is present. A placeholder stays in the text when no statistics
    ''' row supplies its value.
    ''' </summary>
    Private Sub TranslateMacro(ByRef oKfxField As KfxFieldWrapper, ByRef strValue As String)
        If Me.TableNameEnum <> CustomTableName.BatchField Then
            Return
        End If
        If oKfxField.FieldNameEnum <> CustomFieldName.Value AndAlso oKfxField.FieldNameEnum <> CustomFieldName.MarkedValue Then
            Return
        End If
        If String.IsNullOrEmpty(strValue) OrElse Not strValue.Contains("{") Then
            Return
        End If
        If Not strValue.Contains("{Scan Operator's User ID}") AndAlso Not strValue.Contains("{Scan Operator's Station ID}") AndAlso Not strValue.Contains("{Validation Operator's Station ID}") Then
            Return
        End If
        Dim kdoCmd As Galtarix.IKdoLib.KdoCommand = Me.ACDataTable.ACDataConnection.KdoDatabase.GetNewCommand("#", Galtarix.IKdoLib.CommandType.kdoCmdFilter)
        Dim strScanOperatorId As String = String.Empty
        Dim strScanStationId As String = String.Empty
        Dim strValidationStationId As String = String.Empty
        Dim retProcessId As Integer
        Using New CaptureDataObjects.KcCommand(kdoCmd)

            ' Rows come newest first, so the first ProcessID 1 row gives the scan values and the
            ' first ProcessID 4 row gives the validation station. The loop stops once both
            ' stations are known; BatchID is formatted by FormatCommandValue for its column.
            Dim strSql As String = "SELECT ProcessID, UserID, StationID from BATCHSTATISTICS WHERE ProcessID in (1, 4) AND BatchID = {0} ORDER BY StartDateTime DESC"
            strSql = String.Format(strSql, Me.ACDataTable.ACDataConnection.KdoDatabase.FormatCommandValue("BATCHSTATISTICS", "BatchID", Me.ACDataTable.BatchID, kdoCmd))
            kdoCmd.Command = strSql
            Dim oRS As Galtarix.IKdoLib.KdoRecordset = Me.ACDataTable.ACDataConnection.RetrieveKdoRecordset(kdoCmd)

            Using New CaptureDataObjects.KcRecordset(oRS)

                While Not oRS.EOF
                    retProcessId = oRS.FieldValueLong("ProcessID")
                    ' The scan user ID is taken from the same row as the scan station and is not
                    ' checked on its own.
                    If String.IsNullOrEmpty(strScanStationId) AndAlso retProcessId = 1 Then
                        strScanOperatorId = oRS.FieldValueString("UserID")
                        strScanStationId = oRS.FieldValueString("StationID")
                    End If
                    If String.IsNullOrEmpty(strValidationStationId) AndAlso retProcessId = 4 Then
                        strValidationStationId = oRS.FieldValueString("StationID")
                    End If
                    If Not String.IsNullOrEmpty(strScanStationId) And Not String.IsNullOrEmpty(strValidationStationId) Then
                        Exit While
                    End If
                    oRS.MoveNext()
                End While

            End Using
        End Using

        If Not String.IsNullOrEmpty(strScanOperatorId) Then
            strValue = strValue.Replace("{Scan Operator's User ID}", strScanOperatorId)
        End If
        If Not String.IsNullOrEmpty(strScanStationId) Then
            strValue = strValue.Replace("{Scan Operator's Station ID}", strScanStationId)
        End If
        If Not String.IsNullOrEmpty(strValidationStationId) Then
            strValue = strValue.Replace("{Validation Operator's Station ID}", strValidationStationId)
        End If

    End Sub

    ''' <summary>
    ''' Writes many index field values of this document straight into the cached BatchField
    ''' recordset in one pass. Input items are keyed by Name and RowNumber, then each cached row of
    ''' this document looks up its key and has its mapped columns updated.
    ''' </summary>
    Private Sub DocIndexFieldsUpdate(oData As SDK.Data.IBulkUpdateDataColl)
        Dim rstField As Galtarix.IKdoLib.IKdoRecordset
        rstField = Me.ACDataTable.ACDataConnection.CachedRecordset("BatchField", "DocID")

        ' If nothing is cached yet, the index field lookup runs and its result is discarded, then
        ' the cache is read again. Still Nothing, or no rows, ends the update.
        If rstField Is Nothing Then
            Me.FindChildElementByName("IndexFields").FindChildElementsByName("IndexField")
            rstField = Me.ACDataTable.ACDataConnection.CachedRecordset("BatchField", "DocID")
        End If

        If rstField Is Nothing OrElse rstField.RowCount = 0 Then
            Return
        End If

        ' Build the name-value dictionary.
        Dim dictUpdateData As Dictionary(Of String, Dictionary(Of String, String)) =
            New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        ' Each item becomes a dictionary of its pairs, and a repeated attribute name within one
        ' item throws from Dictionary.Add. The key joins Name and RowNumber with ||, RowNumber
        ' defaulting to 1, so Amount without RowNumber gives Amount||1. Items without Name are
        ' skipped, and a later item with the same key replaces an earlier one.
        For Each oDataColl As SDK.Data.IAttributeValueColl In oData
            ' Name-value dictionary for the attributes in the collection.
            Dim dictAttrsValues As New Dictionary(Of String, String)
            ' Store aside the name and row number so as to construct the table name-rownumber key-value pair.
            Dim strName As String = String.Empty
            Dim strRowNumber As String = ""
            For Each oNameValuePair As SDK.Data.INameValuePair In oDataColl
                dictAttrsValues.Add(oNameValuePair.Name, oNameValuePair.Value)
                ' Select Case ignores case here, so a pair named name also sets strName. The
                ' per-item dictionary itself is case-sensitive.
                Select Case oNameValuePair.Name
                    Case "Name"
                        strName = oNameValuePair.Value
                    Case "RowNumber"
                        strRowNumber = oNameValuePair.Value
                    Case Else

                End Select
            Next
            ' Default RowNumber to 1
            If String.IsNullOrEmpty(strRowNumber) Then
                strRowNumber = "1"
            End If
            ' Construct the name-rownumber key.
            Dim nameRowNumber As String = String.Concat(strName, "||", strRowNumber)
            ' Skip if no name.
            If String.IsNullOrEmpty(strName) Then
                Continue For
            End If
            dictUpdateData(nameRowNumber) = dictAttrsValues
        Next

        ' bIsInTrans stays True when a caller's transaction is open, so this method commits or
        ' rolls back only its own.
        Dim bIsInTrans As Boolean = True
        If Not Me.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction Then
            Me.ACDataTable.ACDataConnection.KdoDatabase.BeginTransaction()
            bIsInTrans = False
        End If

        ' Maps API attribute names to BatchField columns, such as Confidence to ConfidenceVal and
        ' ZoneTop to RectTop. Attributes not in this map are ignored; lookups are case-sensitive.
        Dim dictUpdateFPEs As New Dictionary(Of String, String)
        dictUpdateFPEs.Add("Value", "Value")
        dictUpdateFPEs.Add("PageNumber", "PageNumber")
        dictUpdateFPEs.Add("Confidence", "ConfidenceVal")
        dictUpdateFPEs.Add("ZoneTop", "RectTop")
        dictUpdateFPEs.Add("RecognitionType", "RecogType")
        dictUpdateFPEs.Add("ZoneLeft", "RectLeft")
        dictUpdateFPEs.Add("ZoneWidth", "RectWidth")
        dictUpdateFPEs.Add("ZoneHeight", "RectHeight")
        dictUpdateFPEs.Add("AutoIndexed", "AutoIndexed")
        dictUpdateFPEs.Add("MarkedValue", "MarkedValue")
        dictUpdateFPEs.Add("Valid", "Valid")
        dictUpdateFPEs.Add("UserChanged", "UserChanged")

        Try
            rstField.MoveFirst()
            While Not rstField.EOF
                ' Remember, 'field' table name column contains document GUID in the case of document index fields.
                Dim docGUID As String = rstField.FieldValueString("DocID")
                ' Only update the rows of this document.
                If Me.m_strExtractionKeyValue.Equals(docGUID, StringComparison.InvariantCultureIgnoreCase) Then
                    ' Get the name-row number keys.
                    Dim strCurName As String = rstField.FieldValueString("Name")
                    Dim strCurRowNumber As String = rstField.FieldValueString("RowNumber")
                    Dim dictAttrValues As Dictionary(Of String, String)
                    ' See if the row has an update request.
                    Try
                        ' A row whose Name||RowNumber key has no entry raises KeyNotFoundException
                        ' and is skipped. The key lookup ignores case.
                        dictAttrValues = dictUpdateData(String.Concat(strCurName, "||", strCurRowNumber))
                    Catch ex As KeyNotFoundException
                        rstField.MoveNext()
                        Continue While
                    End Try
                    ' At least one attribute is to be updated. If none of the attributes are for from .Field table, 
                    ' it just ends up reopening the recordset unnecessarily. We are ok with that, I believe.
                    Dim bShouldUpdate As Boolean = False
                    For Each strAttrName As String In dictUpdateFPEs.Keys
                        Dim strAttrValue As String
                        Try
                            strAttrValue = dictAttrValues(strAttrName)
                        Catch ex As KeyNotFoundException
                            Continue For
                        End Try
                        Dim strDBFPEName As String = dictUpdateFPEs(strAttrName)
                        ' Values are assigned as given, and Update runs once per row when at least
                        ' one mapped attribute was present.
                        rstField.FieldValue(strDBFPEName) = strAttrValue
                        bShouldUpdate = True
                    Next

                    If bShouldUpdate Then
                        rstField.Update()
                    End If
                End If

                rstField.MoveNext()
            End While

            If Not bIsInTrans Then
                Me.ACDataTable.ACDataConnection.KdoDatabase.CommitTransaction()
            End If
        Catch ex As Exception
            ' Rolls back only a transaction this method began, then rethrows.
            If Not bIsInTrans AndAlso Me.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction Then
                Me.ACDataTable.ACDataConnection.KdoDatabase.RollbackTransaction()
            End If
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Upserts document custom storage strings from the first data item only. For each pair, the
    ''' first row of this document with that name (ignoring case) gets the value; otherwise a new
    ''' row with DocID, Name and Value is added. Each pair rescans the document's rows from the
    ''' start.
    ''' </summary>
    Private Sub DocCSSsUpdate(oData As SDK.Data.IBulkUpdateDataColl)
        If oData Is Nothing OrElse oData.Count() = 0 OrElse
            oData.Item(0) Is Nothing OrElse oData.Item(0).Count() = 0 Then
            Return
        End If

        Dim rstDocCSSs As Galtarix.IKdoLib.IKdoRecordset
        rstDocCSSs = Me.ACDataTable.ACDataConnection.CachedRecordset("DocumentCustomStringStorage", "DocID")

        If rstDocCSSs Is Nothing Then
            Me.FindChildElementByName("DocumentCustomStorageStrings").FindChildElementsByName("DocumentCustomStorageString")
            rstDocCSSs = Me.ACDataTable.ACDataConnection.CachedRecordset("DocumentCustomStringStorage", "DocID")
        End If

        Dim rstCurDoc As Galtarix.IKdoLib.IKdoRecordset
        ' m_strExtractionKeyValue must hold an integer document ID; CInt throws otherwise.
        rstCurDoc = rstDocCSSs.IndexedOpenChildRecordset(CInt(m_strExtractionKeyValue))

        Dim bIsInTrans As Boolean = True
        If Not Me.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction Then
            Me.ACDataTable.ACDataConnection.KdoDatabase.BeginTransaction()
            bIsInTrans = False
        End If

        Try
            For Each oDataColl As SDK.Data.INameValuePair In oData.Item(0)
                rstCurDoc.MoveFirst()

                Dim strName As String = oDataColl.Name

                Dim bUpdateDone As Boolean = False
                While Not rstCurDoc.EOF
                    Dim id As Integer
                    id = rstCurDoc.FieldValueLong("DocID")
                    ' Rows belonging to other documents are skipped during the scan.
                    If id <> CInt(m_strExtractionKeyValue) Then
                        rstCurDoc.MoveNext()
                        Continue While
                    End If

                    Dim strFPName As String = rstCurDoc.FieldValueString("Name")

                    If strFPName.Equals(strName, StringComparison.InvariantCultureIgnoreCase) Then
                        rstCurDoc.FieldValue("Value") = oDataColl.Value
                        rstCurDoc.Update()

                        bUpdateDone = True
                        Exit While
                    End If

                    rstCurDoc.MoveNext()
                End While

                ' No matching name means a new row is appended, so later pairs with the same name,
                ' rescanning from the start, update this row.
                If bUpdateDone = False Then
                    rstCurDoc.AddNew()
                    rstCurDoc.FieldValue("DocID") = m_strExtractionKeyValue
                    rstCurDoc.FieldValue("Name") = oDataColl.Name
                    rstCurDoc.FieldValue("Value") = oDataColl.Value
                    rstCurDoc.Update()
                End If
            Next

            If Not bIsInTrans Then
                Me.ACDataTable.ACDataConnection.KdoDatabase.CommitTransaction()
            End If
        Catch ex As Exception
            If Not bIsInTrans AndAlso Me.ACDataTable.ACDataConnection.KdoDatabase.IsInTransaction Then
                Me.ACDataTable.ACDataConnection.KdoDatabase.RollbackTransaction()
            End If
            Throw
        End Try

    End Sub
#End Region
End Class
