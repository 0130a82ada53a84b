' Carries one reject or note entry for a document or other element, identified by a GUID and
' optionally by the GUID of its document. Everything is fixed at construction. Note can be read
' only when the type is Note.
Option Strict On

Class ReportingData

#Region " Member Variables "
    Private m_bIsDocument As Boolean
    Private m_strGUID As String
    Private m_strNote As String
    Private m_oReportingDataType As ReportingDataType
    Private m_strDocGUID As String
#End Region

    ''' <summary>
    ''' The ByRef arguments are only read here, so the caller's variables are left unchanged;
    ''' DocGUID and Note default to empty strings.
    ''' </summary>
    Public Sub New(ByRef isDocument As Boolean,
                   ByRef GUID As String,
                   ByVal reportinDataType As ReportingDataType,
                   Optional ByRef DocGUID As String = "",
                   Optional ByRef Note As String = "")

        m_bIsDocument = isDocument
        m_strGUID = GUID
        m_oReportingDataType = reportinDataType
        m_strDocGUID = DocGUID
        m_strNote = Note
    End Sub

    Public ReadOnly Property Type() As ReportingDataType
        Get
            Return m_oReportingDataType
        End Get

    End Property
    Public ReadOnly Property GUID() As String
        Get
            Return m_strGUID
        End Get

    End Property
    Public ReadOnly Property DocGUID() As String
        Get
            Return m_strDocGUID
        End Get
    End Property
    Public ReadOnly Property Note() As String
        Get
            ' Any type other than Note throws here, RejectChildElement included, so callers must
            ' check Type first.
            If m_oReportingDataType <> ReportingDataType.Note Then
                Throw New InvalidOperationException("Note attribute is not valid on Reject Type.")
            End If
            Return m_strNote
        End Get

    End Property
    Public Function IsDocument() As Boolean
        Return m_bIsDocument
    End Function

    Public Enum ReportingDataType As Integer
        Reject = 1
        Note = 2
        RejectChildElement = 3
    End Enum

End Class
