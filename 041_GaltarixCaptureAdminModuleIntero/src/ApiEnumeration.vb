' Declares the COM-visible enumerations for this library: menu show and enable states, SQL column
' type codes, menu command numbers for the scan, validation, verification and QC menus, event
' codes for the OCX and data events, data event groups and return codes, and transfer and
' validation modes. The file has no methods and no state, so no call order is involved, and each
' type is a fixed table of names and numbers. The ComVisible and Guid attributes come from
' System.Runtime.InteropServices. They export each enum to COM under its own fixed Guid. The menu
' enums reuse the same numbers for commands they share. A COM caller sees only the numbers, so the
' values, not the names or the member order, must stay stable.
Imports System.Runtime.InteropServices

#Region "KfxMenuEnable Enumeration"
''' <summary>
''' ComVisible(True) on the type exports it to COM even where the assembly default hides types. The
''' Guid fixes its COM identity, so it must stay unchanged and distinct from every other Guid in
''' this file.
''' </summary>
<ComVisible(True)> _
<Guid("646AB601-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxMenuEnable
    ''' <summary>
    ''' Enabled is 0, the default value of any KfxMenuEnable variable or field, so an unassigned
    ''' value reads as enabled, not grayed.
    ''' </summary>
    KfxMenuEnabled = 0
    KfxMenuGrayed = 1
End Enum
#End Region

#Region "KfxShowMenu Enumeration"
<ComVisible(True)> _
<Guid("646AB600-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxShowMenu
    ''' <summary>
    ''' Show is 0, the enum default, so a menu value that is never assigned means show, not hide.
    ''' </summary>
    KfxMenuShow = 0
    KfxMenuHide = 1
End Enum
#End Region

