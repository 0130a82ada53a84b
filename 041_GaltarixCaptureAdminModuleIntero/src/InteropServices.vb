Imports Galtarix.Kacui.Interop

#Region " Interfaces "

''' <summary>
''' Describes a rename of an admin object.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5E0-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface IRenameEventArgs
   ''' <summary>
   ''' This property can only be set. The host hands an API object in, and no member of this
   ''' interface reads it back. MarshalAs Interface passes it as a plain COM interface pointer
   ''' rather than wrapping it in a VARIANT, so the object supplied must implement IOleApiBase. This
   ''' is a dual interface, so each member takes a vtable slot in declaration order. Adding,
   ''' removing or reordering members breaks clients built against the current layout, so new
   ''' members go after NewName.
   ''' </summary>
   WriteOnly Property ApiInterface() As <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase
   ''' <summary>
   ''' None of the three name properties can be set, so a handler receiving these arguments cannot
   ''' alter the rename through them.
   ''' </summary>
   ReadOnly Property ParentName() As String
   ReadOnly Property OldName() As String
   ReadOnly Property NewName() As String
End Interface

''' <summary>
''' A sample page of a form type.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5E4-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface ISamplePage
   ''' <summary>
   ''' Every member of this interface is read-only or a method. Page size and zone rectangles are
   ''' 32-bit Integers on both sides of the interface. As a dual interface, member order here is
   ''' also vtable order and must stay fixed.
   ''' </summary>
   ReadOnly Property PageNumber() As Integer
   ReadOnly Property Filename() As String
   ''' <summary>
   ''' Manual and automatic zones are typed as IIndexZone. Group zones come through the separate
   ''' IndexGroupZones property as IIndexGroupZone.
   ''' </summary>
   ReadOnly Property IndexZones() As IIndexZones
   ReadOnly Property IndexGroupZones() As IIndexGroupZones
   ReadOnly Property PageWidth() As Integer
   ReadOnly Property PageHeight() As Integer
   ''' <summary>
   ''' ByRef makes the path an in/out BSTR pointer in the exported signature, so the implementation
   ''' is able to write back into the caller's variable. Changing it to ByVal changes the COM
   ''' signature that existing clients were built against.
   ''' </summary>
   Sub ReplaceImageFile(ByRef strPath As String)
   ''' <summary>
   ''' Zones are given as left, top, width and height, not as two corners. A zone at 100, 200 with
   ''' width 300 and height 50 ends at 400, 250. This Sub returns nothing; use
   ''' CreateManualIndexZoneEx when the new zone object is needed. All arguments are ByRef, so this
   ''' signature allows the implementation to change the caller's coordinate variables.
   ''' </summary>
   Sub CreateManualIndexZone(ByRef oIndexField As IIndexField, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer)
   ''' <summary>
   ''' Same rectangle convention as CreateManualIndexZone. It also takes a recognition profile for
   ''' the automatic zone, passed by reference as a COM interface pointer.
   ''' </summary>
   Sub CreateAutoIndexZone(ByRef oIndexField As IIndexField, ByRef oRecognitionProf As IRecognitionProf, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer)
   ''' <summary>
   ''' Uses the same rectangle convention, but the result belongs to IndexGroupZones rather than
   ''' IndexZones, as the Ex form's IIndexGroupZone return type shows.
   ''' </summary>
   Sub CreateIndexGroupZone(ByRef oIndexField As IIndexField, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer)
   ''' <summary>
   ''' Each delete method takes its own zone type: index zone, group zone and group member zone. A
   ''' zone has to be passed to the method that matches its interface.
   ''' </summary>
   Sub DeleteIndexZone(ByRef oIndexZone As IIndexZone)
   Sub DeleteIndexGroupZone(ByRef oIndexGroupZone As IIndexGroupZone)
   Sub DeleteIndexGrpMemZone(ByRef oIndexGrpMemZone As IIndexGrpMemZone)
   ''' <summary>
   ''' Takes the same arguments as CreateManualIndexZone but returns the new zone, so the caller
   ''' does not have to search IndexZones for it afterwards. The Ex methods sit after all earlier
   ''' members to keep the existing vtable slots in place, and any new member belongs after
   ''' CreateIndexGroupZoneEx.
   ''' </summary>
   Function CreateManualIndexZoneEx(ByRef oIndexField As IIndexField, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer) As IIndexZone
   ''' <summary>
   ''' Returns the created automatic zone as IIndexZone, the same type the manual Ex method returns.
   ''' Callers therefore get one type back for both kinds of index zone.
   ''' </summary>
   Function CreateAutoIndexZoneEx(ByRef oIndexField As IIndexField, ByRef oRecognitionProf As IRecognitionProf, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer) As IIndexZone
   ''' <summary>
   ''' Returns IIndexGroupZone, not IIndexZone, so group zones cannot be passed to DeleteIndexZone.
   ''' </summary>
   Function CreateIndexGroupZoneEx(ByRef oIndexField As IIndexField, ByRef lLeft As Integer, ByRef lTop As Integer, ByRef lWidth As Integer, ByRef lHeight As Integer) As IIndexGroupZone
End Interface

''' <summary>
''' A collection of sample pages.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5E6-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface ISamplePages
   ''' <summary>
   ''' Count is read-only. Whether it matches the number of items enumerated can only be judged by
   ''' the implementation.
   ''' </summary>
   ReadOnly Property Count() As Integer
   ''' <summary>
   ''' Because this method is named GetEnumerator and returns IEnumerator, COM interop exports it
   ''' with DISPID_NEWENUM and marshals the result as IEnumVARIANT. That lets script and VB6 clients
   ''' use For Each on the collection. If the method is renamed or its return type is changed, For
   ''' Each stops working for those clients. Count is the only other member, and no Item or indexer
   ''' is declared, so these clients can only reach the pages by enumerating them.
   ''' </summary>
   Function GetEnumerator() As IEnumerator
End Interface

