Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports Galtarix.Capture.AdminModule.Enums

''' <summary>
''' The Administration application object that AdminLogin.Login hands out. Its API object comes
''' from the login proxy; every member reads a setting or runs a method on it, and the object
''' valued members wrap what the API returns, or give Nothing when it returns none.
''' </summary>
<Guid("646AB614-A63C-11E1-B6C6-005056C00008"),
ClassInterface(ClassInterfaceType.None),
ProgId("CaptureAdminModule.AdminApplication"),
ComVisible(True)> _
Public Class AdminApplication
    Implements IAdminApplication
    Implements IDisposable

#Region "Member variables..."

    ''' <summary>
    ''' Holds the API object and carries out every read, write and method call for this wrapper; it
    ''' is created in the constructor and disposed by Dispose(Boolean), after which every member
    ''' except the ApiInterface setter throws before reaching it.
    ''' </summary>
    Private m_oImplementation As Implementation
    ''' <summary>
    ''' Set by Dispose(Boolean) and never cleared; ThrowErrorIfDisposed reads it at the start of
    ''' each guarded member, so a disposed wrapper fails at once instead of calling into a disposed
    ''' implementation.
    ''' </summary>
    Private m_bDisposed As Boolean = False

#End Region

#Region "Construction..."

    ''' <summary>
    ''' Friend, so only this assembly creates instances; every member routes through the
    ''' Implementation, which receives its API object through the ApiInterface setter, so that
    ''' setter has to run before any other member is used.
    ''' </summary>
    Friend Sub New()
        Me.m_oImplementation = New Implementation
    End Sub

#End Region

