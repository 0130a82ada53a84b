''' <summary>
''' Dual COM interface for one batch class, covering its settings, its publish state and its child
''' collections of document classes, folder classes, batch fields, queues, users, groups and remote
''' site profiles. Most child operations come in pairs that add and remove the same kind of item,
''' such as InsertDocumentClass with RemoveDocumentClass, or AssignUsers with UnassignUsers.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638CFFF5-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IBatchClass

   ReadOnly Property Name() As String
   Property Description() As String
   Property ImageFolder() As String
   Property NonImageFileSupport() As Boolean
   Property Priority() As Int32
   Property SepAndFormIDProf() As ISepAndFormIDProf
   ''' <summary>
   ''' The publish results are read-only: a Boolean status and two general collections holding
   ''' warnings and errors.
   ''' </summary>
   ReadOnly Property PublishStatus() As Boolean
   ReadOnly Property PublishWarnings() As Galtarix.Collection.IKfxCollection
   ReadOnly Property PublishErrors() As Galtarix.Collection.IKfxCollection
   Property SingleDocProcessing() As Boolean
   ReadOnly Property QueueProperties() As IQueueProperties
   ReadOnly Property DocumentClasses() As IDocumentClasses
   ReadOnly Property FolderClasses() As IFolderClasses
   ReadOnly Property BatchFields() As IBatchFields
   ReadOnly Property AssignedQueues() As IQueues
   ReadOnly Property AssignedUsers() As IUsers
   ReadOnly Property AssignedGroups() As IGroups
   ReadOnly Property AssignedRemoteSiteProfiles() As Galtarix.Collection.IKfxCollection
   Function ExportClassDefinition(ByVal strFileName As String) As Boolean
   Sub InsertDocumentClass(ByRef oDocClass As IDocumentClass)
   Sub RemoveDocumentClass(ByRef oDocClass As IDocumentClass)
   Sub InsertFolderClass(ByRef oFolderClass As IFolderClass)
   Sub RemoveFolderClass(ByRef oFolderClass As IFolderClass)
   ''' <summary>
   ''' AssignQueue takes both the queue and a second queue, oPrevQueue, ByRef.
   ''' </summary>
   Sub AssignQueue(ByRef oQueue As IQueue, ByRef oPrevQueue As IQueue)
   ''' <summary>
   ''' Users and groups are assigned and unassigned in bulk from a collection of names, while remote
   ''' site profiles go one name at a time.
   ''' </summary>
   Sub AssignUsers(ByVal oNames As Galtarix.Collection.IKfxCollection)
   Sub UnassignUsers(ByVal oNames As Galtarix.Collection.IKfxCollection)
   Sub AssignGroups(ByVal oNames As Galtarix.Collection.IKfxCollection)
   Sub UnassignGroups(ByVal oNames As Galtarix.Collection.IKfxCollection)
   Sub AssignRemoteSiteProfile(ByVal strRSProfileName As String)
   Sub UnassignRemoteSiteProfile(ByVal strRSProfileName As String)
   Sub AssignQueueDefaultOrder(ByRef oQueue As IQueue)
   Sub RemoveAssignedQueue(ByRef oQueue As IQueue)
   ''' <summary>
   ''' Unlike CreateIndexField on document and folder classes, this method takes the name ByRef.
   ''' </summary>
   Sub CreateBatchField(ByRef strName As String, ByRef oFieldType As IFieldType)
   Sub DeleteBatchField(ByRef oBatchField As IBatchField)
   Sub Publish()
   Sub UnPublish()
   Function CustomDataFolder(ByRef strModuleID As String) As String
   ''' <summary>
   ''' This takes a document class name ByRef and returns a general collection.
   ''' </summary>
   Function GetReleaseSetupData(ByRef strDocumentClassName As String) As Galtarix.Collection.IKfxCollection
   Function IsInvokeWFAOnBatchDelete(ByVal strWorkflowAgentId As String) As Boolean

End Interface
