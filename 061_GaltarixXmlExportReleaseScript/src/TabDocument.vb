Imports Galtarix.Xml.Export.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.ReleaseLib

''' <summary>
''' Backend for the document attribute tab. Each logical row maps one source field to a destination
''' whose display name is its 1-based order as text.
''' </summary>
Public Class TabDocument

    Inherits TabBase
    Dim _connector As IConnector

    Public Sub New(ByVal connector As IConnector, ByVal releaseSetupDataNet As IReleaseSetupDataNet)
        _connector = connector
        m_oSetupData = releaseSetupDataNet
        m_oBackend.DocumentTapLink.Init(m_oSetupData)
        m_oBackend.DocumentTapLink.SourceHeadingText = My.Resources.Resources.SourceHeadingText
        m_oBackend.DocumentTapLink.DestinationHeadingText = My.Resources.Resources.DestinationHeadingText
    End Sub

    ''' <summary>
    ''' IS BLL Module: method to initialize the new release connector backend data. This method is IS midificable.
    ''' </summary>
    ''' <remarks>
    ''' This method is for defining the initial values of the new release connector backend data when the user opens a new project.
    ''' </remarks>
    Public Overrides Sub Init()
        ' The call order fixes the attribute order: document fields, then table, folder and batch
        ' fields. With two document fields and one batch field, the orders are 1, 2 and 3.
        BuildDocIndexFieldsAttributes()
        BuildTableIndexFieldsAttributes()
        BuildFolderIndexFieldsAttributes()
        BuildBatchFieldsAttributes()

        Backend.DocumentTapLink.FinishLogical(True)
    End Sub

    ''' <summary>
    ''' IS BLL Module: method to load the setup data from the IS UI controls. This method is IS midificable.
    ''' </summary>
    ''' <remarks>
    ''' This method is for loading the IS setup data into the IS UI controls when the release application is launched.
    ''' </remarks>
    Public Overrides Sub LoadData()
        ' Only links whose destination deserializes to a DocumentAttributeDestination are loaded,
        ' sorted by their stored Order. Links of other destination types are skipped here.
        Dim destinations = (From l In m_oSetupData.Links Let deserialized = DestinationSerializer.Deserialize(l.Destination) Where TypeOf deserialized Is DocumentAttributeDestination Let attribute = CType(deserialized, DocumentAttributeDestination) Order By attribute.Order Select l).ToList()

        For index As Integer = 0 To destinations.Count - 1
            Dim link As ILink = destinations(index)
            Dim destination = CType(DestinationSerializer.Deserialize(link.Destination), DocumentAttributeDestination)
            Dim sourceName As String = link.Source
            ' Orders are renumbered by position, so stored orders 2, 5 and 9 load as 1, 2 and 3.
            Dim order = index + 1
            Dim oTapLinkDestination As New TapLinkDestination(CStr(order), order)
            oTapLinkDestination.Required = destination.Required
            Dim oSource = New Source With {.SourceName = sourceName, .SourceType = link.SourceType, .ContainerName = destination.ContainerName, .ContainerType = destination.ContainerType}
            Backend.DocumentTapLink.AddLogicalRow(oTapLinkDestination, oSource)
        Next

        Backend.DocumentTapLink.FinishLogical(True)

        ' The delete buttons are enabled only when at least one attribute was loaded.
        If destinations.Count = 0 Then
            Backend.DeleteAllButton.Enabled = False
            Backend.DeleteButton.Enabled = False
        Else
            Backend.DeleteAllButton.Enabled = True
            Backend.DeleteButton.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' IS BLL Module: method to save the setup data into the IS release setup data. This method is IS midificable.
    ''' </summary>
    ''' <remarks>
    ''' This method is for saving the IS setup data into the IS release setup data when the release application is terminated.
    ''' </remarks>
    Public Overrides Sub Save()
        For i As Integer = 0 To Backend.DocumentTapLink.LogicalLinksRows.Count - 1
            Dim row As LogicalLinksRow = Backend.DocumentTapLink.LogicalLinksRows(i)
            Dim sourceName As String = row.Source.SourceName
            Dim destination As TapLinkDestination = CType(row.Destination, TapLinkDestination)
            ' Name takes the display name, which AddRow and DeleteRow keep equal to the order as
            ' text.
            Dim destinationAttribute As New DocumentAttributeDestination With {.Name = destination.DisplayName, .Order = destination.Order, .Required = destination.Required, .ContainerName = row.Source.ContainerName, .ContainerType = row.Source.ContainerType}
            m_oSetupData.Links.Add(row.Source.SourceName, row.Source.SourceType, DestinationSerializer.Serialize(Of DocumentAttributeDestination)(destinationAttribute))
        Next
    End Sub

    ''' <summary>
    ''' IS BLL Module: method to verify the logical linking methods sources and destinations. This method is IS midificable.
    ''' </summary>
    ''' <remarks>
    ''' This method is for verifying that no empty row exists.
    ''' </remarks>
    Public Overrides Sub VerifyData()
        Dim enumerator As IList(Of LogicalLinksRow) = Backend.DocumentTapLink.LogicalLinksRows
        ' Only the first row whose source is empty or blank is reported. Its destination ID goes
        ' into the exception.
        Dim oLink = enumerator.Where(Function(x) String.IsNullOrEmpty(x.Source.SourceName.Trim())).Select(Function(x) x).FirstOrDefault()

        If oLink IsNot Nothing Then
            Throw New EmptyRowValueException(String.Format(My.Resources.Resources.InvalidRowValue, oLink.Destination.DisplayName), oLink.Destination.ID)
        End If
    End Sub

    Public Sub AddRow()
        ' The new row gets order count + 1 and an empty source, so VerifyData rejects it until a
        ' source is picked.
        Dim order As Integer = m_oBackend.DocumentTapLink.LogicalLinksRows.Count + 1
        Dim orderStr = order.ToString()

        Dim destination As New TapLinkDestination(orderStr, order)
        m_oBackend.DocumentTapLink.AddRow(destination, String.Empty)
        m_oBackend.DocumentTapLink.Focus()

        m_oBackend.EnableAppyButton()
    End Sub

    Public Sub DeleteRow(ByVal oTapLinksRow As TAPLinksRow)
        If oTapLinksRow Is Nothing Then
            Exit Sub
        End If

        Dim oResult = MessageBox.Show(String.Format(My.Resources.Resources.ConfirmDeleteValue), My.Resources.Resources.ConnectorName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If oResult = DialogResult.Yes Then
            Dim order As Integer = DirectCast(oTapLinksRow.Destination, TapLinkDestination).Order
            ' Later rows move up by one so orders stay contiguous. Deleting row 2 of four leaves
            ' 1, 2, 3. The deferred query runs in the loop, before RemoveRow2.
            Dim oItems = From dest As LogicalLinksRow In m_oBackend.DocumentTapLink.LogicalLinksRows Where DirectCast(dest.Destination, TapLinkDestination).Order > order

            If oItems IsNot Nothing Then
                For Each item In oItems
                    Dim lnk As TapLinkDestination = DirectCast(item.Destination, TapLinkDestination)
                    Dim newOrder As Integer = lnk.Order - 1
                    lnk.DisplayName = newOrder.ToString()
                    lnk.Order = newOrder
                Next
            End If

            m_oBackend.DocumentTapLink.RemoveRow2(oTapLinksRow)
            m_oBackend.DocumentTapLink.Focus()
            m_oBackend.DocumentTapLink.Refresh()

            m_oBackend.EnableAppyButton()
        End If
    End Sub

    Public Sub AddRowHelper(ByVal strSourceName As String, ByVal containerName As String, ByVal containerType As Integer, ByVal oSourceType As KfxLinkSourceType)
        ' Continues numbering after the existing logical rows.
        Dim order = m_oBackend.DocumentTapLink.LogicalCount + 1
        Dim orderStr = order.ToString()

        Dim destination As New TapLinkDestination(orderStr, order)
        Dim source = New Source With {.SourceName = strSourceName, .SourceType = oSourceType, .ContainerName = containerName, .ContainerType = containerType}
        m_oBackend.DocumentTapLink.AddLogicalRow(destination, source)
    End Sub

    Private Sub BuildDocIndexFieldsAttributes()
        Dim oIDxFields = m_oSetupData.IndexFields
        ' Setup data collections are indexed from 1 to Count.
        For nIdx = 1 To oIDxFields.Count
            'add doc field if not a folder field nor a table field
            If GeneralUtil.IsFolderIndexField(oIDxFields(nIdx)) = False And GeneralUtil.IsTableIndexField(oIDxFields(nIdx)) = False Then

                AddRowHelper(oIDxFields(nIdx).Name, "", 0, KfxLinkSourceType.KFX_REL_INDEXFIELD)
            End If
        Next
    End Sub

    Private Sub BuildTableIndexFieldsAttributes()
        Dim oIDxFields = m_oSetupData.IndexFields
        For nIdx = 1 To oIDxFields.Count
            'add table field
            If GeneralUtil.IsTableIndexField(oIDxFields(nIdx)) = True Then
                AddRowHelper(oIDxFields(nIdx).Name, oIDxFields(nIdx).TableName, FieldContainerType.KfxFCTTable, KfxLinkSourceType.KFX_REL_INDEXFIELD)
            End If
        Next
    End Sub

    Private Sub BuildFolderIndexFieldsAttributes()
        Dim oIDxFields = m_oSetupData.IndexFields
        For nIdx = 1 To oIDxFields.Count
            'add folder field
            If GeneralUtil.IsFolderIndexField(oIDxFields(nIdx)) = True Then
                AddRowHelper(oIDxFields(nIdx).Name, oIDxFields(nIdx).FolderClassName, FieldContainerType.KfxFCTFolder, KfxLinkSourceType.KFX_REL_INDEXFIELD)
            End If
        Next
    End Sub

    Private Sub BuildBatchFieldsAttributes()
        Dim oBFValues = m_oSetupData.IBatchFieldsNet
        For nIdx = 1 To oBFValues.Count
            AddRowHelper(oBFValues(nIdx).Name, "", 0, KfxLinkSourceType.KFX_REL_BATCHFIELD)
        Next
    End Sub

    Public Sub DeleteAllRow()
        Dim oResult = MessageBox.Show(String.Format(My.Resources.Resources.ConfirmDeleteAllValue), My.Resources.Resources.ConnectorName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If oResult = DialogResult.Yes Then
            ' No renumbering is needed because no rows remain.
            m_oBackend.DocumentTapLink.RemoveAllRows()
            m_oBackend.DocumentTapLink.Refresh()
        End If
    End Sub

End Class