#Region "KfxSqlDatatype Enumeration"
''' <summary>
''' Members are listed alphabetically rather than by value, and the numbers run from 1 to 12 with 11
''' unused. A VB cast from any Integer, including 0 or 11, still succeeds, so use [Enum].IsDefined
''' to check a raw number from outside before treating it as a member.
''' </summary>
<ComVisible(True)> _
<Guid("646AB5FF-A63C-11E1-B6C6-005056C00008")> _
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
#End Region

#Region "KfxApiScanMenuItems Enumeration"
''' <summary>
''' Each value is a menu command number. Batch, document, page, folder and view items share their
''' numbers with the same-named items of the validation, verification and QC enums. For example,
''' BatchOpen is &amp;HD601 in all four, so a shared number changed here must be changed in every
''' enum that carries it.
''' </summary>
<ComVisible(True)> _
<Guid("646AB608-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiScanMenuItems
    ''' <summary>
    ''' BatchNew appears only in this enum; each of the other three menu enums starts at BatchOpen.
    ''' </summary>
    KfxScanMenuBatchNew = &HD600
    KfxScanMenuBatchOpen = &HD601
    KfxScanMenuBatchClose = &HD602
    ''' <summary>
    ''' Suspend (&amp;HD604) is declared before Delete (&amp;HD603). Source order has no effect,
    ''' because every member here has an explicit value.
    ''' </summary>
    KfxScanMenuBatchSuspend = &HD604
    KfxScanMenuBatchDelete = &HD603
    KfxScanMenuBatchProperties = &HD60A
    KfxScanMenuBatchExit = &HE141
    KfxScanMenuDocumentCombine = &HD6C2
    KfxScanMenuDocumentChangeFormType = &HD6C1
    KfxScanMenuDocumentReject = &HD6D9
    KfxScanMenuDocumentUnreject = &HD6DB
    KfxScanMenuDocumentRotateAndSaveRight = &HD6DD
    KfxScanMenuDocumentRotateAndSaveLeft = &HD6DF
    KfxScanMenuDocumentDelete = &HD6E1
    KfxScanMenuDocumentNext = &HD677
    KfxScanMenuDocumentPrevious = &HD678
    KfxScanMenuDocumentFirst = &HD675
    KfxScanMenuDocumentLast = &HD676
    KfxScanMenuDocumentGoto = &HD674
    KfxScanMenuDocumentProperties = &HD704
    KfxScanMenuPageCreateDocument = &HD6BA
    KfxScanMenuPageSplitDocument = &HD69B
    KfxScanMenuPageReject = &HD6D8
    KfxScanMenuPageUnreject = &HD6DA
    KfxScanMenuPageRotateAndSaveRight = &HD6DC
    KfxScanMenuPageRotateAndSaveLeft = &HD6DE
    KfxScanMenuPageDelete = &HD6E0
    KfxScanMenuPageReplace = &HD60B
    KfxScanMenuPageInsert = &HD608
    KfxScanMenuPageNext = &HD6A0
    KfxScanMenuPagePrevious = &HD6A1
    KfxScanMenuPageFirst = &HD6A2
    KfxScanMenuPageLast = &HD6A3
    KfxScanMenuPageGoto = &HD6A4
    KfxScanMenuPageProperties = &HD705
    ''' <summary>
    ''' Start, ScanPage and Stop are &amp;H6A0F, &amp;H6A10 and &amp;H6A11, well below the
    ''' &amp;HDxxx numbers used by most items. KfxApiQCMenuItems repeats these exact values, so keep
    ''' the two enums in step.
    ''' </summary>
    KfxScanMenuScanStart = &H6A0F
    KfxScanMenuScanStop = &H6A11
    KfxScanMenuScanScanPage = &H6A10
    KfxScanMenuScanUnattendedMode = &HD50C
    KfxScanMenuScanReset = &HD507
    KfxScanMenuScanEnableDuplexOnSimplex = &HD508
    KfxScanMenuScanScannerProfilesLoad = &HD503
    KfxScanMenuScanScannerProfilesSave = &HD504
    ''' <summary>
    ''' The obsolete member keeps &amp;HD502, so that number stays taken. Callers that still name it
    ''' compile with a warning, and removing the member would turn that warning into a compile
    ''' error.
    ''' </summary>
    <Obsolete("This menu item is no-longer supported")>
    KfxScanMenuScanProperties = &HD502
    KfxScanMenuViewLastZoom = &HD308
    KfxScanMenuViewPageWidth = &HD30A
    KfxScanMenuViewPageHeight = &HD30B
    KfxScanMenuViewWholePage = &HD30C
    KfxScanMenuViewZoom200 = &HD311
    KfxScanMenuViewZoom150 = &HD312
    KfxScanMenuViewZoom100 = &HD313
    KfxScanMenuViewZoom75 = &HD314
    KfxScanMenuViewZoom50 = &HD315
    KfxScanMenuViewCustomZoom = &HD316
    KfxScanMenuViewScaleToGray = &HD301
    KfxScanMenuViewViewBitonalImage = &HD322
    KfxScanMenuViewExpandBatchContentsTree = &HDCB6
    KfxScanMenuViewToolBarsBatchContents = &HD689
    KfxScanMenuViewToolBarsBatchThumbnails = &HD68D
    ''' <summary>
    ''' Obsolete toolbar items keep their numbers (&amp;HD68B, &amp;HD6AC) between the live toolbar
    ''' items, so no new item should take those values.
    ''' </summary>
    <Obsolete("This menu item is no-longer supported")>
    KfxScanMenuViewToolBarsBatchTools = &HD68B
    KfxScanMenuViewToolBarsBatchNavigation = &HD68C
    <Obsolete("This menu item is no-longer supported")>
    KfxScanMenuViewToolBarsBatchFilters = &HD6AC
    KfxScanMenuViewToolBarsImageTools = &HD317
    KfxScanMenuViewToolBarsScanControls = &HD501
    KfxScanMenuViewToolBarsNotes = &HD68A
    KfxScanMenuViewStatusBar = &HE801
    KfxScanMenuToolsFilterAll = &HD6A9
    KfxScanMenuToolsFilterRejected = &HD6AA
    KfxScanMenuToolsOptions = &HD702
    KfxScanMenuHelpAscentCaptureHelpTopics = &HE143
    KfxScanMenuHelpAboutAscentCapture = &HE140
    ''' <summary>
    ''' From here to the end, page, batch, folder and scan items are mixed rather than grouped with
    ''' their areas above. Because each value is explicit, new items can be appended at the end
    ''' without moving any existing number.
    ''' </summary>
    KfxScanMenuPageVRSQCLater = &HDCB9
    KfxScanMenuBatchExecuteAutoFoldering = &HDCB8
    KfxScanMenuBatchCreateChildFolder = &HD66E
    KfxScanMenuFolderCreateChildFolder = &HDCBE
    KfxScanMenuFolderChangeFolderClass = &HDCBA
    KfxScanMenuFolderDelete = &HD66F
    KfxScanMenuFolderNext = &HD672
    KfxScanMenuFolderPrevious = &HD673
    KfxScanMenuFolderFirst = &HD670
    KfxScanMenuFolderLast = &HD671
    KfxScanMenuDocumentCreateFolder = &HDCBB
    KfxScanMenuScanAddScanner = &HD512
    ''' <summary>
    ''' The color mode, DPI, feeder, sides, page size, orientation and advanced items all use
    ''' &amp;HF6xx values. The same-named QC items use identical values.
    ''' </summary>
    KfxScanMenuScanColorModeBw = &HF6AA
    KfxScanMenuScanColorModeGrey = &HF6AB
    KfxScanMenuScanColorModeColor = &HF6AC
    KfxScanMenuScanDpi = &HF64E
    KfxScanMenuScanFeederFlatbed = &HF6B0
    KfxScanMenuScanFeederFeeder = &HF6AF
    KfxScanMenuScanSidesSingle = &HF65E
    KfxScanMenuScanSidesDuplex = &HF660
    KfxScanMenuScanPageSize = &HF650
    KfxScanMenuScanOrientationPortrait = &HF6B8
    KfxScanMenuScanOrientationLandscape = &HF6B7
    KfxScanMenuScanAdvancedSrcProp = &HF623
    ''' <summary>
    ''' The profile delete and shared profile items continue from AddScanner's &amp;HD512 as
    ''' &amp;HD513 to &amp;HD515, with the same values in the QC enum.
    ''' </summary>
    KfxScanMenuScanScannerProfilesDelete = &HD513
    KfxScanMenuScanSaveProfileAsShared = &HD514
    KfxScanMenuScanRevertToSharedProfiles = &HD515
End Enum
#End Region

#Region "KfxApiValidationMenuItems Enumeration"
''' <summary>
''' No BatchNew and no scan items appear here, unlike KfxApiScanMenuItems, and KfxApiQCMenuItems
''' also carries the scan items. Most numbers match the verification enum, but FieldNext and
''' FieldPrevious here are &amp;HD6C4 and &amp;HD6C5, not &amp;HD67F and &amp;HD680, so a value
''' cannot be moved between the two enums by casting.
''' </summary>
<ComVisible(True)> _
<Guid("646AB60A-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiValidationMenuItems
    KfxValidationMenuBatchOpen = &HD601
    KfxValidationMenuBatchClose = &HD602
    KfxValidationMenuBatchSuspend = &HD604
    KfxValidationMenuBatchDelete = &HD603
    KfxValidationMenuBatchProperties = &HD60A
    KfxValidationMenuBatchExit = &HE141
    ''' <summary>
    ''' SaveDocument (&amp;HD60F) exists only in this enum and in KfxApiVerificationMenuItems.
    ''' </summary>
    KfxValidationMenuDocumentSaveDocument = &HD60F
    KfxValidationMenuDocumentCombine = &HD6C2
    KfxValidationMenuDocumentChangeFormType = &HD6C1
    KfxValidationMenuDocumentReject = &HD6D9
    KfxValidationMenuDocumentUnreject = &HD6DB
    KfxValidationMenuDocumentRotateAndSaveRight = &HD6DD
    KfxValidationMenuDocumentRotateAndSaveLeft = &HD6DF
    KfxValidationMenuDocumentDelete = &HD6E1
    KfxValidationMenuDocumentNext = &HD677
    KfxValidationMenuDocumentPrevious = &HD678
    KfxValidationMenuDocumentFirst = &HD675
    KfxValidationMenuDocumentLast = &HD676
    KfxValidationMenuDocumentGoto = &HD674
    ''' <summary>
    ''' Named NextUnprocessed here but DocumentUnprocessed in the verification enum; both are
    ''' &amp;HD679.
    ''' </summary>
    KfxValidationMenuDocumentNextUnprocessed = &HD679
    KfxValidationMenuDocumentProperties = &HD704
    KfxValidationMenuPageCreateDocument = &HD6BA
    KfxValidationMenuPageSplitDocument = &HD69B
    KfxValidationMenuPageReject = &HD6D8
    KfxValidationMenuPageUnreject = &HD6DA
    KfxValidationMenuPageRotateAndSaveRight = &HD6DC
    KfxValidationMenuPageRotateAndSaveLeft = &HD6DE
    KfxValidationMenuPageDelete = &HD6E0
    KfxValidationMenuPageNext = &HD6A0
    KfxValidationMenuPagePrevious = &HD6A1
    KfxValidationMenuPageFirst = &HD6A2
    KfxValidationMenuPageLast = &HD6A3
    KfxValidationMenuPageGoto = &HD6A4
    KfxValidationMenuPageProperties = &HD705
    KfxValidationMenuFieldNext = &HD6C4
    KfxValidationMenuFieldPrevious = &HD6C5
    KfxValidationMenuViewLastZoom = &HD308
    KfxValidationMenuViewPageWidth = &HD30A
    KfxValidationMenuViewPageHeight = &HD30B
    KfxValidationMenuViewWholePage = &HD30C
    KfxValidationMenuViewZoom200 = &HD311
    KfxValidationMenuViewZoom150 = &HD312
    KfxValidationMenuViewZoom100 = &HD313
    KfxValidationMenuViewZoom75 = &HD314
    KfxValidationMenuViewZoom50 = &HD315
    KfxValidationMenuViewZoomCustom = &HD316
    ''' <summary>
    ''' MagnifyZone through ManualZoom take &amp;HD30D to &amp;HD310, between WholePage (&amp;HD30C)
    ''' and Zoom200 (&amp;HD311), and RetainZoom takes &amp;HD31D. The scan and QC enums define none
    ''' of these five.
    ''' </summary>
    KfxValidationMenuViewMagnifyZone = &HD30D
    KfxValidationMenuViewAnchorZone = &HD30E
    KfxValidationMenuViewPanToZone = &HD30F
    KfxValidationMenuViewManualZoom = &HD310
    KfxValidationMenuViewRetainZoom = &HD31D
    KfxValidationMenuViewScaleToGray = &HD301
    KfxValidationMenuViewViewBitonalImage = &HD322
    KfxValidationMenuViewExpandBatchContentsTree = &HDCB6
    KfxValidationMenuViewToolBarsBatchContents = &HD689
    KfxValidationMenuViewToolBarsBatchThumbnails = &HD68D
    <Obsolete("This menu item is no-longer supported")>
    KfxValidationMenuViewToolBarsBatchTools = &HD68B
    KfxValidationMenuViewToolBarsBatchNavigation = &HD68C
    <Obsolete("This menu item is no-longer supported")>
    KfxValidationMenuViewToolBarsBatchFilters = &HD6AC
    KfxValidationMenuViewToolBarsImageTools = &HD317
    KfxValidationMenuViewToolBarsNotes = &HD68A
    ''' <summary>
    ''' The obsolete member keeps &amp;HD6C8 reserved. The two validation mode items below sit next
    ''' to it at &amp;HD6C6 and &amp;HD6C7.
    ''' </summary>
    <Obsolete("This menu item is no-longer supported")>
    KfxValidationMenuViewToolBarsValidationNavigation = &HD6C8
    ''' <summary>
    ''' The index fields toolbar (&amp;HD400) appears only here and in the verification enum.
    ''' </summary>
    KfxValidationMenuViewToolBarsIndexFields = &HD400
    KfxValidationMenuViewToolBarsStatusBar = &HE801
    KfxValidationMenuToolsFilterAll = &HD6A9
    KfxValidationMenuToolsFilterRejected = &HD6AA
    KfxValidationMenuToolsFilterUnprocessed = &HD6B2
    KfxValidationMenuToolsOptions = &HD702
    KfxValidationMenuHelpAscentCaptureHelpTopics = &HE143
    KfxValidationMenuHelpAboutAscentCapture = &HE140
    ''' <summary>
    ''' These two commands share names with KfxApiValidationMode, but that enum uses 0 and 1.
    ''' Casting one enum to the other therefore gives an unrelated member.
    ''' </summary>
    KfxValidationMenuViewValidationModeDataEntry = &HD6C6
    KfxValidationMenuViewValidationModeBatchEditing = &HD6C7
    KfxValidationMenuBatchExecuteAutoFoldering = &HDCB8
    KfxValidationMenuBatchCreateChildFolder = &HD66E
    KfxValidationMenuFolderCreateChildFolder = &HDCBE
    KfxValidationMenuFolderChangeFolderClass = &HDCBA
    KfxValidationMenuFolderDelete = &HD66F
    KfxValidationMenuFolderNext = &HD672
    KfxValidationMenuFolderPrevious = &HD673
    KfxValidationMenuFolderFirst = &HD670
    KfxValidationMenuFolderLast = &HD671
    KfxValidationMenuDocumentCreateFolder = &HDCBB
    ''' <summary>
    ''' The row insert and delete commands (&amp;HDCC2 to &amp;HDCC4) exist only in the validation
    ''' and verification enums, with equal values in both.
    ''' </summary>
    KfxValidationMenuFieldInsertRowAbove = &HDCC2
    KfxValidationMenuFieldInsertRowBelow = &HDCC3
    KfxValidationMenuFieldDeleteRow = &HDCC4
