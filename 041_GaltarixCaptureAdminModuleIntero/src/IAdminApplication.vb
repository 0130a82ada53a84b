''' <summary>
''' Defines the COM-visible dual interface for the administration application, so clients can bind
''' by name through IDispatch or early through the vtable. The host writes the underlying API object
''' into it. Clients can then read the item active in the admin UI, such as a batch class, document
''' class, form type, zone or zone collection, together with the top-level collections of classes,
''' field types, queues, profiles, users, groups and remote sites. It also offers calls for menus,
''' error logging, creating and deleting classes and field types, and moving batch classes to and
''' from a cab file.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638CFFF3-A63C-11E1-B6C6-005056C00008"),
System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IAdminApplication

   ''' <summary>
   ''' The property is write-only, so the host supplies the API object but cannot read it back;
   ''' MarshalAs Interface passes it as a COM interface pointer rather than as a variant.
   ''' </summary>
   WriteOnly Property ApiInterface() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase
   ''' <summary>
   ''' These report, as admin enum values, which kind of object and which tab panel are current.
   ''' </summary>
   ReadOnly Property ActiveObjectType() As KfxApiAdminObjectType
   ReadOnly Property ActiveTabPanel() As KfxApiAdminTabPanel
   ReadOnly Property ModuleID() As String
   ''' <summary>
   ''' Each Active* getter is typed to one interface from these files, so a caller gets early-bound
   ''' members without casting from Object.
   ''' </summary>
   ReadOnly Property ActiveBatchClass() As IBatchClass
   ReadOnly Property ActiveDocumentClass() As IDocumentClass
   ReadOnly Property ActiveFolderClass() As IFolderClass
   ReadOnly Property ActiveFormType() As IFormType
   ReadOnly Property ActiveSamplePage() As ISamplePage
   ReadOnly Property ActiveSeparationZone() As ISeparationZone
   ReadOnly Property ActiveFormIdZone() As IFormIdZone
   ReadOnly Property ActiveRegistrationZone() As IRegistrationZone
   ReadOnly Property ActiveIndexZone() As IIndexZone
   ReadOnly Property ActivePageLevelBarcode() As IPageLevelBarcode
   ''' <summary>
   ''' The *Coll variants return collection interfaces with Count and GetEnumerator, not a single
   ''' zone.
   ''' </summary>
   ReadOnly Property ActiveIndexZoneColl() As IIndexZones
   ReadOnly Property ActivePageLevelBarcodeColl() As IPgLvlBarcodeColl
   ReadOnly Property ActiveRegZoneColl() As IRegZoneColl
   ReadOnly Property ActiveFormIdZoneColl() As IFormIdZoneColl
   ReadOnly Property ActiveIndexGroupZone() As IIndexGroupZone
   ReadOnly Property ActiveIndexGrpMemZone() As IIndexGrpMemZone
   ReadOnly Property ActiveFieldType() As IFieldType
   ''' <summary>
   ''' BatchClasses, Queues, Groups and RemoteSites expose only Count and enumeration.
   ''' DocumentClasses, FolderClasses, FieldTypes and RecognitionProfs also offer a default Item
   ''' lookup keyed by Object.
   ''' </summary>
   ReadOnly Property BatchClasses() As IBatchClasses
   ReadOnly Property DocumentClasses() As IDocumentClasses
   ReadOnly Property FolderClasses() As IFolderClasses
   ReadOnly Property FieldTypes() As IFieldTypes
   ReadOnly Property Queues() As IQueues
   ReadOnly Property SepAndFormIDProfs() As ISepAndFormIDProfs
   ReadOnly Property ServicePackVersion() As Short
   ReadOnly Property RecognitionProfs() As IRecognitionProfs
   ReadOnly Property Theme() As ITheme
   ReadOnly Property Groups() As IGroups
   ReadOnly Property RemoteSites() As IRemoteSites
   ReadOnly Property Users() As IUsers
   ''' <summary>
   ''' This is returned as the general Galtarix collection type rather than as a collection
   ''' interface defined in these files.
   ''' </summary>
   ReadOnly Property RemoteSiteProfileNames() As Galtarix.Collection.IKfxCollection
   ''' <summary>
   ''' This is the only read-write property of the interface; every other property is read-only or
   ''' write-only.
   ''' </summary>
   Property DisableFieldEvents() As Boolean
   ''' <summary>
   ''' The three integer error codes, the message, the code module name and the line number are
   ''' passed as separate arguments rather than as one error object.
   ''' </summary>
   Sub LogError(ByVal Err1 As Integer, ByVal Err2 As Integer, ByVal Err3 As Integer, ByVal ErrorMessage As String, ByVal CodeModule As String, ByVal LineNumber As Integer)
   ''' <summary>
   ''' AddMenu is AddMenuEx without the large-icon flag, icon path and group name. When the menu bar
   ''' text is omitted it defaults to an empty string, and both calls return a Boolean.
   ''' </summary>
   Function AddMenu(ByVal strEventText As String,
                    ByVal strMenuText As String,
                    ByVal strMenuLocation As String,
                    Optional ByVal strMenuBarText As String = "") As Boolean
   Function AddMenuEx(ByVal strEventText As String,
                       ByVal strMenuText As String,
                       ByVal strMenuLocation As String,
                       Optional ByVal strMenuBarText As String = "",
                       Optional ByVal bLarge As Boolean = False,
                       Optional ByVal strIconPath As String = "",
                       Optional ByVal strGroupName As String = "") As Boolean

   ''' <summary>
   ''' ShowMenu and EnableMenu name the menu item with the same event text, menu text, location and
   ''' optional menu bar text as AddMenu, each with its own state enum.
   ''' </summary>
   Sub ShowMenu(ByVal eState As KfxShowMenu,
                ByVal strEventText As String,
                ByVal strMenuText As String,
                ByVal strMenuLocation As String,
                Optional ByVal strMenuBarText As String = "")

   Sub EnableMenu(ByVal eState As KfxMenuEnable,
                  ByVal strEventText As String,
                  ByVal strMenuText As String,
                  ByVal strMenuLocation As String,
                  Optional ByVal strMenuBarText As String = "")
   Function ShowWindow(ByVal Show As Boolean) As Boolean
   ''' <summary>
   ''' The item is chosen by a 32-bit resource ID, and bSendImmediate is False when omitted.
   ''' </summary>
   Function SelectMenuItem(ByVal lResourceID As Int32,
                           Optional ByVal bSendImmediate As Boolean = False) As Boolean
   ''' <summary>
   ''' The Create* calls take only a name and return nothing, while the Delete* calls take the
   ''' object ByRef, so the caller's own variable is passed and may be changed by the call.
   ''' </summary>
   Sub CreateBatchClass(ByVal strName As String)
   Sub DeleteBatchClass(ByRef oBatchClass As IBatchClass)
   Sub CreateDocumentClass(ByVal strName As String)
   Sub DeleteDocumentClass(ByRef oDocumentClass As IDocumentClass)
   Sub CreateFolderClass(ByVal strName As String)
   Sub DeleteFolderClass(ByRef oFolderClass As IFolderClass)
   Sub CreateFieldType(ByVal strName As String)
   Sub DeleteFieldType(ByRef oFieldType As IFieldType)
   ''' <summary>
   ''' The module ID is passed ByRef, so an argument given as an expression is copied into a
   ''' temporary first.
   ''' </summary>
   Function CustomDataFolder(ByRef strModuleID As String) As String

   ''' <summary>
   ''' The batch classes to export arrive in a general collection. Boolean flags choose whether user
   ''' profiles and KCNS profiles are written into the cab file and whether a progress dialog is
   ''' shown.
   ''' </summary>
   Sub ExportBatchClasses(ByVal oBatchClasses As Galtarix.Collection.IKfxCollection,
                          ByVal bExportUserProfiles As Boolean,
                          ByVal bExportKCNSProfiles As Boolean,
                          ByVal strCabFile As String,
                          ByVal bShowProgressDialog As Boolean)
   ''' <summary>
   ''' Import takes the cab file first, then the collection and a transfer-mode enum. KCNS profile
   ''' handling is chosen by an enum here, whereas export uses a flag.
   ''' </summary>
   Sub ImportBatchClasses(ByVal strCabFile As String,
                          ByVal oBatchClasses As Galtarix.Collection.IKfxCollection,
                          ByVal eTransferMode As KfxApiTransferMode,
                          ByVal bImportAssignments As Boolean,
                          ByVal bImportUserProfiles As Boolean,
                          ByVal eKCNSProfilesImportMode As KfxApiKCNSProfilesImportMode,
                          ByVal bShowProgressDialog As Boolean)
   ''' <summary>
   ''' This takes the custom admin panel and a flag saying whether its export events are disabled.
   ''' </summary>
   Sub DisableExportEvents(ByVal eAdminCustomPanel As KfxApiCustomAdminPanel,
                              ByVal bDisable As Boolean)

End Interface