''' <summary>
''' A separation and form ID profile.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5E8-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface ISepAndFormIDProf
   ''' <summary>
   ''' The profile exposes only its name, and it is read-only through this interface.
   ''' </summary>
   ReadOnly Property Name() As String
End Interface

''' <summary>
''' A collection of separation and form ID profiles.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5EA-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface ISepAndFormIDProfs
   ReadOnly Property Count() As Integer
   ''' <summary>
   ''' The enumeration rule is the same as for ISamplePages: keep the name GetEnumerator and the
   ''' IEnumerator return type so For Each keeps working from COM clients.
   ''' </summary>
   Function GetEnumerator() As IEnumerator
End Interface

''' <summary>
''' A separation zone.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5EC-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface ISeparationZone
   ''' <summary>
   ''' Every member of a separation zone is read-only, so add-ins can inspect the zone but not move
   ''' it or change its text through this interface.
   ''' </summary>
   ReadOnly Property SearchText() As String
   ''' <summary>
   ''' The zone uses the same left, top, width and height convention as sample page zones. With
   ''' ZoneLeft 50 and ZoneWidth 120, the right edge is at 170.
   ''' </summary>
   ReadOnly Property ZoneLeft() As Integer
   ReadOnly Property ZoneTop() As Integer
   ReadOnly Property ZoneWidth() As Integer
   ReadOnly Property ZoneHeight() As Integer
End Interface

''' <summary>
''' A suggested value of a field type.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5EE-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface ISuggestedValue
   ReadOnly Property FieldTypeValue() As String
End Interface

''' <summary>
''' A collection of suggested values.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5F0-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface ISuggestedValues
   ReadOnly Property Count() As Integer
   ''' <summary>
   ''' The enumeration rule is the same as for ISamplePages. No indexer is declared, so a single
   ''' suggested value is found by enumerating.
   ''' </summary>
   Function GetEnumerator() As IEnumerator
End Interface

''' <summary>
''' A table definition.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5F2-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface ITableDefinition
   ''' <summary>
   ''' Unlike the other descriptive interfaces here, Name and DisplayLabel are read and write, so
   ''' COM clients get both a get accessor and a put accessor for each. Member order still fixes
   ''' vtable slots.
   ''' </summary>
   Property Name() As String
   Property DisplayLabel() As String
   ''' <summary>
   ''' Only the reference is read-only. Callers cannot replace the field collection, but they
   ''' receive the IIndexFields object itself.
   ''' </summary>
   ReadOnly Property IndexFields() As IIndexFields
End Interface

''' <summary>
''' A collection of table definitions.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5F4-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface ITableDefinitions
   ReadOnly Property Count() As Integer
   ''' <summary>
   ''' The enumeration rule is the same as for ISamplePages. Keep the name and the return type so
   ''' COM clients keep For Each support.
   ''' </summary>
   Function GetEnumerator() As IEnumerator
End Interface

''' <summary>
''' A theme.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5F6-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface ITheme
   ReadOnly Property Name() As String
   ''' <summary>
   ''' The color comes back as an IRGB object, not as a packed integer, so callers read its
   ''' components through that interface.
   ''' </summary>
   ReadOnly Property BackgroundColor() As IRGB
End Interface

''' <summary>
''' A user.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5F8-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface IUser
   ReadOnly Property Name() As String
End Interface

''' <summary>
''' A collection of users.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5FA-A63C-11E1-B6C6-005056C00008") _
, Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)> _
Public Interface IUsers
   ReadOnly Property Count() As Integer
   ''' <summary>
   ''' The enumeration rule is the same as for ISamplePages. Users are reached only by enumeration,
   ''' since no Item member is declared.
   ''' </summary>
   Function GetEnumerator() As IEnumerator
End Interface

#End Region

#Region " Enumerations "


''' <summary>
''' Specifies the states of an ACTM batch as displayed by the Batch List
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB60D-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiBatchState
   ''' <summary>Ready state</summary>
   KfxApiBatchStateReady = 2
   ''' <summary>In progress state</summary>
   KfxApiBatchStateInProgress = 4
   ''' <summary>Suspended state</summary>
   KfxApiBatchStateSuspended = 8
   ''' <summary>Error state</summary>
   KfxApiBatchStateError = 32
   ''' <summary>Completed state</summary>
   KfxApiBatchStateCompleted = 64
   ''' <summary>Reserved state</summary>
   KfxApiBatchStateReserved = 128
   ''' <summary>Files are being moved state</summary>
   KfxApiBatchStateInProgress2 = 512
End Enum

''' <summary>
''' Identifies the custom admin panel.
''' </summary>
''' <remarks>This enum may be extended as and when more custom admin panels are added.</remarks>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB610-A64C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiCustomAdminPanel
   ''' <summary>Key To Metadata Panel</summary>
   KfxApiCustomAdminPanelKTM = 1
End Enum

