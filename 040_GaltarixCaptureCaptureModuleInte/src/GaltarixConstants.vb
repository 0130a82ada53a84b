' Declares COM-visible enumerations that give names to integer codes: menu show and enable flags,
' SQL column types, menu item IDs for two modules, event kinds, data events and their return
' codes. Nothing here runs. Callers and hosts exchange these as plain integers across COM, so each
' number matters, not the member name or where it is declared. Each enum carries its own fixed
' Guid, which keeps its type library identity stable. Changing a value or a Guid breaks any client
' built against the old one.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices


''' <summary>
''' Zero is the default of any enum variable, so a field of this type that is never set reads as
''' KfxMenuShow; the same holds for KfxMenuEnabled in the next enum.
''' </summary>
<Guid("F797DC8B-EB60-11E1-9374-005056C00008"), ComVisible(True)>
Public Enum KfxShowMenu
    ''' <summary>
    ''' This constant specifies that menu can be shown.
    ''' </summary>           
    KfxMenuShow = 0

    ''' <summary>
    ''' This constant specifies that menu must be hidden.
    ''' </summary>           
    KfxMenuHide = 1
End Enum

''' <summary>
''' Specifies whether to display a menu grayed. 
''' </summary>     
<Guid("F797DC8C-EB60-11E1-9374-005056C00008"), ComVisible(True)>
Public Enum KfxMenuEnable
    ''' <summary>
    ''' This constant specifies that a menu can be enabled.
    ''' </summary>           
    KfxMenuEnabled = 0

    ''' <summary>
    ''' This constant specifies that a menu must be shown grayed.
    ''' </summary>           
    KfxMenuGrayed = 1
End Enum

''' <summary>
''' Values are set explicitly and listed out of numeric order, so code must compare against the
''' numbers, not member position; 11 is not used, and 12 is the largest value.
''' </summary>
<ComVisible(True), Guid("F797DC8A-EB60-11E1-9374-005056C00008")> _
Public Enum KfxSqlDataType
    KfxOleChar = 1
    KfxOleDate = 9
    KfxOleDecimal = 3
    KfxOleDouble = 8
    KfxOleFloat = 6
    KfxOleInteger = 4
    KfxOleNumeric = 2
    KfxOleReal = 7
    KfxOleSmallint = 5
    KfxOleTime = 10
    KfxOleVarchar = 12
End Enum

''' <summary>
''' Contains menu item IDs.
''' </summary>           
<Guid("F797DC95-EB60-11E1-9374-005056C00008"), ComVisible(True)>
Public Enum KfxApiValidationMenuItems
    ''' <summary>
    ''' Every value in this enum is distinct, so a menu ID maps back to exactly one member;
    ''' declaration order does not follow value order, for example BatchDelete 54787 is listed after
    ''' BatchSuspend 54788.
    ''' </summary>
    KfxValidationMenuBatchOpen = 54785
    KfxValidationMenuBatchClose = 54786
    KfxValidationMenuBatchSuspend = 54788
    KfxValidationMenuBatchDelete = 54787
    KfxValidationMenuBatchProperties = 54794
    KfxValidationMenuBatchExit = 57665
    KfxValidationMenuDocumentSaveDocument = 54799
    KfxValidationMenuDocumentCombine = 54978
    KfxValidationMenuDocumentChangeFormType = 54977
    ''' <summary>
    ''' The document and page reject, unreject, rotate and delete items interleave: page items take
    ''' the even numbers 55000 to 55008 and document items the odd numbers 55001 to 55009.
    ''' </summary>
    KfxValidationMenuDocumentReject = 55001
    KfxValidationMenuDocumentUnreject = 55003
    KfxValidationMenuDocumentRotateAndSaveRight = 55005
    KfxValidationMenuDocumentRotateAndSaveLeft = 55007
    KfxValidationMenuDocumentDelete = 55009
    KfxValidationMenuDocumentNext = 54903
    KfxValidationMenuDocumentPrevious = 54904
    KfxValidationMenuDocumentFirst = 54901
    KfxValidationMenuDocumentLast = 54902
    KfxValidationMenuDocumentGoto = 54900
    KfxValidationMenuDocumentNextUnprocessed = 54905
    KfxValidationMenuDocumentProperties = 55044
    KfxValidationMenuPageCreateDocument = 54970
    KfxValidationMenuPageSplitDocument = 54939
    KfxValidationMenuPageReject = 55000
    KfxValidationMenuPageUnreject = 55002
    KfxValidationMenuPageRotateAndSaveRight = 55004
    KfxValidationMenuPageRotateAndSaveLeft = 55006
    KfxValidationMenuPageDelete = 55008
    KfxValidationMenuPageNext = 54944
    KfxValidationMenuPagePrevious = 54945
    KfxValidationMenuPageFirst = 54946
    KfxValidationMenuPageLast = 54947
    KfxValidationMenuPageGoto = 54948
    KfxValidationMenuPageProperties = 55045
    ''' <summary>
    ''' FieldNext and FieldPrevious are the only members whose values differ from the verification
    ''' enum's members of the same suffix: 54980 and 54981 here, 54911 and 54912 there.
    ''' </summary>
    KfxValidationMenuFieldNext = 54980
    KfxValidationMenuFieldPrevious = 54981
    KfxValidationMenuViewLastZoom = 54024
    KfxValidationMenuViewPageWidth = 54026
    KfxValidationMenuViewPageHeight = 54027
    KfxValidationMenuViewWholePage = 54028
    KfxValidationMenuViewZoom200 = 54033
    KfxValidationMenuViewZoom150 = 54034
    KfxValidationMenuViewZoom100 = 54035
    KfxValidationMenuViewZoom75 = 54036
    KfxValidationMenuViewZoom50 = 54037
    KfxValidationMenuViewZoomCustom = 54038
    KfxValidationMenuViewMagnifyZone = 54029
    KfxValidationMenuViewAnchorZone = 54030
    KfxValidationMenuViewPanToZone = 54031
    KfxValidationMenuViewManualZoom = 54032
    KfxValidationMenuViewRetainZoom = 54045
    KfxValidationMenuViewScaleToGray = 54017
    KfxValidationMenuViewViewBitonalImage = 54050
    KfxValidationMenuViewExpandBatchContentsTree = 56502
    KfxValidationMenuViewToolBarsBatchContents = 54921
    KfxValidationMenuViewToolBarsBatchThumbnails = 54925
    KfxValidationMenuViewToolBarsBatchTools = 54923
    KfxValidationMenuViewToolBarsBatchNavigation = 54924
    KfxValidationMenuViewToolBarsBatchFilters = 54956
    KfxValidationMenuViewToolBarsImageTools = 54039
    KfxValidationMenuViewToolBarsNotes = 54922
    KfxValidationMenuViewToolBarsValidationNavigation = 54984
    KfxValidationMenuViewToolBarsIndexFields = 54272
    KfxValidationMenuViewToolBarsStatusBar = 59393
    KfxValidationMenuToolsFilterAll = 54953
    KfxValidationMenuToolsFilterRejected = 54954
    KfxValidationMenuToolsFilterUnprocessed = 54962
    KfxValidationMenuToolsOptions = 55042
    KfxValidationMenuHelpAscentCaptureHelpTopics = 57667
    KfxValidationMenuHelpAboutAscentCapture = 57664
    ''' <summary>
    ''' These are menu IDs named after the two modes, not the mode values themselves;
    ''' KfxApiValidationMode uses 0 and 1, so 54982 passed where a mode is expected is not data
    ''' entry.
    ''' </summary>
    KfxValidationMenuViewValidationModeDataEntry = 54982
    KfxValidationMenuViewValidationModeBatchEditing = 54983
    KfxValidationMenuBatchExecuteAutoFoldering = 56504
    KfxValidationMenuBatchCreateChildFolder = 54894
    KfxValidationMenuFolderCreateChildFolder = 56510
    KfxValidationMenuFolderChangeFolderClass = 56506
    KfxValidationMenuFolderDelete = 54895
    KfxValidationMenuFolderNext = 54898
    KfxValidationMenuFolderPrevious = 54899
    KfxValidationMenuFolderFirst = 54896
    KfxValidationMenuFolderLast = 54897
    KfxValidationMenuDocumentCreateFolder = 56507
    ''' <summary>
    ''' The three row items run consecutively from 56514 to 56516.
    ''' </summary>
    KfxValidationMenuFieldInsertRowAbove = 56514
    KfxValidationMenuFieldInsertRowBelow = 56515
    KfxValidationMenuFieldDeleteRow = 56516
End Enum

''' <summary>
''' Contains menu item IDs.
''' </summary>           
<Guid("F797DC96-EB60-11E1-9374-005056C00008"), ComVisible(True)>
Public Enum KfxApiVerificationMenuItems
    ''' <summary>
    ''' Apart from FieldNext and FieldPrevious, each member has the same value as the validation
    ''' member with the matching suffix, so 54785 means BatchOpen under either enum, and a cast
    ''' between the two keeps the same item for all other IDs.
    ''' </summary>
    KfxVerificationMenuBatchOpen = 54785
    KfxVerificationMenuBatchClose = 54786
    KfxVerificationMenuBatchSuspend = 54788
    KfxVerificationMenuBatchDelete = 54787
    KfxVerificationMenuBatchProperties = 54794
    KfxVerificationMenuBatchExit = 57665
    KfxVerificationMenuDocumentSaveDocument = 54799
    KfxVerificationMenuDocumentCombine = 54978
    KfxVerificationMenuDocumentChangeFormType = 54977
    KfxVerificationMenuDocumentReject = 55001
    KfxVerificationMenuDocumentUnreject = 55003
    KfxVerificationMenuDocumentRotateAndSaveRight = 55005
    KfxVerificationMenuDocumentRotateAndSaveLeft = 55007
    KfxVerificationMenuDocumentDelete = 55009
    KfxVerificationMenuDocumentNext = 54903
    KfxVerificationMenuDocumentPrevious = 54904
    KfxVerificationMenuDocumentFirst = 54901
    KfxVerificationMenuDocumentLast = 54902
    KfxVerificationMenuDocumentGoto = 54900
    ''' <summary>
    ''' Named without Next, yet its value 54905 matches KfxValidationMenuDocumentNextUnprocessed.
    ''' </summary>
    KfxVerificationMenuDocumentUnprocessed = 54905
    KfxVerificationMenuDocumentProperties = 55044
    KfxVerificationMenuPageCreateDocument = 54970
    KfxVerificationMenuPageSplitDocument = 54939
    KfxVerificationMenuPageReject = 55000
    KfxVerificationMenuPageUnreject = 55002
    KfxVerificationMenuPageRotateAndSaveRight = 55004
    KfxVerificationMenuPageRotateAndSaveLeft = 55006
    KfxVerificationMenuPageDelete = 55008
    KfxVerificationMenuPageNext = 54944
    KfxVerificationMenuPagePrevious = 54945
    KfxVerificationMenuPageFirst = 54946
    KfxVerificationMenuPageLast = 54947
    KfxVerificationMenuPageGoto = 54948
    KfxVerificationMenuPageProperties = 55045
    ''' <summary>
    ''' These two values, 54911 and 54912, appear in no other member of either menu enum.
    ''' </summary>
    KfxVerificationMenuFieldNext = 54911
    KfxVerificationMenuFieldPrevious = 54912
    KfxVerificationMenuViewLastZoom = 54024
    KfxVerificationMenuViewPageWidth = 54026
    KfxVerificationMenuViewPageHeight = 54027
    KfxVerificationMenuViewWholePage = 54028
    KfxVerificationMenuViewZoom200 = 54033
    KfxVerificationMenuViewZoom150 = 54034
    KfxVerificationMenuViewZoom100 = 54035
    KfxVerificationMenuViewZoom75 = 54036
    KfxVerificationMenuViewZoom50 = 54037
    KfxVerificationMenuViewZoomCustom = 54038
    KfxVerificationMenuViewMagnifyZone = 54029
    KfxVerificationMenuViewAnchorZone = 54030
    KfxVerificationMenuViewPanToZone = 54031
    KfxVerificationMenuViewManualZoom = 54032
    KfxVerificationMenuViewRetainZoom = 54045
    KfxVerificationMenuViewScaleToGray = 54017
    KfxVerificationMenuViewViewBitonalImage = 54050
    KfxVerificationMenuViewExpandBatchContentsTree = 56502
    KfxVerificationMenuViewToolBarsBatchContents = 54921
    KfxVerificationMenuViewToolBarsBatchThumbnails = 54925
    KfxVerificationMenuViewToolBarsBatchTools = 54923
    KfxVerificationMenuViewToolBarsBatchNavigation = 54924
    KfxVerificationMenuViewToolBarsBatchFilters = 54956
    KfxVerificationMenuViewToolBarsImageTools = 54039
    KfxVerificationMenuViewToolBarsNotes = 54922
    ''' <summary>
    ''' Keeps Validation in its name here, with the same value, 54984, as in the validation enum.
    ''' </summary>
    KfxVerificationMenuViewToolBarsValidationNavigation = 54984
    KfxVerificationMenuViewToolBarsIndexFields = 54272
    KfxVerificationMenuViewToolBarsStatusBar = 59393
    KfxVerificationMenuToolsFilterAll = 54953
    KfxVerificationMenuToolsFilterRejected = 54954
    KfxVerificationMenuToolsFilterUnprocessed = 54962
    KfxVerificationMenuToolsOptions = 55042
    KfxVerificationMenuHelpAscentCaptureHelpTopics = 57667
    KfxVerificationMenuHelpAboutAscentCapture = 57664
    KfxVerificationMenuViewValidationModeDataEntry = 54982
    KfxVerificationMenuViewValidationModeBatchEditing = 54983
    KfxVerificationMenuBatchExecuteAutoFoldering = 56504
    KfxVerificationMenuBatchCreateChildFolder = 54894
    KfxVerificationMenuFolderCreateChildFolder = 56510
    KfxVerificationMenuFolderChangeFolderClass = 56506
    KfxVerificationMenuFolderDelete = 54895
    KfxVerificationMenuFolderNext = 54898
    KfxVerificationMenuFolderPrevious = 54899
    KfxVerificationMenuFolderFirst = 54896
    KfxVerificationMenuFolderLast = 54897
    KfxVerificationMenuDocumentCreateFolder = 56507
    KfxVerificationMenuFieldInsertRowAbove = 56514
    KfxVerificationMenuFieldInsertRowBelow = 56515
    KfxVerificationMenuFieldDeleteRow = 56516
