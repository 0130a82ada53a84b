Imports System.Runtime.InteropServices
Imports Galtarix.RENLETEC.Error

''' <summary>
''' Maps COM error numbers to display text for callers.
''' </summary>
<ClassInterface(ClassInterfaceType.None), Guid("69BEEA01-F8FF-425B-B093-008EFAB50A6A"), ComVisible(True), ProgId("BCDBCom.Errors")> _
Public Class Errors
    Implements IErrors

#Region "IErrors Interface Implementation"
    Public Function GetErrorMessage(ByVal lErrorNumber As Integer) As String Implements IErrors.GetErrorMessage
        ' Codes are offsets from vbObjectError (-2147221504). For example, -2147220403 gives
        ' 1101, which returns "<First>".
        Dim lError As Integer = lErrorNumber - (-2147221504)
        Select Case lError
            Case 1101 ' First
                Return "<First>"

            ' Two code ranges name the same step, so 1102 and 1201 both give "Scan"; the
            ' paired cases below follow the same pattern.
            Case 1102, 1201 'Scan
                Return "Scan"
            Case 1103 ' Other
                Return "Other"

            Case 1104, 1203 'Quality Control
                Return "Quality Control"

            Case 1105 'Document Separation
                Return "Document Separation"

            Case 1106 'Form Identification
                Return "Form Identification"

            Case 1107 'Automatic Index
                Return "Automatic Index"

            Case 1108, 1207 'Validation
                Return "Validation"

            Case 1109, 1209 'Verification
                Return "Verification"

            Case 1110, 1211 'OCR Full Text
                Return "OCR Full Text"

            Case 1111, 1213 'Release
                Return "Release"

            Case 1112 ' Last
                Return "<Last>"

            Case 1113 'Page Registration
                Return "Page Registration"

            Case 1114, 1219 'PDF Generator
                Return "PDF Generator"

            Case 1205 'Recognition Server
                Return "Recognition Server"

            Case 1215 'Batch Manager
                Return "Batch Manager"

            Case 1217 'Image Processing Server
                ' The stored text holds a product token that is replaced at run time instead
                ' of being returned as written.
                Return KfxResourceManager.ReplaceProductTokens(g_str1217)

            Case 1403
                Return "Admin"

            Case 1404
                Return "Administrator"

            Case Else
                ' Any other code looks up the resource "str" followed by the offset, such as
                ' "str1301"; ResourceManager returns Nothing when no such resource exists.
                Return My.Resources.ResourceManager.GetString(String.Format("str{0}", lError))
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Each member after the base is one more than the member above it, so inserting or
    ''' reordering members changes every value that follows.
    ''' </summary>
    Public Enum ErrorValue
        KfxDbValErrBase = -2147212504
        ErrDatabaseAlreadyOpened 'error opening database as its alerady open
        ErrOpenDatabase 'error opening database
        ErrDatabaseNotOpen 'database is not open
        ErrCloseDatabase 'error closing database
        ErrExecuteSQL 'error running SQL statement
        ErrExecuteStoredProcedure 'error executing a stored procedure
        ErrBatchNotFound
        ErrIncorrectBatchID
        ErrBatchNotReadyToUpdate
        ErrBatchNotReadyToCommit 'Batch is not ready to be committed to the database
        ErrMaxBatchCountExceeded 'maximum index EP batch count exceeded
        ErrDuplicateBatchName 'Duplicate Batch name
        ErrOperationNotSupported
        ErrBatchClassNotFound
        ErrInvalidDatabaseType
        ErrInvalidAuthenticationType
        ErrAlreadyHasBatchCatDatabase
        ErrDatabaseInUse
        ErrInvalidVersion
        ErrBatchCatMthDoesNotExist
        ErrBatchCatMthDoesNotExist2
        ErrLockNotFound
        ErrEnterpriseLicenseRequired
    End Enum

End Class