#Region "Implementation..."

    ''' <summary>
    ''' Write only on this class, unlike BatchClass, whose ApiInterface DeleteBatchClass reads back;
    ''' the value goes straight to the Implementation and is not kept here.
    ''' </summary>
    Public WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase Implements IAdminApplication.ApiInterface
        Set(<[In](), MarshalAs(UnmanagedType.Interface)> Value As Galtarix.Kacui.IOleApiBase)
            Me.m_oImplementation.ApiInterface = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads an object valued setting and gives its API object, or Nothing when there is none.
    ''' </summary>
    Private Function GetApiValue(ByVal nSetting As Integer) As Galtarix.Kacui.IOleApiBase
        ' Object valued settings are read with RefValue, while plain numbers, text and flags
        ' elsewhere in this class use Value.
        Dim oValue As Object = Me.m_oImplementation.RefValue(nSetting)
        Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
        ' The conversion reports success through its return value and fills oApi by reference; on
        ' failure oApi is ignored and Nothing is returned, so callers need only a Nothing check.
        If (Me.m_oImplementation.ConvertObjectToOleApiBase(oValue, oApi)) Then
            Return (oApi)
        End If
        Return (Nothing)
    End Function

    Private Sub ThrowErrorIfDisposed()
        If (Me.m_bDisposed) Then
            ' Example: after Dispose, reading ModuleID throws ObjectDisposedException carrying the
            ' runtime type name, AdminApplication, before any call reaches the Implementation.
            Throw New ObjectDisposedException(Me.GetType().Name)
        End If
    End Sub

#End Region

#Region "IAdminApplication properties..."

    Public ReadOnly Property ActiveObjectType() As KfxApiAdminObjectType Implements IAdminApplication.ActiveObjectType
        Get
            ThrowErrorIfDisposed()
            ' Value gives an Object; CInt turns it into a number (Nothing becomes 0), then CType
            ' maps that number onto the enum without checking that it is a defined member, so an
            ' unknown number such as 99 passes through unchanged.
            Return (CType(CInt(Me.m_oImplementation.Value(AdminConst.ML_AppActiveObjectType)), KfxApiAdminObjectType))
        End Get
    End Property

    Public ReadOnly Property ActiveTabPanel() As KfxApiAdminTabPanel Implements IAdminApplication.ActiveTabPanel
        Get
            ThrowErrorIfDisposed()
            ' Same two-step conversion as ActiveObjectType, onto the tab panel enum.
            Return (CType(CInt(Me.m_oImplementation.Value(AdminConst.ML_AppActiveTabPanel)), KfxApiAdminTabPanel))
        End Get
    End Property

    Public ReadOnly Property ModuleID() As String Implements IAdminApplication.ModuleID
        Get
            ThrowErrorIfDisposed()
            ' CStr turns whatever the setting holds into text, so a numeric value such as 5 would
            ' read back as "5".
            Return (CStr(Me.m_oImplementation.Value(AdminConst.ML_AppModuleID)))
        End Get
    End Property

    Public ReadOnly Property ActiveBatchClass() As IBatchClass Implements IAdminApplication.ActiveBatchClass
        Get
            ThrowErrorIfDisposed()
            Dim oResult As BatchClass = Nothing
            ' Each read asks the API again and, when an object comes back, builds a new BatchClass
            ' around it; nothing is cached, so two reads never give the same .NET reference, and
            ' Nothing here means the API gave no convertible object.
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveBatchType)
            If (oApi IsNot Nothing) Then
                oResult = New BatchClass
                ' The wrapper gets its API object only after construction, the same two-step order
                ' every object valued property in this class follows.
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveDocumentClass() As IDocumentClass Implements IAdminApplication.ActiveDocumentClass
        Get
            ThrowErrorIfDisposed()
            Dim oResult As DocumentClass = Nothing
            ' Same path as ActiveBatchClass: a fresh DocumentClass on each read, or Nothing.
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveDocType)
            If (oApi IsNot Nothing) Then
                oResult = New DocumentClass
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveFolderClass() As IFolderClass Implements IAdminApplication.ActiveFolderClass
        Get
            ThrowErrorIfDisposed()
            Dim oResult As FolderClass = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveFolderType)
            If (oApi IsNot Nothing) Then
                oResult = New FolderClass
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveFormType() As IFormType Implements IAdminApplication.ActiveFormType
        Get
            ThrowErrorIfDisposed()
            Dim oResult As FormType = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveFormType)
            If (oApi IsNot Nothing) Then
                oResult = New FormType
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveSamplePage() As ISamplePage Implements IAdminApplication.ActiveSamplePage
        Get
            ThrowErrorIfDisposed()
            Dim oResult As SamplePage = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveSamplePage)
            If (oApi IsNot Nothing) Then
                oResult = New SamplePage
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveSeparationZone() As ISeparationZone Implements IAdminApplication.ActiveSeparationZone
        Get
            ThrowErrorIfDisposed()
            Dim oResult As SeparationZone = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveSeparationZone)
            If (oApi IsNot Nothing) Then
                oResult = New SeparationZone
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveFormIdZone() As IFormIdZone Implements IAdminApplication.ActiveFormIdZone
        Get
            ThrowErrorIfDisposed()
            Dim oResult As FormIdZone = Nothing
            ' Zone settings take the same path; each read builds a new zone wrapper or gives
            ' Nothing.
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveFormIdZone)
            If (oApi IsNot Nothing) Then
                oResult = New FormIdZone
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveRegistrationZone() As IRegistrationZone Implements IAdminApplication.ActiveRegistrationZone
        Get
            ThrowErrorIfDisposed()
            Dim oResult As RegistrationZone = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveRegistrationZone)
            If (oApi IsNot Nothing) Then
                oResult = New RegistrationZone
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveIndexZone() As IIndexZone Implements IAdminApplication.ActiveIndexZone
        Get
            ThrowErrorIfDisposed()
            Dim oResult As IndexZone = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveIndexZone)
            If (oApi IsNot Nothing) Then
                oResult = New IndexZone
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActivePageLevelBarcode() As IPageLevelBarcode Implements IAdminApplication.ActivePageLevelBarcode
        Get
            ThrowErrorIfDisposed()
            Dim oResult As PageLevelBarcode = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActivePageLevelBarcode)
            If (oApi IsNot Nothing) Then
                oResult = New PageLevelBarcode
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveIndexZoneColl() As IIndexZones Implements IAdminApplication.ActiveIndexZoneColl
        Get
            ThrowErrorIfDisposed()
            Dim oResult As IndexZones = Nothing
            ' Collection settings follow the same path as single objects and give a fresh
            ' collection wrapper or Nothing.
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveIndexZoneColl)
            If (oApi IsNot Nothing) Then
                oResult = New IndexZones
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActivePageLevelBarcodeColl() As IPgLvlBarcodeColl Implements IAdminApplication.ActivePageLevelBarcodeColl
        Get
            ThrowErrorIfDisposed()
            Dim oResult As PgLvlBarcodeColl = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActivePageLevelBarcodeColl)
            If (oApi IsNot Nothing) Then
                oResult = New PgLvlBarcodeColl
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveRegZoneColl() As IRegZoneColl Implements IAdminApplication.ActiveRegZoneColl
        Get
            ThrowErrorIfDisposed()
            Dim oResult As RegZoneColl = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveRegZoneColl)
            If (oApi IsNot Nothing) Then
                oResult = New RegZoneColl
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveFormIdZoneColl() As IFormIdZoneColl Implements IAdminApplication.ActiveFormIdZoneColl
        Get
            ThrowErrorIfDisposed()
            Dim oResult As FormIdZoneColl = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveFormIdZoneColl)
            If (oApi IsNot Nothing) Then
                oResult = New FormIdZoneColl
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveIndexGroupZone() As IIndexGroupZone Implements IAdminApplication.ActiveIndexGroupZone
        Get
            ThrowErrorIfDisposed()
            Dim oResult As IndexGroupZone = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveIndexGroupZone)
            If (oApi IsNot Nothing) Then
                oResult = New IndexGroupZone
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveIndexGrpMemZone() As IIndexGrpMemZone Implements IAdminApplication.ActiveIndexGrpMemZone
        Get
            ThrowErrorIfDisposed()
            Dim oResult As IndexGrpMemZone = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveIndexGrpMemZone)
            If (oApi IsNot Nothing) Then
                oResult = New IndexGrpMemZone
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property ActiveFieldType() As IFieldType Implements IAdminApplication.ActiveFieldType
        Get
            ThrowErrorIfDisposed()
            Dim oResult As FieldType = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppActiveFieldType)
            If (oApi IsNot Nothing) Then
                oResult = New FieldType
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property BatchClasses() As IBatchClasses Implements IAdminApplication.BatchClasses
        Get
            ThrowErrorIfDisposed()
            Dim oResult As BatchClasses = Nothing
            ' Each read builds a new BatchClasses wrapper around whatever collection object the
            ' API returns at that moment.
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppBatchTypes)
            If (oApi IsNot Nothing) Then
                oResult = New BatchClasses
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property DocumentClasses() As IDocumentClasses Implements IAdminApplication.DocumentClasses
        Get
            ThrowErrorIfDisposed()
            Dim oResult As DocumentClasses = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppDocTypes)
            If (oApi IsNot Nothing) Then
                oResult = New DocumentClasses
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property FolderClasses() As IFolderClasses Implements IAdminApplication.FolderClasses
        Get
            ThrowErrorIfDisposed()
            Dim oResult As FolderClasses = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppFolderTypes)
            If (oApi IsNot Nothing) Then
                oResult = New FolderClasses
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property FieldTypes() As IFieldTypes Implements IAdminApplication.FieldTypes
        Get
            ThrowErrorIfDisposed()
            Dim oResult As FieldTypes = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppFieldTypes)
            If (oApi IsNot Nothing) Then
                oResult = New FieldTypes
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property Queues() As IQueues Implements IAdminApplication.Queues
        Get
            ThrowErrorIfDisposed()
            Dim oResult As Queues = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppQueues)
            If (oApi IsNot Nothing) Then
                oResult = New Queues
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property SepAndFormIDProfs() As ISepAndFormIDProfs Implements IAdminApplication.SepAndFormIDProfs
        Get
            ThrowErrorIfDisposed()
            Dim oResult As SepAndFormIDProfs = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppSepAndFormIDProfs)
            If (oApi IsNot Nothing) Then
                oResult = New SepAndFormIDProfs
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property RecognitionProfs() As IRecognitionProfs Implements IAdminApplication.RecognitionProfs
        Get
            ThrowErrorIfDisposed()
            Dim oResult As RecognitionProfs = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppRecognitionProfs)
            If (oApi IsNot Nothing) Then
                oResult = New RecognitionProfs
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property Theme() As ITheme Implements IAdminApplication.Theme
        Get
            ThrowErrorIfDisposed()
            Dim oResult As Theme = Nothing
            ' ML_AppTheme lies outside the 1030 to 1064 run of the other settings, yet it is read
            ' through the same GetApiValue path.
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppTheme)
            If (oApi IsNot Nothing) Then
                oResult = New Theme
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property Groups() As IGroups Implements IAdminApplication.Groups
        Get
            ThrowErrorIfDisposed()
            Dim oResult As Groups = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppGroups)
            If (oApi IsNot Nothing) Then
                oResult = New Groups
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property RemoteSites() As IRemoteSites Implements IAdminApplication.RemoteSites
        Get
            ThrowErrorIfDisposed()
            Dim oResult As RemoteSites = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppRemoteSites)
            If (oApi IsNot Nothing) Then
                oResult = New RemoteSites
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    Public ReadOnly Property Users() As IUsers Implements IAdminApplication.Users
        Get
            ThrowErrorIfDisposed()
            Dim oResult As Users = Nothing
            Dim oApi As Galtarix.Kacui.IOleApiBase = GetApiValue(AdminConst.ML_AppUsers)
            If (oApi IsNot Nothing) Then
                oResult = New Users
                oResult.ApiInterface = oApi
            End If
            Return (oResult)
        End Get
    End Property

    ''' <summary>
    ''' The service pack is a setting of the API, as the other values are.
    ''' </summary>
    Public ReadOnly Property ServicePackVersion() As Short Implements IAdminApplication.ServicePackVersion
        Get
            ThrowErrorIfDisposed()
            ' CShort throws OverflowException when the stored number is outside -32768 to 32767,
            ' for example 40000.
            Return (CShort(Me.m_oImplementation.Value(AdminConst.ML_AppServicePackVersion)))
        End Get
    End Property

    Public ReadOnly Property RemoteSiteProfileNames() As Galtarix.Collection.IKfxCollection Implements IAdminApplication.RemoteSiteProfileNames
        Get
            ThrowErrorIfDisposed()
            ' Returned as the Implementation gives it: no wrapper is built here and no Nothing
            ' check is made.
            Return (Me.m_oImplementation.AdminCollectionValue(AdminConst.ML_AppRemoteSiteProfileNames))
        End Get
    End Property

    Public Property DisableFieldEvents() As Boolean Implements IAdminApplication.DisableFieldEvents
        Get
            ThrowErrorIfDisposed()
            ' CBool treats any nonzero number as True, so both -1 and 1 read back as True, and 0
            ' as False.
            Return (CBool(Me.m_oImplementation.Value(AdminConst.ML_AppDisableFieldEvents)))
        End Get
        Set(Value As Boolean)
            ThrowErrorIfDisposed()
            ' The Boolean is written as given; nothing is read back to confirm that the API kept
            ' it.
            Me.m_oImplementation.Value(AdminConst.ML_AppDisableFieldEvents) = Value
        End Set
    End Property