End Enum


''' <summary>
''' The numbers 1 to 4 reappear in KfxDataEvent: each value there except 1023, divided by 65536,
''' gives one of them, for example 196613 = 3 × 65536 + 5 gives 3, the value of KfxDataEventTypeDoc.
''' </summary>
<Guid("F797DC90-EB60-11E1-9374-005056C00008"), ComVisible(True)>
Public Enum KfxDataEventType
    KfxDataEventTypeApp = 1
    KfxDataEventTypeBatch = 2
    KfxDataEventTypeDoc = 3
    KfxDataEventTypePage = 4
End Enum

''' <summary>
''' Values are explicit and not in declaration order: 1 to 45 are each used once, and a separate
''' block holds 1000, 1001, 1010 to 1022 and 1024, leaving 1023 unused here.
''' </summary>
<Guid("F797DC8E-EB60-11E1-9374-005056C00008"), ComVisible(True)>
Public Enum KfxOcxEvent
    KfxOcxEventBatchOpened = 1
    KfxOcxEventBatchClosing = 2
    KfxOcxEventDocumentOpened = 3
    ''' <summary>
    ''' DocumentValidating takes 19 although it is listed between 3 and 4, so numbering does not
    ''' follow position.
    ''' </summary>
    KfxOcxEventDocumentValidating = 19
    KfxOcxEventDocumentClosing = 4
    KfxOcxEventFieldEntered = 5
    KfxOcxEventFieldExiting = 6
    KfxOcxEventContextChanged = 7
    KfxOcxEventContentChanged = 9
    KfxOcxEventBatchEditModeEntered = 10
    KfxOcxEventDataEntryModeEntered = 11
    KfxOcxEventPropertyChanged = 8
    KfxOcxEventBatchRejecting = 12
    KfxOcxEventBatchSuspending = 13
    KfxOcxEventBatchDeleting = 14
    KfxOcxEventMenuClicked = 15
    KfxOcxEventScanBatchStarted = 16
    KfxOcxEventScanPageStarted = 17
    KfxOcxEventScanStopped = 18
    KfxOcxEventBatchCreating = 20
    KfxOcxEventBatchCreatingAutoImport = 21
    KfxOcxEventBatchPropertiesDisplaying = 22
    KfxOcxEventErrorLogging = 23
    KfxOcxEventAboutBoxDisplaying = 24
    KfxOcxEventLoggingIn = 25
    KfxOcxEventLoggedOut = 29
    KfxOcxEventBatchOpeningNext = 26
    KfxOcxEventBatchOpeningSelect = 27
    KfxOcxEventBatchOpeningID = 28
    KfxOcxEventBatchOpeningCheck = 30
    KfxOcxEventResetFocus = 31
    KfxOcxEventRowInserted = 32
    KfxOcxEventRowDeleted = 33
    KfxOcxEventFolderClosing = 34
    KfxOcxEventFolderOpened = 35
    KfxOcxEventFolderValidating = 36
    KfxOcxEventShowingHelp = 37
    KfxOcxEventRubberBandOCR = 38
    KfxOcxEventBatchNameCreated = 39
    KfxOcxEventBatchNameCollision = 40
    KfxOcxEventScanPageEnd = 41
    KfxOcxEventScanBatchPreScan = 42
    ''' <summary>
    ''' Visual Basic identifiers ignore case, so Visual Basic callers may write this with a capital
    ''' K; the lower-case spelling is still what the type library exports.
    ''' </summary>
    kfxOcxEventScannerProfileChanged = 45
    KfxOcxEventScanDocumentCreated = 43
    KfxOcxEventBatchEnd = 44
    ''' <summary>
    ''' The 1000 block sits well above the 1 to 45 range, so a range test on 1 to 45 separates the
    ''' two groups.
    ''' </summary>
    KfxOcxEventPublishWarningsGet = 1000
    KfxOcxEventPublishErrorsGet = 1001
    KfxOcxEventBatchClassRenamed = 1010
    KfxOcxEventBatchFieldRenamed = 1011
    KfxOcxEventDocumentClassRenamed = 1012
    KfxOcxEventIndexFieldRenamed = 1013
    KfxOcxEventFieldTypeRenamed = 1014
    KfxOcxEventFormTypeRenamed = 1015
    KfxOcxEventBatchClassImport = 1016
    KfxOcxEventBatchClassExport = 1017
    KfxOcxEventFolderClassRenamed = 1018
    KfxOcxEventBatchClassPaste = 1019
    KfxOcxEventDocumentClassPaste = 1020
    KfxOcxEventFolderClassPaste = 1021
    KfxOcxEventFormTypePaste = 1022
    KfxOcxEventMainWindowCreated = 1024