''' <summary>
''' The set of errors raised by the AdminModule
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB602-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiErr
   ''' <summary>Null function parameter</summary>
   KfxApiErrNullParameter = 2100
   ''' <summary>Bad function parameter type</summary>
   KfxApiErrBadParameterType
   ''' <summary>Bad function parameter array</summary>
   KfxApiErrBadParameterArray
   ''' <summary>Bad function parameter range</summary>
   KfxApiErrBadParameterRange = 2104
   ''' <summary>Invalid object</summary>
   KfxApiErrInvalidObject
   ''' <summary>Not in data entry mode</summary>
   KfxApiErrNotDataEntryMode
   ''' <summary>Current field needs to be a numeric field</summary>
   KfxApiErrRequiresNumericField
   ''' <summary>Current field needs to be a character field</summary>
   KfxApiErrRequiresCharacterField
   ''' <summary>The batch class has no form type defined</summary>
   KfxApiErrNoFormType
   ''' <summary>No release script for the document class</summary>
   KfxApiErrNoReleaseScript
   ''' <summary>Internal error</summary>
   KfxApiErrInternal
   ''' <summary>Unknown error</summary>
   KfxApiErrUnknown
   ''' <summary>Not in the expected event</summary>
   KfxApiErrNotDuringEvent
   ''' <summary>Duplicate menu item</summary>
   KfxApiErrDupliateMenuItem
   ''' <summary>No menu resources</summary>
   KfxApiErrNoMenuResources
   ''' <summary>Capture Admin is missing the workflow agent</summary>
   KfxApiErrNoAcWorkFlow
   ''' <summary>An error occurred while generating the XML export</summary>
   KfxApiErrXmlExport
   ''' <summary>The menu item is currently grayed out / unavailable</summary>
   KfxApiErrMenuItemGrayedOut
   ''' <summary>The application is busy state</summary>
   KfxApiErrAppIsBusy
   ''' <summary>To send the batch, retrieve it, set a flag, and deregister the workflow agent
   ''' or specify replace MODULE=AG in the kfx.ini file.</summary>
   KfxApiErrExitNSendImmediate
   ''' <summary>Invalid login information</summary>
   KfxApiErrInvalidLogin
   ''' <summary>The user does not have the required privilege</summary>
   KfxApiErrNotPrivileged
   ''' <summary>Batch already opened</summary>
   KfxApiErrBatchOpened
   ''' <summary>Invalid batch definition</summary>
   KfxApiErrRequiredBatchField
   ''' <summary>BATCH TOTAL INCOMPLETE</summary>
   KfxApiErrExpectedBatchTotal
   ''' <summary>No pages or documents</summary>
   KfxApiErrNoPagesOrDocs
   ''' <summary>Invalid document</summary>
   KfxApiErrEmptyDocs
   ''' <summary>The file to be deskewed cannot be found</summary>
   KfxApiErrFileNotFound
   ''' <summary>Invalid file format for deskewing</summary>
   KfxApiErrFileFormat
   ''' <summary>No more pages to review or insert a page after</summary>
   KfxApiErrNoMorePages
   ''' <summary>Invalid module</summary>
   KfxApiErrWrongModule
   ''' <summary>Duplicate object</summary>
   KfxApiErrDuplicateObject
   ''' <summary>The user canceled the command</summary>
   KfxApiErrOperationCanceled
   ''' <summary>ACTUAL : EXPECTED</summary>
   KfxApiErrBatchTotals
   ''' <summary>Skipped rejected object</summary>
   KfxApiErrRejectedObject
   ''' <summary>All pages not reviewed</summary>
   KfxApiErrUnreviewedPages
   ''' <summary>All documents not verified</summary>
   KfxApiErrUnverifiedDocs
   ''' <summary>Empty back sides</summary>
   KfxApiErrEmptyBacksides
   ''' <summary>Invalid document</summary>
   KfxApiErrPageCountMismatch
   ''' <summary>Invalid document</summary>
   KfxApiErrDocCountMismatch
   ''' <summary>Batch not opened</summary>
   KfxApiErrBatchNotOpened
   ''' <summary>In data entry mode</summary>
   KfxApiErrInDataEntryMode
   ''' <summary>Batch contains unprocessed documents</summary>
   KfxApiErrUnprocessedDocs
   ''' <summary>Object in use</summary>
   KfxApiErrObjectinUse
   ''' <summary>Default values must be set for all fields that can have suggested values</summary>
   KfxApiErrSuggestedValuesSet
   ''' <summary>The object is currently not available</summary>
   KfxApiErrObjectUnavailable
   ''' <summary>Field - required Suggested Values when set to force match.</summary>
   KfxApiErrForceMatchReqSugValues
   ''' <summary>Field - required Suggested Values when set to case sensitive force match.</summary>
   KfxApiErrForceMatchCaseSensitiveReqSugValues
   ''' <summary>Field - Force match or force match case sensitive condition not set.</summary>
   KfxApiErrForceMatchNotSet
   ''' <summary>The current test field is not supported by any recognition profiles</summary>
   KfxApiErrInvalidIndexField = 2151
   ''' <summary>Batch has DPI mismatch</summary>
   KfxApiErrDpiChange
   ''' <summary>Invalid zone coordinates</summary>
   KfxApiErrInvalidZoneCoordinates
   ''' <summary>Invalid recognition profile</summary>
   KfxApiErrInvalidRecognitionProf
   ''' <summary>Batch class not in workflow</summary>
   KfxApiErrNotInWorkflow
   ''' <summary>Endorsing module not in workflow</summary>
   KfxApiErrNoEndorsing
   ''' <summary>RTTI not fixed page module</summary>
   KfxApiErrNotFixedPages
   ''' <summary>Already logged in</summary>
   KfxApiErrLoggedIn
   ''' <summary>No available batches found</summary>
   KfxApiErrNoAvailableBatches
   ''' <summary>SecurityBoost if enabled to enforce Capture Pro security does not work on Win2k</summary>
   KfxApiErrSecurityBoostNoPermOnWin2k
   ''' <summary>Error message when table definition table assigned to a field is deleted or re-assigned</summary>
   KfxApiErrAlterActiveTable = 2163
   ''' <summary>Error message when trying to delete a locked image cleanup profile</summary>
   KfxApiErrObjectLocked
End Enum

