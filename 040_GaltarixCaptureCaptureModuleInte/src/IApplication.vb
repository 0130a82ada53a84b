' Defines the COM-visible dual contract through which a client works with a capture session: it
' reaches batch classes, the available batches and the active batch, and it opens, creates,
' suspends, closes, rejects or deletes batches. The interface is dual and has a fixed GUID, so COM
' clients can bind late through IDispatch or early through the vtable. Members must therefore keep
' their order and signatures, or compiled clients break. ApiInterface is write-only, so an
' IOleApiBase can be handed in but never read back through this interface.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC2E-EB60-11E1-9374-005056C00008")> _
Public Interface IApplication
    ''' <summary>
    ''' MarshalAs Interface makes the setter receive an IOleApiBase interface pointer rather than a
    ''' VARIANT.
    ''' </summary>
    WriteOnly Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase

    ReadOnly Property DataEntryMode() As Boolean

    Property ValidationMode() As Galtarix.Capture.CaptureModule.InteropServices.KfxApiValidationMode
    Property IgnoreDocumentNavigationValidationError() As Boolean
    ReadOnly Property AllowBatchEditing() As Boolean

    ReadOnly Property ActiveBatch() As IBatch

    ReadOnly Property BatchClasses() As IBatchClasses

    Sub LogMonitoringMessage(ByVal Message As String)

    Sub LogError(ByVal Err1 As Integer, ByVal Err2 As Integer, ByVal Err3 As Integer, ByVal ErrorMessage As String, ByVal CodeModule As String, ByVal LineNumber As Integer)

    ReadOnly Property RemainingPageCount() As Integer
    ReadOnly Property RemainingEDocumentCount() As Integer

    ''' <summary>
    ''' Optional parameters are exported with their defaults, so a caller that omits strMenuBarText
    ''' passes the empty string.
    ''' </summary>
    Function AddMenu(ByVal strEventText As String, ByVal strMenuText As String, ByVal strMenuLocation As String, Optional ByVal strMenuBarText As String = "") As Boolean

    ''' <summary>
    ''' The first four parameters match AddMenu in the same order, and the three extra ones are
    ''' optional, so a call written for AddMenu also fits AddMenuEx.
    ''' </summary>
    Function AddMenuEx(ByVal strEventText As String, ByVal strMenuText As String, ByVal strMenuLocation As String, Optional ByVal strMenuBarText As String = "", Optional ByVal bLarge As Boolean = False, Optional ByVal strIconPath As String = "", Optional ByVal strGroupName As String = "") As Boolean

    Sub ShowMenu(ByVal eState As KfxShowMenu, ByVal strEventText As String, ByVal strMenuText As String, ByVal strMenuLocation As String, Optional ByVal strMenuBarText As String = "")

    ''' <summary>
    ''' Obsolete only produces compile-time warnings for .NET callers, and COM clients still see and
    ''' can call the method.
    ''' </summary>
    <Obsolete("This method is deprecated and the use of this method should be replaced with ActiveDocument, ActiveFolder, ActiveIndexField, and ActivePage in Batch object.")> _
    Function SetActiveContext(ByVal DocumentNumber As Integer, ByVal PageNumber As Integer, ByVal IndexFieldNumber As Integer) As Boolean

    Function SelectMenuItem(ByVal lResourceID As Integer, Optional ByVal bSendImmediate As Boolean = False) As Boolean

    ReadOnly Property ServicePackVersion() As Short

    Function ShowWindow(ByVal bShow As Boolean) As Boolean

    ''' <summary>
    ''' This is a Sub with a ByRef parameter, so any result can only come back through the caller's
    ''' strText variable.
    ''' </summary>
    Sub TranslateAscentCaptureValues(ByRef strText As String)

    ReadOnly Property MultipleItemsSelected() As Boolean
    ReadOnly Property HasAscentCaptureFeatures() As Boolean
    ReadOnly Property PanelName() As String

    Function CreateBatch(ByRef oBatchClass As IBatchClass, ByVal strBatchName As String) As IBatch
    ''' <summary>
    ''' oBatchFields is typed Object, so COM passes it as a VARIANT of any type.
    ''' </summary>
    Function CreateBatch2(ByRef oBatchClass As IBatchClass, ByVal strBatchName As String, ByVal oBatchFields As Object) As IBatch
    Sub DeleteBatch()
    Sub SuspendBatch()
    Sub CloseBatch()
    Sub RejectBatch(ByVal strErrorMessage As String)
    Function OpenBatch(ByRef oAvailableBatch As IAvailableBatch) As IBatch
    ''' <summary>
    ''' Both arguments are ByRef, so the implementation may write values back into the caller's
    ''' variables.
    ''' </summary>
    Function OpenNextBatch(ByRef bFilterPriorityDescending As Boolean, ByRef eState As KfxApiBatchState) As IBatch

    ReadOnly Property AvailableBatches() As IAvailableBatches

    Function BlockFunction(ByVal eFunctionID As KfxAPIApplicationFunctionList) As Boolean
    Function RestoreFunction(ByVal eFunctionID As KfxAPIApplicationFunctionList) As Boolean

    ReadOnly Property Theme() As ITheme

    WriteOnly Property UseCustomScanAPI() As Boolean

    ReadOnly Property ScannerProfiles() As IScannerProfiles
    Property ScannerProfile() As IScannerProfile

    ''' <summary>
    ''' Matches CreateBatch but adds the caller-supplied strGUID string after the name.
    ''' </summary>
    Function CreateBatchWithID(ByRef oBatchClass As IBatchClass, ByVal strBatchName As String, ByVal strGUID As String) As IBatch
End Interface