End Enum

''' <summary>
''' Zero, the enum default, is data entry, so an unset variable of this type reads as
''' KfxApiValidationModeDataEntry.
''' </summary>
<Guid("F797DC97-EB60-11E1-9374-005056C00008"), ComVisible(True)>
Public Enum KfxApiValidationMode
    KfxApiValidationModeDataEntry = 0
    KfxApiValidationModeBatchEditing = 1
End Enum

''' <summary>
''' Each value except AppThemeChanged equals 65536 times a KfxDataEventType number plus a smaller
''' part, and the name prefix matches that type: 131587 = 2 × 65536 + 515 is a Batch member, 262413
''' = 4 × 65536 + 269 a Page member.
''' </summary>
<Guid("F797DC91-EB60-11E1-9374-005056C00008"), ComVisible(True)>
Public Enum KfxDataEvent
    KfxDataEventAppActionEvent = 65537
    ''' <summary>
    ''' 1023 is below 65536, so dividing it by 65536 gives 0, which is not a KfxDataEventType value;
    ''' splitting it the same way would not map it to App.
    ''' </summary>
    KfxDataEventAppThemeChanged = 1023
    ''' <summary>
    ''' The Batch members have parts of 1 to 4 for the setup, class, runtime-get and unrelease
    ''' members, and 259 and 515 for set and want runtime data.
    ''' </summary>
    KfxDataEventBatchWantRuntimeData = 131587
    KfxDataEventBatchSetRuntimeData = 131331
    KfxDataEventBatchGetRuntimeData = 131075
    KfxDataEventBatchGetClassData = 131074
    KfxDataEventBatchGetSetupData = 131073
    KfxDataEventBatchUnreleaseDocuments = 131076
    ''' <summary>
    ''' Document members use parts 4 and 5 for delete and create, and 257 to 259 for the set
    ''' members.
    ''' </summary>
    KfxDataEventDocCreate = 196613
    KfxDataEventDocDelete = 196612
    KfxDataEventDocSetNote = 196867
    KfxDataEventDocSetRejected = 196866
    KfxDataEventDocSetFormType = 196865
    ''' <summary>
    ''' Page create start and done are consecutive, 262149 and 262150, parts 5 and 6 above 4 ×
    ''' 65536.
    ''' </summary>
    KfxDataEventPageCreateStart = 262149
    KfxDataEventPageCreateDone = 262150
    KfxDataEventPageGetFilename = 262145
    KfxDataEventPageFileChange = 262153
    KfxDataEventPageMoveDoc = 262152
    KfxDataEventPageMoveLoose = 262151
    KfxDataEventPageDelete = 262148
    KfxDataEventPageSetOriginalFileName = 262413
    ''' <summary>
    ''' Page SetNote and SetRejected have the same parts, 259 and 258, as the Doc members of the
    ''' same names (196867 and 196866), so only the multiple of 65536 tells them apart.
    ''' </summary>
    KfxDataEventPageSetNote = 262403
    KfxDataEventPageSetRejected = 262402
    KfxDataEventPageSetEndorsingString = 262410
    KfxDataEventPageSetImageAddress = 262411
    KfxDataEventPageSetRollNumber = 262412
End Enum

''' <summary>
''' Success is zero, Cancel is the only positive code, and Fail and Fatal are negative, so a test
''' for a result below zero catches Fail and Fatal but lets Cancel through; Fatal at -100 also sorts
''' below Fail at -1.
''' </summary>
<Guid("F797DC8F-EB60-11E1-9374-005056C00008"), ComVisible(True)>
Public Enum KfxDataEventReturnCode
    KfxDataEventReturnCodeCancel = 1
    KfxDataEventReturnCodeSuccess = 0
    KfxDataEventReturnCodeFail = -1
    KfxDataEventReturnCodeFatal = -100
End Enum