''' <summary>
''' The import mode of the central site profiles to the database.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB610-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiKCNSProfilesImportMode
   ''' <summary>The central site profiles are not imported.</summary>
   KfxKCNSProfilesImportModeNotImported = 1
   ''' <summary>The central site profiles are imported but the duplicates are not copied.</summary>
   KfxKCNSProfilesImportModeSkipDuplicates = 2
   ''' <summary>The central site profiles are imported and the duplicates are replaced.</summary>
   KfxKCNSProfilesImportModeReplaceDuplicates = 3
End Enum

''' <summary>Specifies Admin Module menu commands.</summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB607-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiAdminMenuItems
   ''' <summary>Creates a new batch class.</summary>
   KfxAdminMenuFileNewBatchClass = &H800C
   ''' <summary>Creates a new document class.</summary>
   KfxAdminMenuFileNewDocumentClass = &H800E
   ''' <summary>Creates a new folder class.</summary>
   KfxAdminMenuFileNewFolderClass = &H8067
   ''' <summary>Creates a new form type.</summary>
   KfxAdminMenuFileNewFormType = &H800F
   ''' <summary>Creates a new field type.</summary>
   KfxAdminMenuFileNewFieldType = &H800D
   ''' <summary>Inserts document class from batch class.</summary>
   KfxAdminMenuFileInsertDocumentClass = &H8013
   ''' <summary>Inserts folder class.</summary>
   KfxAdminMenuFileInsertFolderClass = &H8068
   ''' <summary>Inserts samples page.</summary>
   KfxAdminMenuFileInsertSamplesPage = &H8014
   ''' <summary>Imports an object.</summary>
   KfxAdminMenuFileImport = &H8005
   ''' <summary>Exports an object.</summary>
   KfxAdminMenuFileExport = &H8004
   ''' <summary>Publishes a batch class.</summary>
   KfxAdminMenuFilePublish = &H803F
   ''' <summary>Closes the Admin Module.</summary>
   KfxAdminMenuFileExit = &HE141
   ''' <summary>Edits the user tracking table.</summary>
   KfxAdminMenuEditUserTracking = &H8059
   ''' <summary>Edits user profiles.</summary>
   KfxAdminMenuEditUserProfiles = &H805A
   ''' <summary>Edits the ACIServer central site profile.</summary>
   KfxAdminMenuEditACIServerCentralSiteProfile = &H8066
   ''' <summary>Edits the ACIServer Remote Site Profiles.</summary>
   KfxAdminMenuEditACIServerRemoteSiteProfiles = &HF0A4
   ''' <summary>Edits recognition profiles.</summary>
   KfxAdminMenuEditRecognitionProfiles = &H8048
   ''' <summary>Edits image cleanup profiles.</summary>
   KfxAdminMenuEditImageCleanUpProfiles = &H8049
   ''' <summary>Edits separation and form ID profiles.</summary>
   KfxAdminMenuEditSeparationAndFormIDProfiles = &H8055
   ''' <summary>Only applies to strings.</summary>
   KfxAdminMenuEditReservePatchCode = &H8058
   ''' <summary>Creates a new assigned user profile.</summary>
   KfxAdminMenuEditAssignedUserProfiles = &H805B
   ''' <summary>Deletes any user-selected object.</summary>
   KfxAdminMenuEditDelete = &HD701
   ''' <summary>Replaces a sample page.</summary>
   KfxAdminMenuEditReplaceSamplePage = &HE129
   ''' <summary>Renames an object.</summary>
   KfxAdminMenuEditRename = &H805E
   ''' <summary>Removes a document.</summary>
   KfxAdminMenuEditRemoveDocument = &HD70C
   ''' <summary>Removes a folder.</summary>
   KfxAdminMenuEditRemoveFolder = &HD70C
   ''' <summary>Deletes all sample pages for current document.</summary>
   KfxAdminMenuEditDeleteAllSamplePages = &H8012
   ''' <summary>Validates the database.</summary>
   KfxAdminMenuEditDatabaseValidation = &H805D
   ''' <summary>Opens Properties dialog box.</summary>
   KfxAdminMenuEditProperties = &HD703
   ''' <summary>Starts scanning.</summary>
   KfxAdminMenuScanStart = &H6A0F
   ''' <summary>Stops scanning.</summary>
   KfxAdminMenuScanStop = &H6A11
   ''' <summary>Scans one page.</summary>
   KfxAdminMenuScanPage = &H6A10
   ''' <summary>Invokes a scanner selection dialog box.</summary>
   '''<remarks>This menu item is no-longer supported.</remarks>
   <Obsolete("This menu item is no-longer supported")> KfxAdminMenuScanSelectScanner = &HD506
   ''' <summary>Resets the scanner source settings to default value.</summary>
   KfxAdminMenuScanReset = &HD507
   ''' <summary>Loads scanner module device settings.</summary>
   KfxAdminMenuScanScannerProfilesLoad = &HD503
   ''' <summary>Saves scanner module device settings.</summary>
   KfxAdminMenuScanScannerProfilesSave = &HD504
   ''' <summary>Displays scanner module properties.</summary>
   ''' <remarks>This menu item is no-longer supported.</remarks>
   <Obsolete("This menu item is no-longer supported")> KfxAdminMenuScanProperties = &HD502
   ''' <summary>Deskews sample images.</summary>
   KfxAdminMenuScanDeskewSampleImages = &H8060
   ''' <summary>Zooms to last scale.</summary>
   KfxAdminMenuViewLastZoom = &HD308
   ''' <summary>Zooms to current page width.</summary>
   KfxAdminMenuViewPageWidth = &HD30A
   ''' <summary>Zooms to current page height.</summary>
   KfxAdminMenuViewPageHeight = &HD30B
   ''' <summary>Zooms to whole page.</summary>
   KfxAdminMenuViewWholePage = &HD30C
   ''' <summary>Zooms 200%.</summary>
   KfxAdminMenuViewZoom200 = &HD311
   ''' <summary>Zooms 150%.</summary>
   KfxAdminMenuViewZoom150 = &HD312
   ''' <summary>Zooms 100%.</summary>
   KfxAdminMenuViewZoom100 = &HD313
   ''' <summary>Zooms 75%.</summary>
   KfxAdminMenuViewZoom75 = &HD314
   ''' <summary>Zooms 50%.</summary>
   KfxAdminMenuViewZoom50 = &HD315
   ''' <summary>Zooms custom.</summary>
   KfxAdminMenuViewZoomCustom = &HD316
   ''' <summary>Scales to grayscale.</summary>
   KfxAdminMenuViewScaleToGray = &HD301
   ''' <summary>Opens toolbars definitions.</summary>
   KfxAdminMenuViewToolBarsDefinitions = &H8003
   ''' <summary>Standard tools menu item.</summary>
   ''' <remarks>This menu item is no-longer supported.</remarks>
   <Obsolete("This menu item is no-longer supported")> KfxAdminMenuViewToolBarsStandardTools = &H804A
   ''' <summary>Zone tools menu item.</summary>
   ''' <remarks>This menu item is no-longer supported.</remarks>
   <Obsolete("This menu item is no-longer supported")> KfxAdminMenuViewToolBarsZoneTools = &H8016
   ''' <summary>Shows and hides image tools toolbar.</summary>
   KfxAdminMenuViewToolBarsImageTools = &HD317
   ''' <summary>Shows and hides scan controls toolbar.</summary>
   KfxAdminMenuViewToolBarsScanControls = &HD501
   ''' <summary>Hides and displays the status bar.</summary>
   KfxAdminMenuViewToolBarsStatusBar = &HE801
   ''' <summary>Refreshes the current view.</summary>
   KfxAdminMenuViewRefresh = &H8051
   ''' <summary>Starts FieldMacro for selected zone.</summary>
   KfxAdminMenuScriptsFieldMacro = &H8052
   ''' <summary>Starts a validation script.</summary>
   KfxAdminMenuScriptsValidation = &H8053
   ''' <summary>Starts a release script.</summary>
   KfxAdminMenuScriptsRelease = &H804F
   ''' <summary>Starts a recognition script.</summary>
   KfxAdminMenuScriptsRecognition = &H8054
   ''' <summary>Starts a folder script.</summary>
   KfxAdminMenuScriptsFolder = &H8069
   ''' <summary>Invokes Release Script manager.</summary>
   KfxAdminMenuToolsReleaseScriptManager = &H8050
   ''' <summary>Invokes Custom Module Manager.</summary>
   KfxAdminMenuToolsCustomModuleManager = &H8057
   ''' <summary>Invokes Workflow Agent Manager.</summary>
   KfxAdminMenuToolsWorkflowAgentManager = &HF0A0
   ''' <summary>Invokes Remote Site Manager.</summary>
   KfxAdminMenuToolsRemoteSiteManager = &HF0A1
   ''' <summary>Invokes User Profile Conversion Utility.</summary>
   ''' <remarks>This menu item is no-longer supported.</remarks>
   <Obsolete("This menu item is no-longer supported")> KfxAdminMenuToolsUserProfileConversionUtility = &HF0A2
   ''' <summary>Resets the KTM registration point.</summary>
   KfxAdminMenuToolsResetRegistrationPoint = &H805F
   ''' <summary>Invokes Zone Test dialog box.</summary>
   KfxAdminMenuToolsZoneTest = &H805C
   ''' <summary>Opens Capture Help Topics in Windows help.</summary>
   KfxAdminMenuHelpAscentCaptureHelpTopics = &HE143
   ''' <summary>Invokes the About dialog box.</summary>
   KfxAdminMenuHelpAboutAscentCapture = &HE140
   ''' <summary>Add scanner source.</summary>
   KfxAdminMenuScanAddScanner = &HD512
   ''' <summary>Color mode set to BW.</summary>
   KfxAdminMenuScanColorModeBw = &HF6AA
   ''' <summary>Color mode set to Gray.</summary>
   KfxAdminMenuScanColorModeGrey = &HF6AB
   ''' <summary>Color mode set to Color.</summary>
   KfxAdminMenuScanColorModeColor = &HF6AC
   ''' <summary>Scan DPI.</summary>
   KfxAdminMenuScanDpi = &HF64E
   ''' <summary>Scan Source set to Flatbed.</summary>
   KfxAdminMenuScanFeederFlatbed = &HF6B0
   ''' <summary>Scan Source set to Automatic Feeding.</summary>
   KfxAdminMenuScanFeederFeeder = &HF6AF
   ''' <summary>Pages Per Side set to Single Sided.</summary>
   KfxAdminMenuScanSidesSingle = &HF65E
   ''' <summary>Pages Per Side set to Duplex.</summary>
   KfxAdminMenuScanSidesDuplex = &HF660
   ''' <summary>Scan Page Size.</summary>
   KfxAdminMenuScanPageSize = &HF650
   ''' <summary>Image Orientation set to Portrait.</summary>
   KfxAdminMenuScanOrientationPortrait = &HF6B8
   ''' <summary>Image Orientation set to Landscape.</summary>
   KfxAdminMenuScanOrientationLandscape = &HF6B7
   ''' <summary>Advaned Source Properties.</summary>
   KfxAdminMenuScanAdvancedSrcProp = &HF623
   ''' <summary>Delete scanner settings.</summary>
   KfxAdminMenuScanScannerProfilesDelete = &HD513
   ''' <summary>Save scanner settings as shared.</summary>
   KfxAdminMenuScanSaveProfileAsShared = &HD514
   ''' <summary>Revert to shared scanner settings.</summary>
   KfxAdminMenuScanRevertToSharedProfiles = &HD515
End Enum

''' <summary>
''' Use these enumeration values to identify the admin panel or editor you are requesting.
''' This enumeration is not extensible
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5FD-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiAdminTabPanel
   ''' <summary>The batch class designer</summary>
   KfxAdminPanelBatchClass = 1
   ''' <summary>The document class designer</summary>
   KfxAdminPanelDocumentClass = 2
   ''' <summary>The field type designer</summary>
   KfxAdminPanelFieldType = 3
   ''' <summary>The folder class designer</summary>
   KfxAdminPanelFolderClass = 4
