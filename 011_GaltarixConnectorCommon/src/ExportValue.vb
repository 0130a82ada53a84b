' Represents one part of an export path or name: its source kind (a document field, batch field,
' KFS value or constant string), the source's name, and optionally the value resolved at release
' time. GetDisplayedText renders the source as a brace token, and the single-string constructor
' parses such a token back, so the two form a round trip.
Imports Galtarix.ReleaseLib

Public Class ExportValue
    Public Const c_strDisplayFormatDocumentField As String = "{{@{0}}}"
    Public Const c_strDisplayFormatBatchField As String = "{{${0}}}"
    Public Const c_strDisplayFormatKCValue As String = "{{{0}}}"

    ''' <summary>
    ''' These are the prefixes and suffix of the token shapes that the display formats above
    ''' produce.
    ''' </summary>
    Public Const c_strExportValueDocumentFieldStart = "{@"
    Public Const c_strExportValueBatchFieldStart = "{$"
    Public Const c_strExportValueKCValueStart = "{"
    Public Const c_strExportValueFieldEnd = "}"

    ''' <summary>
    ''' Every constructor overwrites this initial -1.
    ''' </summary>
    Dim m_oSourceType As KfxLinkSourceType = -1
    Dim m_strSourceName As String
    ''' <summary>
    ''' Only the three-argument constructor or the Value property fill this; otherwise it stays
    ''' Nothing.
    ''' </summary>
    Dim m_strValue As String

    Public Sub New(ByVal strSourceValue As String, _
                   ByVal oSourceType As KfxLinkSourceType)
        m_oSourceType = oSourceType
        m_strSourceName = strSourceValue
    End Sub

    Public Sub New(ByVal strDisplayText As String)
        BuildReleaseValueFromDisplayedText(strDisplayText)
    End Sub

    Public Sub New(ByVal strSourceName As String, _
                   ByVal oSourceType As KfxLinkSourceType, _
                   ByVal strValue As String)
        m_oSourceType = oSourceType
        m_strSourceName = strSourceName
        m_strValue = strValue
    End Sub

    Public Property SourceType() As KfxLinkSourceType
        Get
            Return m_oSourceType
        End Get
        Set(ByVal value As KfxLinkSourceType)
            m_oSourceType = value
        End Set
    End Property

    Public Property SourceName() As String
        Get
            Return m_strSourceName
        End Get
        Set(ByVal value As String)
            m_strSourceName = value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return m_strValue
        End Get

        Set(ByVal value As String)
            m_strValue = value
        End Set
    End Property

    Public Function GetDisplayedText() As String
        Dim strDisplayedText As String = String.Empty

        ' Case Else covers constant strings and any other type, and shows the name without braces.
        Select Case (m_oSourceType)
            Case KfxLinkSourceType.KfxLinkSourceBatchField
                strDisplayedText = String.Format(c_strDisplayFormatBatchField, m_strSourceName)

            Case KfxLinkSourceType.KfxLinkSourceDocField
                strDisplayedText = String.Format(c_strDisplayFormatDocumentField, m_strSourceName)

            Case KfxLinkSourceType.KfxLinkSourceKFS
                strDisplayedText = String.Format(c_strDisplayFormatKCValue, m_strSourceName)

            Case Else
                strDisplayedText = m_strSourceName
        End Select

        Return strDisplayedText
    End Function

    Private Sub BuildReleaseValueFromDisplayedText(ByVal strDisplayedText As String)
        If (strDisplayedText.StartsWith(c_strExportValueDocumentFieldStart) And _
            strDisplayedText.EndsWith("}")) Then
            m_oSourceType = KfxLinkSourceType.KfxLinkSourceDocField
            m_strSourceName = strDisplayedText.Substring(2, strDisplayedText.Length - 3)
        ElseIf (strDisplayedText.StartsWith(c_strExportValueBatchFieldStart) And _
                strDisplayedText.EndsWith("}")) Then
            m_oSourceType = KfxLinkSourceType.KfxLinkSourceBatchField
            m_strSourceName = strDisplayedText.Substring(2, strDisplayedText.Length - 3)
        ElseIf (strDisplayedText.StartsWith("{") And _
                strDisplayedText.EndsWith("}")) Then
            m_oSourceType = KfxLinkSourceType.KfxLinkSourceKFS
            m_strSourceName = strDisplayedText.Substring(1, strDisplayedText.Length - 2)
        Else
            m_oSourceType = KfxLinkSourceType.KfxLinkSourceConstString
            m_strSourceName = strDisplayedText
        End If
    End Sub
End Class
