Imports Galtarix.ReleaseLib

Public Class ReleaseSetupDataMockTests
    ''' <summary>
    ''' Created with the test-class instance, so settings persist for as long as that instance
    ''' is used.
    ''' </summary>
    Private _rsd As Mockup.ReleaseSetupDataMock = New Mockup.ReleaseSetupDataMock
    ' CustomProperty values will have this concatenated with the CustomProperty name
    Const _valueSuffix As String = "Value"

    ' Property names used in both CustomProperties tests.
    Dim _propStrings As String() = New String() {"One", "Two", "Three", "Four", "Five"}

    ' Property values to be set in the ReleaseSetupDataMock class.
    Const _newVersionSuffix As String = "New" ' Must match C++ __NEWSUFFIX
    Const _newVersionIncrement As Integer = 5 ' Must match C++ __NEWINCREMENT

    ''' <summary>
    ''' Expected values, one per mock property, each named after the property it seeds.
    ''' </summary>
    Private _BatchClassDescription As String = "BCDescription"
    Private __Separators As Integer = 1
    ''' <summary>
    ''' BatchClassID, DocClassID, ExternalBatchClassID and ServicePackVersion all use 1234, so a
    ''' check cannot tell one of them from another.
    ''' </summary>
    Private _BatchClassID As Integer = 1234
    Private _BatchClassName As String = "BCName"
    Private _BatchClassSupportsNonImageFiles As Integer = 1
    Private _ConnectString As String = "ConnectString"
    Private _DocClassID As Integer = 1234
    Private _DocClassName As String = "DCName"
    Private _ExternalBatchClassID As Integer = 1234
    Private _ImageFilePath As String = "C:\ImageFilePath"
    Private _ImageType As AC_IMAGE_TYPE = AC_IMAGE_TYPE.MTIFF_G4
    Private _GaltarixPDFDocClassEnabled As Integer = 1
    Private _GaltarixPDFPath As String = "C:\GaltarixPDFPath"
    Private _GaltarixPDFReleaseScriptEnabled As Boolean = True
    Private _Name As String = "ReleaseScriptName"
    Private _New As Integer = 1
    Private _Password As String = "Password"
    ''' <summary>
    ''' Two characters long, not a single character.
    ''' </summary>
    Private _RowSeparator As String = "::"
    Private _ServicePackVersion As Integer = 1234
    Private _SkipFirstPage As Integer = 1
    Private _StorageType As KfxStorageType = KfxStorageType.kfxStorageFile
    Private _TableName As String = "TableName"
    Private _TextFileEnabled As Integer = 1
    Private _TextFilePath As String = "C:\TextFilePath"
    Private _UseOriginalFileNames As Integer = 1
    Private _UserName As String = "AUser"


End Class