End Enum

''' <summary>
''' Describes the types of admin objects. This enumeration is extensible.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5FC-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiAdminObjectType
   ''' <summary>Batch class obbject type</summary>
   KfxAdminObjectTypeBatchClass = 1
   ''' <summary>Document class object type</summary>
   KfxAdminObjectTypeDocumentClass
   ''' <summary>Form type object type</summary>
   KfxAdminObjectTypeFormType
   ''' <summary>Sample page object type</summary>
   KfxAdminObjectTypeSamplePage
   ''' <summary>Separation zone object type</summary>
   KfxAdminObjectTypeSeparationZone
   ''' <summary>Registration zone object type</summary>
   KfxAdminObjectTypeRegistrationZone
   ''' <summary>Form ID zone object type</summary>
   KfxAdminObjectTypeFormIdZone
   ''' <summary>Field zone object type</summary>
   KfxAdminObjectTypeIndexZone
   ''' <summary>Page-level barcode object type</summary>
   KfxAdminObjectTypePageLevelBarcode
   ''' <summary>Index group zone object type</summary>
   KfxAdminObjectTypeIndexGroupZone = 14
   ''' <summary>Index group member zone object type</summary>
   KfxAdminObjectTypeIndexGroupMemberZone = 15

   ''' <summary>Field type object type</summary>
   KfxAdminObjectTypeFieldType = 10
   ''' <summary>IIndexZones object type</summary>
   KfxAdminObjectTypeIndexZones = 11
   ''' <summary>IPageLevelBarcodes object type</summary>
   KfxAdminObjectTypePageLevelBarcodes = 12
   ''' <summary>IRegistrationZones object type</summary>
   KfxAdminObjectTypeRegistrationZones = 13

   ''' <summary>IFormIdZones object type</summary>
   KfxAdminObjectTypeFormIdZones = 16
   ''' <summary>IShapeRegistrationZone object type</summary>
   KfxAdminObjectTypeShapeRegistrationZone = 17
   ''' <summary>IFolderClass object type</summary>
   KfxAdminObjectTypeFolderClass = 18
End Enum

''' <summary>
''' Use these enumeration values to identify the shape type used in the KfxADdminShapeRegistrationZone object.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB5FE-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiAdminShapeType
   ''' <summary>
   ''' These values cross the COM boundary as plain integers. Every member has an explicit value, so
   ''' inserting a member never shifts the others, but renumbering one changes what existing callers
   ''' mean by it. The tens digit groups the kinds: 10 to 13 are side intersections, 20 to 23 are
   ''' corners and 30 to 33 are edges. For example, 22 \ 10 = 2 falls in the corner group. The
   ''' values 1 and 100 fall outside those groups and must be compared exactly.
   ''' </summary>
   KfxAdminShapeTypeLineIntersection = 1

   ''' <summary>
   ''' Side intersections are numbered 10 to 13 in the order top, bottom, left, right.
   ''' </summary>
   KfxAdminShapeTypeTopIntersection = 10
   KfxAdminShapeTypeBottomIntersection = 11
   KfxAdminShapeTypeLeftIntersection = 12
   KfxAdminShapeTypeRightIntersection = 13

   ''' <summary>
   ''' Corners are numbered 20 to 23. The lower corners come before the upper ones.
   ''' </summary>
   KfxAdminShapeTypeLowerLeftCorner = 20
   KfxAdminShapeTypeLowerRightCorner = 21
   KfxAdminShapeTypeUpperLeftCorner = 22
   KfxAdminShapeTypeUpperRightCorner = 23

   ''' <summary>
   ''' Edges are numbered 30 to 33 in the same lower-then-upper, left-then-right order as the
   ''' corners. Each edge is 10 above the matching corner, so LowerLeftEdge 30 = LowerLeftCorner 20
   ''' + 10.
   ''' </summary>
   KfxAdminShapeTypeLowerLeftEdge = 30
   KfxAdminShapeTypeLowerRightEdge = 31
   KfxAdminShapeTypeUpperLeftEdge = 32
   KfxAdminShapeTypeUpperRightEdge = 33

   ''' <summary>
   ''' This value stands apart from the numbered groups, and nothing else in the enum lies between
   ''' 34 and 99.
   ''' </summary>
   KfxAdminShapeTypeGeneral = 100
