' Holds a folder's content type together with one source name per field, and shows that pairing as
' rows in a links grid on the setup form. Assigning FolderDefinitionData checks that field and
' link counts match, then LoadLinks clears the grid, selects the content type in the combo box and
' adds one row per field, paired with the link at the same index. The grid and its parent group
' box are then resized to fit. FolderLink pairs a source string with a FolderDestination.
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.SharePoint.ConnectorInterface
Imports System.Linq

#Region "FolderAttributesController Class"

Friend Class FolderAttributesController

#Region "Private Members"

    Private _linksControl As TAPLinks
    Private _contentTypeComboBox As ComboBox
    Private _folderDefinitionData As FolderDefinitionData

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Only keeps references to the form's controls; no rows are loaded until FolderDefinitionData
    ''' is assigned.
    ''' </summary>
    Public Sub New(ByVal setupForm As SetupForm)
        _linksControl = setupForm.folderAttributes
        _contentTypeComboBox = setupForm.folderContentTypeComboBox
    End Sub

#End Region

#Region "Properties"

    Public Property FolderDefinitionData() As FolderDefinitionData
        Get
            Return Me._folderDefinitionData
        End Get
        Set(ByVal value As FolderDefinitionData)
            ' Nothing is accepted and clears the grid. Otherwise the counts must match, because
            ' LoadLinks pairs field i with Links(i) by index.
            If Not value Is Nothing Then
                If value.ContentType.Fields.Count <> value.Links.Count Then
                    Throw New ArgumentException("Number of fields in content type must equal the number of links", "value")
                End If
            End If
            Me._folderDefinitionData = value
            LoadLinks()
        End Set
    End Property
#End Region


#Region "Methods"

    Private Sub LoadLinks()

        _linksControl.RemoveAllRows()
        If Not _folderDefinitionData Is Nothing Then
            _contentTypeComboBox.Enabled = False
            _contentTypeComboBox.SelectedValue = _folderDefinitionData.ContentType.Id
            _contentTypeComboBox.Enabled = True
            Dim contentTypeFields = (From f In _folderDefinitionData.ContentType.Fields Select New SPDestination(f)).ToList()
            For i As Integer = 0 To contentTypeFields.Count - 1
                _linksControl.AddRow(contentTypeFields(i), New Source() With {.SourceName = _folderDefinitionData.Links(i)})
            Next
        Else
            ' With no definition, the grid stays empty and the content type cannot be changed.
            _contentTypeComboBox.Enabled = False
        End If
        Me.ResizeSubfolderGroupbox()
    End Sub

    Public Sub ResizeSubfolderGroupbox()
        ' Leaves room for one extra row, capped at ten: rows 20 high with 4 rows give (20+3)*5 =
        ' 115; 12 rows give 23*10 = 230; no rows gives 0.
        _linksControl.Height = If(_linksControl.Rows.Count > 0, (_linksControl.Rows(0).Height + 3) * Math.Min(10, _linksControl.Rows.Count + 1), 0)
        ' The parent ends below the grid with a bottom margin equal to the grid's left offset.
        _linksControl.Parent.Height = (_linksControl.Top + _linksControl.Height + _linksControl.Left)
    End Sub

#End Region

End Class

#End Region

#Region "FolderDefinitionData Class"

Friend Class FolderDefinitionData
#Region "Private Members"
    Private _contentType As BackendContentType
    Private _links As New List(Of String)
#End Region

#Region "Constructors"

    Public Sub New(ByVal contentType As BackendContentType, ByVal links As List(Of String))
        ' Enforces the same count rule as the controller's setter, so a definition always has one
        ' link per field when it is built.
        If contentType.Fields.Count <> links.Count Then
            Throw New ArgumentException("Number of content type fields must match number of links")
        End If
        _contentType = contentType
        ' Stores the caller's list itself, so later changes through Links or the original list can
        ' break the count match.
        _links = links
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property ContentType() As BackendContentType
        Get
            Return _contentType
        End Get
    End Property

    Public ReadOnly Property Links() As List(Of String)
        Get
            Return _links
        End Get
    End Property
#End Region

End Class

#End Region

#Region "FolderLink Class"

Friend Class FolderLink

#Region "Constructors"

    Public Sub New()
    End Sub

#End Region

#Region "Properties"

#Region "Member Variables"

    Private _source As String
    Private _destination As FolderDestination

#End Region

    Public Property Source() As String
        Get
            Return _source
        End Get
        Set(ByVal value As String)
            _source = value
        End Set
    End Property

    Public Property Destination() As FolderDestination
        Get
            Return _destination
        End Get
        Set(ByVal value As FolderDestination)
            _destination = value
        End Set
    End Property

#End Region

End Class

#End Region