End Enum
#End Region

#Region "KfxApiVerificationMenuItems Enumeration"
<ComVisible(True)> _
<Guid("646AB60B-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiVerificationMenuItems
    KfxVerificationMenuBatchOpen = &HD601
    KfxVerificationMenuBatchClose = &HD602
    KfxVerificationMenuBatchSuspend = &HD604
    KfxVerificationMenuBatchDelete = &HD603
    KfxVerificationMenuBatchProperties = &HD60A
    KfxVerificationMenuBatchExit = &HE141
    KfxVerificationMenuDocumentSaveDocument = &HD60F
    KfxVerificationMenuDocumentCombine = &HD6C2
    KfxVerificationMenuDocumentChangeFormType = &HD6C1
    KfxVerificationMenuDocumentReject = &HD6D9
    KfxVerificationMenuDocumentUnreject = &HD6DB
    KfxVerificationMenuDocumentRotateAndSaveRight = &HD6DD
    KfxVerificationMenuDocumentRotateAndSaveLeft = &HD6DF
    KfxVerificationMenuDocumentDelete = &HD6E1
    KfxVerificationMenuDocumentNext = &HD677
    KfxVerificationMenuDocumentPrevious = &HD678
    KfxVerificationMenuDocumentFirst = &HD675
    KfxVerificationMenuDocumentLast = &HD676
    KfxVerificationMenuDocumentGoto = &HD674
    ''' <summary>
    ''' Same number as KfxValidationMenuDocumentNextUnprocessed (&amp;HD679), though the name
    ''' differs.
    ''' </summary>
    KfxVerificationMenuDocumentUnprocessed = &HD679
    KfxVerificationMenuDocumentProperties = &HD704
    KfxVerificationMenuPageCreateDocument = &HD6BA
    KfxVerificationMenuPageSplitDocument = &HD69B
    KfxVerificationMenuPageReject = &HD6D8
    KfxVerificationMenuPageUnreject = &HD6DA
    KfxVerificationMenuPageRotateAndSaveRight = &HD6DC
    KfxVerificationMenuPageRotateAndSaveLeft = &HD6DE
    KfxVerificationMenuPageDelete = &HD6E0
    KfxVerificationMenuPageNext = &HD6A0
    KfxVerificationMenuPagePrevious = &HD6A1
    KfxVerificationMenuPageFirst = &HD6A2
    KfxVerificationMenuPageLast = &HD6A3
    KfxVerificationMenuPageGoto = &HD6A4
    KfxVerificationMenuPageProperties = &HD705
    ''' <summary>
    ''' These differ from the validation enum's FieldNext and FieldPrevious (&amp;HD6C4, &amp;HD6C5)
    ''' even though the names match.
    ''' </summary>
    KfxVerificationMenuFieldNext = &HD67F
    KfxVerificationMenuFieldPrevious = &HD680
    KfxVerificationMenuViewLastZoom = &HD308
    KfxVerificationMenuViewPageWidth = &HD30A
    KfxVerificationMenuViewPageHeight = &HD30B
    KfxVerificationMenuViewWholePage = &HD30C
    KfxVerificationMenuViewZoom200 = &HD311
    KfxVerificationMenuViewZoom150 = &HD312
    KfxVerificationMenuViewZoom100 = &HD313
    KfxVerificationMenuViewZoom75 = &HD314
    KfxVerificationMenuViewZoom50 = &HD315
    KfxVerificationMenuViewZoomCustom = &HD316
    KfxVerificationMenuViewMagnifyZone = &HD30D
    KfxVerificationMenuViewAnchorZone = &HD30E
    KfxVerificationMenuViewPanToZone = &HD30F
    KfxVerificationMenuViewManualZoom = &HD310
    KfxVerificationMenuViewRetainZoom = &HD31D
    KfxVerificationMenuViewScaleToGray = &HD301
    KfxVerificationMenuViewViewBitonalImage = &HD322
    KfxVerificationMenuViewExpandBatchContentsTree = &HDCB6
    KfxVerificationMenuViewToolBarsBatchContents = &HD689
    KfxVerificationMenuViewToolBarsBatchThumbnails = &HD68D
    <Obsolete("This menu item is no-longer supported")>
    KfxVerificationMenuViewToolBarsBatchTools = &HD68B
    KfxVerificationMenuViewToolBarsBatchNavigation = &HD68C
    <Obsolete("This menu item is no-longer supported")>
    KfxVerificationMenuViewToolBarsBatchFilters = &HD6AC
    KfxVerificationMenuViewToolBarsImageTools = &HD317
    KfxVerificationMenuViewToolBarsNotes = &HD68A
    <Obsolete("This menu item is no-longer supported")>
    KfxVerificationMenuViewToolBarsValidationNavigation = &HD6C8
    KfxVerificationMenuViewToolBarsIndexFields = &HD400
    KfxVerificationMenuViewToolBarsStatusBar = &HE801
    KfxVerificationMenuToolsFilterAll = &HD6A9
    KfxVerificationMenuToolsFilterRejected = &HD6AA
    KfxVerificationMenuToolsFilterUnprocessed = &HD6B2
    KfxVerificationMenuToolsOptions = &HD702
    KfxVerificationMenuHelpAscentCaptureHelpTopics = &HE143
    KfxVerificationMenuHelpAboutAscentCapture = &HE140
    ''' <summary>
    ''' The mode items keep "Validation" in their names here and use the same &amp;HD6C6 and
    ''' &amp;HD6C7 as the validation enum.
    ''' </summary>
    KfxVerificationMenuViewValidationModeDataEntry = &HD6C6
    KfxVerificationMenuViewValidationModeBatchEditing = &HD6C7
    KfxVerificationMenuBatchExecuteAutoFoldering = &HDCB8
    KfxVerificationMenuBatchCreateChildFolder = &HD66E
    KfxVerificationMenuFolderCreateChildFolder = &HDCBE
    KfxVerificationMenuFolderChangeFolderClass = &HDCBA
    KfxVerificationMenuFolderDelete = &HD66F
    KfxVerificationMenuFolderNext = &HD672
    KfxVerificationMenuFolderPrevious = &HD673
    KfxVerificationMenuFolderFirst = &HD670
    KfxVerificationMenuFolderLast = &HD671
    KfxVerificationMenuDocumentCreateFolder = &HDCBB
    KfxVerificationMenuFieldInsertRowAbove = &HDCC2
    KfxVerificationMenuFieldInsertRowBelow = &HDCC3
    KfxVerificationMenuFieldDeleteRow = &HDCC4
End Enum
#End Region

#Region "KfxApiQCMenuItems Enumeration"
''' <summary>
''' This enum holds the scan menu set plus review, verify, unreviewed filter, unrelease and partial
''' release items that no other menu enum has. It has no BatchNew and no UnattendedMode, both of
''' which the scan enum carries.
''' </summary>
<ComVisible(True)> _
<Guid("646AB609-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiQCMenuItems
    KfxQCMenuBatchOpen = &HD601
    KfxQCMenuBatchClose = &HD602
    KfxQCMenuBatchSuspend = &HD604
    KfxQCMenuBatchDelete = &HD603
    ''' <summary>
    ''' &amp;H8004 and, below, &amp;H8005 lie outside the &amp;HD, &amp;HE and &amp;HF blocks used
    ''' by the other items. The number &amp;H8004 also differs from
    ''' KfxDataEventBatchUnreleaseDocuments (&amp;H20004), because menu and data event codes are
    ''' separate number spaces.
    ''' </summary>
    KfxQCMenuBatchUnreleaseDocuments = &H8004
    KfxQCMenuBatchProperties = &HD60A
    KfxQCMenuBatchExit = &HE141
    KfxQCMenuDocumentCombine = &HD6C2
    KfxQCMenuDocumentChangeFormType = &HD6C1
    KfxQCMenuDocumentReject = &HD6D9
    KfxQCMenuDocumentUnreject = &HD6DB
    ''' <summary>
    ''' Verify (&amp;HD6B0) and PageReview (&amp;HD6B1) appear only in this enum.
    ''' </summary>
    KfxQCMenuDocumentVerify = &HD6B0
    KfxQCMenuDocumentRotateAndSaveRight = &HD6DD
    KfxQCMenuDocumentRotateAndSaveLeft = &HD6DF
    KfxQCMenuDocumentDelete = &HD6E1
    KfxQCMenuDocumentNext = &HD677
    KfxQCMenuDocumentPrevious = &HD678
    KfxQCMenuDocumentFirst = &HD675
    KfxQCMenuDocumentLast = &HD676
    KfxQCMenuDocumentGoto = &HD674
    KfxQCMenuDocumentProperties = &HD704
    KfxQCMenuPageCreateDocument = &HD6BA
    KfxQCMenuPageSplitDocument = &HD69B
    KfxQCMenuPageReject = &HD6D8
    KfxQCMenuPageUnreject = &HD6DA
    KfxQCMenuPageReview = &HD6B1
    KfxQCMenuPageRotateAndSaveRight = &HD6DC
    KfxQCMenuPageRotateAndSaveLeft = &HD6DE
    KfxQCMenuPageDelete = &HD6E0
    KfxQCMenuPageReplace = &HD60B
    KfxQCMenuPageInsert = &HD608
    KfxQCMenuPageNext = &HD6A0
    KfxQCMenuPagePrevious = &HD6A1
    KfxQCMenuPageFirst = &HD6A2
    KfxQCMenuPageLast = &HD6A3
    KfxQCMenuPageGoto = &HD6A4
    KfxQCMenuPageProperties = &HD705
    KfxQCMenuScanStart = &H6A0F
    KfxQCMenuScanStop = &H6A11
    KfxQCMenuScanScanPage = &H6A10
    KfxQCMenuScanReset = &HD507
    KfxQCMenuScanEnableDuplexOnSimplex = &HD508
    KfxQCMenuScanScannerProfilesLoad = &HD503
    KfxQCMenuScanScannerProfilesSave = &HD504
    ''' <summary>
    ''' Keeps &amp;HD502 reserved with the same obsolete value as the scan enum's properties item.
    ''' </summary>
    <Obsolete("This menu item is no-longer supported")>
    KfxQCMenuScanProperites = &HD502
    KfxQCMenuViewLastZoom = &HD308
    KfxQCMenuViewPageWidth = &HD30A
    KfxQCMenuViewPageHeight = &HD30B
    KfxQCMenuViewWholePage = &HD30C
    KfxQCMenuViewZoom200 = &HD311
    KfxQCMenuViewZoom150 = &HD312
    KfxQCMenuViewZoom100 = &HD313
    KfxQCMenuViewZoom75 = &HD314
    KfxQCMenuViewZoom50 = &HD315
    KfxQCMenuViewZoomCustom = &HD316
    KfxQCMenuViewScaleToGray = &HD301
    KfxQCMenuViewViewBitonalImage = &HD322
    KfxQCMenuViewExpandBatchContentsTree = &HDCB6
    KfxQCMenuViewToolBarsBatchContents = &HD689
    KfxQCMenuViewToolBarsBatchThumbnails = &HD68D
    <Obsolete("This menu item is no-longer supported")>
    KfxQCMenuViewToolBarsBatchTools = &HD68B
    KfxQCMenuViewToolBarsBatchNavigation = &HD68C
    <Obsolete("This menu item is no-longer supported")>
    KfxQCMenuViewToolBarsBatchFilter = &HD6AC
    KfxQCMenuViewToolBarsImageTools = &HD317
    KfxQCMenuViewToolBarsScanControls = &HD501
    KfxQCMenuViewToolBarsNotes = &HD68A
    KfxQCMenuViewToolBarsStatusBar = &HE801
    KfxQCMenuToolsFilterAll = &HD6A9
    KfxQCMenuToolsFilterRejected = &HD6AA
    ''' <summary>
    ''' &amp;HD6AB sits beside FilterAll (&amp;HD6A9) and FilterRejected (&amp;HD6AA). &amp;HD6B3
    ''' follows the validation enums' FilterUnprocessed (&amp;HD6B2), so neither collides with
    ''' another filter item.
    ''' </summary>
    KfxQCMenuToolsFilterUnreviewedPages = &HD6AB
    KfxQCMenuToolsFilterUnreviewedDocs = &HD6B3
    KfxQCMenuToolsOptions = &HD702
    KfxQCMenuHelpAscentCaptureHelpTopics = &HE143
    KfxQCMenuHelpAboutAscentCapture = &HE140
    KfxQCMenuBatchPartialReleaseErrors = &H8005
    KfxQCMenuPageVRSQCLater = &HDCB9
    KfxQCMenuBatchExecuteAutoFoldering = &HDCB8
    KfxQCMenuBatchCreateChildFolder = &HD66E
    KfxQCMenuFolderCreateChildFolder = &HDCBE
    KfxQCMenuFolderChangeFolderClass = &HDCBA
    KfxQCMenuFolderDelete = &HD66F
    KfxQCMenuFolderNext = &HD672
    KfxQCMenuFolderPrevious = &HD673
    KfxQCMenuFolderFirst = &HD670
    KfxQCMenuFolderLast = &HD671
    KfxQCMenuDocumentCreateFolder = &HDCBB
    KfxQCMenuScanAddScanner = &HD512
    KfxQCMenuScanColorModeBw = &HF6AA
    KfxQCMenuScanColorModeGrey = &HF6AB
    KfxQCMenuScanColorModeColor = &HF6AC
    KfxQCMenuScanDpi = &HF64E
    KfxQCMenuScanFeederFlatbed = &HF6B0
    KfxQCMenuScanFeederFeeder = &HF6AF
    KfxQCMenuScanSidesSingle = &HF65E
    KfxQCMenuScanSidesDuplex = &HF660
    KfxQCMenuScanPageSize = &HF650
    KfxQCMenuScanOrientationPortrait = &HF6B8
    KfxQCMenuScanOrientationLandscape = &HF6B7
    KfxQCMenuScanAdvancedSrcProp = &HF623
    KfxQCMenuScanScannerProfilesDelete = &HD513
    KfxQCMenuScanSaveProfileAsShared = &HD514
    KfxQCMenuScanRevertToSharedProfiles = &HD515
End Enum
#End Region

#Region "KfxOcxEvent Enumeration"
''' <summary>
''' Codes fill 1 to 45, 1000 to 1001 and 1010 to 1024, and none is 0, so an unassigned KfxOcxEvent
''' matches no event. Several members are declared out of numeric order, such as DocumentValidating
''' (19) after DocumentOpened (3) and LoggedOut (29) after LoggingIn (25). The order has no effect
''' because each value is explicit.
''' </summary>
<ComVisible(True)> _
<Guid("646AB603-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxOcxEvent
    KfxOcxEventBatchOpened = 1
    KfxOcxEventBatchClosing = 2
    KfxOcxEventDocumentOpened = 3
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
    ''' 45 is declared ahead of 43 and 44; the values, not this position, are what callers receive.
    ''' </summary>
    kfxOcxEventScannerProfileChanged = 45
    KfxOcxEventScanDocumentCreated = 43
    KfxOcxEventBatchEnd = 44
    ''' <summary>
    ''' A second range starts at 1000. The numbers 1002 to 1009 are unused, and the rename, import,
    ''' export, paste and window events continue from 1010 through 1024.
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
    KfxOcxEventAppThemeChanged = 1023
    KfxOcxEventMainWindowCreated = 1024
End Enum
#End Region

#Region "KfxDataEvent Enumeration"
''' <summary>
''' In every member but AppThemeChanged, the digits above the low 16 bits equal the KfxDataEventType
''' value for the member's group: &amp;H1xxxx for App, &amp;H2xxxx for Batch, &amp;H3xxxx for Doc
''' and &amp;H4xxxx for Page. For example, &amp;H20203 \ &amp;H10000 is 2, KfxDataEventTypeBatch.
''' </summary>
<ComVisible(True)> _
<Guid("646AB606-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxDataEvent
    KfxDataEventAppActionEvent = &H10001
    ''' <summary>
    ''' &amp;H3FF is 1023, so its upper part is 0 and it matches no KfxDataEventType value. It is
    ''' the same number as KfxOcxEventAppThemeChanged (1023).
    ''' </summary>
    KfxDataEventAppThemeChanged = &H3FF
    KfxDataEventBatchWantRuntimeData = &H20203
    KfxDataEventBatchSetRuntimeData = &H20103
    KfxDataEventBatchGetRuntimeData = &H20003
    KfxDataEventBatchGetClassData = &H20002
    KfxDataEventBatchGetSetupData = &H20001
    KfxDataEventBatchUnreleaseDocuments = &H20004
    KfxDataEventDocCreate = &H30005
    KfxDataEventDocDelete = &H30004
    KfxDataEventDocSetNote = &H30103
    KfxDataEventDocSetRejected = &H30102
    KfxDataEventDocSetFormType = &H30101
    ''' <summary>
    ''' All page events share the upper value 4. The members are listed by action rather than by
    ''' number, so &amp;H40005 comes before &amp;H40001.
    ''' </summary>
    KfxDataEventPageCreateStart = &H40005
    KfxDataEventPageCreateDone = &H40006
    KfxDataEventPageGetFilename = &H40001
    KfxDataEventPageFileChange = &H40009
    KfxDataEventPageMoveDoc = &H40008
    KfxDataEventPageMoveLoose = &H40007
    KfxDataEventPageDelete = &H40004
    KfxDataEventPageSetOriginalFileName = &H4010D
    KfxDataEventPageSetNote = &H40103
    KfxDataEventPageSetRejected = &H40102
    KfxDataEventPageSetEndorsingString = &H4010A
    KfxDataEventPageSetImageAddress = &H4010B
    KfxDataEventPageSetRollNumber = &H4010C
End Enum
#End Region

#Region "KfxDataEventType Enumeration"
''' <summary>
''' Values run from 1 to 4 with no member for 0, so the default of an unassigned KfxDataEventType is
''' not a group.
''' </summary>
<ComVisible(True)> _
<Guid("646AB605-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxDataEventType
    KfxDataEventTypeApp = 1
    KfxDataEventTypeBatch = 2
    KfxDataEventTypeDoc = 3
    KfxDataEventTypePage = 4
End Enum
#End Region

#Region "KfxDataEventReturnCode Enumeration"
''' <summary>
''' Success is 0, the enum default, so an unassigned return code reads as success. Cancel is
''' positive, while Fail (-1) and Fatal (-100) are negative, so a test for a value below 0 catches
''' both failures but not Cancel.
''' </summary>
<ComVisible(True)> _
<Guid("646AB604-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxDataEventReturnCode
    KfxDataEventReturnCodeCancel = 1
    KfxDataEventReturnCodeSuccess = 0
    KfxDataEventReturnCodeFail = -1
    KfxDataEventReturnCodeFatal = -100
End Enum
#End Region

#Region "KfxApiTransferMode Enumeration"
''' <summary>
''' Values start at 1, so the default 0 of an unassigned variable is none of the three modes.
''' Callers that receive the number should treat 0 as unset.
''' </summary>
<ComVisible(True)> _
<Guid("646AB60F-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiTransferMode
    KfxTransferModeIngoreDuplicates = 1
    KfxTransferModeRenameDuplicates = 2
    KfxTransferModeReplaceDuplicates = 3
End Enum
#End Region

#Region "KfxApiValidationMode Enumeration"
<ComVisible(True)> _
<Guid("646AB60C-A63C-11E1-B6C6-005056C00008")> _
Public Enum KfxApiValidationMode
    ''' <summary>
    ''' No explicit values are given, so DataEntry is 0 and BatchEditing is 1 by declaration order.
    ''' Inserting a member above either one would renumber it for COM callers that pass or store the
    ''' number.
    ''' </summary>
    KfxApiValidationModeDataEntry
    KfxApiValidationModeBatchEditing
End Enum
#End Region