End Enum

''' <summary>
''' Describes functions passed to the function block manager. This enumeration is extensible.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True) _
, Runtime.InteropServices.Guid("646AB60E-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxAPIApplicationFunctionList
   ''' <summary>Batch block group</summary>
   KfxApiBlockGroupBatchFunctions = &HF231
   ''' <summary>New batch function block</summary>
   KfxApiBlockBatchNew = &HD600
   ''' <summary>Open batch function block</summary>
   KfxApiBlockBatchOpen = &HD601
   ''' <summary>Close batch function block</summary>
   KfxApiBlockBatchClose = &HD602
   ''' <summary>Suspend batch function block</summary>
   KfxApiBlockBatchSuspend = &HD604
   ''' <summary>Delete batch function block</summary>
   KfxApiBlockBatchDelete = &HD603
   ''' <summary>Execute Autofoldering function block</summary>
   KfxApiBlockBatchExecuteAutoFoldering = &HF233
   ''' <summary>Create child folder function block</summary>
   KfxApiBlockBatchCreateChildFolder = &HD66E
   ''' <summary>Batch properties function block</summary>
   KfxApiBlockBatchProperties = &HD60A
   ''' <summary>Batch exit function block</summary>
   KfxApiBlockBatchExit = &HE141
   ''' <summary>Unrelease Document(s) function block</summary>
   KfxApiBlockBatchUnreleaseDocuments = &H8004
   ''' <summary>Partial Release Errors function block</summary>
   KfxApiBlockBatchPartialReleaseErrors = &H8005
   ''' <summary>Folder block group</summary>
   KfxApiBlockGroupFolderFunctions = &HF236
   ''' <summary>Create child folder function block</summary>
   KfxApiBlockFolderCreateChildFolder = &HDCBE
   ''' <summary>Change folder class function block</summary>
   KfxApiBlockFolderChangeFolderClass = &HDCBA
   ''' <summary>Delete folder function block</summary>
   KfxApiBlockFolderDelete = &HD66F
   ''' <summary>Select next folder function block</summary>
   KfxApiBlockFolderNext = &HD672
   ''' <summary>Select previous folder function block</summary>
   KfxApiBlockFolderPrevious = &HD673
   ''' <summary>Select first folder function block</summary>
   KfxApiBlockFolderFirst = &HD670
   ''' <summary>Select last folder function block</summary>
   KfxApiBlockFolderLast = &HD671
   ''' <summary>Document block group</summary>
   KfxApiBlockGroupDocumentFunctions = &HF237
   ''' <summary>Combine function block</summary>
   KfxApiBlockDocumentCombine = &HD6C2
   ''' <summary>Change form type function block</summary>
   KfxApiBlockDocumentChangeFormType = &HD6C1
   ''' <summary>Reject document function block</summary>
   KfxApiBlockDocumentReject = &HD6D9
   ''' <summary>Unreject document function block</summary>
   KfxApiBlockDocumentUnreject = &HD6DB
   ''' <summary>Rotate and save left function block</summary>
   KfxApiBlockDocumentRotateAndSaveLeft = &HD6DF
   ''' <summary>Rotate and save right function block</summary>
   KfxApiBlockDocumentRotateAndSaveRight = &HD6DD
   ''' <summary>Delete document function block</summary>
   KfxApiBlockDocumentDelete = &HD6E1
   ''' <summary>Select next document function block</summary>
   KfxApiBlockDocumentNext = &HD677
   ''' <summary>Select previous document function block</summary>
   KfxApiBlockDocumentPrevious = &HD678
   ''' <summary>Select first document function block</summary>
   KfxApiBlockDocumentFirst = &HD675
   ''' <summary>Select last document function block</summary>
   KfxApiBlockDocumentLast = &HD676
   ''' <summary>Select document at function block</summary>
   KfxApiBlockDocumentGoto = &HD674
   ''' <summary>Document properties function block</summary>
   KfxApiBlockDocumentProperties = &HD704
   ''' <summary>Create folder function block</summary>
   KfxApiBlockDocumentCreateFolder = &HDCBB
   ''' <summary>Save document function block</summary>
   KfxApiBlockDocumentSaveDocument = &HD60F
   ''' <summary>Track unprocessed document(s) function block</summary>
   KfxApiBlockDocumentUnprocessed = &HF238
   ''' <summary>Document verification state function block</summary>
   KfxApiBlockDocumentVerify = &HF239
   ''' <summary>Page block group</summary>
   KfxApiBlockGroupPageFunctions = &HF23A
   ''' <summary>Create document function block</summary>
   KfxApiBlockPageCreateDocument = &HD6BA
   ''' <summary>Split document at function block</summary>
   KfxApiBlockPageSplitDocument = &HD69B
   ''' <summary>Reject page function block</summary>
   KfxApiBlockPageReject = &HF23B
   ''' <summary>Unreject page function block</summary>
   KfxApiBlockPageUnreject = &HF23C
   ''' <summary>For Quality Assurance function block</summary>
   KfxApiBlockPageVRSQCLater = &HDCB9
   ''' <summary>Rotate and save left function block</summary>
   KfxApiBlockPageRotateAndSaveLeft = &HD6DE
   ''' <summary>Rotate and save right function block</summary>
   KfxApiBlockPageRotateAndSaveRight = &HD6DC
   ''' <summary>Replace page(s) function block</summary>
   KfxApiBlockPageReplace = &HD60B
   ''' <summary>Delete page function block</summary>
   KfxApiBlockPageDelete = &HD6E0
   ''' <summary>Insert page(s) function block</summary>
   KfxApiBlockPageInsert = &HD608
   ''' <summary>Select next page function block</summary>
   KfxApiBlockPageNext = &HD6A0
   ''' <summary>Select previous page function block</summary>
   KfxApiBlockPagePrevious = &HD6A1
   ''' <summary>Select first page function block</summary>
   KfxApiBlockPageFirst = &HD6A2
   ''' <summary>Select last page function block</summary>
   KfxApiBlockPageLast = &HD6A3
   ''' <summary>Select page at function block</summary>
   KfxApiBlockPageGoto = &HD6A4
   ''' <summary>Page properties function block</summary>
   KfxApiBlockPageProperties = &HD705
   ''' <summary>Review document function block</summary>
   KfxApiBlockPageReview = &HD6B1
   ''' <summary>Field block group</summary>
   KfxApiBlockGroupFieldFunctions = &HF23D
   ''' <summary>Select next field function block</summary>
   KfxApiBlockFieldNext = &HD6C4
   ''' <summary>Select previous field function block</summary>
   KfxApiBlockFieldPrevious = &HD6C5
   ''' <summary>Insert row above function block</summary>
   KfxApiBlockFieldInsertRowAbove = &HDCC2
   ''' <summary>Insert row below function block</summary>
   KfxApiBlockFieldInsertRowBelow = &HDCC3
   ''' <summary>Delete row function block</summary>
   KfxApiBlockFieldDeleteRow = &HDCC4
   ''' <summary>Scan block group</summary>
   KfxApiBlockGroupScanFunctions = &HF23E
   ''' <summary>Select scan source block function</summary>
   KfxApiBlockScanSource = &HF23F
   ''' <summary>Start scan block group</summary>
   KfxApiBlockScanStart = &H6A0F
   ''' <summary>Stop scan block group</summary>
   KfxApiBlockScanStop = &H6A11
   ''' <summary>Scan page block group</summary>
   KfxApiBlockScanScanPage = &H6A10
   ''' <summary>Unattended mode block function</summary>
   KfxApiBlockScanUnattendedMode = &HD50C
   ''' <summary>Reset block function</summary>
   KfxApiBlockScanReset = &HD507
   ''' <summary>Enable duplex function</summary>
   KfxApiBlockScanEnableDuplexOnSimplex = &HD508
   ''' <summary>Scanner profiles load function block</summary>
   KfxApiBlockScanScannerProfilesLoad = &HD503
   ''' <summary>Scanner profiles save function block</summary>
   KfxApiBlockScanScannerProfilesSave = &HD504
   ''' <summary>Properties block function</summary>
   <Obsolete("This block-able function is no-longer supported")> KfxApiBlockScanProperties = &HD502
   ''' <summary>Add scanner source block function</summary>
   KfxApiBlockScanAddScanner = &HD512
   ''' <summary>Color mode set to BW.</summary>
   KfxApiBlockScanColorModeBw = &HF6AA
   ''' <summary>Color mode set to Gray.</summary>
   KfxApiBlockScanColorModeGrey = &HF6AB
   ''' <summary>Color mode set to Color.</summary>
   KfxApiBlockScanColorModeColor = &HF6AC
   ''' <summary>Scan DPI.</summary>
   KfxApiBlockScanDpi = &HF64E
   ''' <summary>Scan Source set to Flatbed.</summary>
   KfxApiBlockScanFeederFlatbed = &HF6B0
   ''' <summary>Scan Source set to Automatic Feeding.</summary>
   KfxApiBlockScanFeederFeeder = &HF6AF
   ''' <summary>Pages Per Side set to Single Sided.</summary>
   KfxApiBlockScanSidesSingle = &HF65E
   ''' <summary>Pages Per Side set to Duplex.</summary>
   KfxApiBlockScanSidesDuplex = &HF660
   ''' <summary>Scan Page Size.</summary>
   KfxApiBlockScanPageSize = &HF650
   ''' <summary>Image Orientation set to Portrait.</summary>
   KfxApiBlockScanOrientationPortrait = &HF6B8
   ''' <summary>Image Orientation set to Landscape.</summary>
   KfxApiBlockScanOrientationLandscape = &HF6B7
   ''' <summary>Advaned Source Properties.</summary>
   KfxApiBlockScanAdvancedSrcProp = &HF623
   ''' <summary>Delete scanner settings block function.</summary>
   KfxApiBlockScanScannerProfilesDelete = &HD513
   ''' <summary>Save scanner settings as shared block function.</summary>
   KfxApiBlockScanSaveProfilesAsShared = &HD514
   ''' <summary>Revert to shared scanner settings block function.</summary>
   KfxApiBlockScanRevertToSharedProfiles = &HD515
   ''' <summary>View block group</summary>
   KfxApiBlockGroupViewFunctions = &HF240
   ''' <summary>View zoom block group</summary>
   KfxApiBlockGroupViewZoomFunctions = &HF241
   ''' <summary>Zoom combo box</summary>
   KfxApiBlockViewZoomCombo = &HF242
   ''' <summary>Zoom 200% block</summary>
   KfxApiBlockViewZoom200 = &HD311
   ''' <summary>Zoom 150% block</summary>
   KfxApiBlockViewZoom150 = &HD312
   ''' <summary>Zoom 100% block</summary>
   KfxApiBlockViewZoom100 = &HD313
   ''' <summary>Zoom 75% block</summary>
   KfxApiBlockViewZoom75 = &HD314
   ''' <summary>Zoom 50% block</summary>
   KfxApiBlockViewZoom50 = &HD315
   ''' <summary>Custom zoom block</summary>
   KfxApiBlockViewCustomZoom = &HD316
   ''' <summary>Zoom button pan block</summary>
   KfxApiBlockViewZoomButtonPan = &HF243
   ''' <summary>Zoom button zoom block</summary>
   KfxApiBlockViewZoomButtonZoom = &HF244
   ''' <summary>Zoom button in block</summary>
   KfxApiBlockViewZoomButtonIn = &HF245
   ''' <summary>Zoom button out block</summary>
   KfxApiBlockViewZoomButtonOut = &HF246
   ''' <summary>Zoom page width block</summary>
   KfxApiBlockViewPageWidth = &HD30A
   ''' <summary>Zoom page height block</summary>
   KfxApiBlockViewPageHeight = &HD30B
   ''' <summary>Zoom whole page block</summary>
   KfxApiBlockViewWholePage = &HD30C
   ''' <summary>Scale to gray block</summary>
   KfxApiBlockViewScaleToGray = &HF247
   ''' <summary>View bitonal image block</summary>
   KfxApiBlockViewViewBitonalImage = &HD322
   ''' <summary>Expand Batch Contents Tree</summary>
   KfxApiBlockViewExpandBatchContentsTree = &HDCB6
   ''' <summary>View toolbars block group</summary>
   KfxApiBlockGroupViewToolBarsFunctions = &HF248
   ''' <summary>View batch contents toolbar block</summary>
   KfxApiBlockViewToolBarsBatchContents = &HF249
   ''' <summary>View batch thumbnails toolbar block</summary>
   KfxApiBlockViewToolBarsBatchThumbnails = &HF24A
   ''' <summary>View notes toolbar block</summary>
   KfxApiBlockViewToolBarsNotes = &HF24B
   ''' <summary>View batch navigation block</summary>
   KfxApiBlockViewToolBarsBatchNavigation = &HF24C
   ''' <summary>View batch filters block</summary>
   <Obsolete("This block-able function is no-longer supported")> KfxApiBlockViewToolBarsBatchFilters = &HF24D

   ''' <summary>View image tools toolbar block</summary>
   KfxApiBlockViewToolBarsImageTools = &HF24E
   ''' <summary>View batch tools toolbar block</summary>
   <Obsolete("This block-able function is no-longer supported")> KfxApiBlockViewToolBarsBatchTools = &HF24F
   ''' <summary>View scan controls toolbar block</summary>
   KfxApiBlockViewToolBarsScanControls = &HF250
   ''' <summary>View status bar block</summary>
   KfxApiBlockViewToolBarsStatusBar = &HF251
   ''' <summary>Lock Toolbars on row 1</summary>
   KfxApiBlockViewToolbarsLockToolbars = &HF252
   ''' <summary>Toggles between data entry and batch editing mode in the validation navigation</summary>
   <Obsolete("This block-able function is no-longer supported")> KfxApiBlockViewToolBarsValidationNavigation = &HF253
   ''' <summary>View Index panel block</summary>
   KfxApiBlockViewToolBarsIndexPanel = &HF254
   ''' <summary>Restore Toolbar Defaults block</summary>
   KfxApiBlockViewRestoreToolbarDefaults = &HF255
   ''' <summary>Data Entry Mode block</summary>
   KfxApiBlockViewValidationModeDataEntry = &HD6C6
   ''' <summary>Batch Editing block</summary>
   KfxApiBlockViewValidationModeBatchEditing = &HD6C7
   ''' <summary>Magnify zone block</summary>
   KfxApiBlockViewMagnifyZone = &HD30D
   ''' <summary>Anchor zone block</summary>
   KfxApiBlockViewAnchorZone = &HD30E
   ''' <summary>Pan to zone block</summary>
   KfxApiBlockViewPanToZone = &HD30F
   ''' <summary>Manual zone block</summary>
   KfxApiBlockViewManualZoom = &HD310
   ''' <summary>Retain zoom block</summary>
   KfxApiBlockViewRetainZoom = &HD31D
   ''' <summary>Tools block group</summary>
   KfxApiBlockGroupToolsFunctions = &HF256

   ''' <summary>Filter block group function</summary>
   KfxApiBlockGroupToolsFilterFunctions = &HF257
   ''' <summary>Filter combo block function</summary>
   KfxApiBlockToolsFilterCombo = &HF258
   ''' <summary>Filter all block</summary>
   KfxApiBlockToolsFilterAll = &HD6A9
   ''' <summary>Filter rejected block</summary>
   KfxApiBlockToolsFilterRejected = &HD6AA
   ''' <summary>Filter unprocessed block</summary>
   KfxApiBlockToolsFilterUnprocessed = &HD6B2
   ''' <summary>Filter unreviewed block</summary>
   KfxApiBlockToolsFilterUnreviewed = &HD6AB
   ''' <summary>Filter unverified block</summary>
   KfxApiBlockToolsFilterUnverifiedForm = &HD6B3
   ''' <summary>Cut block function.</summary>
   KfxApiBlockToolsCut = &HF259
   ''' <summary>Paste block function.</summary>
   KfxApiBlockToolsPaste = &HF25A
   ''' <summary>Options block</summary>
   KfxApiBlockToolsOptions = &HD702
   ''' <summary>Help block group</summary>
   KfxApiBlockGroupHelpFunctions = &HF25B
   ''' <summary>Ascent Capture Help Topics</summary>
   KfxApiBlockHelpAscentCaptureHelpTopics = &HF25C
   ''' <summary>About Ascent Capture</summary>
   KfxApiBlockHelpAboutAscentCapture = &HE140
   ''' <summary>Delete block group</summary>
   KfxApiBlockGroupDeleteFunctions = &HF25F
   ''' <summary>Document layout block group</summary>
   KfxApiBlockGroupViewLayoutFunctions = &HF260

   ''' <summary>All (Full Screen) layout block</summary>
   KfxApiBlockViewDisplayLayoutAll = &H6A3E
   ''' <summary>Box form layout block</summary>
   KfxApiBlockViewDisplayLayoutBox = &H6BD0
   ''' <summary>Two rows form layout block</summary>
   KfxApiBlockViewDisplayLayoutTwoRows = &H6BD1
   ''' <summary>Three rows form layout block</summary>
   KfxApiBlockViewDisplayLayoutThreeRows = &H6BD2
   ''' <summary>Two columns form layout block</summary>
   KfxApiBlockViewDisplayLayoutTwoColumns = &H6BD3
   ''' <summary>Split bottom form layout block</summary>
   KfxApiBlockViewDisplayLayoutSplitBottom = &H6BD4
   ''' <summary>Split size form layout block</summary>
   KfxApiBlockViewDisplayLayoutSplitSize = &H6BD5
   ''' <summary>View Zoom slider block</summary>
   KfxApiBlockViewZoomSlider = &HD519
   ''' <summary>View Zoom combo box for sample images in the edit designer panel</summary>
   KfxApiBlockViewZoomGroupZoom = &H6AC1
   ''' <summary>Set panning mode block</summary>
   KfxApiBlockViewPanMode = &HD413

   ''' <summary>Batch filter block</summary>
   KfxApiBlockBatchFilter = &HD606
   ''' <summary>Scan front block</summary>
   KfxApiBlockHomeScanFront = &H7148
   ''' <summary>Scan back block</summary>
   KfxApiBlockHomeScanBack = &H7149
   ''' <summary>Displays blank pages</summary>
   KfxApiBlockScanSettingsDisplayBlankPages = &HD526
   ''' <summary>Paste block function.</summary>
   KfxApiBlockInsertToolPaste = &HE125
   ''' <summary>Copy block function.</summary>
   KfxApiBlockInsertToolCopy = &HE122
   ''' <summary>Cut block function.</summary>
   KfxApiBlockInsertToolCut = &HE123
   ''' <summary>Rubber band mode block</summary>
   KfxApiBlockHomeModeRubberBand = &HD31E
End Enum

#End Region
