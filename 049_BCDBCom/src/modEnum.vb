''' <summary>
''' Holds the numeric constants that the rest of the assembly shares: string IDs, function IDs,
''' batch state bits and process IDs. The module is Friend, so COM clients cannot see these enums.
''' </summary>
Friend Module modEnum

    ''' <summary>
    ''' IDs are grouped by hundreds: 11xx for functions, 12xx for processes, 13xx for rights and
    ''' 14xx for profiles.
    ''' </summary>
    Public Enum EStrings
        ''' <summary>
        ''' The values run from 1101 to 1114 in FunctionIDEnum order, so each one is 1100 plus that
        ''' enum's value. For example, FunctionID_OCR (10) corresponds to 1110.
        ''' </summary>
        Functions_First = 1101
        Functions_Scan = 1102
        Functions_Other = 1103
        Functions_QualityControl = 1104
        Functions_DocumentSeparation = 1105
        Functions_FormIdentification = 1106
        Functions_AutomaticIndex = 1107
        Functions_Validation = 1108
        Functions_Verification = 1109
        Functions_FullTextOCR = 1110
        Functions_Release = 1111
        Functions_Last = 1112
        Functions_PageRegistration = 1113
        Functions_PDFGenerator = 1114
        ''' <summary>
        ''' Entries come in pairs, with a name on the odd ID and its description on the next even
        ''' ID, for example 1201 and 1202.
        ''' </summary>
        Process_Scan = 1201
        Process_ScanDescription = 1202
        Process_QualityControl = 1203
        Process_QualityControlDescription = 1204
        Process_RecognitionServer = 1205
        Process_RecognitionServerDescription = 1206
        Process_Validation = 1207
        Process_ValidationDescription = 1208
        Process_Verification = 1209
        Process_VerificationDescription = 1210
        Process_OCRFullText = 1211
        Process_OCRFullTextDescription = 1212
        Process_Release = 1213
        Process_ReleaseDescription = 1214
        Process_BatchManager = 1215
        Process_batchmanagerdescription = 1216
        Process_ACIS = 1217
        Process_ACISDescription = 1218
        Process_PDF = 1219
        Process_pdfDescription = 1220

        Rights_Admin = 1301
        Rights_admindescription = 1302
        Rights_AdminUtility = 1303
        Rights_AdminUtilityDescription = 1304
        Rights_ProfilesEditing = 1305
        Rights_ProfilesEditingDescription = 1306
        Rights_BatchEditing = 1307
        Rights_BatchEditingDescription = 1308
        Rights_TrackingChange = 1309
        Rights_TrackingChangeDescription = 1310

        ''' <summary>
        ''' The pairing breaks here: Profile_Admin has both a name and a description entry, and
        ''' Profile_Default has no description.
        ''' </summary>
        Profile_None = 1401
        Profile_NoneDescription = 1402
        Profile_Admin = 1403
        Profile_AdminName = 1404
        Profile_AdminDescription = 1405
        Profile_Everyone = 1406
        Profile_EveryoneDescription = 1407
        Profile_Default = 1408

    End Enum

    Public Enum FunctionIDEnum
        FunctionID_FIRST = 1
        FunctionID_SCAN = 2
        FunctionID_OTHER = 3
        FunctionID_QC = 4
        FunctionID_DOC_SEP = 5
        FunctionID_FORM_ID = 6
        FunctionID_AUTO_INDEX = 7
        FunctionID_MAN_INDEX = 8
        FunctionID_VERIFY = 9
        FunctionID_OCR = 10
        FunctionID_RELEASE = 11
        FunctionID_LAST = 12
        FunctionID_REG = 13
        FunctionID_PDF = 14
    End Enum
    ''' <summary>
    ''' Both values are single bits (4 is bit 2, 512 is bit 9), so they can be tested with And on a
    ''' state integer. For example, 516 And 4 gives 4.
    ''' </summary>
    Public Enum BatchState
        absBS_INPROGRESS = 4  'This bit should be set if batch is opened for manual work
        absBS_INPROGRESS2 = 512  'Extended batch state
    End Enum

    ''' <summary>
    ''' IDs 0 to 8 are contiguous, while PDF and ACIS sit apart at 14999 and 15000. The Scan ID here
    ''' is 1, but FunctionIDEnum uses 2 for Scan.
    ''' </summary>
    Public Enum ProcessIDEnum
        ProcessID_UNKNOWN = 0
        ProcessID_Scan = 1
        ProcessID_QC = 2
        PID_RecognitionServer = 3
        ProcessID_Validation = 4
        ProcessID_Verification = 5
        ProcessID_OCR = 6
        PID_Release = 7
        ProcessID_BatchManager = 8
        ProcessID_PDF = 14999
        ProcessID_ACIS = 15000
    End Enum


End Module
