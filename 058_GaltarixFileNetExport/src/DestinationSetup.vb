' Loads, checks and saves the destination settings of a release setup: a root folder path, whether
' documents are unfiled, and a chain of folder levels, each with a folder class and property
' links. LoadData reads custom properties and deserializes link destinations into
' FolderDefinitionData nodes added to the backend tree. Save trims the tree, writes the properties
' and serializes each node back into links in the same shape LoadData reads. m_FolderClassList is
' filled only by UpdateFolderClasses, so that must run before LoadData reaches folder levels or
' before AddNodeToFolderDefinition is called. Every tree walk follows the chain from the root
' through the first child of each node.
Imports Galtarix.FileNet.Connector
Imports Galtarix.FileNet.ConnectorInterface
Imports ObjectClassType = Galtarix.FileNet.ConnectorInterface.IBackendObjectClass.ObjectClassType
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib

Public Class DestinationSetup
    Inherits TabSetup
    ''' <summary>
    ''' Obtained once from BackendForm.GetInstance; the root destination, folder tree, selection and
    ''' flags are all read and written through it.
    ''' </summary>
    Private m_oBackend As BackendForm
    ''' <summary>
    ''' Folder classes returned by the connector; item 0 serves as the default class for new nodes
    ''' and for saved levels whose class is no longer found.
    ''' </summary>
    Private m_FolderClassList As List(Of IBackendObjectClass)
    Private m_oFolderAttributesController As FolderAttributesController
    ''' <summary>
    ''' Set by LoadData when a saved level's folder class is not in m_FolderClassList.
    ''' </summary>
    Private m_bFolderContentTypeDeleted As Boolean = False
    ''' <summary>
    ''' Set by LoadData when a level's saved links cannot all be matched to properties of its class.
    ''' </summary>
    Private m_bFolderLinkedContentMismatch As Boolean = False


    Public Sub New(ByVal connector As ConnectorInterface.IConnector, ByVal releaseSetupDataNet As IReleaseSetupDataNet)
        MyBase.New(connector, releaseSetupDataNet)
        m_oBackend = BackendForm.GetInstance()
        m_oFolderAttributesController = New FolderAttributesController(m_oBackend.SetupForm)
    End Sub

    Public Property FolderAttributesController() As FolderAttributesController
        Get
            Return m_oFolderAttributesController
        End Get
        Set(ByVal value As FolderAttributesController)
            m_oFolderAttributesController = value
        End Set
    End Property

    Public Overrides Sub Init()
        m_oBackend.IsUnfileDocuments = False
        Throw New NotImplementedException
    End Sub

    Public Overrides Sub LoadData()

        Dim isMessageDisplayed As Boolean = False
        ' The stored path uses backslash separators and is shown with " > ", so "A\B" displays as
        ' "A > B"; Save converts it back.
        m_oBackend.RootDestination = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Folder_Text_Path").Replace("\", " > ")

        Dim isUnfileDocumentsStr As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "UNFILE_DOCUMENT_FOLDER")
        ' Only the exact string "True" turns on unfiling, and replacing existing documents is
        ' enabled only when documents are filed.
        If isUnfileDocumentsStr = "True" Then
            m_oBackend.IsUnfileDocuments = True
            m_oBackend.EnableReplaceExistingDocument = False
        Else
            m_oBackend.IsUnfileDocuments = False
            m_oBackend.EnableReplaceExistingDocument = True
        End If

        ' The saved folder path is validated only when documents are filed into folders.
        If Not m_oBackend.IsUnfileDocuments Then
            CheckFolderExisted()
        End If


        ' Each link's Destination is deserialized, and the links holding a FolderClassDestination
        ' each name the class of one folder level.
        Dim folderClassDeserializer = m_oSetupData.Links.Select(Function(l) New With {.l = l, .o = DestinationSerializer.Deserialize(l.Destination)}).Where(Function(c) TypeOf c.o Is FolderClassDestination)
        Dim folderClassDestinations = (folderClassDeserializer.Select(Function(c) DirectCast(c.o, FolderClassDestination)))

        ' Without any class link no folder levels are loaded.
        Dim lFolderClassDest = folderClassDestinations.FirstOrDefault
        If Not lFolderClassDest Is Nothing Then
            m_oBackend.FolderClass = lFolderClassDest.Name

            Dim strFolderLevel As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "FOLDER_LEVELS")
            ' FOLDER_LEVELS holds the zero-based level of the leaf node, so the loop bound is
            ' inclusive: "2" loads levels 0, 1 and 2. Parse throws if the value is not numeric.
            Dim nFolderLevel As Integer = Int32.Parse(strFolderLevel)
            For i As Integer = 0 To nFolderLevel
                ' First throws if no class link exists for level i; FirstOrDefault yields Nothing
                ' when the saved class is no longer offered by the connector.
                Dim FolderClass = (From ct In m_FolderClassList Where ct.SymbolicName = folderClassDestinations.First(Function(t) t.Level = i).Name Select ct).FirstOrDefault

                ' The property links of level i, ordered by the Order they were saved with, which
                ' is the property index at save time.
                Dim folderDestinations = m_oSetupData.Links.Select(Function(l) New With {.l = l, .o = DestinationSerializer.Deserialize(l.Destination)}).Where(Function(c) TypeOf c.o Is FolderDestination).Select(Function(c) New With {.c = c, .f = CType(c.o, FolderDestination)}).Where(Function(c) c.f.Level = i).OrderBy(Function(c) c.f.Order)

                Dim FolderDefinition = (From c In folderDestinations Select (New With {.Name = c.f.SymbolicName, .Source = c.c.l.Source, .Order = c.f.Order})).ToList()

                ' The link with Order 0 supplies the node's folder path text; SingleOrDefault
                ' throws if two such links exist for the level.
                Dim FolderPath As String = (From l In FolderDefinition Where l.Order = 0 Select l.Source).SingleOrDefault

                Dim symbolicNames As List(Of String)
                If Not FolderClass Is Nothing Then
                    ' Fewer properties than saved links means a linked attribute has disappeared
                    ' from the class.
                    m_bFolderLinkedContentMismatch = (FolderClass.PropertyClasses.Count < FolderDefinition.Count)
                    ' One empty slot per property of the class, so sources line up by position
                    ' with PropertyClasses.
                    symbolicNames = (From t In FolderClass.PropertyClasses Select String.Empty).ToList()

                    ' Links are matched by symbolic name rather than saved order, so they follow
                    ' properties that moved; each match is removed so leftovers show vanished
                    ' properties. Example: links A, B, C and properties A, C give slots [A's
                    ' source, C's source] and B remains, setting the mismatch flag.
                    For propertyIdx As Integer = 0 To FolderClass.PropertyClasses.Count - 1
                        Dim symbolicName As String = FolderClass.PropertyClasses(propertyIdx).SymbolicName
                        Dim almostMatching = FolderDefinition.FirstOrDefault(Function(f) f.Name = symbolicName)
                        If Not almostMatching Is Nothing Then
                            symbolicNames(propertyIdx) = almostMatching.Source
                            FolderDefinition.Remove(almostMatching)
                        End If
                    Next
                    If FolderDefinition.Count > 0 Then
                        m_bFolderLinkedContentMismatch = True
                    End If
                Else
                    ' Deleted ContentType
                    m_bFolderContentTypeDeleted = True
                    ' Falls back to the first class, keeping only a link whose name matches that
                    ' class's first property.
                    FolderClass = m_FolderClassList.Item(0)
                    symbolicNames = (From t In FolderClass.PropertyClasses Select String.Empty).ToList()
                    Dim firstLink = FolderDefinition.FirstOrDefault(Function(f) f.Name = FolderClass.PropertyClasses(0).SymbolicName)
                    If Not firstLink Is Nothing Then symbolicNames(0) = firstLink.Source
                End If

                ' At most one error message is shown per LoadData call, even across several levels
                ' or both conditions; IsChanged marks the setup so the corrected data is saved.
                If m_bFolderContentTypeDeleted AndAlso Not isMessageDisplayed Then
                    m_oBackend.ShowError(My.Resources.ObjectClassNotFound)
                    isMessageDisplayed = True
                    IsChanged = True
                    m_oBackend.SetTabFocus(Constants.TabPageIndex.DestinationTab)
                End If

                If m_bFolderLinkedContentMismatch AndAlso Not isMessageDisplayed Then
                    m_oBackend.ShowError(My.Resources.DeletedLinkedAttribute)
                    isMessageDisplayed = True
                    IsChanged = True
                    m_oBackend.SetTabFocus(Constants.TabPageIndex.DestinationTab)
                End If
                ' Create folder definition data and fill folder definition into tree
                Dim folderData As FolderDefinitionData

                ' The cast requires the class object to be a Connector.BackendObjectClass.
                folderData = New FolderDefinitionData(CType(FolderClass, Connector.BackendObjectClass), symbolicNames)
                m_oBackend.AddNewFolder(FolderPath, folderData)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds a node using the first folder class with every link empty, so the node's path text
    ''' starts as an empty string.
    ''' </summary>
    Friend Sub AddNodeToFolderDefinition()
        Dim folderClassDef As Connector.BackendObjectClass
        folderClassDef = CType(m_FolderClassList.Item(0), Connector.BackendObjectClass)
        Dim symbolicNames As List(Of String) = (From t In folderClassDef.PropertyClasses Select String.Empty).ToList()
        Dim folderData As FolderDefinitionData = New FolderDefinitionData(folderClassDef, symbolicNames)
        m_oBackend.AddNewFolder(symbolicNames(0), folderData)
    End Sub

    ''' <summary>
    ''' With no selection only Debug.Fail reports the problem; execution still goes on to the count
    ''' check.
    ''' </summary>
    Friend Sub DeleteNodeFromFolderDefinition()
        ' Remove folder data from folder controls and backend

        If m_oBackend.SelectedFolder Is Nothing Then
            System.Diagnostics.Debug.Fail("Should have a selected node.")
        Else
            m_oBackend.DeleteSelectedFolder()
        End If

        If m_oBackend.FolderCount = 0 Then
            ' When all folders are removed, remove the folder attributes from the
            ' FolderAttributesController
            m_oFolderAttributesController.FolderDefinitionData = Nothing
        Else
            ' The delete action takes the current selected leaf node and removes it
            m_oBackend.SelectLeafFolder()

        End If
    End Sub

    Public Sub DeleteFolder()
        ' Asks for confirmation, naming the selected folder, before deleting it.
        Dim result As DialogResult = MessageBox.Show(String.Format(My.Resources.ConfirmDelete, m_oBackend.SelectedFolder.Text), _
           My.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If result = System.Windows.Forms.DialogResult.Yes Then
            DeleteNodeFromFolderDefinition()
        End If
    End Sub

    Private Sub SaveFolderDefinitions()
        Dim leafNode As TreeNode = m_oBackend.LeafFolder

        If leafNode Is Nothing Then
            ' No leaf node, so delete a folder level property
            CustomPropsUtil.DeleteCustomProperty(m_oSetupData.CustomProperties, "FOLDER_LEVELS")
        Else
            ' Have a leaf.  Save the number of folder levels in a project property
            ' that was not deleted.
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "FOLDER_LEVELS", leafNode.Level.ToString)

            ' Save each folder definition from the root causing a depth first traversal
            ' of the tree.
            Dim currentNode As TreeNode = m_oBackend.RootFolder

            ' The root is saved first so the links are added in level order.
            SaveFolderDefinition(currentNode)
            Do While currentNode.Nodes.Count > 0
                ' Only one child filing location allowed
                ' The loop will discontinue when the leaf node is reached,
                ' Debug.Assert checks to make sure that it isn't due to
                ' the currentNode having more than one child.
                Debug.Assert(currentNode.Nodes.Count = 1)
                currentNode = currentNode.Nodes(0)
                SaveFolderDefinition(currentNode)
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Each node yields one class link with an empty source, then one text-constant link per
    ''' property link, with Order equal to the property index; these are exactly the fields LoadData
    ''' matches on.
    ''' </summary>
    Private Sub SaveFolderDefinition(ByVal node As TreeNode)
        Dim folderDefinition As FolderDefinitionData
        folderDefinition = CType(node.Tag, FolderDefinitionData)
        Debug.Assert(Not folderDefinition Is Nothing)

        ' Save the class type just as a link
        Dim class_link = New FolderClassDestination With {.Name = folderDefinition.FolderClass.SymbolicName, .Level = node.Level}
        m_oSetupData.Links.Add(String.Empty, KfxLinkSourceType.KFX_REL_UNDEFINED_LINK, DestinationSerializer.Serialize(Of FolderClassDestination)(class_link))

        ' Links and PropertyClasses are indexed together, so Links must not be longer than
        ' PropertyClasses.
        For i As Integer = 0 To folderDefinition.Links.Count - 1
            Dim folderClassDestination = (New FolderDestination With {.Level = node.Level, _
                                      .SymbolicName = folderDefinition.FolderClass.PropertyClasses(i).SymbolicName, _
                                      .Name = folderDefinition.FolderClass.PropertyClasses(i).DisplayName, _
                                      .Order = i, _
                                      .Type = folderDefinition.FolderClass.PropertyClasses(i).DataType})
            Dim folderDefinitionSerialize = DestinationSerializer.Serialize(Of FolderDestination)(folderClassDestination)
            ' A serialized destination must be shorter than 254 characters; otherwise the throw
            ' names the property and stops saving, leaving any links already added for earlier
            ' properties and nodes.
            If Not folderDefinitionSerialize.Length < 254 Then
                Throw New ArgumentOutOfRangeException(String.Format(My.Resources.FieldTooLongCantFix, folderClassDestination.Name))
            Else
                m_oSetupData.Links.Add(folderDefinition.Links(i), KfxLinkSourceType.KFX_REL_TEXTCONSTANT, folderDefinitionSerialize)
            End If
        Next
    End Sub

    Friend Sub ClearSubfolderDefinitions()
        m_oBackend.ClearFolders()

        m_oFolderAttributesController.FolderDefinitionData = Nothing
    End Sub

    Public Overrides Sub VerifyData()
        ' The backend's folder properties are updated before checking, so the latest edits are in
        ' the node data.
        m_oBackend.UpdateFolderProperties()

        ' Nothing is verified when no folders exist or documents are unfiled.
        If m_oBackend.FolderCount = 0 OrElse m_oBackend.IsUnfileDocuments Then
            Return
        End If
        Dim currentNode As TreeNode = m_oBackend.RootFolder

        VerifyFolderDefinition(currentNode)
        Do While currentNode.Nodes.Count > 0
            ' Only one child filing location allowed
            ' The loop will discontinue when the leaf node is reached,
            ' Debug.Assert checks to make sure that it isn't due to
            ' the currentNode having more than one child.
            Debug.Assert(currentNode.Nodes.Count = 1)
            currentNode = currentNode.Nodes(0)
            VerifyFolderDefinition(currentNode)
        Loop
    End Sub

    Private Sub VerifyFolderDefinition(ByVal node As TreeNode)
        Dim folderDefinition As FolderDefinitionData
        folderDefinition = CType(node.Tag, FolderDefinitionData)

        Dim sName As String
        For i As Integer = 0 To folderDefinition.Links.Count - 1
            Dim propertyClass As IBackendPropertyClass = folderDefinition.FolderClass.PropertyClasses(i)
            ' A required property needs a link that is not blank after trimming; the first one
            ' missing selects its node so it is visible, then throws with its display and symbolic
            ' names.
            If propertyClass.Required AndAlso String.IsNullOrEmpty(folderDefinition.Links(i).Trim) Then
                Dim sText As String = propertyClass.DisplayName
                sName = propertyClass.SymbolicName
                m_oBackend.SelectedFolder = node
                Throw New RequiredAttributeMissingException(My.Resources.ExceptionRequiredAttributeNotSupplied, sText, sName)
            End If
        Next
    End Sub


    Public Overrides Sub Save()
        ' Trim Property Folder Link
        TrimPropertyFields()
        ' Reverses the " > " display form produced in LoadData back to backslash separators.
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Folder_Text_Path",
                                            m_oBackend.RootDestination.Replace(" > ", "\"))
        If m_oBackend.IsUnfileDocuments Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "UNFILE_DOCUMENT_FOLDER", "True")
        Else
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "UNFILE_DOCUMENT_FOLDER", "False")
        End If
        ' Runs after trimming, so the saved link sources carry no surrounding spaces.
        SaveFolderDefinitions()
    End Sub

    Public Sub TrimPropertyFields()
        If m_oBackend.FolderCount = 0 Then
            Return
        End If
        Dim currentNode As TreeNode = m_oBackend.RootFolder
        TrimPropertyField(currentNode)
        Do While currentNode.Nodes.Count > 0
            ' Only one child filing location allowed
            ' The loop will discontinue when the leaf node is reached,
            ' Debug.Assert checks to make sure that it isn't due to
            ' the currentNode having more than one child.
            Debug.Assert(currentNode.Nodes.Count = 1)
            currentNode = currentNode.Nodes(0)
            TrimPropertyField(currentNode)
        Loop
    End Sub

    Public Sub TrimPropertyField(ByVal node As TreeNode)
        Dim folderDefinition As FolderDefinitionData
        folderDefinition = CType(node.Tag, FolderDefinitionData)
        For i As Integer = 0 To folderDefinition.Links.Count - 1
            folderDefinition.Links(i) = folderDefinition.Links(i).Trim
        Next
        ' The selected node's data is handed to the controller again so the attribute panel shows
        ' the trimmed values.
        If node.IsSelected Then
            m_oFolderAttributesController.FolderDefinitionData = folderDefinition
        End If
        ' Trim folder path text
        node.Text = node.Text.Trim
    End Sub

    Public Sub UpdateFolderClasses()

        ' Resets the destination to the object store's root folder, reloads the folder classes
        ' from the connector and clears the tree and the unfile setting.
        Dim RootFolder As String = m_oBackend.ObjectStoreName + " > " + My.Resources.RootFolder
        m_oBackend.RootDestination = RootFolder.Replace("\", " > ")
        m_FolderClassList = m_oConnector.GetObjectClasses(ObjectClassType.FolderObjectType)
        m_oBackend.UpdateFolderClassSource(m_FolderClassList)
        m_oBackend.ClearFolders()
        m_oBackend.IsUnfileDocuments = False
        m_oBackend.EnableReplaceExistingDocument = True

    End Sub

    ''' <summary>
    ''' Checks that the saved folder path still exists; any exception counts as an invalid path,
    ''' resetting the destination to the root and marking the setup changed.
    ''' </summary>
    Public Sub CheckFolderExisted()

        Dim strFolderPath As String = String.Empty
        Dim RootFolder As String = m_oBackend.ObjectStoreName + "\" + My.Resources.RootFolder
        Try

            strFolderPath = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Folder_Text_Path")
            If Not String.IsNullOrEmpty(strFolderPath) Then
                ' Cuts off everything up to the end of the store-and-root prefix: with prefix P,
                ' the path P & "\Inv" leaves "\Inv".
                Dim nLength As Integer = strFolderPath.IndexOf(RootFolder) + RootFolder.Length
                strFolderPath = strFolderPath.Substring(nLength)

                If Not String.IsNullOrEmpty(strFolderPath) Then
                    ' The returned names are not used; the call serves as an existence check, and
                    ' any exception it raises is handled below.
                    m_oConnector.GetSubfolderNames(strFolderPath & "\")
                End If
            End If
        Catch ex As Exception
            m_oBackend.ShowError(String.Format(My.Resources.InvalidFolderPath, strFolderPath))
            m_oBackend.RootDestination = m_oBackend.ObjectStoreName + " > " + My.Resources.RootFolder
            IsChanged = True
            m_oBackend.SetTabFocus(Constants.TabPageIndex.DestinationTab)

        End Try

    End Sub
End Class
