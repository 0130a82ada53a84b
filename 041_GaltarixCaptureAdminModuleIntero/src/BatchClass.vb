' Exposes one batch class from the administration API to COM and .NET callers as an IBatchClass.
' Every member delegates to an Implementation helper that holds the batch class's API pointer.
' Simple properties go through IndexedValue with a numeric key, and child objects come back from
' RefValue wrapped in new wrapper objects. Actions fill a one-based parameter array and pass it to
' RunMethod or RunMethodRef. Methods that take other wrappers unwrap them to their API pointers,
' so they accept only this assembly's own wrapper classes. ApiInterface must be set, as
' BatchClasses.Item does, before any other member is used.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports Galtarix.Capture.AdminModule.Enums

<Guid("638CFFF6-A63C-11E1-B6C6-005056C00008"),
ClassInterface(ClassInterfaceType.None),
ProgId("CaptureAdminModule.BatchClass"),
ComVisible(True)> _
Public Class BatchClass
    Implements IBatchClass
    Implements IDisposable

#Region "Member variables..."

    ''' <summary>
    ''' Owns the API pointer for this batch class and is disposed together with it.
    ''' </summary>
    Private m_oImplementation As Implementation
    Private m_bDisposed As Boolean = False

#End Region

#Region "Construction..."

    ''' <summary>
    ''' Friend, so only this assembly creates instances; a new object has no API pointer until
    ''' ApiInterface is assigned.
    ''' </summary>
    Friend Sub New()
        Me.m_oImplementation = New Implementation
    End Sub

#End Region

#Region "Implementation..."

    ''' <summary>
    ''' Readable inside the assembly so that other wrappers can be unwrapped to their pointers, just
    ''' as this class unwraps DocumentClass, FolderClass, Queue and FieldType arguments.
    ''' </summary>
    Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
        Get
            Return (Me.m_oImplementation.ApiInterface)
        End Get
        Set(oValue As Galtarix.Kacui.IOleApiBase)
            Me.m_oImplementation.ApiInterface = oValue
        End Set
    End Property

#End Region

#Region "IBatchClass interface..."

    ''' <summary>
    ''' Getter only; CStr passes a Nothing result through as Nothing.
    ''' </summary>
    Public ReadOnly Property Name() As String Implements IBatchClass.Name
        Get
            Return (CStr(Me.m_oImplementation.IndexedValue(1151)))
        End Get
    End Property

    ''' <summary>
    ''' Read and written through the same numeric key, so a value set here is what the getter asks
    ''' for next.
    ''' </summary>
    Public Property Description() As String Implements IBatchClass.Description
        Get
            Return (CStr(Me.m_oImplementation.IndexedValue(1152)))
        End Get
        Set(Value As String)
            Me.m_oImplementation.IndexedValue(1152) = Value
        End Set
    End Property

    Public Property ImageFolder() As String Implements IBatchClass.ImageFolder
        Get
            Return (CStr(Me.m_oImplementation.IndexedValue(1161)))
        End Get
        Set(Value As String)
            Me.m_oImplementation.IndexedValue(1161) = Value
        End Set
    End Property

    Public Property NonImageFileSupport() As Boolean Implements IBatchClass.NonImageFileSupport
        Get
            Return (CBool(Me.m_oImplementation.IndexedValue(1162)))
        End Get
        Set(Value As Boolean)
            Me.m_oImplementation.IndexedValue(1162) = Value
        End Set
    End Property

    ''' <summary>
    ''' CInt turns a Nothing result into 0, so a missing priority reads as 0 rather than failing.
    ''' </summary>
    Public Property Priority() As Integer Implements IBatchClass.Priority
        Get
            Return (CInt(Me.m_oImplementation.IndexedValue(1163)))
        End Get
        Set(Value As Integer)
            Me.m_oImplementation.IndexedValue(1163) = Value
        End Set
    End Property

    ''' <summary>
    ''' Keyed by a constant and a caller-chosen name, so each name addresses its own stored string.
    ''' It implements no interface member, and because the class exposes no class interface to COM,
    ''' only .NET code can reach it.
    ''' </summary>
    Public Property CustomStorageString(ByVal strName As String) As String
        Get
            Return (CStr(Me.m_oImplementation.IndexedValue(Enums.AdminConst.ML_ExportBatchTypeCustomStorage, strName)))
        End Get
        Set(Value As String)
            Me.m_oImplementation.IndexedValue(Enums.AdminConst.ML_ExportBatchTypeCustomStorage, strName) = Value
        End Set
    End Property

    Public Property SepAndFormIDProf() As ISepAndFormIDProf Implements IBatchClass.SepAndFormIDProf
        Get
            ' Returns Nothing, not an empty wrapper, when the referenced object cannot be
            ' converted to an API pointer.
            Dim oSepAndFormID As SepAndFormIDProf = Nothing
            Dim oBC As Object = Me.m_oImplementation.RefValue(AdminConst.ML_ExportBatchTypeSepFormIDProfile)
            Dim oSepAndFormIDApi As Galtarix.Kacui.IOleApiBase = Nothing

            If (Me.m_oImplementation.ConvertObjectToOleApiBase(oBC, oSepAndFormIDApi)) Then
                oSepAndFormID = New SepAndFormIDProf
                oSepAndFormID.ApiInterface = oSepAndFormIDApi
            End If
            Return (oSepAndFormID)
        End Get

        Set(Value As ISepAndFormIDProf)
            Dim oSepAndFormIDApi As Galtarix.Kacui.IOleApiBase = Nothing
            ' Value must be this assembly's SepAndFormIDProf; any other ISepAndFormIDProf
            ' implementation makes CType throw InvalidCastException. A Nothing value is passed on
            ' as a Nothing pointer.
            If Not Value Is Nothing Then
                oSepAndFormIDApi = CType(Value, SepAndFormIDProf).ApiInterface
            End If
            ' The Using block ensures the ComDisposer's Dispose runs even if the assignment
            ' throws.
            Using (New ComDisposer(oSepAndFormIDApi))
                Me.m_oImplementation.RefValue(AdminConst.ML_ExportBatchTypeSepFormIDProfile) = Utility.GetCOMObject(oSepAndFormIDApi)
            End Using
        End Set
    End Property

    Public ReadOnly Property PublishStatus() As Boolean Implements IBatchClass.PublishStatus
        Get
            ' Read-only; CBool turns a Nothing result into False.
            Return (CBool(Me.m_oImplementation.IndexedValue(1134)))
        End Get
    End Property

    Public ReadOnly Property PublishWarnings() As Galtarix.Collection.IKfxCollection Implements IBatchClass.PublishWarnings
        Get
            ' Returned as the helper gives it, with no wrapper, so the caller works on the
            ' collection directly.
            Return (Me.m_oImplementation.AdminCollectionValue(1135))
        End Get
    End Property

    Public ReadOnly Property PublishErrors() As Galtarix.Collection.IKfxCollection Implements IBatchClass.PublishErrors
        Get
            Return (Me.m_oImplementation.AdminCollectionValue(1136))
        End Get
    End Property

    Public Property SingleDocProcessing() As Boolean Implements IBatchClass.SingleDocProcessing
        Get
            Return (CBool(Me.m_oImplementation.IndexedValue(1137)))
        End Get
        Set(Value As Boolean)
            Me.m_oImplementation.IndexedValue(1137) = Value
        End Set
    End Property

    Public ReadOnly Property QueueProperties() As IQueueProperties Implements IBatchClass.QueueProperties
        Get
            ' The same fetch, convert and wrap-on-success pattern as SepAndFormIDProf. Each read
            ' builds a new wrapper, so two reads never return the same instance.
            Dim oQueueProperties As QueueProperties = Nothing
            Dim oObj As Object = Me.m_oImplementation.RefValue(AdminConst.ML_ExportBatchTypeQueueProperties)
            Dim objIOleApiBase As Galtarix.Kacui.IOleApiBase = Nothing

            If (Me.m_oImplementation.ConvertObjectToOleApiBase(oObj, objIOleApiBase)) Then
                oQueueProperties = New QueueProperties
                oQueueProperties.ApiInterface = objIOleApiBase
            End If
            Return (oQueueProperties)
        End Get
    End Property

    Public ReadOnly Property DocumentClasses() As IDocumentClasses Implements IBatchClass.DocumentClasses
        Get
            ' Same pattern; the result is Nothing when conversion fails.
            Dim oDocClasses As DocumentClasses = Nothing
            Dim oObj As Object = Me.m_oImplementation.RefValue(AdminConst.ML_ExportBatchTypeDocTypes)
            Dim objIOleApiBase As Galtarix.Kacui.IOleApiBase = Nothing

            If (Me.m_oImplementation.ConvertObjectToOleApiBase(oObj, objIOleApiBase)) Then
                oDocClasses = New DocumentClasses
                oDocClasses.ApiInterface = objIOleApiBase
            End If
            Return (oDocClasses)
        End Get
    End Property

    Public ReadOnly Property FolderClasses() As IFolderClasses Implements IBatchClass.FolderClasses
        Get
            ' Same pattern, keyed by the folder-types constant.
            Dim oFolderClasses As FolderClasses = Nothing
            Dim oObj As Object = Me.m_oImplementation.RefValue(AdminConst.ML_ExportBatchTypeFolderTypes)
            Dim objIOleApiBase As Galtarix.Kacui.IOleApiBase = Nothing

            If (Me.m_oImplementation.ConvertObjectToOleApiBase(oObj, objIOleApiBase)) Then
                oFolderClasses = New FolderClasses
                oFolderClasses.ApiInterface = objIOleApiBase
            End If
            Return (oFolderClasses)
        End Get
    End Property

    Public ReadOnly Property BatchFields() As IBatchFields Implements IBatchClass.BatchFields
        Get
            ' The BatchFields returned owns its own helper and implements IDisposable, so it
            ' belongs to the caller, who disposes it.
            Dim oBatchFields As BatchFields = Nothing
            Dim oObj As Object = Me.m_oImplementation.RefValue(AdminConst.ML_ExportBatchFields)
            Dim objIOleApiBase As Galtarix.Kacui.IOleApiBase = Nothing

            If (Me.m_oImplementation.ConvertObjectToOleApiBase(oObj, objIOleApiBase)) Then
                oBatchFields = New BatchFields
                oBatchFields.ApiInterface = objIOleApiBase
            End If
            Return (oBatchFields)
        End Get
    End Property

    Public ReadOnly Property AssignedQueues() As IQueues Implements IBatchClass.AssignedQueues
        Get
            ' Same pattern for the queues assigned to this batch class.
            Dim oQueues As Queues = Nothing
            Dim oObj As Object = Me.m_oImplementation.RefValue(AdminConst.ML_ExportBatchTypeQueues)
            Dim objIOleApiBase As Galtarix.Kacui.IOleApiBase = Nothing

            If (Me.m_oImplementation.ConvertObjectToOleApiBase(oObj, objIOleApiBase)) Then
                oQueues = New Queues
                oQueues.ApiInterface = objIOleApiBase
            End If
            Return (oQueues)
        End Get
    End Property

    Public ReadOnly Property AssignedUsers() As IUsers Implements IBatchClass.AssignedUsers
        Get
            ' Same pattern; users are changed through AssignUsers and UnassignUsers rather than
            ' through this collection.
            Dim oUsers As Users = Nothing
            Dim oObj As Object = Me.m_oImplementation.RefValue(AdminConst.ML_ExportBatchTypeUsers)
            Dim objIOleApiBase As Galtarix.Kacui.IOleApiBase = Nothing

            If (Me.m_oImplementation.ConvertObjectToOleApiBase(oObj, objIOleApiBase)) Then
                oUsers = New Users
                oUsers.ApiInterface = objIOleApiBase
            End If
            Return (oUsers)
        End Get
    End Property

    Public ReadOnly Property AssignedGroups() As IGroups Implements IBatchClass.AssignedGroups
        Get
            ' Same pattern; groups are changed through AssignGroups and UnassignGroups.
            Dim oGroups As Groups = Nothing
            Dim oBC As Object = Me.m_oImplementation.RefValue(AdminConst.ML_ExportBatchTypeGroups)
            Dim oGroupsApi As Galtarix.Kacui.IOleApiBase = Nothing

            If (Me.m_oImplementation.ConvertObjectToOleApiBase(oBC, oGroupsApi)) Then
                oGroups = New Groups
                oGroups.ApiInterface = oGroupsApi
            End If
            Return (oGroups)
        End Get
    End Property

    Public ReadOnly Property AssignedRemoteSiteProfiles() As Galtarix.Collection.IKfxCollection Implements IBatchClass.AssignedRemoteSiteProfiles
        Get
            ' Returned unwrapped, like the publish collections.
            Return (Me.m_oImplementation.AdminCollectionValue(2250))
        End Get
    End Property

    '/ --------------------------------------------------------------------------------
    '/ <summary>
    '/ Export batch class definition into a file
    '/ </summary>
    '/ --------------------------------------------------------------------------------
    Public Function ExportClassDefinition(
        ByVal strFileName As String) _
        As Boolean _
        Implements IBatchClass.ExportClassDefinition

        ' Slot 0 is never used; parameters start at slot 1, which is seeded with zero and also
        ' serves as the result slot.
        Dim avParams(2) As Object
        avParams(1) = 0
        avParams(2) = strFileName

        Me.m_oImplementation.RunMethod(1006, avParams)

        ' The result is read back from slot 1, so this relies on RunMethod writing into the array
        ' it was given. If nothing is written, CBool(0) yields False.
        Return (CBool(avParams(1)))
    End Function

    ''' <summary>
    ''' ByRef is never used to reassign the argument, so the caller's variable is left unchanged.
    ''' </summary>
    Public Sub InsertDocumentClass(
        ByRef oDocClass As IDocumentClass) _
        Implements IBatchClass.InsertDocumentClass

        Dim objIOleApiBase As Galtarix.Kacui.IOleApiBase = Nothing

        ' Passing Nothing sends a Nothing pointer through GetCOMObject. An IDocumentClass that is
        ' not this assembly's DocumentClass makes CType throw.
        If (oDocClass IsNot Nothing) Then
            objIOleApiBase = CType(oDocClass, DocumentClass).ApiInterface
        End If

        ' The ComDisposer's Dispose runs on leaving the block, whether or not RunMethod throws.
        Using (New ComDisposer(objIOleApiBase))
            Dim avParams(2) As Object
            avParams(1) = 0
            avParams(2) = Utility.GetCOMObject(objIOleApiBase)
            Me.m_oImplementation.RunMethod(1165, avParams)
        End Using
    End Sub

    Public Sub RemoveDocumentClass(
        ByRef oDocClass As IDocumentClass) _
        Implements IBatchClass.RemoveDocumentClass

        Dim objIOleApiBase As Galtarix.Kacui.IOleApiBase = Nothing

        If (oDocClass IsNot Nothing) Then
            objIOleApiBase = CType(oDocClass, DocumentClass).ApiInterface
        End If

        ' Same unwrap-and-call shape as InsertDocumentClass, with its own method number.
        Using (New ComDisposer(objIOleApiBase))
            Dim avParams(2) As Object
            avParams(1) = 0
            avParams(2) = Utility.GetCOMObject(objIOleApiBase)
            Me.m_oImplementation.RunMethod(1166, avParams)
        End Using
    End Sub

    Public Sub InsertFolderClass(
        ByRef oFolderClass As IFolderClass) _
        Implements IBatchClass.InsertFolderClass

        Dim objIOleApiBase As Galtarix.Kacui.IOleApiBase = Nothing

        ' Only this assembly's FolderClass is accepted; other IFolderClass implementations make
        ' CType throw.
        If (oFolderClass IsNot Nothing) Then
            objIOleApiBase = CType(oFolderClass, FolderClass).ApiInterface
        End If

        Using (New ComDisposer(objIOleApiBase))
            Dim avParams(2) As Object
            avParams(1) = 0
            avParams(2) = Utility.GetCOMObject(objIOleApiBase)
            Me.m_oImplementation.RunMethod(1145, avParams)
        End Using
    End Sub

    Public Sub RemoveFolderClass(
        ByRef oFolderClass As IFolderClass) _
        Implements IBatchClass.RemoveFolderClass

        Dim objIOleApiBase As Galtarix.Kacui.IOleApiBase = Nothing

        If (oFolderClass IsNot Nothing) Then
            objIOleApiBase = CType(oFolderClass, FolderClass).ApiInterface
        End If

        ' Mirrors InsertFolderClass with the removal method number.
        Using (New ComDisposer(objIOleApiBase))
            Dim avParams(2) As Object
            avParams(1) = 0
            avParams(2) = Utility.GetCOMObject(objIOleApiBase)
            Me.m_oImplementation.RunMethod(1146, avParams)
        End Using
    End Sub

    Public Sub AssignQueue(
        ByRef oQueue As IQueue,
        ByRef oPrevQueue As IQueue) _
        Implements IBatchClass.AssignQueue

        Dim objQueue As Galtarix.Kacui.IOleApiBase = Nothing

        ' Either queue may be Nothing, and each is unwrapped independently.
        If (oQueue IsNot Nothing) Then
            objQueue = CType(oQueue, Queue).ApiInterface
        End If

        Dim objPrevQueue As Galtarix.Kacui.IOleApiBase = Nothing
        If (oPrevQueue IsNot Nothing) Then
            objPrevQueue = CType(oPrevQueue, Queue).ApiInterface
        End If

        ' The Using blocks nest, so both ComDisposers are disposed on exit, objQueue's first and
        ' objPrevQueue's last, even if RunMethod throws.
        Using (New ComDisposer(objPrevQueue))
            Using (New ComDisposer(objQueue))
                Dim avParams(3) As Object
                avParams(1) = 0
                ' Slot 2 carries the queue being assigned and slot 3 the previous queue, in that
                ' order.
                avParams(2) = Utility.GetCOMObject(objQueue)
                avParams(3) = Utility.GetCOMObject(objPrevQueue)
                Me.m_oImplementation.RunMethod(1167, avParams)
            End Using
        End Using
    End Sub

    Public Sub AssignUsers(ByVal oNames As Galtarix.Collection.IKfxCollection) Implements IBatchClass.AssignUsers
        '/ Galtarix.Kacui.BatchType.AssignUsers().
        '/
        '/ Have to get ML to do the assignment...Kacui.BatchType.Users returns a copy of
        '/ the full User object collection, giving access to all the User
        '/ properties...Need to get ML to do the assignments.

        Dim avParams(2) As Object
        '/ Don't care what the index is.
        avParams(1) = 0
        ' The name collection is passed as it is, with no unwrapping and no ComDisposer, unlike
        ' the methods that take wrapper objects.
        avParams(2) = oNames
        Me.m_oImplementation.RunMethod(2200, avParams)
    End Sub

    Public Sub UnassignUsers(ByVal oNames As Galtarix.Collection.IKfxCollection) Implements IBatchClass.UnassignUsers
        '/ Galtarix.Kacui.BatchType.UnassignUsers().
        '/
        '/ Have to get ML to do the assignment...Kacui.BatchType.Users returns a copy of
        '/ the full User object collection, giving access to all the User
        '/ properties...Need to get ML to do the assignments.

        Dim avParams(2) As Object
        '/ Don't care what the index is.
        avParams(1) = 0
        avParams(2) = oNames
        ' Same shape as AssignUsers; only the method number differs.
        Me.m_oImplementation.RunMethod(2201, avParams)
    End Sub

    Public Sub AssignGroups(ByVal oNames As Galtarix.Collection.IKfxCollection) Implements IBatchClass.AssignGroups
        '/ Galtarix.Kacui.BatchType.AssignGroups().
        '/
        '/ Have to get ML to do the assignment...Kacui.BatchType.Groups returns a copy of
        '/ the full Group object collection, giving access to all the Group
        '/ properties...Need to get ML to do the assignments.

        Dim avParams(2) As Object
        '/ Don't care what the index is.
        avParams(1) = 0
        avParams(2) = oNames
        ' Group names go through the same path as user names.
        Me.m_oImplementation.RunMethod(2202, avParams)
    End Sub

    Public Sub UnassignGroups(ByVal oNames As Galtarix.Collection.IKfxCollection) Implements IBatchClass.UnassignGroups
        '/ Galtarix.Kacui.BatchType.UnassignGroups().
        '/
        '/ Have to get ML to do the assignment...Kacui.BatchType.Groups returns a copy of
        '/ the full Group object collection, giving access to all the Group
        '/ properties...Need to get ML to do the assignments.

        Dim avParams(2) As Object
        '/ Don't care what the index is.
        avParams(1) = 0
        avParams(2) = oNames
        ' Mirrors AssignGroups with the unassign method number.
        Me.m_oImplementation.RunMethod(2203, avParams)
    End Sub

    Public Sub AssignRemoteSiteProfile(ByVal strRSProfileName As String) Implements IBatchClass.AssignRemoteSiteProfile
        '/ Galtarix.Kacui.Application.SetRemoteSiteProfile () works for assignment of primary and secondary
        '/ Remote Site Profile to Batch Class as well as Document Class.
        '/ Have to get ML to do the assignment...Kacui.Remote site profile returns a copy of
        '/ the full Remote Site Profile collection, giving access to all the Remote Site
        '/ properties...Need to get ML to do the assignments.
        Dim avParams(2) As Object
        '/ Don't care what the Remote site profile module type is.
        avParams(1) = 0
        ' The profile is identified only by its name string; no object is unwrapped.
        avParams(2) = strRSProfileName
        Me.m_oImplementation.RunMethod(2204, avParams)
    End Sub

    Public Sub UnassignRemoteSiteProfile(ByVal strRSProfileName As String) Implements IBatchClass.UnassignRemoteSiteProfile
        '/ Galtarix.Kacui.Application.RemoveRemoteSiteProfile () works for assignment of primary and secondary
        '/ Remote Site Profile to Batch Class as well as Document Class.
        '/ Have to get ML to do the assignment...Kacui.Remote site profile returns a copy of
        '/ the full Remote Site Profile collection, giving access to all the Remote Site
        '/ properties...Need to get ML to do the assignments.
        Dim avParams(2) As Object
        '/ Don't care what the Remote site profile module type is.
        avParams(1) = 0
        avParams(2) = strRSProfileName
        ' Same shape as AssignRemoteSiteProfile with the removal method number.
        Me.m_oImplementation.RunMethod(2205, avParams)
    End Sub

    Public Sub AssignQueueDefaultOrder(
        ByRef oQueue As IQueue) _
        Implements IBatchClass.AssignQueueDefaultOrder

        Dim objQueue As Galtarix.Kacui.IOleApiBase = Nothing

        If (oQueue IsNot Nothing) Then
            ' Only this assembly's Queue is accepted; a Nothing queue is passed on as a Nothing
            ' pointer.
            objQueue = CType(oQueue, Queue).ApiInterface
        End If

        Using (New ComDisposer(objQueue))
            Dim avParams(2) As Object
            avParams(1) = 0
            avParams(2) = Utility.GetCOMObject(objQueue)
            Me.m_oImplementation.RunMethod(1168, avParams)
        End Using
    End Sub

    Public Sub RemoveAssignedQueue(
        ByRef oQueue As IQueue) _
        Implements IBatchClass.RemoveAssignedQueue

        Dim objQueue As Galtarix.Kacui.IOleApiBase = Nothing

        If (oQueue IsNot Nothing) Then
            objQueue = CType(oQueue, Queue).ApiInterface
        End If

        Using (New ComDisposer(objQueue))
            Dim avParams(2) As Object
            avParams(1) = 0
            avParams(2) = Utility.GetCOMObject(objQueue)
            ' Same single-queue shape as AssignQueueDefaultOrder with its own method number.
            Me.m_oImplementation.RunMethod(1169, avParams)
        End Using
    End Sub

    Public Sub CreateBatchField(
        ByRef strName As String,
        ByRef oFieldType As IFieldType) _
        Implements IBatchClass.CreateBatchField

        Dim obj As Galtarix.Kacui.IOleApiBase = Nothing

        If (oFieldType IsNot Nothing) Then
            ' Only this assembly's FieldType is accepted; strName is passed through as given,
            ' including Nothing or an empty string.
            obj = CType(oFieldType, FieldType).ApiInterface
        End If

        Using (New ComDisposer(obj))
            Dim avParams(3) As Object
            avParams(1) = 0
            ' The name goes in slot 2 and the field type pointer in slot 3.
            avParams(2) = strName
            avParams(3) = Utility.GetCOMObject(obj)
            Me.m_oImplementation.RunMethod(1141, avParams)
        End Using
    End Sub

    Public Sub DeleteBatchField(
        ByRef oBatchField As IBatchField) _
        Implements IBatchClass.DeleteBatchField

        Dim obj As Galtarix.Kacui.IOleApiBase = Nothing

        If (oBatchField IsNot Nothing) Then
            ' Only this assembly's BatchField is accepted; BatchFields.Item produces such objects.
            obj = CType(oBatchField, BatchField).ApiInterface
        End If

        Using (New ComDisposer(obj))
            Dim avParams(2) As Object
            avParams(1) = 0
            avParams(2) = Utility.GetCOMObject(obj)
            Me.m_oImplementation.RunMethod(1142, avParams)
        End Using
    End Sub

    Public Sub Publish() Implements IBatchClass.Publish
        Dim avParams(1) As Object
        avParams(1) = 0
        ' Only the zero seed is passed and nothing is read back, so this method reports no result
        ' itself.
        Me.m_oImplementation.RunMethod(1143, avParams)
    End Sub

    Public Sub UnPublish() Implements IBatchClass.UnPublish
        Dim avParams(1) As Object
        avParams(1) = 0
        ' Same shape as Publish with its own method number.
        Me.m_oImplementation.RunMethod(1144, avParams)
    End Sub

    Public Function CustomDataFolder(ByRef strModuleID As String) As String Implements IBatchClass.CustomDataFolder
        Dim avParams(2) As Object
        avParams(1) = 0
        avParams(2) = strModuleID

        Me.m_oImplementation.RunMethod(161, avParams)

        ' The result is read from slot 1 with CStr. If nothing is written back, CStr(0) gives "0"
        ' rather than an empty string.
        Return (CStr(avParams(1)))
    End Function

    Public Function GetReleaseSetupData(ByRef strDocumentClassName As String) As Galtarix.Collection.IKfxCollection Implements IBatchClass.GetReleaseSetupData
        Dim avParams(2) As Object
        '/ Pass in the document class field name
        avParams(1) = 0
        avParams(2) = strDocumentClassName
        ' Uses RunMethodRef, unlike most calls here, and ignores whatever it leaves in the array.
        Me.m_oImplementation.RunMethodRef(1147, avParams)

        ' The returned collection comes from a separate read after the call, under its own key.
        Return (Me.m_oImplementation.AdminCollectionValue(1148))
    End Function

    Public Function IsInvokeWFAOnBatchDelete(ByVal strWorkflowAgentId As String) As Boolean Implements IBatchClass.IsInvokeWFAOnBatchDelete
        Dim avParams(2) As Object
        '/ Don't care what the index is.
        avParams(1) = 0
        avParams(2) = strWorkflowAgentId
        Me.m_oImplementation.RunMethod(1149, avParams)
        ' Same write-back convention as ExportClassDefinition: the result is False while slot 1
        ' still holds the zero seed.
        Return (CBool(avParams(1)))
    End Function

#End Region

#Region "IDisposable members"

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        If (Not Me.m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    ''' <summary>
    ''' The helper is disposed only when called with True; the flag check makes a second call do
    ''' nothing.
    ''' </summary>
    Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
        If (Not Me.m_bDisposed) Then
            If (bDisposing) Then
                Using (Me.m_oImplementation)
                End Using
            End If
        End If
        ' Set outside both checks, so the object counts as disposed after the first call whatever
        ' bDisposing was.
        Me.m_bDisposed = True
    End Sub

#End Region

End Class