#End Region

#Region "IAdminApplication methods..."

    Public Sub LogError(ByVal Err1 As Integer, ByVal Err2 As Integer, ByVal Err3 As Integer, ByVal ErrorMessage As String, ByVal CodeModule As String, ByVal LineNumber As Integer) Implements IAdminApplication.LogError
        ThrowErrorIfDisposed()
        ' Each RunMethod array in this class uses one layout: slot 0 holds Nothing, slot 1 a
        ' result placeholder, and the arguments follow from slot 2; LogError keeps no reference to
        ' its array, so any result is discarded.
        m_oImplementation.RunMethod(AdminConst.ML_AppLogError, New Object() {Nothing, 0, Err1, Err2, Err3, ErrorMessage, CodeModule, LineNumber})
    End Sub

    Public Function AddMenu(ByVal strEventText As String,
                            ByVal strMenuText As String,
                            ByVal strMenuLocation As String,
                            Optional ByVal strMenuBarText As String = "") As Boolean Implements IAdminApplication.AddMenu
        ThrowErrorIfDisposed()
        ' The array is kept in a variable so slot 1 can be read after the call. Example:
        ' AddMenu("Evt", "Text", "Loc") sends {Nothing, 0, "Evt", "Text", "Loc", ""}; a slot 1
        ' still holding 0 gives False, and any nonzero value gives True.
        Dim avParams() As Object = New Object() {Nothing, 0, strEventText, strMenuText, strMenuLocation, strMenuBarText}
        m_oImplementation.RunMethod(AdminConst.ML_AppAddMenu, avParams)
        Return (CBool(avParams(1)))
    End Function

    Public Function AddMenuEx(ByVal strEventText As String,
                              ByVal strMenuText As String,
                              ByVal strMenuLocation As String,
                              Optional ByVal strMenuBarText As String = "",
                              Optional ByVal bLarge As Boolean = False,
                              Optional ByVal strIconPath As String = "",
                              Optional ByVal strGroupName As String = "") As Boolean Implements IAdminApplication.AddMenuEx
        ThrowErrorIfDisposed()
        ' Same layout as AddMenu with three more arguments; options left out go as False or empty
        ' strings.
        Dim avParams() As Object = New Object() {Nothing, 0, strEventText, strMenuText, strMenuLocation, strMenuBarText, bLarge, strIconPath, strGroupName}
        m_oImplementation.RunMethod(AdminConst.ML_AppAddMenuEx, avParams)
        Return (CBool(avParams(1)))
    End Function

    Public Sub ShowMenu(ByVal eState As KfxShowMenu,
                        ByVal strEventText As String,
                        ByVal strMenuText As String,
                        ByVal strMenuLocation As String,
                        Optional ByVal strMenuBarText As String = "") Implements IAdminApplication.ShowMenu
        ThrowErrorIfDisposed()
        ' The array puts strMenuLocation before strMenuText, the reverse of both the parameter
        ' list and AddMenu's array; the enum goes as its Integer value, and nothing is read back.
        m_oImplementation.RunMethod(AdminConst.ML_AppShowMenu, New Object() {Nothing, 0, CInt(eState), strEventText, strMenuLocation, strMenuText, strMenuBarText})
    End Sub

    Public Sub EnableMenu(ByVal eState As KfxMenuEnable,
                          ByVal strEventText As String,
                          ByVal strMenuText As String,
                          ByVal strMenuLocation As String,
                          Optional ByVal strMenuBarText As String = "") Implements IAdminApplication.EnableMenu
        ThrowErrorIfDisposed()
        ' Same argument order as ShowMenu: location before menu text, with the enum sent as an
        ' Integer.
        m_oImplementation.RunMethod(AdminConst.ML_AppEnableMenu, New Object() {Nothing, 0, CInt(eState), strEventText, strMenuLocation, strMenuText, strMenuBarText})
    End Sub

    Public Function ShowWindow(ByVal Show As Boolean) As Boolean Implements IAdminApplication.ShowWindow
        ThrowErrorIfDisposed()
        ' Slot 1 starts as False rather than 0; either way, a slot the call leaves untouched reads
        ' back as False.
        Dim avParams() As Object = New Object() {Nothing, False, Show}
        m_oImplementation.RunMethod(AdminConst.ML_AppShowWindow, avParams)
        Return (CBool(avParams(1)))
    End Function

    Public Function SelectMenuItem(ByVal lResourceID As Int32,
                                   Optional ByVal bSendImmediate As Boolean = False) As Boolean Implements IAdminApplication.SelectMenuItem
        ThrowErrorIfDisposed()
        ' The result again comes from slot 1, and bSendImmediate is sent as False unless the
        ' caller gives it.
        Dim avParams() As Object = New Object() {Nothing, False, lResourceID, bSendImmediate}
        m_oImplementation.RunMethod(AdminConst.ML_AppSelectMenuItem, avParams)
        Return (CBool(avParams(1)))
    End Function

    Public Sub CreateBatchClass(ByVal strName As String) Implements IAdminApplication.CreateBatchClass
        ThrowErrorIfDisposed()
        ' Only the name is sent and nothing is read back, so this call gives the caller no wrapper
        ' for the new class.
        m_oImplementation.RunMethod(AdminConst.ML_AppCreateBatchType, New Object() {Nothing, 0, strName})
    End Sub

    Public Sub DeleteBatchClass(ByRef oBatchClass As IBatchClass) Implements IAdminApplication.DeleteBatchClass
        ThrowErrorIfDisposed()
        Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
        ' CType to the concrete BatchClass throws InvalidCastException for any other IBatchClass
        ' implementation; a Nothing argument leaves oApi as Nothing, which is still passed on
        ' through GetCOMObject.
        If (oBatchClass IsNot Nothing) Then oApi = CType(oBatchClass, BatchClass).ApiInterface
        ' Using makes sure the ComDisposer's Dispose runs once RunMethod returns, and also if it
        ' throws.
        Using New ComDisposer(oApi)
            ' The API receives what Utility.GetCOMObject gives for the wrapper's API object, not
            ' the wrapper itself.
            m_oImplementation.RunMethod(AdminConst.ML_AppDeleteBatchType, New Object() {Nothing, 0, Utility.GetCOMObject(oApi)})
        End Using
    End Sub

    Public Sub CreateDocumentClass(ByVal strName As String) Implements IAdminApplication.CreateDocumentClass
        ThrowErrorIfDisposed()
        m_oImplementation.RunMethod(AdminConst.ML_AppCreateDocType, New Object() {Nothing, 0, strName})
    End Sub

    Public Sub DeleteDocumentClass(ByRef oDocumentClass As IDocumentClass) Implements IAdminApplication.DeleteDocumentClass
        ThrowErrorIfDisposed()
        Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
        ' Same cast, disposal and argument path as DeleteBatchClass, with DocumentClass as the
        ' concrete type.
        If (oDocumentClass IsNot Nothing) Then oApi = CType(oDocumentClass, DocumentClass).ApiInterface
        Using New ComDisposer(oApi)
            m_oImplementation.RunMethod(AdminConst.ML_AppDeleteDocType, New Object() {Nothing, 0, Utility.GetCOMObject(oApi)})
        End Using
    End Sub

    Public Sub CreateFolderClass(ByVal strName As String) Implements IAdminApplication.CreateFolderClass
        ThrowErrorIfDisposed()
        m_oImplementation.RunMethod(AdminConst.ML_AppCreateFolderType, New Object() {Nothing, 0, strName})
    End Sub

    Public Sub DeleteFolderClass(ByRef oFolderClass As IFolderClass) Implements IAdminApplication.DeleteFolderClass
        ThrowErrorIfDisposed()
        Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
        ' Same path as DeleteBatchClass, with FolderClass as the concrete type.
        If (oFolderClass IsNot Nothing) Then oApi = CType(oFolderClass, FolderClass).ApiInterface
        Using New ComDisposer(oApi)
            m_oImplementation.RunMethod(AdminConst.ML_AppDeleteFolderType, New Object() {Nothing, 0, Utility.GetCOMObject(oApi)})
        End Using
    End Sub

    Public Sub CreateFieldType(ByVal strName As String) Implements IAdminApplication.CreateFieldType
        ThrowErrorIfDisposed()
        m_oImplementation.RunMethod(AdminConst.ML_AppCreateFieldType, New Object() {Nothing, 0, strName})
    End Sub

    Public Sub DeleteFieldType(ByRef oFieldType As IFieldType) Implements IAdminApplication.DeleteFieldType
        ThrowErrorIfDisposed()
        Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
        ' Same path as DeleteBatchClass, with FieldType as the concrete type.
        If (oFieldType IsNot Nothing) Then oApi = CType(oFieldType, FieldType).ApiInterface
        Using New ComDisposer(oApi)
            m_oImplementation.RunMethod(AdminConst.ML_AppDeleteFieldType, New Object() {Nothing, 0, Utility.GetCOMObject(oApi)})
        End Using
    End Sub

    ''' <summary>
    ''' The result is read back from slot 1, as in BatchClass.CustomDataFolder.
    ''' </summary>
    Public Function CustomDataFolder(ByRef strModuleID As String) As String Implements IAdminApplication.CustomDataFolder
        ThrowErrorIfDisposed()
        Dim avParams() As Object = New Object() {Nothing, 0, strModuleID}
        m_oImplementation.RunMethod(AdminConst.ML_AppCustomDataFolder, avParams)
        ' Slot 1 starts as 0, so if the call writes nothing there, CStr gives "0" rather than an
        ' empty string.
        Return (CStr(avParams(1)))
    End Function

    ''' <summary>
    ''' The collection holds the names of the batch classes to export.
    ''' </summary>
    Public Sub ExportBatchClasses(ByVal oBatchClasses As Galtarix.Collection.IKfxCollection,
                                  ByVal bExportUserProfiles As Boolean,
                                  ByVal bExportKCNSProfiles As Boolean,
                                  ByVal strCabFile As String,
                                  ByVal bShowProgressDialog As Boolean) Implements IAdminApplication.ExportBatchClasses
        ThrowErrorIfDisposed()
        ' Arguments follow the parameter order after the two leading slots, and the collection
        ' object is passed as given; nothing is read back.
        m_oImplementation.RunMethod(AdminConst.ML_AppExportBatchTypes, New Object() {Nothing, 0, oBatchClasses, bExportUserProfiles, bExportKCNSProfiles, strCabFile, bShowProgressDialog})
    End Sub

    ''' <summary>
    ''' The collection holds the names of the batch classes to import from the file.
    ''' </summary>
    Public Sub ImportBatchClasses(ByVal strCabFile As String,
                                  ByVal oBatchClasses As Galtarix.Collection.IKfxCollection,
                                  ByVal eTransferMode As KfxApiTransferMode,
                                  ByVal bImportAssignments As Boolean,
                                  ByVal bImportUserProfiles As Boolean,
                                  ByVal eKCNSProfilesImportMode As KfxApiKCNSProfilesImportMode,
                                  ByVal bShowProgressDialog As Boolean) Implements IAdminApplication.ImportBatchClasses
        ThrowErrorIfDisposed()
        ' Both enums are sent as Integer values, and the slot order matches the parameter list.
        m_oImplementation.RunMethod(AdminConst.ML_AppImportBatchTypes, New Object() {Nothing, 0, strCabFile, oBatchClasses, CInt(eTransferMode), bImportAssignments, bImportUserProfiles, CInt(eKCNSProfilesImportMode), bShowProgressDialog})
    End Sub

    Public Sub DisableExportEvents(ByVal eAdminCustomPanel As KfxApiCustomAdminPanel,
                                   ByVal bDisable As Boolean) Implements IAdminApplication.DisableExportEvents
        ThrowErrorIfDisposed()
        ' The panel enum goes as its Integer value, followed by the flag.
        m_oImplementation.RunMethod(AdminConst.ML_AppDisableExportEvents, New Object() {Nothing, 0, CInt(eAdminCustomPanel), bDisable})
    End Sub

#End Region

#Region "IDisposable members..."

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Only the first call does any work, so repeated calls are harmless; GC.SuppressFinalize
        ' tells the runtime not to finalize this object.
        If (Not Me.m_bDisposed) Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
        If (Not Me.m_bDisposed) Then
            If (bDisposing) Then
                ' The empty Using block disposes m_oImplementation on exit; if the field is
                ' Nothing, Using skips the call.
                Using (Me.m_oImplementation)
                End Using
            End If
        End If
        ' Set even when bDisposing is False, so from here on every member guarded by
        ' ThrowErrorIfDisposed throws.
        Me.m_bDisposed = True
    End Sub

#End Region

End Class
